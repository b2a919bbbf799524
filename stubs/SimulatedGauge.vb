' Stand-in for the Wideband Ethanol Boost gauge on the USB side: a simulated gauge with its own
' configuration memory, a simulated engine, the alarm and a logger. It answers every message the
' program sends it, from its own state, with records of named values (one per field name).
'
' Plug and unplug: the gauge is plugged in while the file "unplugged" does not exist in its folder
' (SIMULATED_GAUGE_DIR, else ~/.simulated-gauge); it checks every 250 ms. Its configuration memory
' is the file "eeprom.txt" there, one line per value: "D.Name v1 v2 ..." for the device
' configuration, "G.Name ..." for the gauge configuration. It is read at every plug-in, so editing
' D.MajorVersion / D.MinorVersion there and plugging in again changes the firmware version.
Imports System.IO
Imports System.Threading
Imports System.Globalization

Namespace GALRILOR.USB.Wideband

    ''' <summary>
    ''' Simulates the gauge's side of the message exchange: Send takes one message, changes the
    ''' simulated state, and raises the answers through Received as records of named Single arrays.
    ''' The caller must Open the gauge before Send does anything. Every accepted message first runs
    ''' CatchUp, which advances simulated time toward Clock in 50 ms steps, never starting more than
    ''' 600 s behind. Each step evaluates Engine, runs the alarm guard and reset timers, and appends
    ''' one packed log sample until MAX_PAGES pages are full. Configuration writes and factory
    ''' resets rewrite the memory file through Save. A reset closes the gauge, and a separate thread
    ''' removes it and attaches it again a second later. A log download splits the log into whole
    ''' PAGE_SAMPLES-sized pages and streams them from its own thread until the pages run out, a
    ''' CancelDownloadRequest arrives, or the gauge is closed.
    ''' </summary>
    Public Class SimulatedGauge

        Public Const PAGE_SAMPLES As Integer = 16
        Public Const MAX_PAGES As Integer = 15104
        Private Const STEP_SECONDS As Double = 0.05
        ' System states and alarm sources, as the program numbers them
        Private Const ARMED As Integer = 1, TRIGGERED As Integer = 2
        Private Const LOW_AFR As Integer = 1, HIGH_AFR As Integer = 2, ALARM_TEST As Integer = 4

        Public Shared ReadOnly Instance As New SimulatedGauge

        Public Event Attached()
        Public Event Removed()
        Public Event Received(ByVal MessageID As SDRxMessages.eRxMessageID, ByVal Record As Dictionary(Of String, Single()))

        ''' <summary>The engine at a time in seconds: pressure (PSIg), lambda, ethanol %, fuel temperature (C), engine RPM.</summary>
        Public Engine As Func(Of Double, Single()) = AddressOf SimulatedEngine
        ''' <summary>Seconds since an arbitrary start; the simulation catches up with it on every message.</summary>
        Public Clock As Func(Of Double) = Function() m_Watch.Elapsed.TotalSeconds
        Public ReadOnly Folder As String

        Private ReadOnly m_Watch As Stopwatch = Stopwatch.StartNew
        Private ReadOnly m_Lock As New Object
        Private m_Plugged As Boolean
        Private m_Open As Boolean
        Private m_Device As Dictionary(Of String, Single())
        Private m_Gauge As Dictionary(Of String, Single())
        Private ReadOnly m_Log As New List(Of Single())
        Private m_SimTime As Double
        Private m_Now As Single()
        Private m_State, m_Source, m_GuardMs, m_ResetMs, m_AlarmRPM As Integer
        Private m_AlarmPressure, m_AlarmAFR As Single
        Private m_CalibrationChanged, m_LoggingStarted As Boolean
        Private m_CancelDownload As Boolean

        Private Sub New()
            Folder = Environment.GetEnvironmentVariable("SIMULATED_GAUGE_DIR")
            If String.IsNullOrEmpty(Folder) Then Folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".simulated-gauge")
            Directory.CreateDirectory(Folder)
            PowerUp()
            m_Plugged = Not File.Exists(UnpluggedFile)
            Dim Watcher As New Thread(AddressOf WatchPlug)
            Watcher.IsBackground = True
            Watcher.Start()
        End Sub

        Private ReadOnly Property UnpluggedFile() As String
            Get
                Return Path.Combine(Folder, "unplugged")
            End Get
        End Property

        Public ReadOnly Property PluggedIn() As Boolean
            Get
                Return m_Plugged
            End Get
        End Property

        Public Sub PlugIn()
            File.Delete(UnpluggedFile)
            SetPlugged(True)
        End Sub

        Public Sub Unplug()
            File.WriteAllText(UnpluggedFile, "")
            SetPlugged(False)
        End Sub

        Private Sub WatchPlug()
            Do
                Thread.Sleep(250)
                Dim Plugged As Boolean = Not File.Exists(UnpluggedFile)
                If Plugged <> m_Plugged Then SetPlugged(Plugged)
            Loop
        End Sub

        Private Sub SetPlugged(ByVal Plugged As Boolean)
            SyncLock m_Lock
                If Plugged = m_Plugged Then Return
                m_Plugged = Plugged
                m_Open = False
                If Plugged Then PowerUp()
            End SyncLock
            If Plugged Then RaiseEvent Attached() Else RaiseEvent Removed()
        End Sub

        ''' <summary>Opens the gauge for messages; fails while it is unplugged.</summary>
        Public Function Open() As Boolean
            m_Open = m_Plugged
            Return m_Open
        End Function

        Public Sub Close()
            m_Open = False
        End Sub

        ''' <summary>Memory is read back, the alarm is armed and the clock restarts; the log is kept.</summary>
        Private Sub PowerUp()
            Load()
            m_State = ARMED : m_Source = 0 : m_GuardMs = 0 : m_ResetMs = 0
            m_LoggingStarted = True
            m_SimTime = Clock()
            m_Now = Engine(m_SimTime)
        End Sub

        ''' <summary>
        ''' Takes one message; the answers are raised as Received on the caller's thread, except the
        ''' log download, which streams from a thread of its own until it ends or is cancelled.
        ''' </summary>
        Public Sub Send(ByVal MessageID As SDTxMessages.eTxMessageID, ByVal Record As Dictionary(Of String, Single()))
            Dim Answers As New List(Of KeyValuePair(Of SDRxMessages.eRxMessageID, Dictionary(Of String, Single())))
            Dim Answer = Sub(ID As SDRxMessages.eRxMessageID, R As Dictionary(Of String, Single())) Answers.Add(New KeyValuePair(Of SDRxMessages.eRxMessageID, Dictionary(Of String, Single()))(ID, R))
            Dim Restart As Boolean
            SyncLock m_Lock
                If Not m_Open Then Return
                CatchUp()
                Select Case MessageID
                    Case SDTxMessages.eTxMessageID.PeriodicDataRequest
                        Answer(SDRxMessages.eRxMessageID.PeriodicData, PeriodicData())
                    Case SDTxMessages.eTxMessageID.DeviceConfigurationDataRequest
                        Answer(SDRxMessages.eRxMessageID.DeviceConfigurationData, Copy(m_Device))
                    Case SDTxMessages.eTxMessageID.GaugeConfigurationDataRequest
                        Answer(SDRxMessages.eRxMessageID.GaugeConfigurationData, Copy(m_Gauge))
                    Case SDTxMessages.eTxMessageID.DeviceConfigurationData
                        ' The firmware version is the gauge's own and is not written.
                        For Each Item In Record
                            If m_Device.ContainsKey(Item.Key) AndAlso Not Item.Key.EndsWith("Version") Then m_Device(Item.Key) = CType(Item.Value.Clone, Single())
                        Next
                        m_CalibrationChanged = True
                        Save()
                        Answer(SDRxMessages.eRxMessageID.DeviceConfigurationDataACK, New Dictionary(Of String, Single()))
                    Case SDTxMessages.eTxMessageID.GaugeConfigurationData
                        For Each Item In Record
                            If m_Gauge.ContainsKey(Item.Key) Then m_Gauge(Item.Key) = CType(Item.Value.Clone, Single())
                        Next
                        Save()
                        Answer(SDRxMessages.eRxMessageID.GaugeConfigurationDataACK, New Dictionary(Of String, Single()))
                    Case SDTxMessages.eTxMessageID.LoggedData
                        For Sample As Integer = 0 To Record("Lambda").Length - 1
                            m_Log.Add((From Name In LOG_FIELDS Select Record(Name)(Sample)).ToArray)
                        Next
                        Answer(SDRxMessages.eRxMessageID.LoggedDataACK, New Dictionary(Of String, Single()))
                    Case SDTxMessages.eTxMessageID.LoggedDataRequest
                        m_CancelDownload = False
                        Dim Pages As New List(Of Single()())
                        For Page As Integer = 0 To m_Log.Count \ PAGE_SAMPLES - 1
                            Pages.Add(m_Log.GetRange(Page * PAGE_SAMPLES, PAGE_SAMPLES).ToArray)
                        Next
                        Dim Streamer As New Thread(Sub() StreamLog(Pages))
                        Streamer.IsBackground = True
                        Streamer.Start()
                    Case SDTxMessages.eTxMessageID.CancelDownloadRequest
                        m_CancelDownload = True
                    Case SDTxMessages.eTxMessageID.ClearLogRequest
                        m_Log.Clear()
                        m_LoggingStarted = True
                        Answer(SDRxMessages.eRxMessageID.ClearLogACK, New Dictionary(Of String, Single()))
                    Case SDTxMessages.eTxMessageID.AlarmTestRequest
                        Trigger(ALARM_TEST, 0, 0, 0)
                    Case SDTxMessages.eTxMessageID.ResetToFactoryRequest
                        ' The firmware version is kept; the gauge restarts with the defaults.
                        Dim Defaults = DefaultDevice()
                        Defaults("MajorVersion") = m_Device("MajorVersion") : Defaults("MinorVersion") = m_Device("MinorVersion")
                        m_Device = Defaults
                        m_Gauge = DefaultGauge()
                        m_Log.Clear()
                        m_LoggingStarted = True
                        Save()
                        Restart = True
                    Case SDTxMessages.eTxMessageID.ResetDeviceRequest
                        Restart = True
                    Case SDTxMessages.eTxMessageID.EnterBootloaderRequest
                        Answer(SDRxMessages.eRxMessageID.EnterBootloaderACK, New Dictionary(Of String, Single()))
                End Select
                ' A restarting gauge takes no more messages.
                If Restart Then m_Open = False
            End SyncLock
            For Each Item In Answers
                RaiseEvent Received(Item.Key, Item.Value)
            Next
            If Restart Then
                Dim Restarter As New Thread(Sub()
                                                SetPlugged(False)
                                                Thread.Sleep(1000)
                                                SetPlugged(True)
                                            End Sub)
                Restarter.IsBackground = True
                Restarter.Start()
            End If
        End Sub

        Private Sub StreamLog(ByVal Pages As List(Of Single()()))
            For Each Page As Single()() In Pages
                If m_CancelDownload OrElse Not m_Open Then Return
                Dim Record As New Dictionary(Of String, Single())
                For Field As Integer = 0 To LOG_FIELDS.Length - 1
                    Record(LOG_FIELDS(Field)) = (From Sample In Page Select Sample(Field)).ToArray
                Next
                RaiseEvent Received(SDRxMessages.eRxMessageID.LoggedData, Record)
                Thread.Sleep(2)
            Next
            If Not m_CancelDownload Then RaiseEvent Received(SDRxMessages.eRxMessageID.LoggedDataUploadComplete, New Dictionary(Of String, Single()))
        End Sub

        Private Function PeriodicData() As Dictionary(Of String, Single())
            Dim Lambda As Single = m_Now(1)
            Return New Dictionary(Of String, Single()) From {
                {"AFR", {Lambda * 14.7F}}, {"Lambda", {Lambda}},
                {"Pressure_BAR", {m_Now(0) / 14.5037738F}}, {"Pressure_PSIg_InHg", {PSIgInHg(m_Now(0))}},
                {"RPM", {RPMWord(m_Now)}}, {"PointsLogged", {m_Log.Count \ PAGE_SAMPLES}},
                {"SystemStatus", {m_State}}, {"AlarmSource", {m_Source}},
                {"AlarmPressure", {m_AlarmPressure}}, {"AlarmAFR", {m_AlarmAFR}}, {"AlarmRPM", {m_AlarmRPM}}}
        End Function

        ''' <summary>Runs the gauge in 50 ms steps up to the clock, at most ten minutes at a time.</summary>
        Private Sub CatchUp()
            Dim Now As Double = Clock()
            If Now - m_SimTime > 600 Then m_SimTime = Now - 600
            While m_SimTime + STEP_SECONDS <= Now
                m_SimTime += STEP_SECONDS
                m_Now = Engine(m_SimTime)
                StepAlarm()
                LogSample()
            End While
        End Sub

        ''' <summary>
        ''' The reading is compared with the limit lines at the present pressure, in the units of the
        ''' stored pressure and AFR modes. Outside them for the guard time raises the alarm; back inside
        ''' for the reset time clears it, unless the reset time is 99.
        ''' </summary>
        Private Sub StepAlarm()
            Dim Pressure As Single = PressureInMode(m_Now(0))
            Dim Value As Single = If(m_Device("AFRMode")(0) = 0, m_Now(1) * 14.7F, m_Now(1))
            Dim Breakpoints As Single() = m_Device(BREAKPOINT_NAMES(CInt(m_Device("PressureMode")(0)) And 3))
            Dim Source As Integer = 0
            If Value < Interpolate(Breakpoints, m_Device("LowerLimit"), Pressure) Then Source = LOW_AFR
            If Value > Interpolate(Breakpoints, m_Device("UpperLimit"), Pressure) Then Source = HIGH_AFR
            If m_State = TRIGGERED Then
                m_ResetMs = If(Source = 0, m_ResetMs + 50, 0)
                If m_Device("AlarmResetTime")(0) <> 99 AndAlso m_ResetMs >= m_Device("AlarmResetTime")(0) * 1000 Then
                    m_State = ARMED : m_Source = 0 : m_ResetMs = 0
                End If
            Else
                m_GuardMs = If(Source = 0, 0, m_GuardMs + 50)
                If Source <> 0 AndAlso m_GuardMs >= m_Device("GuardTime")(0) Then Trigger(Source, Pressure, Value, CInt(m_Now(4)))
            End If
        End Sub

        Private Sub Trigger(ByVal Source As Integer, ByVal Pressure As Single, ByVal Value As Single, ByVal RPM As Integer)
            m_State = TRIGGERED : m_Source = Source : m_GuardMs = 0 : m_ResetMs = 0
            m_AlarmPressure = Pressure : m_AlarmAFR = Value : m_AlarmRPM = RPM
        End Sub

        Private Shared ReadOnly LOG_FIELDS As String() = {"Lambda", "Pressure", "DisplayMode", "RevPerMinute", "UEGOStatus", "AlarmTimerFlags", "ResetTimerFlags"}

        Private Sub LogSample()
            If m_Log.Count >= MAX_PAGES * PAGE_SAMPLES Then Return
            Dim Mode As Integer = CInt(m_Device("AFRMode")(0)) Or (CInt(m_Device("PressureMode")(0)) << 2)
            Dim Timer As Integer = Math.Min(m_GuardMs \ 10, &H3FFF) Or If(m_CalibrationChanged, &H4000, 0) Or If(m_LoggingStarted, &H8000, 0)
            Dim Reset As Integer = Math.Min(m_ResetMs \ 10, &H1FFF) Or (m_Source << 13)
            m_Log.Add(New Single() {m_Now(1), PSIgInHg(m_Now(0)), Mode, RPMWord(m_Now), 1, Timer, Reset})
            m_CalibrationChanged = False
            m_LoggingStarted = False
        End Sub

        ''' <summary>Boost in PSIg, vacuum in inHg below zero.</summary>
        Private Shared Function PSIgInHg(ByVal PSIg As Single) As Single
            Return If(PSIg > 0, PSIg, PSIg * 2.036F)
        End Function

        ''' <summary>Ethanol content in the low byte, fuel temperature in the high byte.</summary>
        Private Shared Function RPMWord(ByVal Reading As Single()) As Integer
            Return (CInt(Math.Max(0, Reading(3))) << 8) Or (CInt(Reading(2)) And &HFF)
        End Function

        Private Function PressureInMode(ByVal PSIg As Single) As Single
            Select Case CInt(m_Device("PressureMode")(0))
                Case 1 : Return PSIg / 14.5037738F
                Case 2 : Return Math.Min(0, PSIg * 2.036F)
                Case 3 : Return Math.Min(0, PSIg / 14.5037738F)
                Case Else : Return PSIgInHg(PSIg)
            End Select
        End Function

        Private Shared Function Interpolate(ByVal X As Single(), ByVal Y As Single(), ByVal Value As Single) As Single
            If Value <= X(0) Then Return Y(0)
            For i As Integer = 1 To X.Length - 1
                If Value <= X(i) Then Return Y(i - 1) + (Y(i) - Y(i - 1)) * (Value - X(i - 1)) / (X(i) - X(i - 1))
            Next
            Return Y(X.Length - 1)
        End Function

        ''' <summary>Boost and vacuum sweep slowly; the mixture richens with boost and goes lean for three seconds in every 45.</summary>
        Private Shared Function SimulatedEngine(ByVal Time As Double) As Single()
            Dim PSIg As Double = Math.Max(-14.2, Math.Min(25, 5.5 + 19.5 * Math.Sin(Time * 0.21) + 1.5 * Math.Sin(Time * 1.7)))
            Dim Lambda As Double = If(PSIg < 0, 1 - PSIg * 0.004, 1 - PSIg * 0.009) + 0.02 * Math.Sin(Time * 3.1)
            If Time Mod 45 >= 30 AndAlso Time Mod 45 < 33 Then Lambda += 0.25
            Return New Single() {CSng(PSIg), CSng(Lambda), CSng(55 + 25 * Math.Sin(Time / 90)), CSng(25 + 10 * Math.Sin(Time / 200)), CSng(800 + (PSIg + 14.7) * 150)}
        End Function

        Private Shared ReadOnly BREAKPOINT_NAMES As String() = {"BreakpointsPSIg_InHg", "BreakpointsBAR", "BreakpointsVACInHg", "BreakpointsVACBar"}

        Private Shared Function Steps(ByVal First As Single, ByVal [Step] As Single) As Single()
            Return (From i In Enumerable.Range(0, 11) Select CSng(Math.Round(First + i * [Step], 3))).ToArray
        End Function

        Private Shared Function DefaultDevice() As Dictionary(Of String, Single())
            Dim Lower As Single() = {11.5F, 11.5F, 11.5F, 11, 11, 10.5F, 10.5F, 10.5F, 10.5F, 10.5F, 10.5F}
            Dim Upper As Single() = {16.5F, 16.5F, 16, 15, 14, 13.5F, 13, 13, 12.5F, 12.5F, 12.5F}
            Dim Device As New Dictionary(Of String, Single()) From {
                {"MajorVersion", {3}}, {"MinorVersion", {2}}, {"GuardTime", {500}}, {"AlarmResetTime", {5}},
                {"LSInvert", {1}}, {"RPMPulsesPerRev", {4}}, {"PressureMode", {0}}, {"AFRMode", {0}},
                {"LowerLimit", Lower}, {"UpperLimit", Upper},
                {"BreakpointsPSIg_InHg", Steps(-8, 4)}, {"BreakpointsBAR", Steps(-0.6F, 0.3F)},
                {"BreakpointsVACInHg", Steps(-30, 3)}, {"BreakpointsVACBar", Steps(-1, 0.1F)}}
            For Each Line As String In {"Lower", "Upper"}
                Dim Limits As Single() = Device(Line & "Limit")
                Dim X As Single() = Device("BreakpointsPSIg_InHg")
                Dim Slope(9), Intercept(9) As Single
                For i As Integer = 0 To 9
                    Slope(i) = (Limits(i + 1) - Limits(i)) / (X(i + 1) - X(i))
                    Intercept(i) = Limits(i + 1) - Slope(i) * X(i + 1)
                Next
                Device(Line & "LimitSlope") = Slope
                Device(Line & "LimitIntercept") = Intercept
            Next
            Return Device
        End Function

        Private Shared Function DefaultGauge() As Dictionary(Of String, Single())
            ' LED codes: 0 off, 1 red, 2 green, 3 orange
            Dim LEDs As Single() = (From i In Enumerable.Range(0, 26) Select CSng(If(i = 0, 0, If(i <= 18, 2, If(i <= 21, 3, 1))))).ToArray
            Return New Dictionary(Of String, Single()) From {
                {"DimmerInvert", {0}}, {"AlarmFlashSpeed", {0}}, {"AlarmFlashType", {0}}, {"DisplayOption", {0}},
                {"BarGraphOption", {0}}, {"PreRedEnable", {0}}, {"PreOrgEnable", {0}}, {"PostRedEnable", {1}},
                {"postOrgEnable", {1}}, {"BarGraphLED", LEDs}, {"BarGraphChanged", {0}}}
        End Function

        Private Shared Function Copy(ByVal Record As Dictionary(Of String, Single())) As Dictionary(Of String, Single())
            Return Record.ToDictionary(Function(Item) Item.Key, Function(Item) CType(Item.Value.Clone, Single()))
        End Function

        Private ReadOnly Property EepromFile() As String
            Get
                Return Path.Combine(Folder, "eeprom.txt")
            End Get
        End Property

        Private Sub Load()
            m_Device = DefaultDevice()
            m_Gauge = DefaultGauge()
            If Not File.Exists(EepromFile) Then Return
            For Each Line As String In File.ReadAllLines(EepromFile)
                Dim Parts As String() = Line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                If Parts.Length < 2 Then Continue For
                Dim Target = If(Parts(0).StartsWith("D."), m_Device, m_Gauge)
                Dim Name As String = Parts(0).Substring(2)
                If Target.ContainsKey(Name) Then Target(Name) = (From Part In Parts.Skip(1) Select Single.Parse(Part, CultureInfo.InvariantCulture)).ToArray
            Next
        End Sub

        Private Sub Save()
            Dim Lines As New List(Of String)
            For Each Memory In {New With {.Prefix = "D.", .Record = m_Device}, New With {.Prefix = "G.", .Record = m_Gauge}}
                For Each Item In Memory.Record
                    Lines.Add(Memory.Prefix & Item.Key & " " & String.Join(" ", From Value In Item.Value Select Value.ToString("R", CultureInfo.InvariantCulture)))
                Next
            Next
            File.WriteAllLines(EepromFile, Lines)
        End Sub

    End Class

End Namespace
