Imports System.IO

Namespace Cartography
Public Module FunctionsGpsTuner

    ''' <summary>
    ''' Gestione informazioni file calibrazione.
    ''' I file sono gestiti in modalità binaria compatibile con il programma utilizzato su palmare "Compeed"
    ''' </summary>
    Public Class GpsTunerMaps
        ' Record tipo e struttura del file di calibrazione
        ' "Map Calibration data file v3.0"
        ' "D:\Gps\MappeGps\Comuni\Venezia\Venezia\Venezia30.ecw"
        ' "7523"
        ' "10798"

        ' Coordinate dei punti di riferimento senza dati oltre la linea relativa allo
        ' "human reference points"
        ' "5891;1644;12.28194364666668;45.5044936616667"
        ' "6425;1536;12.2945924216667;45.5142446083333"

        ' Coordinate dei limiti dell'immagine e la relativa scala
        ' "Border and Scale"
        ' "45.5243768881667;12.2115101966667;45.4920635551667;12.4213108066667"
        ' "217.480390186667;226.474323"

        Structure GpsTunerGrefPnt
            ' Elenco dei punti caratterizzanti il file di calibrazione
            Dim x As Integer
            Dim y As Integer
            Dim lon As Decimal
            Dim lat As Decimal
        End Structure
        ''' <summary>
        ''' Filled from the first line of the file. WriteFile ignores it and always writes the v3.0
        ''' header.
        ''' </summary>
        Public GpsTunerFileType As String
        Public GpsTunerImageFileName As String
        Public GpsTunerSizeWidth As Integer
        Public GpsTunerSizeHeight As Integer
        ''' <summary>
        ''' Holds pixel x, y and lon, lat of each reference point in file order. It stays Nothing
        ''' when no point has been read.
        ''' </summary>
        Public GpsTunerGrefPntCollection() As GpsTunerGrefPnt
        Public GpsTunerBoundsMaxLat As Decimal
        Public GpsTunerBoundsMinLon As Decimal
        Public GpsTunerBoundsMinLat As Decimal
        Public GpsTunerBoundsMaxLon As Decimal
        Public GpsTunerScaleX As Decimal
        Public GpsTunerScaleY As Decimal

        ''' <summary>
        ''' Legge file calibrazione
        ''' </summary>
        ''' <param name="FileGpsTuner">File calibrazione</param>
        Public Sub New(Optional ByVal FileGpsTuner As String = "")

            ' With no file name every field keeps its default and the point array stays Nothing.
            If FileGpsTuner = "" Then Exit Sub
            ReadFile(FileGpsTuner)

        End Sub

        ''' <summary>
        ''' Legge un file calibrazione e lo interpreta
        ''' </summary>
        ''' <param name="FileGpsTuner">File calibrazione</param>
        Public Sub ReadFile(FileGpsTuner As String)

            ' Apre il file di calibrazione in modalità binaria compatibile con "Compeed"
            Dim myFileStream As New FileStream(FileGpsTuner, FileMode.Open, FileAccess.Read)
            ' The file text is decoded with Encoding.Default, the system ANSI code page.
            Dim myStreamReader As New StreamReader(New StreamReader(myFileStream).BaseStream, System.Text.Encoding.Default)
            Try

            ' Predispone le variabili necessarie alla lettura del file
            Dim iGpsTunerGrefPnt As Integer
            Dim iLine As Integer = -1
            ' This stays at Int32.MaxValue until the Border line is found, so every line after the
            ' four header lines counts as a reference point.
            Dim iLineBeginTunerGrefPnt As Integer = Int32.MaxValue
            ' A new read replaces the points of an earlier one.
            GpsTunerGrefPntCollection = Nothing
            Dim sLine As String, sLineSplit() As String
            ' Preleva le informazioni dal file di calibrazione e le archivia nel recordset
            While myStreamReader.Peek >= 0
                sLine = myStreamReader.ReadLine
                iLine = iLine + 1
                Select Case iLine
                    Case 0 ' Tipo file calibrazione
                        GpsTunerFileType = sLine.Trim
                    Case 1 ' Nome immagine calibrata
                        GpsTunerImageFileName = sLine.Trim
                    Case 2 ' Larghezza dell'immagine calibrata
                        GpsTunerSizeWidth = CInt(sLine.Trim)
                    Case 3 ' Altezza dell'immagine calibrata
                        GpsTunerSizeHeight = CInt(sLine.Trim)
                    Case Is > 3
                        ' Only the "Border" prefix is matched, so any line starting with it ends
                        ' the point list.
                        If sLine.Trim.StartsWith("Border") Then ' Se è raggiunta la riga dei limiti
                            iLineBeginTunerGrefPnt = iLine ' ..segna a che linea utile n.sarà la riga successiva
                        Else ' Altrimenti è un punto di riferimento da importare
                            If iLine < iLineBeginTunerGrefPnt Then
                                If IsNothing(GpsTunerGrefPntCollection) Then
                                    ' The array grows by one slot per point, so its length equals
                                    ' the number of points read.
                                    ReDim GpsTunerGrefPntCollection(0) : iGpsTunerGrefPnt = 0
                                Else
                                    iGpsTunerGrefPnt = iGpsTunerGrefPnt + 1
                                    ReDim Preserve GpsTunerGrefPntCollection(iGpsTunerGrefPnt)
                                End If
                                ' Acquisizione dei dati nella struttura dei punti di riferimento che caratterizzano l'immagine
                                sLineSplit = sLine.Split(CChar(";"))
                                ' A point line is "x;y;lon;lat", for example
                                ' "5891;1644;12.28194364666668;45.5044936616667" gives x 5891 and
                                ' y 1644. Fewer than four fields throws IndexOutOfRangeException.
                                GpsTunerGrefPntCollection(iGpsTunerGrefPnt).x = CInt(sLineSplit(0).Trim)
                                GpsTunerGrefPntCollection(iGpsTunerGrefPnt).y = CInt(sLineSplit(1).Trim)
                                GpsTunerGrefPntCollection(iGpsTunerGrefPnt).lon = Decimal.Parse(sLineSplit(2).Trim, App.AppCultureInfo)
                                GpsTunerGrefPntCollection(iGpsTunerGrefPnt).lat = Decimal.Parse(sLineSplit(3).Trim, App.AppCultureInfo)
                            End If
                            ' The first line after Border holds maxLat;minLon;minLat;maxLon, in
                            ' the same order WriteFile uses.
                            If iLine - 1 = iLineBeginTunerGrefPnt Then
                                sLineSplit = sLine.Split(CChar(";"))
                                GpsTunerBoundsMaxLat = Decimal.Parse(sLineSplit(0).Trim, App.AppCultureInfo)
                                GpsTunerBoundsMinLon = Decimal.Parse(sLineSplit(1).Trim, App.AppCultureInfo)
                                GpsTunerBoundsMinLat = Decimal.Parse(sLineSplit(2).Trim, App.AppCultureInfo)
                                GpsTunerBoundsMaxLon = Decimal.Parse(sLineSplit(3).Trim, App.AppCultureInfo)
                            End If
                            ' The second line after Border holds scaleX;scaleY. Any later lines
                            ' are ignored.
                            If iLine - 2 = iLineBeginTunerGrefPnt Then
                                sLineSplit = sLine.Split(CChar(";"))
                                GpsTunerScaleX = Decimal.Parse(sLineSplit(0).Trim, App.AppCultureInfo)
                                GpsTunerScaleY = Decimal.Parse(sLineSplit(1).Trim, App.AppCultureInfo)
                            End If
                        End If
                End Select
            End While
            Finally
            myStreamReader.Close()
            myFileStream.Close()
            End Try

        End Sub


        ''' <summary>
        ''' Scrittura file calibrazione
        ''' </summary>
        ''' <param name="FileGpsTuner">File calibrazione</param>
        Public Sub WriteFile(FileGpsTuner As String)

            ' FileMode.Create replaces an existing file, and FileShare.None blocks other access
            ' while writing.
            Dim myfilestream As New FileStream(FileGpsTuner, FileMode.Create, FileAccess.Write, FileShare.None)
            Dim myStreamWriter As New StreamWriter(CType(myfilestream, Stream), System.Text.Encoding.Default)
            myStreamWriter.Write("Map Calibration data file v3.0" & vbNewLine)
            myStreamWriter.Write(GpsTunerImageFileName & vbNewLine)
            myStreamWriter.Write(GpsTunerSizeWidth.ToString & vbNewLine)
            myStreamWriter.Write(GpsTunerSizeHeight.ToString & vbNewLine)
            ' The point array must be assigned before writing. If it is Nothing, Length throws.
            For iGpsTunerGrefPnt As Integer = 0 To GpsTunerGrefPntCollection.Length - 1
                myStreamWriter.Write(GpsTunerGrefPntCollection(iGpsTunerGrefPnt).x.ToString & ";" & _
                                         GpsTunerGrefPntCollection(iGpsTunerGrefPnt).y.ToString & ";" & _
                                         GpsTunerGrefPntCollection(iGpsTunerGrefPnt).lon.ToString(App.AppCultureInfo) & ";" & _
                                         GpsTunerGrefPntCollection(iGpsTunerGrefPnt).lat.ToString(App.AppCultureInfo) & vbNewLine)
            Next
            ' The marker must start with "Border" so ReadFile finds the bounds and scale lines
            ' that follow it.
            myStreamWriter.Write("Border and Scale" & vbNewLine)
            myStreamWriter.Write(GpsTunerBoundsMaxLat.ToString(App.AppCultureInfo) & ";" & _
                                     GpsTunerBoundsMinLon.ToString(App.AppCultureInfo) & ";" & _
                                     GpsTunerBoundsMinLat.ToString(App.AppCultureInfo) & ";" & _
                                     GpsTunerBoundsMaxLon.ToString(App.AppCultureInfo) & vbNewLine)
            myStreamWriter.Write(GpsTunerScaleX.ToString(App.AppCultureInfo) & ";" & _
                                     GpsTunerScaleY.ToString(App.AppCultureInfo) & vbNewLine)
            myStreamWriter.Close()

        End Sub

    End Class

End Module
End Namespace
