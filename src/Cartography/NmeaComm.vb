' Holds the state shared by NmeaComm's start methods and its background worker loop, which reads
' these settings and keeps partial serial text and satellite arrays between passes.
Option Strict On
Option Explicit On
Imports System.IO.Ports

Namespace Cartography

Partial Public Class NmeaComm

    ''' <summary>
    ''' Fixed en-US culture so NMEA numbers parse and format with a dot decimal separator whatever
    ''' the user's culture.
    ''' </summary>
    Private Shared mNmeaCultureInfo As New System.Globalization.CultureInfo("en-US")

    Private cNmeaReadTime As Integer = 200
    Private Const cCr As Byte = 13
    Private Const cLf As Byte = 10
    ''' <summary>
    ''' Knots to km/h: received speeds are multiplied by it, simulated speeds divided.
    ''' </summary>
    Private Const KmHPerKnot As Double = 1.852
    Private mCurrentCulture As System.Globalization.CultureInfo

    Private WithEvents mRS232 As SerialPort
    Private WithEvents mBackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Private mActive As ActiveType = ActiveType.NoActive
    Private mNmeaSimTime As Integer
    Private mFileDebug As String
    Private mCoordStartRad As Coordinates.GeoCoordRad
    Private mCoordCurrentRad As Coordinates.GeoCoordRad
    Private mBearingDeg As Double
    Private mSpeedKmh As Double
    Private mDatum As XsdDatums.datumType
    Private mLastTimeTicks As Long
    Private mFileNmea As String
    Private mPseudoRandomCode() As Integer
    Private mAzimuth() As Integer
    Private mElevation() As Integer
    Private mSignalToNoiseRatio() As Integer

    ''' <summary>
    ''' Unfinished serial sentence carried into the next read.
    ''' </summary>
    Private mOldString As String = ""
    Private mFStream As System.IO.FileStream = Nothing
    Private mSwFile As System.IO.StreamReader = Nothing

    Public Enum ActiveType
        NoActive
        ActiveRS232
        ActiveSim
        ActiveSimFile
    End Enum
End Class

End Namespace
