Imports System.IO
Imports System.Text

Namespace Cartography
''' <summary>
''' Keeps only the last tile read in memory, shared by all callers, so repeated lookups inside the
''' same one-degree tile skip the disk.
''' </summary>
Public Class FunctionsEle
    Private Shared mFileDem As String = "" 'percorso file dem attualmente caricato
    Private Shared mDataDem() As Char = Nothing 'dati del file caricati in memoria
    ''' <summary>
    ''' Calcola la quota di un punto geografico attraverso il file DEM desiderato.
    ''' </summary>
    ''' <param name="geoCoordRadWGS84">Coordinate geografiche del punto espresse WGS84 e in radianti</param>
    ''' <param name="pathFileDem">Percorso contenete il file DEM dove reperire la quota del punto</param>
    ''' <returns>Quora del punto richiesto</returns>
    Public Shared Function GetElevation(geoCoordRadWGS84 As Coordinates.GeoCoordRad, pathFileDem As String) As Short

        Dim shelfGeo As Coordinates.CoordDMS, sheLatGeo As Coordinates.CoordDMS
        Dim iLat As Integer, iLon As Integer
        Dim endOfData As Integer
        Dim fileDem As String
        ' Short.MinValue is the "no elevation" result for a missing, unreadable or unrecognised
        ' tile.
        GetElevation = Short.MinValue

        shelfGeo = Functions.RadToDms(geoCoordRadWGS84.Longitude, 0)
        sheLatGeo = Functions.RadToDms(geoCoordRadWGS84.Latitude, 0)

        ' Floors the degree to the south-west corner that names the tile. For example, 3°30' W
        ' gives Degree 3 and Sign -1, so iLon = -4 and the tile is W004.
        iLon = CInt(shelfGeo.Degree * shelfGeo.Sign)
        If shelfGeo.Sign = -1 Then iLon = iLon - 1

        iLat = CInt(sheLatGeo.Degree * sheLatGeo.Sign)
        If sheLatGeo.Sign = -1 Then iLat = iLat - 1

        fileDem = pathFileDem & GetDemFilename(iLat, iLon)
        If fileDem <> mFileDem Then
            ' The cache key is set before reading. After a missing or failed file, that tile keeps
            ' returning Short.MinValue until the tile changes or ForceReadFile is called.
            mFileDem = fileDem : mDataDem = Nothing
            If File.Exists(mFileDem) Then
                Try
                    Dim bytes As Byte() = File.ReadAllBytes(mFileDem)
                    ' One char a byte, whatever the system code page; the samples are read back from the
                    ' char codes, big-endian.
                    mDataDem = Array.ConvertAll(bytes, Function(b) ChrW(b))
                Catch ex As Exception
                    Return GetElevation
                End Try
            End If
        End If

        If Not IsNothing(mDataDem) Then
            ' This layout has 1201 x 1201 samples 3 arc-seconds apart, two chars each, with rows
            ' from the north edge and columns from the west edge. For 45°30'00" N the row is
            ' ((59-30)*60+60-0)/3 = 600.
            If mDataDem.Length = (1201 * 1201 * 2) Then 'precision standard
                endOfData = 0
                If sheLatGeo.Sign > 0 Then
                    endOfData += CInt(Functions.Truncate(((59 - sheLatGeo.Minutes) * 60 + 60 - sheLatGeo.Seconds) / 3) * 1201)
                Else
                    ' In a southern tile the north edge is the smaller-magnitude degree, so the
                    ' row is counted from the minutes and seconds directly.
                    endOfData += CInt(Functions.Truncate((sheLatGeo.Minutes * 60 + sheLatGeo.Seconds) / 3) * 1201)
                End If
                If shelfGeo.Sign > 0 Then
                    endOfData += CInt(Functions.Truncate((shelfGeo.Minutes * 60 + shelfGeo.Seconds) / 3))
                Else
                    ' In a western tile the west edge is the larger-magnitude degree, so the
                    ' column is counted back from it.
                    endOfData += CInt(Functions.Truncate(((59 - shelfGeo.Minutes) * 60 + 60 - shelfGeo.Seconds) / 3))
                End If
                GetElevation = BitConverter.ToInt16(New Byte() {AscW(mDataDem(endOfData * 2 + 1)), AscW(mDataDem(endOfData * 2))}, 0)
            End If
            ' Same layout with 3601 x 3601 samples one arc-second apart, so there is no division
            ' by 3. A file of any other length yields Short.MinValue.
            If mDataDem.Length = (3601 * 3601 * 2) Then 'alta precision
                endOfData = 0
                If sheLatGeo.Sign > 0 Then
                    endOfData += CInt(((59 - sheLatGeo.Minutes) * 60 + 60 - sheLatGeo.Seconds) * 3601)
                Else
                    endOfData += CInt(((sheLatGeo.Minutes * 60) + sheLatGeo.Seconds) * 3601)
                End If
                If shelfGeo.Sign > 0 Then
                    endOfData += CInt(shelfGeo.Minutes * 60 + shelfGeo.Seconds)
                Else
                    endOfData += CInt((59 - shelfGeo.Minutes) * 60 + 60 - shelfGeo.Seconds)
                End If
                GetElevation = BitConverter.ToInt16(New Byte() {AscW(mDataDem(endOfData * 2 + 1)), AscW(mDataDem(endOfData * 2))}, 0)
            End If
        End If

    End Function

    ''' <summary>
    ''' Forza succesiva lettura del file DEM
    ''' </summary>
    Public Shared Sub ForceReadFile()
        ' Clears the cache so the next GetElevation rereads the tile from disk, even for the same
        ' file name.
        mFileDem = "" : mDataDem = Nothing
    End Sub

    ''' <summary>
    ''' Recupera nome file DEM a partire da latitudine e longitudine in gradi sessadecimali dell'area interessata.
    ''' </summary>
    ''' <param name="latDegree">Latitudine </param>
    ''' <param name="lonDegree">Longitudine</param>
    ''' <returns>Nome del file DEM</returns>
    Public Shared Function GetDemFilename(latDegree As Integer, lonDegree As Integer) As String

        ' Latitude 45 and longitude 12 give "N45E012"; -4 and -71 give "S04W071". The extension is
        ' App.cExtDem.
        GetDemFilename = ""
        If latDegree >= 0 Then GetDemFilename &= "N" & Format(latDegree, "00") Else GetDemFilename &= "S" & Format(Math.Abs(latDegree), "00")
        If lonDegree >= 0 Then GetDemFilename &= "E" & Format(lonDegree, "000") Else GetDemFilename &= "W" & Format(Math.Abs(lonDegree), "000")
        GetDemFilename &= App.cExtDem

    End Function

    ''' <summary>
    ''' Restituisce il numero progressivo del file demFileName all'interno della collezione demFtpFiles
    ''' </summary>
    ''' <param name="demFtpFiles">Collezione dei file DEM</param>
    ''' <param name="demFileName">File DEM da cercare</param>
    ''' <returns>-1 se il file non esiste, altrimenti la posizione all'interno della collezione demFtpFiles del file cercato</returns>
    Public Shared Function GetDemFtpFileNum(demFtpFiles As XsdDemFtpFiles.demFtpFiles, demFileName As String) As Integer
        ' Linear, case-insensitive search that returns the first match.
        For iFile As Integer = 0 To demFtpFiles.demFtpFileCollection.Count - 1
            If UCase(demFtpFiles.demFtpFileCollection.Item(iFile).fileName) = UCase(demFileName) Then Return iFile
        Next
        Return -1
    End Function
End Class
End Namespace
