Imports System.IO.Ports

Namespace Cartography


Partial Public Class NmeaComm
    ''' <summary>
    ''' gets if the communication with gps receiver is connected or not.
    ''' </summary>
    ''' <value>If a gps communication is started, the value shall be not NoActive.
    ''' If value is NoActive no gps device is communicating with the class
    ''' </value>
    ''' <remarks>ActiveType can assume integer values</remarks>
    Public ReadOnly Property Active() As ActiveType
        Get
            Active = mActive
        End Get
    End Property

    Public Sub StartReceive(ByVal SerialPort As String, ByVal SerialTransferBaud As Integer, ByVal SerialDataBit As Integer, ByVal SerialParity As Parity, ByVal SerialStopBits As StopBits, ByVal SerialReadBufferSize As Integer, ByVal SerialWriteBufferSize As Integer, Optional ByVal FileDebug As String = "", Optional ByVal ReadTimeout As Integer = -1, Optional ByVal WriteTimeout As Integer = -1)
        '' ***************************************************************************************************************************************************
        '' objective:
        ''    Starting communication via serial port with gps receiver.
        '' input:
        ''    serialport:         the serial port COMx, example "COM1"
        ''    SerialTransferBaud: speed baud of transfere
        ''    SerialDataBit:      data bit
        ''    SerialParity:       parity (integer)
        ''    SerialStopBits:     stop bit
        ''    SerialReadBufferSize: buffer size in lettura
        ''    SerialWriteBufferSize: buffer size in scrittura
        ''    FileDebug           the path and name of the file where are written the data readed
        '' output:
        ''    no
        '' ***************************************************************************************************************************************************
        If mActive <> ActiveType.NoActive Then
            If mActive = ActiveType.ActiveRS232 Then
                Throw New Exception(My.Resources.Messages.NMEANavigationActive)
            End If
            If mActive = ActiveType.ActiveSim Then
                Throw New Exception(My.Resources.Messages.NMEASimulationActive)
            End If
            If mActive = ActiveType.ActiveSimFile Then
                Throw New Exception(My.Resources.Messages.NMEASimulationFileActive)
            End If
        Else
            mCurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture

            mRS232 = New SerialPort
            mRS232.PortName = SerialPort
            mRS232.BaudRate = SerialTransferBaud
            mRS232.DataBits = SerialDataBit
            mRS232.Parity = SerialParity
            mRS232.StopBits = SerialStopBits
            mRS232.ReadBufferSize = SerialReadBufferSize
            mRS232.WriteBufferSize = SerialWriteBufferSize
            ' A value of -1 for the timeouts is SerialPort.InfiniteTimeout.
            mRS232.ReadTimeout = ReadTimeout
            mRS232.WriteTimeout = WriteTimeout
            mFileDebug = FileDebug
            mBackgroundWorker1 = New System.ComponentModel.BackgroundWorker
            mBackgroundWorker1.WorkerSupportsCancellation = True
            mActive = ActiveType.ActiveRS232

            ' The port is opened by the worker, not here. An open failure is therefore reported
            ' through NmeaCommFailed and retried every cNmeaReadTime ms, rather than thrown to the
            ' caller.
            mBackgroundWorker1.RunWorkerAsync(ActiveType.ActiveRS232)
        End If
    End Sub

    Public Sub StartReceiveSimulation(ByVal CoordStartRad As Coordinates.GeoCoordRad, ByVal BearingDeg As Double, ByVal SpeedKmh As Double, ByVal Datum As XsdDatums.datumType, ByVal NmeaSimTime As Integer, Optional ByVal FileDebug As String = "")
        '' ***************************************************************************************************************************************************
        '' objective:
        ''    Start a simulated communication with gps receiver.
        '' input:
        ''    CoordStartRad:      the coordinates start
        ''    Datum:              the datum coordinates start
        ''    NmeaSimTime:        the interval time in millisecond between simulation send data
        ''    FileDebug           the path and name of the file where are written the data
        '' output:
        ''    no
        '' ***************************************************************************************************************************************************
        If mActive <> ActiveType.NoActive Then
            If mActive = ActiveType.ActiveRS232 Then
                Throw New Exception(My.Resources.Messages.NMEANavigationActive)
            End If
            If mActive = ActiveType.ActiveSim Then
                Throw New Exception(My.Resources.Messages.NMEASimulationActive)
            End If
            If mActive = ActiveType.ActiveSimFile Then
                Throw New Exception(My.Resources.Messages.NMEASimulationFileActive)
            End If
        Else
            mCurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture

            mCoordStartRad = CoordStartRad
            mBearingDeg = BearingDeg
            mSpeedKmh = SpeedKmh
            mDatum = Datum
            ' NmeaSimTime is the pause in ms between simulated sentences.
            mNmeaSimTime = NmeaSimTime
            mFileDebug = FileDebug

            mBackgroundWorker1 = New System.ComponentModel.BackgroundWorker
            mBackgroundWorker1.WorkerSupportsCancellation = True
            mActive = ActiveType.ActiveSim

            mBackgroundWorker1.RunWorkerAsync(ActiveType.ActiveSim)
        End If
    End Sub

    Public Sub StartReceiveSimulationFile(ByVal FileNmea As String, ByVal Datum As XsdDatums.datumType, ByVal NmeaSimTime As Integer, Optional ByVal FileDebug As String = "")
        '' ***************************************************************************************************************************************************
        '' objective:
        ''    Start communication from file with nmea sentences (one for line).
        '' input:
        ''    FileNmea:         the file that contains nmea sentences
        ''    Datum:              the datum coordinates start
        ''    NmeaSimTime:        the interval time in millisecond between simulation send data
        ''    FileDebug           the path and name of the file where are written the data received
        '' output:
        ''    no
        '' ***************************************************************************************************************************************************
        If mActive <> ActiveType.NoActive Then
            If mActive = ActiveType.ActiveRS232 Then
                Throw New Exception(My.Resources.Messages.NMEANavigationActive)
            End If
            If mActive = ActiveType.ActiveSim Then
                Throw New Exception(My.Resources.Messages.NMEASimulationActive)
            End If
            If mActive = ActiveType.ActiveSimFile Then
                Throw New Exception(My.Resources.Messages.NMEASimulationFileActive)
            End If
        Else
            mCurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture
            mFileNmea = FileNmea
            mDatum = Datum
            mNmeaSimTime = NmeaSimTime
            mFileDebug = FileDebug

            mBackgroundWorker1 = New System.ComponentModel.BackgroundWorker
            mBackgroundWorker1.WorkerSupportsCancellation = True
            mActive = ActiveType.ActiveSimFile

            mBackgroundWorker1.RunWorkerAsync(ActiveType.ActiveSimFile)
        End If
    End Sub

    ''' <summary>
    ''' Takes effect on the next simulated sentence.
    ''' </summary>
    Public Sub SetBearingSim(ByVal BearingDeg As Double)
        '' ***************************************************************************************************************************************************
        '' objective:
        ''    Set a bearing value when is active simulation communication
        '' input:
        ''    BearingDeg:         the direction to simulate in degrees
        '' output:
        ''    no
        '' ***************************************************************************************************************************************************
        mBearingDeg = BearingDeg
    End Sub

    ''' <summary>
    ''' Takes effect on the next simulated sentence.
    ''' </summary>
    Public Sub SetSpeedSim(ByVal SpeedKmh As Double)
        '' ***************************************************************************************************************************************************
        '' objective:
        ''    Set a speed value when is active simulation communication
        '' input:
        ''    speed:            the speed to simulate in km/h
        '' output:
        ''    no
        '' ***************************************************************************************************************************************************
        mSpeedKmh = SpeedKmh
    End Sub

    Public Sub StopReceive()
        '' ***************************************************************************************************************************************************
        '' objective:
        ''    Stopping communication via serial port with gps receiver.
        '' input:
        ''    No
        '' output:
        ''    no
        '' ***************************************************************************************************************************************************
        If mActive = ActiveType.NoActive Then
            Throw New Exception(My.Resources.Messages.NMEANotActive)
        End If
        ' CancelAsync only requests a stop. The worker leaves at the top of its next pass, so it
        ' may still be in its current pass while the port or file is closed below.
        mBackgroundWorker1.CancelAsync()
        If mActive = ActiveType.ActiveRS232 Then
            If mRS232.IsOpen Then
                ' Errors from Close are ignored so the state still returns to NoActive.
                Try
                    mRS232.Close()
                Catch ex As Exception

                End Try
                mRS232.Dispose()
            End If
        End If

        If mActive = ActiveType.ActiveSimFile Then
            mSwFile.Close()
            mSwFile = Nothing
            mFStream = Nothing
        End If
        mActive = ActiveType.NoActive
    End Sub

    Private Sub mBackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mBackgroundWorker1.DoWork
        ' Copies the caller's UI culture to the worker thread so resource messages raised from
        ' here use the caller's language.
        System.Threading.Thread.CurrentThread.CurrentUICulture = mCurrentCulture
        Dim sSetDateTime As Boolean = True
        ' mActive is set by the Start methods before the worker runs, so a Stop or a second Start
        ' made at once sees it. Each worker checks its own cancellation, not that of a newer one.
        Dim lWorker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)


        Do While True
            ' Cancellation is checked only at the top of each pass. After CancelAsync the loop
            ' still finishes its current read, parse and sleep.
            If lWorker.CancellationPending Then
                ' When requested to cancel, set the Cancel property on 
                ' DoWorkEventArgs to True. 
                e.Cancel = True

                ' time to exit loop
                Exit Do
            End If

            If mActive = ActiveType.ActiveRS232 Then


                Try
                    ' Open is retried on each pass for as long as it fails.
                    If Not mRS232.IsOpen Then
                        mRS232.Open()
                    End If
                Catch ex As Exception

                    ' ====> Active a event
                    RaiseEvent NmeaCommFailed(ex)
                    System.Threading.Thread.Sleep(cNmeaReadTime)
                    Continue Do
                    ' <====
                End Try

                Dim cdsCavoString As String = ""
                Try
                    cdsCavoString = mRS232.ReadExisting
                Catch ex As Exception
                    ' ====> Active a event
                    RaiseEvent NmeaCommFailed(ex)
                    System.Threading.Thread.Sleep(cNmeaReadTime)
                    Continue Do
                    ' <====
                End Try


                ' A chunk starting with "$" replaces the buffer. Any other chunk is appended to
                ' the text left over from the previous read, so a sentence cut across two reads is
                ' joined back together.
                If cdsCavoString <> "" Then
                    If cdsCavoString.StartsWith("$") Then
                        mOldString = cdsCavoString
                    Else
                        mOldString &= cdsCavoString
                    End If
                End If

                ' Split with no arguments splits on whitespace, so CR, LF and spaces all separate
                ' sentences. Consecutive separators give empty entries, which are skipped below.
                Dim mSplit() As String = mOldString.Split()
                For t As Integer = 0 To mSplit.Length - 1
                    If mSplit(t) <> "" Then
                        If IsValid(mSplit(t)) Then
                            ParseSentence(mSplit(t))
                        End If
                    End If
                Next
                ' A non-empty last entry that fails the checksum is taken to be a sentence still
                ' arriving. It becomes the buffer that the next read is appended to.
                ' Otherwise every sentence in it has been parsed, and the buffer is emptied.
                If mSplit(mSplit.Length - 1) <> "" AndAlso Not IsValid(mSplit(mSplit.Length - 1)) Then
                    mOldString = mSplit(mSplit.Length - 1)
                Else
                    mOldString = ""
                End If
                System.Threading.Thread.Sleep(cNmeaReadTime)

            ElseIf mActive = ActiveType.ActiveSim Then

                ' The first simulated pass only places the position at the start point and stores
                ' the time. Movement begins on the next pass.
                If sSetDateTime Then
                    sSetDateTime = False
                    mCoordCurrentRad = New Coordinates.GeoCoordRad(mCoordStartRad.Longitude, mCoordStartRad.Latitude, mCoordStartRad.Height)
                    mLastTimeTicks = Date.Now.Ticks
                Else
                    Dim cdsTicks As Long = Date.Now.Ticks
                    ' Ticks are 100 ns units, so dividing by 10000 gives elapsed milliseconds
                    ' since the previous pass.
                    Dim cdsDiffTime As Double = (cdsTicks - mLastTimeTicks) / 10000
                    mLastTimeTicks = cdsTicks

                    ' Distance in metres from km/h and milliseconds. For example, 36 km/h for 1000
                    ' ms gives 36 * 1000 * 1000 / 3600000 = 10 m.
                    Dim cdsDiffDistance As Double = (mSpeedKmh * 1000 * cdsDiffTime) / (60 * 60 * 1000)
                    Dim cdsCoordDestination As Coordinates.GeoCoordRad = ComputeDestination(mCoordCurrentRad, DegToRad(mBearingDeg), cdsDiffDistance, mDatum)
                    mCoordCurrentRad = New Coordinates.GeoCoordRad(cdsCoordDestination.Longitude, cdsCoordDestination.Latitude, cdsCoordDestination.Height)
                End If

                Dim mWords(12) As String
                mWords(0) = "$GPRMC"
                mWords(1) = Format(Date.Now.ToUniversalTime, "HHmmss.fff")
                mWords(2) = "A"
                ' Latitude is written as two-digit degrees followed by minutes, so 45 degrees 30.5
                ' minutes becomes "4530.5000". This is the layout ParseGPRMC splits after two
                ' characters.
                mWords(3) = RadToDmm(mCoordCurrentRad.Latitude, 4).Degree.ToString("00", mNmeaCultureInfo) & RadToDmm(mCoordCurrentRad.Latitude, 4).Minutes.ToString("00.0000", mNmeaCultureInfo)
                mWords(4) = If(mCoordCurrentRad.Latitude < 0, "S", "N")
                ' Longitude uses three-digit degrees, matching the parser's split after three
                ' characters.
                mWords(5) = RadToDmm(mCoordCurrentRad.Longitude, 4).Degree.ToString("000", mNmeaCultureInfo) & RadToDmm(mCoordCurrentRad.Longitude, 4).Minutes.ToString("00.0000", mNmeaCultureInfo)
                mWords(6) = If(mCoordCurrentRad.Longitude < 0, "W", "E")
                ' Speed goes out in knots, for example 18.52 km/h / 1.852 = "10.0000".
                mWords(7) = (mSpeedKmh / KmHPerKnot).ToString("#####0.0000", mNmeaCultureInfo)
                mWords(8) = mBearingDeg.ToString("#####0.00", mNmeaCultureInfo)
                mWords(9) = Date.Now.ToUniversalTime.ToString("ddMMyy")
                mWords(10) = ""
                mWords(11) = ""
                mWords(12) = "A"

                Dim cdsSentence As String = mWords(0) & "," & mWords(1) & "," & mWords(2) & "," & mWords(3) & "," & mWords(4) & "," & mWords(5) & "," & mWords(6) & "," & mWords(7) & "," & mWords(8) & "," & mWords(9) & "," & mWords(10) & "," & mWords(11) & "," & mWords(12)
                ' The simulated sentence carries its own checksum but goes straight to
                ' ParseSentence without passing through IsValid.
                cdsSentence &= "*" & GetChecksum(cdsSentence)

                ParseSentence(cdsSentence)
                System.Threading.Thread.Sleep(mNmeaSimTime)

            ElseIf mActive = ActiveType.ActiveSimFile Then

                ' The file is opened on the first pass of the worker with FileShare.None, so no
                ' other process can open it while it is replayed.
                If sSetDateTime Then
                    sSetDateTime = False

                    mFStream = New System.IO.FileStream(mFileNmea, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
                    mSwFile = New System.IO.StreamReader(mFStream, System.Text.Encoding.ASCII)
                End If

                ' At end of file the replay stops itself. The reader is closed, mActive returns to
                ' NoActive so a new Start is accepted, and NmeaCommSimFileStopped is raised.
                If mSwFile.EndOfStream Then
                    mSwFile.Close()
                    mSwFile = Nothing
                    mFStream = Nothing
                    mActive = ActiveType.NoActive
                    RaiseEvent NmeaCommSimFileStopped()
                    e.Cancel = True
                    Exit Do
                End If

                ' Each line is passed on as one sentence without a checksum test. ParseSentence
                ' drops lines it cannot parse.
                Dim mLine As String = mSwFile.ReadLine
                ParseSentence(mLine)
                System.Threading.Thread.Sleep(mNmeaSimTime)

            End If
        Loop
    End Sub

    Private Sub ParseSentence(ByVal sentence As String)
        ' Every exception is swallowed, so a short or malformed sentence is dropped silently.
        ' Events already raised for its earlier fields stay raised, and the sentence is not
        ' written to the debug file.
        Try
            Dim labels As String() = GetWords(sentence)

            ' Dispatch is on the first field, with the checksum part already removed by GetWords.
            ' Other sentence types raise no events.
            Select Case labels(0)
                Case "$GPRMC"
                    ParseGPRMC(sentence)
                Case "$GPGGA"
                    ParseGPGGA(sentence)
                Case "$GPGLL"
                    ParseGPRLL(sentence)
                Case "$GPGSV"
                    ParseGPGSV(sentence)
                Case "$GPGSA"
                    ParseGPGSA(sentence)
            End Select

            ' Sentences of every type, including unrecognised ones, are appended to the debug
            ' file. The file is opened and closed again for each sentence.
            If mFileDebug <> "" Then
                Dim fsw As New System.IO.FileStream(mFileDebug, System.IO.FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.None)
                Dim sw As New System.IO.StreamWriter(fsw)

                sw.Write(sentence & vbCrLf)

                sw.Close()
                sw = Nothing
                fsw = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Function ParseGPRMC(ByVal sentence As String) As Boolean
        '' ***************************************************************************************************************************************************
        '' http://www.gpspassion.com/forumsen/topic.asp?TOPIC_ID=101963
        '' This is a sentence that gathers core information. It transmits the DateTime, Lat/Lon, Speed, Bearing, and Datum
        '' $GPRMC,       : This begins the line.
        ''1  hhmmss.sss
        ''2  A      
        ''3  llll.llll
        ''4  a   
        ''5  yyyyy.yyyy 
        ''6  a   
        ''7  vvvvv: Measured in knots.
        ''8  bbbbbb: The compass bearing relative to true north.
        ''9  ddmmyy: The date as the day, month and year
        ''10 vvvvvv: The angle of declination.
        ''11 dddd: The direction of declination in degrees compared to true north.
        ''12 a: This is a checksum for the string. Most receivers consider a missing checksum to be true.
        '' ***************************************************************************************************************************************************
        Dim labels As String() = GetWords(sentence)

        ' "A" raises FixObtained and "V" raises FixLost; any other value raises nothing.
        If labels(2) <> "" Then
            ' Fix Validity
            Select Case labels(2)
                Case "A"
                    ' FIX OK ====> Active a event
                    RaiseEvent FixObtained()
                    ' <====
                Case "V"
                    ' Fix Lost ====> Active a event
                    RaiseEvent FixLost()
                    ' <====
            End Select
        End If

        ' The time field is hhmmss with optional milliseconds after the dot, so "123519.250" gives
        ' 12:35:19 and 250 ms. The date comes from the current UTC date, not from the sentence.
        If labels(1) <> "" Then
            'this is a sentence containing date time information.
            Dim hour As Integer = CInt(labels(1).Substring(0, 2))
            Dim minute As Integer = CInt(labels(1).Substring(2, 2))
            Dim second As Integer = CInt(labels(1).Substring(4, 2))
            Dim milliSecond As Integer = 0

            If labels(1).Length > 7 Then
                milliSecond = CInt(labels(1).Substring(7))
            End If

            Dim dateTimeLocal As Date = Date.Now.ToUniversalTime
            Dim dateTime As New Date(dateTimeLocal.Year, dateTimeLocal.Month, dateTimeLocal.Day, hour, minute, second, milliSecond)
            ' ====> Active a event
            RaiseEvent DateTimeChanged(dateTime)
            ' <====
        End If

        ' Knots to km/h, for example 10 knots * 1.852 = 18.52 km/h.
        If labels(7) <> "" Then
            'speed over ground, convert to km/h
            Dim speed As Double = [Double].Parse(labels(7), mNmeaCultureInfo) * KmHPerKnot
            ' ====> Active a event
            RaiseEvent SpeedReceived(speed)
            ' <====
        End If

        If labels(8) <> "" Then
            'Track made good in degrees True
            Dim Bearing As Double = [Double].Parse(labels(8), mNmeaCultureInfo)
            ' ====> Active a event
            RaiseEvent BearingReceived(Bearing)
            ' <====
        End If

        ' Coordinates are raised in radians, with south and west negative. For example,
        ' "4530.5000","N" gives 45 + 30.5 / 60 = 45.5083 degrees, about 0.7943 rad.
        If labels(3) <> "" And labels(4) <> "" And labels(5) <> "" And labels(6) <> "" Then
            'parse latitude and longitude
            Dim latitude As Double = [Double].Parse(labels(3).Substring(0, 2), mNmeaCultureInfo)
            latitude += [Double].Parse(labels(3).Substring(2), mNmeaCultureInfo) / 60.0
            If labels(4) = "S" Then
                latitude = -latitude
            End If
            latitude = latitude * Math.PI / 180.0

            Dim longitude As Double = [Double].Parse(labels(5).Substring(0, 3), mNmeaCultureInfo)
            longitude += [Double].Parse(labels(5).Substring(3), mNmeaCultureInfo) / 60.0
            If labels(6) = "W" Then
                longitude = -longitude
            End If
            longitude = longitude * Math.PI / 180.0

            ' ====> Active a event
            RaiseEvent PositionReceived(latitude, longitude)
            ' <====
        End If

        ' Magnetic variation and mode are read only when the sentence has at least 13 fields. The
        ' variation is converted to radians, with west negative.
        If labels.GetLength(0) > 12 Then
            If labels(10) <> "" Then
                'parse magnetic variation
                Dim magvar As Double = [Double].Parse(labels(10), mNmeaCultureInfo)
                If labels(11) = "W" Then
                    magvar = -magvar
                End If
                magvar = magvar * Math.PI / 180.0

                ' ====> Active a event
                RaiseEvent MagneticVariationReceived(magvar)
                ' <====
            End If

            If labels(12) <> "" Then
                Select Case labels(12)
                    Case "A"
                        ' Autonomous PS Mode  ====> Active a event
                        RaiseEvent AutonomousPositioningSystemMode()
                        ' <====
                    Case "D"
                        ' Differential PS Mode  ====> Active a event
                        RaiseEvent DifferentialPositioningSystemMode()
                        ' <====
                    Case "N"
                        ' Data Not Valid ====> Active a event
                        RaiseEvent DataNotValid()
                        ' <====
                End Select
            End If
        End If

        Return True
    End Function

    Private Function ParseGPGGA(ByVal sentence As String) As Boolean
        '' ***************************************************************************************************************************************************
        '' http://www.gpspassion.com/forumsen/topic.asp?TOPIC_ID=101963
        '' $GPGGA,{localtime},{l
        ''1  hhmmss.sss
        ''2  llll.llll
        ''3  a
        ''4  yyyyy.yyyy
        ''5  a
        ''6  x
        ''7  xx
        ''8  x.x
        ''9  x.x
        ''10  M
        ''11  x.x
        ''12  M
        ''13  x.x
        ''14  xxxx
        '' ***************************************************************************************************************************************************

        Dim labels As String() = GetWords(sentence)

        ' Quality "1" or "2" counts as a fix and "0" as no fix. The same field also selects the
        ' mode event below, so one sentence raises two events.
        If labels(6) <> "" Then
            Select Case labels(6)
                Case "1", "2"
                    ' FIX OK ====> Active a event
                    RaiseEvent FixObtained()
                    ' <====
                Case "0"
                    ' Fix Lost ====> Active a event
                    RaiseEvent FixLost()
                    ' <====
            End Select
        End If

        If labels(6) <> "" Then
            Select Case labels(6)
                Case "1"
                    ' Autonomous PS Mode  ====> Active a event
                    RaiseEvent AutonomousPositioningSystemMode()
                    ' <====
                Case "2"
                    ' Differential PS Mode  ====> Active a event
                    RaiseEvent DifferentialPositioningSystemMode()
                    ' <====
                Case "0"
                    ' Data Not Valid ====> Active a event
                    RaiseEvent DataNotValid()
                    ' <====
            End Select
        End If

        If labels(1) <> "" Then
            'this is a sentence containing date time information.
            Dim hour As Integer = CInt(labels(1).Substring(0, 2))
            Dim minute As Integer = CInt(labels(1).Substring(2, 2))
            Dim second As Integer = CInt(labels(1).Substring(4, 2))
            Dim milliSecond As Integer = 0

            If labels(1).Length > 7 Then
                milliSecond = CInt(labels(1).Substring(7))
            End If

            Dim dateTimeLocal As Date = Date.Now.ToUniversalTime

            Dim dateTime As New Date(dateTimeLocal.Year, dateTimeLocal.Month, dateTimeLocal.Day, hour, minute, second, milliSecond)
            ' ====> Active a event
            RaiseEvent DateTimeChanged(dateTime)
            ' <====
        End If


        ' Altitude is raised only when fields 9 and 11 are both present. The values are passed as
        ' read, without unit conversion.
        If labels(9) <> "" And labels(11) <> "" Then
            Dim AltitudeSealevel As Double = [Double].Parse(labels(9), mNmeaCultureInfo)
            Dim AltitudeEllipsoid As Double = [Double].Parse(labels(11), mNmeaCultureInfo)

            RaiseEvent AltitudeReceived(AltitudeSealevel, AltitudeEllipsoid)
        End If

        If labels(2) <> "" And labels(3) <> "" And labels(4) <> "" And labels(5) <> "" Then
            'parse latitude and longitude
            Dim latitude As Double = [Double].Parse(labels(2).Substring(0, 2), mNmeaCultureInfo)
            latitude = latitude + [Double].Parse(labels(2).Substring(2), mNmeaCultureInfo) / 60.0
            If labels(3) = "S" Then
                latitude = -latitude
            End If
            latitude = latitude * Math.PI / 180.0

            Dim longitude As Double = [Double].Parse(labels(4).Substring(0, 3), mNmeaCultureInfo)
            longitude = longitude + [Double].Parse(labels(4).Substring(3), mNmeaCultureInfo) / 60.0
            If labels(5) = "W" Then
                longitude = -longitude
            End If
            longitude = longitude * Math.PI / 180.0

            ' ====> Active a event
            RaiseEvent PositionReceived(latitude, longitude)
            ' <====
        End If
        Return True
    End Function

    Private Function ParseGPRLL(ByVal sentence As String) As Boolean
        '' ***************************************************************************************************************************************************
        '' http://www.gpspassion.com/forumsen/topic.asp?TOPIC_ID=101963
        '' $GPRLL,{loc_LL=},{l},{l},{l},{time}.{sss},A,*22<CR><LF>
        ''1 {loc_LL} 
        ''2 llll.llll
        ''3  a,{l}
        ''4  yyyyy.yyyy (a)
        ''5  {time}.{sss}
        ''6  validity (A,V)
        '' ***************************************************************************************************************************************************

        Dim labels As String() = GetWords(sentence)


        If labels(6) <> "" Then
            Select Case labels(6)
                Case "A"
                    ' FIX OK ====> Active a event
                    RaiseEvent FixObtained()
                    ' <====
                Case "V"
                    ' Fix Lost ====> Active a event
                    RaiseEvent FixLost()
                    ' <====
            End Select
        End If

        ' In this sentence the time is field 5 and validity is field 6.
        If labels(5) <> "" Then
            'this is a sentence containing date time information.
            Dim hour As Integer = CInt(labels(5).Substring(0, 2))
            Dim minute As Integer = CInt(labels(5).Substring(2, 2))
            Dim second As Integer = CInt(labels(5).Substring(4, 2))
            Dim milliSecond As Integer = 0

            If labels(5).Length > 7 Then
                milliSecond = CInt(labels(5).Substring(7))
            End If

            Dim dateTimeLocal As Date = Date.Now.ToUniversalTime
            Dim dateTime As New Date(dateTimeLocal.Year, dateTimeLocal.Month, dateTimeLocal.Day, hour, minute, second, milliSecond)
            ' ====> Active a event
            RaiseEvent DateTimeChanged(dateTime)
            ' <====
        End If

        If labels(1) <> "" And labels(2) <> "" And labels(3) <> "" And labels(4) <> "" Then
            'parse latitude and longitude
            Dim latitude As Double = [Double].Parse(labels(1).Substring(0, 2), mNmeaCultureInfo)
            latitude += [Double].Parse(labels(1).Substring(2), mNmeaCultureInfo) / 60.0
            If labels(2) = "S" Then
                latitude = -latitude
            End If
            latitude = latitude * Math.PI / 180.0

            Dim longitude As Double = [Double].Parse(labels(3).Substring(0, 3), mNmeaCultureInfo)
            longitude += [Double].Parse(labels(3).Substring(3), mNmeaCultureInfo) / 60.0
            If labels(4) = "W" Then
                longitude = -longitude
            End If
            longitude = longitude * Math.PI / 180.0

            ' ====> Active a event
            RaiseEvent PositionReceived(latitude, longitude)
            ' <====
        End If

        Return True
    End Function
    Private Function ParseGPGSA(ByVal sentence As String) As Boolean

        Dim labels As String() = GetWords(sentence)

        'parse GPGSA sentence containing DOP sentences
        ' $GPGSA,A,3,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX,XX*XX<CR><LF>

        'Satellite PRN numbers
        Dim mSatelliteUsed() As Integer
        ' Satellite slots are every field from 3 up to the three DOP fields at the end. With the
        ' usual 18 fields that is 12 slots, fields 3 to 14, and empty slots are stored as -1.
        ReDim mSatelliteUsed(UBound(labels) - 6)
        For t As Integer = 3 To UBound(labels) - 3
            If labels(t) = "" Then
                mSatelliteUsed(t - 3) = -1
            Else
                mSatelliteUsed(t - 3) = CType(labels(t), Integer)
            End If
        Next
        RaiseEvent SatellitesUsedReceived(mSatelliteUsed)

        'PDOP
        If labels(UBound(labels) - 2) <> "" Then
            RaiseEvent PDOPReceived([Double].Parse(labels(UBound(labels) - 2), mNmeaCultureInfo))
        End If
        'HDOP
        If labels(UBound(labels) - 1) <> "" Then
            RaiseEvent HDOPReceived([Double].Parse(labels(UBound(labels) - 1), mNmeaCultureInfo))
        End If
        'VDOP
        If labels(UBound(labels)) <> "" Then
            RaiseEvent VDOPReceived([Double].Parse(labels(UBound(labels)), mNmeaCultureInfo))
        End If

        Return True
    End Function
    Private Function ParseGPGSV(ByVal sentence As String) As Boolean
        '' **************************************************************************************************
        ''  $GPGSV,3,1,10,15,80,033,31,26,80,211,31,09,77,354,35,18,53,200,34*71      
        ''  0     1 2 3  4   5   6   7  4 4  5   6    7    8  4 4   5   6   7
        ''  GSV          Satellite(s) Visible           Satellite ID      3   31
        ''  Satellite(s) visible to the receiver
        ''
        ''  1 2  3  4  5   6   7  8 9 10 11 12   13   14   15   16  17 18 19 20
        ''  $PSAT,GSV,3, 3, 13,NN,62,14,43,15,NN,180,NN,21,NN,168,20,25,NN,246*30
        ''            1  2  3   4  5  6  7  8  9  10  11 12  13  14  15 16 17 18
        ''  Fields: (repeats 4 times with fields 5-8)
        ''     1. total GSV sentences to be transmitted
        ''     2. sentence number (1-9)
        ''     3. total satellites visible
        ''     5. PRN number (1-32)
        ''     6. azimuth (degrees)  (True North)  0..360
        ''     7. elevation (degrees)  0..90
        ''     8. SNR (0-99 dB)
        '' *************************************************************************************************
        Dim iSentenceTotal As Integer
        Dim iSentenceNumber As Integer
        Dim iTotalSatelliteVisible As Integer
        Dim labels As String() = GetWords(sentence)

        If UBound(labels) >= 1 Then iSentenceTotal = CInt(labels(1))
        If UBound(labels) >= 2 Then iSentenceNumber = CInt(labels(2))
        If UBound(labels) >= 3 Then iTotalSatelliteVisible = CInt(labels(3))

        ' The arrays are reallocated on sentence 1 of a block, or when none exist yet. Their size
        ' is the total satellites visible.
        If iSentenceNumber = 1 Or IsNothing(mPseudoRandomCode) Then
            ReDim mPseudoRandomCode(iTotalSatelliteVisible - 1)
            ReDim mAzimuth(iTotalSatelliteVisible - 1)
            ReDim mElevation(iTotalSatelliteVisible - 1)
            ReDim mSignalToNoiseRatio(iTotalSatelliteVisible - 1)
        End If

        ' If a later sentence reports a larger total, the arrays grow and keep the values already
        ' stored.
        If UBound(mPseudoRandomCode) < iTotalSatelliteVisible - 1 Then
            ReDim Preserve mPseudoRandomCode(iTotalSatelliteVisible - 1)
            ReDim Preserve mAzimuth(iTotalSatelliteVisible - 1)
            ReDim Preserve mElevation(iTotalSatelliteVisible - 1)
            ReDim Preserve mSignalToNoiseRatio(iTotalSatelliteVisible - 1)
        End If

        For i As Integer = 1 To 4
            'record up to four satellites
            If labels.Length - 1 >= i * 4 + 3 Then 'ricorda UBound + 1 = len
                If labels(i * 4) <> "" And labels(i * 4 + 1) <> "" And labels(i * 4 + 2) <> "" And labels(i * 4 + 3) <> "" Then
                    mPseudoRandomCode((iSentenceNumber - 1) * 4 + i - 1) = CInt(labels(i * 4))
                    ' Field i * 4 + 1 goes to mElevation and field i * 4 + 2 to mAzimuth.
                    mElevation((iSentenceNumber - 1) * 4 + i - 1) = CInt(labels(i * 4 + 1))
                    mAzimuth((iSentenceNumber - 1) * 4 + i - 1) = CInt(labels(i * 4 + 2))
                    mSignalToNoiseRatio((iSentenceNumber - 1) * 4 + i - 1) = CInt(labels(i * 4 + 3))
                End If
            End If
        Next

        ' The event fires only after the last sentence of the block. Handlers receive the arrays
        ' themselves, not copies.
        If iSentenceNumber = iSentenceTotal Then
            'check if last sentence in the block and raise event
            RaiseEvent SatelliteReceived(iTotalSatelliteVisible, mPseudoRandomCode, mAzimuth, mElevation, mSignalToNoiseRatio)
        End If

        Return True
    End Function

    ''' <summary>
    ''' True only when the two characters after the first "*" equal the computed checksum. A
    ''' sentence with fewer than two characters there fails through the caught exception.
    ''' </summary>
    Private Function IsValid(ByVal sentence As String) As Boolean
        If IsNothing(GetChecksum(sentence)) Then
            Return False
        End If

        Dim sum As String
        Try
            sum = sentence.Substring(sentence.IndexOf("*") + 1, 2)
        Catch ex As Exception
            Return False
        End Try
        Return sum = GetChecksum(sentence)
    End Function

    ''' <summary>
    ''' Returns two uppercase hex digits of the XOR of every character before the first "*",
    ''' skipping "$". For example, a running XOR of 10 returns "0A", and an empty sentence returns
    ''' "00".
    ''' </summary>
    Private Function GetChecksum(ByVal sentence As String) As String
        ' Vedi nmea.orghome.html
        ' In linea di massima il checksum consiste in uno XOR di tutti i bytes che precedono il carattere '*' (ESCLUSO il $ ma INCLUSE le eventuali virgole),
        '  che viene espresso in CODICE ESADECIMALE
        Dim mChar As Char
        Dim nChar As Integer
        For Each mChar In sentence
            If mChar = "$"c Then
                Continue For
            End If

            If mChar = "*"c Then
                Exit For
            End If

            Dim val As Byte

            Try
                ' Convert.ToByte of a Char throws for character codes above 255. That makes the
                ' checksum Nothing and the sentence invalid.
                val = Convert.ToByte(mChar)
            Catch ex As Exception
                Return Nothing
            End Try

            If nChar = 0 Then
                nChar = val
            Else
                nChar = nChar Xor val
            End If
        Next

        Return nChar.ToString("X2")
    End Function

    ''' <summary>
    ''' Drops everything from the first "*" onward and splits on commas. Empty fields stay as empty
    ''' strings, so indices match field positions.
    ''' </summary>
    Private Function GetWords(ByVal sentence As String) As String()
        If (sentence.IndexOf("*") <> -1) Then
            sentence = sentence.Substring(0, sentence.IndexOf("*"))
        End If

        Return sentence.Split(","c)
    End Function

#Region "Events"

    Public Delegate Sub NmeaCommSimFileStoppedEventHandler()
    Public Event NmeaCommSimFileStopped As NmeaCommSimFileStoppedEventHandler

    Public Delegate Sub NmeaCommFailedEventHandler(ByVal ex As Exception)
    Public Event NmeaCommFailed As NmeaCommFailedEventHandler

    Public Delegate Sub DateTimeChangedEventHandler(ByVal DateTime As Date)
    Public Event DateTimeChanged As DateTimeChangedEventHandler

    Public Delegate Sub PositionReceivedEventHandler(ByVal Latitude As Double, ByVal Longitude As Double)
    Public Event PositionReceived As PositionReceivedEventHandler

    Public Delegate Sub AltitudeReceivedEventHandler(ByVal AltSea As Double, ByVal AltEllipsoid As Double)
    Public Event AltitudeReceived As AltitudeReceivedEventHandler

    Public Delegate Sub SpeedReceivedEventHandler(ByVal Speed As Double)
    Public Event SpeedReceived As SpeedReceivedEventHandler

    Public Delegate Sub BearingReceivedEventHandler(ByVal Bearing As Double)
    Public Event BearingReceived As BearingReceivedEventHandler

    Public Delegate Sub MagneticVariationReceivedEventHandler(ByVal MagneticVariation As Double)
    Public Event MagneticVariationReceived As MagneticVariationReceivedEventHandler

    Public Delegate Sub AutonomousPositioningSystemModeEventHandler()
    Public Event AutonomousPositioningSystemMode As AutonomousPositioningSystemModeEventHandler

    Public Delegate Sub DifferentialPositioningSystemModeEventHandler()
    Public Event DifferentialPositioningSystemMode As DifferentialPositioningSystemModeEventHandler

    Public Delegate Sub DataNotValidEventHandler()
    Public Event DataNotValid As DataNotValidEventHandler

    Public Delegate Sub FixObtainedEventHandler()
    Public Event FixObtained As FixObtainedEventHandler

    Public Delegate Sub FixLostEventHandler()
    Public Event FixLost As FixLostEventHandler

    Public Delegate Sub SatelliteReceivedEventHandler(ByVal NumChannels As Integer, ByVal PseudoRandomCode() As Integer, ByVal Azimuth() As Integer, ByVal Elevation() As Integer, ByVal SignalToNoiseRatio() As Integer)
    Public Event SatelliteReceived As SatelliteReceivedEventHandler

    Public Delegate Sub SatellitesUsedReceivedEventHandler(ByVal SatellitesUsed() As Integer)
    Public Event SatellitesUsedReceived As SatellitesUsedReceivedEventHandler

    Public Delegate Sub HDOPReceivedEventHandler(ByVal Value As Double)
    Public Event HDOPReceived As HDOPReceivedEventHandler

    Public Delegate Sub VDOPReceivedEventHandler(ByVal Value As Double)
    Public Event VDOPReceived As VDOPReceivedEventHandler

    Public Delegate Sub PDOPReceivedEventHandler(ByVal Value As Double)
    Public Event PDOPReceived As PDOPReceivedEventHandler

#End Region
End Class

End Namespace
