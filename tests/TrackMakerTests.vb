' A hand-made GPS TrackMaker file in the record layout that the reader's structures read:
' Short 2 bytes, Integer and Single 4, Double 8, Boolean 2, a string as a 2-byte length and its
' characters, the code as 10 fixed characters.
Public Class TrackMakerTests

    Private Shared Sub Str(w As BinaryWriter, s As String)
        w.Write(CShort(s.Length))
        w.Write(Text.Encoding.ASCII.GetBytes(s))
    End Sub

    Private Shared Function GtmFile(code As String, image As Byte()) As String
        Dim file = MapFileTests.TempFile(code & ".gtm")
        Using w As New BinaryWriter(IO.File.Create(file))
            w.Write(CShort(211))
            w.Write(Text.Encoding.ASCII.GetBytes(code))
            w.Write(New Byte(6) {})                 ' wli .. ndatum
            w.Write(New Byte(27) {})                ' gradcolor .. nrtes: no waypoints, tracks or routes
            w.Write(New Byte(15) {})                ' chart bounds
            w.Write(If(image Is Nothing, 0, 1))     ' n_maps
            w.Write(0)                              ' n_tk
            w.Write(New Byte(7) {})                 ' n_layes, iconnum
            w.Write(New Byte(3) {})                 ' rectangular, truegrid
            w.Write(0)                              ' labelcolor
            w.Write(New Byte(7) {})                 ' font options
            w.Write(CShort(-1))                     ' map: pictures shown
            w.Write(CShort(8))                      ' labelsize
            Str(w, "Arial") : Str(w, "") : Str(w, "") : Str(w, "")
            ' grid: UTM, datum 217
            w.Write(CShort(0)) : w.Write(0.0) : w.Write(0.0) : w.Write(0.0) : w.Write(0.0)
            w.Write(CShort(217)) : w.Write(6378137.0) : w.Write(1 / 298.257223563)
            w.Write(CShort(0)) : w.Write(CShort(0)) : w.Write(CShort(0))
            ' one picture, or none
            If image Is Nothing Then Return file
            Str(w, "map.jpg") : Str(w, "scanned sheet")
            w.Write(12.5F) : w.Write(47.0F) : w.Write(0.5F) : w.Write(0.5F)
            w.Write(image.Length)
            w.Write(0F) : w.Write(0F) : w.Write(CByte(1)) : w.Write(CByte(0))
            w.Write(image)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub ReadsGridAndImage()
        Dim image As Byte() = {&HFF, &HD8, &HFF, &HE0, 1, 2}
        Dim gtm As New FunctionsTrackMaker.TrackMakerMaps(GtmFile("TrackMaker", image))
        Assert.Equal("UTM", gtm.GridName)
        Assert.Equal("Transverse Mercator", gtm.ProjectionName)
        Assert.Equal(15.0, gtm.Grids.origin)
        Assert.Equal(500000.0, gtm.Grids.falseeast)
        Assert.Equal(0.9996, gtm.Grids.scale1)
        Assert.Equal("World Geodetic 1984 (WGS84)", gtm.DatumName)
        Assert.Equal("map.jpg", gtm.Images(0).name_map)
        Assert.Equal(12.5F, gtm.Images(0).gposx)
        Assert.Equal(image, gtm.ImagesBytes(0).ImageContents)
        ' Without a picture the UTM grid keeps the origin read from the file.
        Dim bare As New FunctionsTrackMaker.TrackMakerMaps(GtmFile("TrackMaker", Nothing))
        Assert.Equal("UTM", bare.GridName)
        Assert.Equal(0.0, bare.Grids.origin)
    End Sub

    <Fact>
    Public Sub ForeignFileIsRefused()
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New FunctionsTrackMaker.TrackMakerMaps().ReadFile(GtmFile("NotAGtmMap", {1})))
        Assert.Equal("Invalid file.", ex.Message)
    End Sub
End Class
