' Holds the six numeric parameters of a world file and moves them between public fields and a
' six-line text file, one number per line. The constructor reads a file only when given a name.
' ReadFile and WriteFile use the same line order (PixelSizeX, RotationY, RotationX, PixelSizeY,
' CoordinateX, CoordinateY), so the line positions map to the same fields both ways.
Imports System.Globalization
Imports System.IO

Namespace Cartography
Public Class FunctionsWorldFile

    Public Sub New(Optional ByVal Filename As String = "")

        ' With no name, all six fields stay at zero until ReadFile is called.
        If Filename = "" Then Exit Sub
        ReadFile(Filename)

    End Sub

    Public PixelSizeX As Double
    Public PixelSizeY As Double
    Public RotationX As Double
    Public RotationY As Double
    Public CoordinateX As Double
    Public CoordinateY As Double

    Public Sub ReadFile(ByVal Filename As String)

        ' TO OPEN THE FILE IN READ MODE 
        Dim fsta As FileStream = New FileStream(Filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim sr As New StreamReader(New StreamReader(fsta).BaseStream, System.Text.Encoding.Default)
        Try

        ' READS ALL FILE     
        PixelSizeX = Double.Parse(sr.ReadLine, App.AppCultureInfo)
        RotationY = Double.Parse(sr.ReadLine, App.AppCultureInfo)
        RotationX = Double.Parse(sr.ReadLine, App.AppCultureInfo)
        PixelSizeY = Double.Parse(sr.ReadLine, App.AppCultureInfo)
        CoordinateX = Double.Parse(sr.ReadLine, App.AppCultureInfo)
        CoordinateY = Double.Parse(sr.ReadLine, App.AppCultureInfo)

        Finally
        ' CLOSE FILE
        sr.Close()
        fsta.Close()
        sr.Dispose()
        fsta.Dispose()
        End Try

    End Sub

    Public Sub WriteFile(ByVal Filename As String)

        ' ALWAYS WITH COMMON US STYLE
        Dim ci As CultureInfo = New CultureInfo("en-US", False)
        Dim nf As NumberFormatInfo = ci.NumberFormat

        ' OVERWRITES THE FILE IN WRITE MODE
        Dim fstr As FileStream = New FileStream(Filename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim sw As New StreamWriter(New StreamWriter(fstr).BaseStream, System.Text.Encoding.Default)

        ' WRITE THE FILE 
        sw.WriteLine(PixelSizeX.ToString(nf))
        sw.WriteLine(RotationY.ToString(nf))
        sw.WriteLine(RotationX.ToString(nf))
        sw.WriteLine(PixelSizeY.ToString(nf))
        sw.WriteLine(CoordinateX.ToString(nf))
        sw.WriteLine(CoordinateY.ToString(nf))

        ' CLOSE FILE
        sw.Close()
        fstr.Close()
        sw.Dispose()
        fstr.Dispose()

    End Sub

End Class
End Namespace
