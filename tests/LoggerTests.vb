Imports System.IO
Imports GALRILOR.USB.SDRxMessages
Imports ConfigurationTool.CWidebandEthanolBoost

''' <summary>Logger jobs and CDataLog's file rules. The gauge's clock stands still unless moved; pressure = time - 990.</summary>
Public Class LoggerTests
    Implements IDisposable

    ''' <summary>
    ''' Keeps the gauge's shared clock and engine hooks so that Dispose can put them back, because
    ''' the constructor replaces them for every test in this class.
    ''' </summary>
    Private ReadOnly m_Clock As Func(Of Double) = ProgramUnderTest.Gauge.Clock
    Private ReadOnly m_Engine As Func(Of Double, Single()) = ProgramUnderTest.Gauge.Engine
    ''' <summary>
    ''' Filled by the MessageReceived handler added in Start with only the IDs ending in ACK or
    ''' Complete, and drained by Heard; a concurrent queue lets the handler enqueue while WaitFor's
    ''' condition dequeues on the UI thread.
    ''' </summary>
    Private ReadOnly m_Heard As New Concurrent.ConcurrentQueue(Of System.Enum)
    ''' <summary>
    ''' The folder name carries the current ticks, so each test instance writes its files into its
    ''' own fresh directory.
    ''' </summary>
    Private ReadOnly m_Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "logger" & DateTime.Now.Ticks)).FullName
    ''' <summary>
    ''' Starts at 1000, so the engine hook's first value, time - 990, gives a pressure of 10 until
    ''' Advance moves the clock.
    ''' </summary>
    Private m_Now As Double = 1000
    Private P As ProgramUnderTest

    Public Sub New()
        ProgramUnderTest.Gauge.Clock = Function() m_Now
        ProgramUnderTest.Gauge.Engine = Function(Time) New Single() {CSng(Time - 990), 0.9F, 85, 30, 3000}
    End Sub

    ''' <summary>
    ''' The program is disposed before the hooks are restored, so the gauge never runs against the
    ''' original clock while the window is still open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If P IsNot Nothing Then P.Dispose()
        ProgramUnderTest.Gauge.Clock = m_Clock
        ProgramUnderTest.Gauge.Engine = m_Engine
    End Sub

    ''' <summary>Starts the program and empties the gauge's log with Erase Log.</summary>
    Private Function Start() As UCWidebandEthanolBoost
        ' With no lines, every memory value takes its default, and the gauge is plugged in again
        ' so that it reads them.
        ProgramUnderTest.SetGaugeMemory()
        P = New ProgramUnderTest
        ' Added after the page's handler, so it hears of a message once the page has handled it.
        AddHandler P.Window.m_CommsManager.MessageReceived, Sub(ID, Message) If ID.ToString Like "*ACK" OrElse ID.ToString Like "*Complete" Then m_Heard.Enqueue(ID)
        ' An enabled configuration group is taken as the sign that the page has connected to the
        ' gauge.
        P.WaitFor(Function() P.Page.grpConfig.Enabled, "the connected page")
        ' Erasing the log here means every Advance in a test counts pages from zero.
        P.OnUi(Sub() P.Page.cmdEraseLog.PerformClick())
        Heard(eRxMessageID.ClearLogACK)
        Return P.Page
    End Function

    Private Sub Heard(ID As eRxMessageID)
        Dim Found As System.Enum = Nothing
        ' Each dequeued ID that does not match is dropped, so any message heard before the awaited
        ' one is lost to later Heard calls; an empty queue just makes the condition false until
        ' the next poll.
        P.WaitFor(Function() m_Heard.TryDequeue(Found) AndAlso Found.Equals(ID), ID.ToString)
    End Sub

    Private Function F(Name As String) As String
        Return Path.Combine(m_Folder, Name)
    End Function

    Private Function Device() As CWidebandEthanolBoost
        Return CType(P.Window.m_CommsManager.ActiveDevice, CWidebandEthanolBoost)
    End Function

    Private Function Progress() As frmProgress
        ' The progress form is read by reflection on every call, so callers always get the page's
        ' current form.
        Return CType(P.Page.GetType.GetProperty("m_frmProgress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(P.Page), frmProgress)
    End Function

    ''' <summary>20 samples a second, 16 to a page.</summary>
    Private Sub Advance(Seconds As Double, Pages As Integer)
        ' The gauge logs 20 samples a second, 16 to a page: 4.01 s gives 80 samples, or 5 pages,
        ' and 30.01 s gives 600 samples, of which 37 whole pages hold 592.
        m_Now += Seconds
        ' The count must equal Pages exactly; since the clock stands still, it cannot run past the
        ' expected value while waiting.
        P.WaitFor(Function() Device.PeriodicData.PointsLogged = Pages, Pages & " pages logged")
    End Sub

    ''' <summary>Downloads (by the button or the menu), runs the check at the save prompt, answers No.</summary>
    Private Sub Download(Optional Check As Action = Nothing, Optional ByMenu As Boolean = False)
        ' Later is used because the click ends in a modal prompt, which would block a synchronous
        ' Invoke.
        If ByMenu Then Menu("Download D&ata") Else P.Later(Sub() P.Page.cmdDownloadLog.PerformClick())
        ' Up to 60 s is allowed, since a long log must finish downloading before the prompt
        ' appears.
        P.WaitFor(AddressOf MessageBoxShown, "the save prompt", 60)
        ' The check runs while the prompt is still open, so it sees the page just as the download
        ' left it.
        If Check IsNot Nothing Then P.OnUi(Check)
        Assert.Equal("Would you like to save the data to disc?", P.AnswerMessageBox(DialogResult.No))
        Heard(eRxMessageID.LoggedDataUploadComplete)
    End Sub

    Private Sub Menu(Text As String)
        ' The text must match exactly, ampersand mnemonic included, across the drop-down items of
        ' every top-level menu.
        P.Later(Sub() P.Window.mnuMain.Items.Cast(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)).First(Function(i) i.Text = Text).PerformClick())
    End Sub

    Private Shared Function MessageBoxShown() As Boolean
        ' Mono's message box is recognised by its class name, which is the same name
        ' AnswerMessageBox searches for.
        Return Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm")
    End Function

    ''' <summary>Fills in Mono's save dialog and presses Save; returns the folder it opened in.</summary>
    Private Function SaveAs(TypeIndex As Integer, Name As String) As String
        Dim Dialog As Form = Nothing
        P.WaitFor(Function()
            Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Save Data Log")
            Return Dialog IsNot Nothing
        End Function, "the save dialog")
        Return P.OnUi(Function()
            Dim Boxes = Dialog.Controls.OfType(Of ComboBox).ToList
            ' The file-type box is the one that lists "Comma Separated Value"; the tests use index
            ' 0 for a .daq file and 1 for a .csv file.
            Boxes.First(Function(b) b.Items.Contains("Comma Separated Value")).SelectedIndex = TypeIndex
            ' The file-name box is the plain ComboBox with no items, and it is given a full path
            ' inside m_Folder.
            Boxes.First(Function(b) b.GetType Is GetType(ComboBox) AndAlso b.Items.Count = 0).Text = F(Name)
            Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            ' The directory box is read after Save is pressed; the second test compares it with
            ' m_Folder to show that the remembered folder was used.
            Return Boxes.First(Function(b) b.GetType.Name = "DirComboBox").Text
        End Function)
    End Function

    <Fact>
    Public Sub DownloadLogShowsProgressCancelsDrawsThePointsAndPromptsToSave()
        Dim Page As UCWidebandEthanolBoost = Start()
        Advance(4.01, 5)
        P.Later(Sub() Page.cmdDownloadLog.PerformClick())
        ' With only 5 pages logged, the page still answers that the logger is empty.
        Assert.Equal("The logger is currently empty.", P.AnswerMessageBox(DialogResult.OK))
        ' 399.91 s in all gives 7998 samples, so 499 whole pages.
        Advance(395.9, 499)
        P.Later(Sub() Page.cmdDownloadLog.PerformClick())
        ' Waiting for progress above 10 makes sure the cancel lands in the middle of a download.
        P.WaitFor(Function() Progress.Visible AndAlso Progress.prgDownload.Value > 10, "the download under way")
        P.OnUi(Sub() Progress.cmdCancel.PerformClick())
        ' The count is read after one pause and compared after another, which shows that no data
        ' kept arriving after the cancel.
        Threading.Thread.Sleep(500)
        Dim Received As Integer = P.OnUi(Function() Device.DataLog.Count)
        Threading.Thread.Sleep(1000)
        P.OnUi(Sub()
            Assert.Equal(Received, Device.DataLog.Count)
            Assert.InRange(Received, 16 * 11, 16 * 450)
            Assert.False(Progress.Visible OrElse MessageBoxShown())
            Assert.True(Page.cmdDownloadLog.Enabled AndAlso Page.cmdEraseLog.Enabled)
        End Sub)
        Download(Sub()
            Assert.False(Progress.Visible)
            Assert.Equal({499, 499}, {Progress.prgDownload.Maximum, Progress.prgDownload.Value})
            Assert.Equal(5000, Page.TCAFRPoints.Count)
            ' 13.23 is the same AFR that the STF test gets from lambda 0.9, the engine hook's
            ' second value.
            Assert.Equal({409.2, 13.23}, {Math.Round(Page.TCAFRPoints.XValues(4999), 2), Math.Round(Page.TCAFRPoints.YValues(4999), 2)})
        End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesDaqAndCsvRemembersTheFolderAndSaysWhenEmpty()
        Start()
        Menu("&Save Logged Data...")
        Assert.Equal("No data currently found in buffer!", P.AnswerMessageBox(DialogResult.OK))
        ' 37 pages of 16 give 592 samples, the count each of the 21 channels reports below.
        Advance(30.01, 37)
        P.Later(Sub() P.Page.cmdDownloadLog.PerformClick())
        P.AnswerMessageBox(DialogResult.Yes)
        SaveAs(0, "first")
        P.AnswerMessageBox(DialogResult.No)
        Heard(eRxMessageID.LoggedDataUploadComplete)
        Dim Daq As String() = File.ReadAllLines(F("first.daq"))
        Assert.Equal({"STF-TEXT 1", "CHANNELS 21", "CHANNEL Ethanol Content"}, Daq.Take(3))
        Assert.Equal(21, Daq.Count(Function(Line) Line = "SAMPLES 592"))
        Assert.Equal(m_Folder, ConfigurationTool.My.MySettings.Default.SavePath)
        Menu("&Save Logged Data...")
        Assert.Equal(Path.GetFileName(m_Folder), SaveAs(1, "second"))
        ' 593 lines are one header plus 592 rows.
        P.WaitFor(Function() File.Exists(F("second.csv")) AndAlso File.ReadAllLines(F("second.csv")).Length = 593, "the csv file")
    End Sub

    <Fact>
    Public Sub EraseLogAndClearLoggedDataClearTheGaugeAndTheGraph()
        Dim Page As UCWidebandEthanolBoost = Start()
        For Each Clear As Action In {Sub() P.OnUi(Sub() Page.cmdEraseLog.PerformClick()), Sub() Menu("&Clear Logged Data")}
            Advance(10, 12)
            P.WaitFor(Function() Page.TCAFRPoints.Count > 2, "live points")
            ' The refresh timer is stopped around the clear so the graph can be seen at zero
            ' before live points return.
            P.OnUi(Sub() Page.tmrFastRefresh.Enabled = False)
            Clear()
            Heard(eRxMessageID.ClearLogACK)
            P.WaitFor(Function() Page.TCAFRPoints.Count = 0, "the cleared graph")
            P.OnUi(Sub() Page.tmrFastRefresh.Enabled = True)
            ' Waits, without moving the clock, for the gauge's count to read 0 again, so the next
            ' round's 10 s (200 samples) again ends at 12 pages.
            Advance(0, 0)
        Next
    End Sub

    <Fact>
    Public Sub DownloadDataAndUploadDataFromTheMenu()
        Start()
        ' 4.81 s gives 96 samples, so 6 pages, matching the 96 entries checked below.
        Advance(4.81, 6)
        Download(ByMenu:=True)
        Assert.Equal(96, Device.DataLog.Count)
        Dim LastPage As Single() = CType(Device.DataLog(16), Single())
        Menu("Upload Da&ta")
        Heard(eRxMessageID.LoggedDataACK)
        ' Without moving the clock, the gauge's count reaches 7 pages, which the next download
        ' shows as 112 entries.
        Advance(0, 7)
        Download()
        Assert.Equal(112, Device.DataLog.Count)
        Assert.Equal(LastPage, CType(Device.DataLog(16), Single()))
    End Sub

    ' CDataLog rules. Breakpoints -8..32 PSIg by 4 (and scaled); in segment k the lower limit is
    ' k*P+10 and the upper 20+k; below and above the breakpoints 5/30 and 6/31.
    Private Shared Function Calibration(PressureMode As Byte, Optional AFRMode As Byte = 1) As sDeviceConfigurationData
        ' Builds 11 values First + i*Step; for example, Steps(-8, 4) gives -8, -4, 0, … 32.
        Dim Steps = Function(First As Single, [Step] As Single) Enumerable.Range(0, 11).Select(Function(i) First + i * [Step]).ToArray
        ' For pressure 10 PSIg, the breakpoints 8 and 12 bound segment 4, so the lower limit is
        ' 4*10+10 = 50 and the upper 20+4 = 24.
        Return New sDeviceConfigurationData With {.PressureMode = PressureMode, .AFRMode = AFRMode, .GuardTime = 700, .AlarmResetTime = 3,
            .BreakpointsPSIg_InHg = Steps(-8, 4), .BreakpointsBAR = Steps(-0.8F, 0.4F), .BreakpointsVACInHg = Steps(-30, 3), .BreakpointsVACBar = Steps(-1, 0.1F),
            .LowerLimit = New Single() {5, 0, 0, 0, 0, 0, 0, 0, 0, 0, 6}, .UpperLimit = New Single() {30, 0, 0, 0, 0, 0, 0, 0, 0, 0, 31},
            .LowerLimitSlope = Steps(0, 1), .LowerLimitIntercept = Steps(10, 0), .UpperLimitSlope = Steps(0, 0), .UpperLimitIntercept = Steps(20, 1)}
    End Function

    Private Function Csv(Log As CDataLog) As String()
        Assert.True(Log.ToCSV(F("rules.csv")))
        ' The header line is skipped, so index 0 is the first sample.
        Return File.ReadAllLines(F("rules.csv")).Skip(1).ToArray
    End Function

    ''' <summary>Writes the STF file; for each "Name=..." gives "Name=" and that channel's first three samples.</summary>
    Private Function Stf(Log As CDataLog, Calibration As sDeviceConfigurationData, Channels As String(), Optional ByRef Lines As String() = Nothing) As String()
        Assert.True(Log.ToSTF(F("rules.daq"), Calibration))
        Dim All As String() = File.ReadAllLines(F("rules.daq"))
        Dim Inv = Globalization.CultureInfo.InvariantCulture
        Lines = All
        ' A channel's sample values start six lines after its "CHANNEL Name" line, and each is
        ' rounded to three places using the invariant culture.
        Return Channels.Select(Function(C) C.Split("="c)(0)).Select(Function(Name) Name & "=" & String.Join(" ", All.Skip(Array.IndexOf(All, "CHANNEL " & Name) + 6).Take(3).Select(Function(V) Math.Round(Double.Parse(V, Inv), 3).ToString(Inv)))).ToArray
    End Function

    <Fact>
    Public Sub StatusAndTimerBitsAlarmSourceAndMarksReachTheFiles()
        Dim Points(9) As PointPair
        For i As Integer = 1 To 9
            Points(i) = New PointPair With {.Lambda = 1, .Pressure = 10, .RevPerMinute = &H1E55, .AlarmTimerFlags = If(i = 5 OrElse i = 6 OrElse i = 9, &H8000, 0)}
        Next
        Points(0) = New PointPair With {.Lambda = 1, .UEGOStatus = &HA5, .AlarmTimerFlags = &HFFFF, .ResetTimerFlags = &H7FFF}
        Points(1).UEGOStatus = &H5A : Points(1).ResetTimerFlags = &H8000
        Dim Log As New CDataLog
        ' Samples are 50 ms apart, which is why the second CSV row starts at 0.050.
        Log.Add(Points, Calibration(0))
        Dim Expected As String() = {"UEGO Ready=1 0 0", "UEGO Low Voltage Error=0 1 0", "UEGO Controller Error=1 0 0", "UEGO Heating Up=0 1 0",
            "UEGO Heater Open Error=0 1 0", "UEGO Heater Timeout=1 0 0", "UEGO Heater Shorted=0 1 0", "UEGO Heater Overheat=1 0 0",
            "Alarm Delay Counter=163830 0 0", "Calibration Changed=1 0 0", "Alarm Reset Counter=81910 0 0", "Alarm Source=3 4 0",
            "Alarm Status=1 1 0", "Ethanol Content=0 85 85", "Fuel Temp=0 30 30", "Alarm Reset Limit=3000 3000 3000"}
        Dim Lines As String() = Nothing
        Assert.Equal(Expected, Stf(Log, Calibration(0), Expected, Lines))
        ' Marks fall at 250 and 450 ms, where the 8000 flag turns on at points 5 and 9; point 6
        ' only continues the flag and adds no mark.
        Assert.Equal({"MARKS 2", "User 250", "User 450", "NOTES 6", "Alarm Source:"}, Lines.SkipWhile(Function(Line) Not Line.StartsWith("MARKS")).Take(5))
        Assert.Equal("0.050,10,50,1,24,85,30,1,4,0,0,0,0,700,3000", Csv(Log)(1))
    End Sub

    <Fact>
    Public Sub PressureUnitsVacuumModesAndThresholdLookup()
        ' pressure mode, pressure (PSIg above 0, inHg below), lower and upper limit
        Dim Cases As Single(,) = {{0, 10, 50, 24}, {0, -40, 5, 30}, {0, 40, 6, 31}, {0, 32, 298, 29}, {1, 14.5037738F, 14, 24},
                                  {2, 10, 10, 29}, {2, -10, -50, 26}, {3, -10, 7.9681, 26}, {3, 5, 10, 29}}
        For i As Integer = 0 To Cases.GetUpperBound(0)
            Dim Log As New CDataLog
            Log.Add(New PointPair With {.Lambda = 1, .Pressure = Cases(i, 1)}, Calibration(CByte(Cases(i, 0))))
            Dim Row As String() = Csv(Log)(0).Split(","c)
            ' Column 2 is the lower limit, compared within 0.001, and column 4 is the upper limit,
            ' compared exactly.
            Assert.True(Math.Abs(Cases(i, 2) - Single.Parse(Row(2))) < 0.001 AndAlso Cases(i, 3) = Single.Parse(Row(4)), "case " & i & " gave " & String.Join(",", Row))
        Next
        ' AFR mode 0 keeps limits in lambda (AFR in the STF file); a NaN pressure gives 8; lambda is clamped.
        Dim Units As New CDataLog
        Units.Add({New PointPair With {.Lambda = 2, .Pressure = -10}, New PointPair With {.Lambda = 0.1, .Pressure = Single.NaN},
                   New PointPair With {.Lambda = 0.9, .Pressure = 10}}, Calibration(0, 0))
        ' Lambda 2 and 0.1 come out at the clamped AFRs 18 and 8.5, and -10 inHg shows as -4.912
        ' PSI.
        Dim Expected As String() = {"AFR Lower Limit=5 8 50", "AFR Upper Limit=30 8 24", "Manifold Pressure=-4.912 NaN 10", "AFR=18 8.5 13.23"}
        Assert.Equal(Expected, Stf(Units, Calibration(0, 0), Expected))
        ' 10 PSIg converts to 0.6895 bar, while a NaN pressure stays NaN.
        Assert.Equal({Single.NaN, 0.6895F}, CType(Units.Pressure_BAR(2), Single()).Select(Function(V) CSng(Math.Round(V, 4))))
        Assert.Equal({-10.0F, Single.NaN, 10}, CType(Units(5), Single()))
        Assert.Empty(Units.Lambda(0))
    End Sub

    <Fact>
    Public Sub FromHEXReadsFourUInt16Records()
        Dim FileName As String = F("log.bin")
        ' 19 bytes hold two whole 8-byte records of four UInt16 values, plus 3 bytes too few for a
        ' third record, which brings up the end-of-file message.
        File.WriteAllBytes(FileName, New Byte() {10, 0, 1, 0, &HF, &H80, 5, &H60, 3, 0, 0, 0, 0, 0, 0, 0, 9, 9, 9})
        Dim Log As New CDataLog
        Start()
        ' Later is used because FromHEX opens a modal message box, which needs the UI thread that
        ' Start set up.
        P.Later(Sub() Log.FromHEX(FileName, Calibration(0)))
        Assert.Equal("end of file", P.AnswerMessageBox(DialogResult.OK))
        Assert.Equal(2, Log.Count)
        Assert.Equal({"0.000,10,50,1,24,0,0,1,3,0,1,150,50,700,3000", "0.050,3,16,0.5782313,22,0,0,0,0,0,0,0,0,700,3000"}, Csv(Log))
    End Sub

End Class
