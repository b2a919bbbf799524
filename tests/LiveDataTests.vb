' Checks the live side of the page and the simulated gauge's alarm. LiveDataTests starts the
' program with the engine held at one reading by HoldEngine, polls with WaitFor, and then asserts
' on the UI thread about the chart, cursor, labels, logger, live gauges and saved settings.
' GaugeAlarmTests talks to the gauge without the program: the clock returns m_Time, Received keeps
' the last periodic record, and StatusAt moves the time and asks for data before decoding the
' state. Each alarm test sets m_Lambda first and then calls StatusAt with rising times.
Imports GALRILOR.USB
Imports GALRILOR.USB.Wideband

''' <summary>
''' Live data from the gauge: chart, labels, alarm status, logger fill, live gauges, plug and unplug.
''' </summary>
Public Class LiveDataTests
    Implements IDisposable

    ''' <summary>
    ''' The gauge's engine and clock as captured here; Dispose restores both.
    ''' </summary>
    Private ReadOnly m_Engine As Func(Of Double, Single()) = ProgramUnderTest.Gauge.Engine
    Private ReadOnly m_Clock As Func(Of Double) = ProgramUnderTest.Gauge.Clock

    ''' <summary>Holds the engine at one reading: pressure PSIg, lambda, ethanol %, fuel temperature C.</summary>
    Private Shared Sub HoldEngine(ByVal PSIg As Single, ByVal Lambda As Single, Optional ByVal Ethanol As Single = 85, Optional ByVal FuelTemp As Single = 30)
        ProgramUnderTest.Gauge.Engine = Function(Time) New Single() {PSIg, Lambda, Ethanol, FuelTemp, 3000}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ProgramUnderTest.Gauge.Engine = m_Engine
        ProgramUnderTest.Gauge.Clock = m_Clock
        ' Puts back the unit that the fuel-temperature link test saves.
        ConfigurationTool.My.MySettings.Default.FuelTemp = "degC"
    End Sub

    <Fact>
    Public Sub FastTickPlotsTheReadingInTheChosenUnitsAndTheCursorFollows()
        ' Pressure mode 1 shows bar, and 14.5037738 PSIg is 1 bar, so the last point plots at
        ' 1.000.
        ProgramUnderTest.SetGaugeMemory("D.PressureMode 1")
        HoldEngine(14.5037738F, 0.8F)
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            Program.WaitFor(Function() Page.TCAFRPoints.Count > 3, "plotted points")
            Program.OnUi(Sub()
                             Dim Last As Integer = Page.TCAFRPoints.Count - 1
                             Assert.Equal(1.0, Page.TCAFRPoints.XValues(Last), 3)
                             ' 0.8 × 14.7 = 11.76.
                             Assert.Equal(11.76, Page.TCAFRPoints.YValues(Last), 2)
                             ' The annotation rounds the AFR to one decimal place, 11.8.
                             Assert.Equal("AFR: 11.8" & vbCrLf & "Pressure: 1.00", Page.TCAnnotation.Text)
                             Assert.Equal(1.0, Page.TCCursor.XValues(0), 3)
                             Assert.Equal(Steema.TeeChart.Styles.PointerStyles.DiagCross, Page.TCCursor.Pointer.Style)
                             Assert.Equal("85", Page.lblRPM.Text)
                             Assert.Equal("30", Page.lblFuelTemp.Text)
                         End Sub)
            ' Past the end of the pressure axis the cursor stays at the end as a triangle.
            HoldEngine(40, 0.8F)
            ' 40 PSIg is about 2.76 bar, past the axis end of 2.4.
            Program.WaitFor(Function() Page.TCCursor.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.RightTriangle, "the cursor at the axis end")
            Program.OnUi(Sub() Assert.Equal(2.4, Page.TCCursor.XValues(0), 3))
            ' The fuel temperature link switches to degF and saves the choice.
            Program.OnUi(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Page.linklblFuelTemp, {New LinkLabelLinkClickedEventArgs(Page.linklblFuelTemp.Links(0))}))
            Program.WaitFor(Function() Page.lblFuelTemp.Text = "87", "the fuel temperature in degF")
            Program.OnUi(Sub() Assert.Equal("(degF)", Page.linklblFuelTemp.Text))
            ' Reload rereads the stored settings, so the assert shows the choice was saved and not
            ' only held in memory.
            ConfigurationTool.My.MySettings.Default.Reload()
            Assert.Equal("degF", ConfigurationTool.My.MySettings.Default.FuelTemp)
        End Using
    End Sub

    <Fact>
    Public Sub SlowTickShowsTheAlarmAndTheLoggerFill()
        ' Lambda 1.3 at -10 PSIg gives a high AFR under the guard time of 200.
        ProgramUnderTest.SetGaugeMemory("D.GuardTime 200")
        HoldEngine(-10, 1.3F)
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            Program.WaitFor(Function() Page.lblSystemStatus.Text = "Alarm Triggered!", "the alarm")
            Program.OnUi(Sub()
                             Assert.Equal("High AFR", Page.lblAlarmSource.Text)
                             ' -10 PSIg is shown in InHg, which is -20.36.
                             Assert.Equal("-20.36", Page.lblPressure.Text)
                             ' 1.3 × 14.7 = 19.11.
                             Assert.Equal("19.11", Page.lblAlarmAFR.Text)
                             Assert.Equal("3000", Page.lblAlarmRPM.Text)
                         End Sub)
            ' With time running 5000 times faster the logger fills up: 15104 pages of 16 samples.
            ProgramUnderTest.Gauge.Clock = Function() m_Clock() * 5000
            Program.WaitFor(Function() Page.prgLogger.Value = 100, "the full logger", 120)
            Program.OnUi(Sub()
                             Assert.Equal("100.0%", Page.lblLogger.Text)
                             Assert.Equal("15104", Page.lblChartCount.Text)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TestAlarmButtonRaisesTheAlarmTest()
        ProgramUnderTest.SetGaugeMemory()
        HoldEngine(0, 1)
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            Program.WaitFor(Function() Page.lblSystemStatus.Text = "System Ready", "the armed gauge")
            Program.OnUi(Sub() Page.cmdTestAlarm.PerformClick())
            Program.WaitFor(Function() Page.lblAlarmSource.Text = "Alarm Test", "the alarm test")
            Program.OnUi(Sub()
                             Assert.Equal("Alarm Triggered!", Page.lblSystemStatus.Text)
                             ' An alarm test has no pressure reading, so the label shows N/A.
                             Assert.Equal("N/A", Page.lblPressure.Text)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub LiveGaugesFollowTheReadingsAndTheFaceplateIsSaved()
        ProgramUnderTest.SetGaugeMemory()
        HoldEngine(10, 0.9F)
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            ' The live gauges are read while tab page 2 is shown.
            Program.OnUi(Sub() Page.tabSD.SelectedTabPageIndex = 2)
            Program.WaitFor(Function() Page.gaugePressure.Gauges(0).Scales(0).Value = 10, "the pressure needle")
            Program.OnUi(Sub()
                             ' 0.9 × 14.7 = 13.23.
                             Assert.Equal(13.23, Page.gaugeAFR.Gauges(0).Scales(0).Value, 2)
                             ' Picking BLACK must give both gauges a white background, and WHITE
                             ' must give them black.
                             Page.radioFaceplateColor.EditValue = "BLACK"
                             Assert.Equal(Color.White, Page.gaugeAFR.BackColor)
                             Assert.Equal(Color.White, Page.gaugePressure.BackColor)
                         End Sub)
        End Using
        ' Read after the program has closed, to show the faceplate choice was saved.
        ConfigurationTool.My.MySettings.Default.Reload()
        Assert.Equal("BLACK", ConfigurationTool.My.MySettings.Default.FacePlateColor)
        ' A fresh program must start with the saved faceplate.
        Using Program As New ProgramUnderTest
            Program.OnUi(Sub()
                             Assert.Equal(Color.White, Program.Page.gaugeAFR.BackColor)
                             Program.Page.radioFaceplateColor.EditValue = "WHITE"
                             Assert.Equal(Color.Black, Program.Page.gaugeAFR.BackColor)
                             Assert.Equal(Color.Black, Program.Page.gaugePressure.BackColor)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub UnplugDisablesThePageAndPlugInDownloadsAgain()
        ProgramUnderTest.SetGaugeMemory()
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            ' With empty gauge memory the downloaded guard time is 500.
            Program.WaitFor(Function() Page.grpConfig.Enabled AndAlso Page.nudGuardTime.Value = 500, "the connected page")
            ProgramUnderTest.Gauge.Unplug()
            Program.WaitFor(Function() Not Page.grpConfig.Enabled, "the disabled page")
            Program.OnUi(Sub()
                             Assert.False(Page.grpGaugeConfig.Enabled)
                             Assert.False(Page.tmrConfigurationSave.Enabled)
                         End Sub)
            ' Writes the gauge memory directly while the gauge is unplugged, with one D. line and
            ' one G. line, so that plugging in must download both.
            IO.File.WriteAllLines(IO.Path.Combine(ProgramUnderTest.Gauge.Folder, "eeprom.txt"), {"D.GuardTime 300", "G.DisplayOption 3"})
            ProgramUnderTest.Gauge.PlugIn()
            Program.WaitFor(Function() Page.grpConfig.Enabled AndAlso Page.nudGuardTime.Value = 300, "the downloaded device configuration")
            ' Display option 3 shows on the page as AFR.
            Program.WaitFor(Function() CStr(Page.radioDisplay.EditValue) = "AFR", "the downloaded gauge configuration")
        End Using
    End Sub

End Class

''' <summary>
''' The gauge's alarm, on a clock the test moves: guard time, reset time, reset 99, alarm test.
''' </summary>
Public Class GaugeAlarmTests
    Implements IDisposable

    Private ReadOnly Gauge As SimulatedGauge = ProgramUnderTest.Gauge
    Private ReadOnly m_Engine As Func(Of Double, Single()) = Gauge.Engine
    Private ReadOnly m_Clock As Func(Of Double) = Gauge.Clock
    ''' <summary>
    ''' The gauge's clock in seconds; only StatusAt moves it.
    ''' </summary>
    Private m_Time As Double
    Private m_Lambda As Single = 1
    ''' <summary>
    ''' The last periodic record, keyed by field name; StatusAt reads it.
    ''' </summary>
    Private m_Last As Dictionary(Of String, Single())

    Public Sub New()
        ' With the clock fixed to m_Time, alarm timing depends only on the times the tests pass.
        Gauge.Clock = Function() m_Time
        Gauge.Engine = Function(Time) New Single() {0, m_Lambda, 50, 20, 2500}
        ' Guard time 500 and reset time 2 are the values the timings below rely on.
        ProgramUnderTest.SetGaugeMemory("D.GuardTime 500", "D.AlarmResetTime 2")
        ' The handler is attached before Open so that no record is missed.
        AddHandler Gauge.Received, AddressOf Received
        Gauge.Open()
    End Sub

    Private Sub Received(ByVal MessageID As SDRxMessages.eRxMessageID, ByVal Record As Dictionary(Of String, Single()))
        ' Keeps periodic data only; all other messages leave m_Last as it is.
        If MessageID = SDRxMessages.eRxMessageID.PeriodicData Then m_Last = Record
    End Sub

    ''' <summary>Runs the gauge on to the time given and returns its status and alarm source.</summary>
    Private Function StatusAt(ByVal Time As Double) As String
        ' m_Last is read straight after Send, so this depends on the reply arriving through
        ' Received during Send.
        m_Time = Time
        Gauge.Send(SDTxMessages.eTxMessageID.PeriodicDataRequest, Nothing)
        ' Casts the first values to the program's enums, giving text such as "Armed NoAlarm".
        Return CType(CInt(m_Last("SystemStatus")(0)), ConfigurationTool.eSystemState).ToString & " " & CType(CInt(m_Last("AlarmSource")(0)), ConfigurationTool.eAlarmSource).ToString
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Detaches before Close, and before the engine and clock are restored.
        RemoveHandler Gauge.Received, AddressOf Received
        Gauge.Close()
        Gauge.Engine = m_Engine
        Gauge.Clock = m_Clock
    End Sub

    <Fact>
    Public Sub GuardTimeThenResetTime()
        m_Lambda = 0.6F                            ' AFR 8.8, under the lower line of 11.5
        ' At 0.45 s the guard time of 500 has not run out, so there is no alarm yet; by 0.6 s the
        ' alarm has triggered.
        Assert.Equal("Armed NoAlarm", StatusAt(0.45))
        Assert.Equal("AlarmTriggered LowAFR", StatusAt(0.6))
        ' 0.6 × 14.7 = 8.82.
        Assert.Equal(8.82, m_Last("AlarmAFR")(0), 2)
        m_Lambda = 1                               ' back between the lines
        ' With a reset time of 2 the alarm from 0.6 s still holds at 2.5 s and has cleared by 2.7
        ' s.
        Assert.Equal("AlarmTriggered LowAFR", StatusAt(2.5))
        Assert.Equal("Armed NoAlarm", StatusAt(2.7))
    End Sub

    <Fact>
    Public Sub ResetTime99NeverClears()
        ' Sets the reset time to 99 directly on the gauge, without the page.
        Gauge.Send(SDTxMessages.eTxMessageID.DeviceConfigurationData, New Dictionary(Of String, Single()) From {{"AlarmResetTime", {99}}})
        m_Lambda = 1.3F
        Assert.Equal("AlarmTriggered HighAFR", StatusAt(1))
        m_Lambda = 1
        ' Even 500 seconds later the alarm has not cleared.
        Assert.Equal("AlarmTriggered HighAFR", StatusAt(500))
    End Sub

    <Fact>
    Public Sub AlarmTestTriggersAndClearsAfterTheResetTime()
        ' Runs past the guard time before the alarm test is sent.
        StatusAt(1)
        Gauge.Send(SDTxMessages.eTxMessageID.AlarmTestRequest, Nothing)
        Assert.Equal("AlarmTriggered AlarmTest", StatusAt(1))
        ' The test alarm clears once the reset time of 2 has passed: 1 + 2 = 3, before 3.1.
        Assert.Equal("Armed NoAlarm", StatusAt(3.1))
    End Sub

End Class
