' Drives the wideband page of the running program against the simulated gauge and checks the
' pressure and AFR scales, the two draggable limit lines, the graph buttons, the suggested limits
' and the alarm settings kept in the gauge. Each test fixes the gauge's engine to one reading
' through Start, which resets the gauge memory and then waits in Connect for the download. Mouse,
' Drag and Press call the chart's and the page's non-public handlers by reflection, so no real
' input is needed. Lines compares all 11 points of both lines, and Saved polls the gauge's stored
' lines because saves arrive asynchronously.
Imports System.Reflection
Imports System.Threading

''' <summary>Scales, limit lines, mark tips, graph buttons, alarm settings, Download / Upload Configuration, Options.</summary>
Public Class LimitLineTests
    Implements IDisposable

    ''' <summary>
    ''' Flags for the non-public instance members that Mouse and Press invoke and that the drag-text
    ''' check reads.
    ''' </summary>
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' The engine captured when the instance is built; Dispose puts it back so a reading held by
    ''' Start does not carry into other tests.
    ''' </summary>
    Private ReadOnly m_Engine As Func(Of Double, Single()) = ProgramUnderTest.Gauge.Engine
    ''' <summary>
    ''' Set by Connect and used by every helper, so the helpers only work after Start or Connect has
    ''' run.
    ''' </summary>
    Private P As UCWidebandEthanolBoost

    Public Sub Dispose() Implements IDisposable.Dispose
        ProgramUnderTest.Gauge.Engine = m_Engine
    End Sub

    ''' <summary>
    ''' Only pressure and lambda vary; the other three readings stay at 50, 20 and 3000.
    ''' SetGaugeMemory runs before the program is created, so the page downloads from the memory it
    ''' sets.
    ''' </summary>
    Private Function Start(ByVal PSIg As Single, ByVal Lambda As Single) As ProgramUnderTest
        ProgramUnderTest.Gauge.Engine = Function(Time) New Single() {PSIg, Lambda, 50, 20, 3000}
        ProgramUnderTest.SetGaugeMemory()
        Return Connect(New ProgramUnderTest)
    End Function

    Private Function Connect(ByVal Program As ProgramUnderTest) As ProgramUnderTest
        P = Program.Page
        ' The download counts as finished only when the save timer runs, the upper line has its 11
        ' points and more than two live points are plotted; the mark-tip test needs those points.
        Program.WaitFor(Function() P.tmrConfigurationSave.Enabled AndAlso P.TCUpperLimitLine.Count = 11 AndAlso P.TCAFRPoints.Count > 2, "the download")
        Return Program
    End Function

    Private Sub Mouse(ByVal Name As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        ' Calls Control's protected OnMouseDown, OnMouseMove or OnMouseUp on the chart with one
        ' click and no wheel delta.
        GetType(Control).GetMethod("OnMouse" & Name, Hidden).Invoke(P.TChart1, {New MouseEventArgs(Button, 1, X, Y, 0)})
    End Sub

    Private Sub Drag(ByVal Pressure As Double, ByVal AFR As Double, ByVal Pixels As Integer)
        ' Data values become pixels through the chart's own axes. Screen Y grows downward, so
        ' subtracting Pixels moves the point up, and a negative count moves it down.
        Dim X As Integer = P.TChart1.Axes.Bottom.CalcPosValue(Pressure), Y As Integer = P.TChart1.Axes.Left.CalcPosValue(AFR)
        Mouse("Down", X, Y)
        Mouse("Move", X, Y - Pixels)
        Mouse("Up", X, Y - Pixels)
    End Sub

    Private Sub Press(ByVal Key As Keys, Optional ByVal Times As Integer = 1)
        For i As Integer = 1 To Times
            ' ProcessDialogKey returns True only when the page handled the key, so a key the page
            ' ignores fails the test.
            Assert.True(CBool(GetType(UCWidebandEthanolBoost).GetMethod("ProcessDialogKey", Hidden).Invoke(P, {Key})))
        Next
    End Sub

    ''' <summary>Checks both lines; a short list repeats its last value.</summary>
    Private Sub Lines(ByVal Lower As Double(), ByVal Upper As Double())
        ' Index i past the end of a short list reuses its last value. For example, {8} checks all
        ' 11 lower points against 8.
        For i As Integer = 0 To 10
            Assert.Equal(Lower(Math.Min(i, Lower.Length - 1)), P.TCLowerLimitLine.YValues(i), 0.001)
            Assert.Equal(Upper(Math.Min(i, Upper.Length - 1)), P.TCUpperLimitLine.YValues(i), 0.001)
        Next
    End Sub

    Private Shared Sub Menu(ByVal Program As ProgramUnderTest, ByVal Text As String)
        ' Items(1) is the main-menu entry that holds these commands; Text must include the "&"
        ' mnemonic.
        CType(Program.Window.mnuMain.Items(1), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).First(Function(Item) Item.Text = Text).PerformClick()
    End Sub

    ''' <summary>Waits for a line of the gauge's eeprom.txt (rewritten on every save) to start so.</summary>
    Private Shared Sub Saved(ByVal Program As ProgramUnderTest, ByVal Start As String)
        ' Adding a space to both sides stops "AlarmResetTime 9" from matching a stored
        ' "D.AlarmResetTime 99", because "D.AlarmResetTime 99 " does not start with
        ' "D.AlarmResetTime 9 ".
        Program.WaitFor(Function() ProgramUnderTest.GaugeMemory.Any(Function(Line) (Line & " ").StartsWith("D." & Start & " ")), Start & " in the gauge")
    End Sub

    <Fact>
    Public Sub ScalesSetAxesLabelsBreakpointsAndResetTheGraph()
        Using Program As ProgramUnderTest = Start(8, 0.8F)
            Program.OnUi(
                Sub()
                    Dim Axes As Steema.TeeChart.Axes = P.TChart1.Axes
                    Press(Keys.Tab)
                    ' Each tuple holds the combo index, the expected axis minimum and maximum, the
                    ' bottom-axis unit and the alarm-label unit. After each change the lines must
                    ' lie flat at 8 and 18.5 and no points may remain, whatever the Down key did.
                    For Each S In {(2, -30.0, 0.0, "Vacuum in InHg", "VAC in InHg"), (3, -1.0, 0.0, "Vacuum in Bar", "VAC in Bar"), (1, -0.6, 2.4, "Bar", "Bar"), (0, -8.0, 32.0, "InHg + PSIg", "InHg + PSIg")}
                        Press(Keys.Down)
                        P.cboPressScale.SelectedIndex = S.Item1
                        ' The first upper point and the last lower point must sit at the axis
                        ' ends. Rounding to 4 places absorbs the floating error in converted
                        ' values such as -0.6.
                        Assert.Equal({S.Item2, S.Item3, S.Item2, S.Item3}, From v In {Axes.Bottom.Minimum, Axes.Bottom.Maximum, P.TCUpperLimitLine.XValues(0), P.TCLowerLimitLine.XValues(10)} Select Math.Round(v, 4))
                        Assert.Equal("Pressure (" & S.Item4 & ") Alarm Press (" & S.Item5 & "):", Axes.Bottom.Title.Caption & " " & P.Label12.Text)
                        Lines({8}, {18.5})
                        Assert.Equal(0, P.TCAFRPoints.Count)
                    Next
                    ' Whichever AFR unit is picked, the lines must follow the new axis minimum and
                    ' maximum.
                    For Each S In {(1, "Lambda Alarm Lambda: 0.544 1.258"), (0, "Air to Fuel Ratio Alarm AFR: 8.000 18.500")}
                        P.cboAFRScale.SelectedIndex = S.Item1
                        Assert.Equal(S.Item2, String.Join(" ", Axes.Left.Title.Caption, P.Label13.Text, Axes.Left.Minimum.ToString("0.000"), Axes.Left.Maximum.ToString("0.000")))
                        Lines({Axes.Left.Minimum}, {Axes.Left.Maximum})
                    Next
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub MouseAndKeysMoveLimitPointsAndMarkTipsShowValues()
        ' The GetText handler writes Tip on the UI thread and the WaitFor poll reads it. Polls
        ' lets the hover be resent only on every tenth poll.
        Dim Tip As String = Nothing, Polls As Integer
        Using Program As ProgramUnderTest = Start(8, 0.8F)
            Program.OnUi(
                Sub()
                    Dim Line As Steema.TeeChart.Styles.Line = P.TCUpperLimitLine
                    Dim X As Integer = Line.CalcXPos(3), Y As Integer = Line.CalcYPos(3)
                    ' The press lands 2 pixels right of and 3 below the fourth upper point and
                    ' still picks it. The move then raises the point by 20 pixels, and the
                    ' expected value spreads the 10.5 AFR axis span over the chart height.
                    Mouse("Down", X + 2, Y + 3)
                    Mouse("Move", X + 2, Y - 17)
                    Assert.Equal(15 + 20 * 10.5 / P.TChart1.Height, Line.YValues(3), 4)
                    ' During a drag the page's private text names the line and gives its new value
                    ' to two decimals.
                    Assert.Equal("Upper AFR Limit: " & Line.YValues(3).ToString("N2"), GetType(UCWidebandEthanolBoost).GetField("m_strDragPointText", Hidden).GetValue(P))
                    Using Picture As New Bitmap(P.TChart1.Width, P.TChart1.Height)
                        P.TChart1.DrawToBitmap(Picture, New Rectangle(Point.Empty, Picture.Size))
                        ' The chart is drawn to a bitmap, and a pixel 12 to the right of the point
                        ' at its new height must be white.
                        Assert.Equal(Color.White.ToArgb, Picture.GetPixel(X + 12, Line.CalcYPos(3)).ToArgb)
                    End Using
                    Mouse("Up", X + 2, Y - 17)
                    Press(Keys.Tab) : Press(Keys.Right) : Press(Keys.Up)
                    Press(Keys.Tab) : Press(Keys.Down, 2)
                    ' The ninth upper value, 12.5, repeats for the last two points.
                    Lines({11.5, 11.5, 11.5, 11, 11.2, 10.5}, {16.5, 16.5, 16, Line.YValues(3), 13.6, 13.5, 13, 13, 12.5})
                    ' The handler is added last so only the tip raised by the hover below is
                    ' caught.
                    AddHandler P.TCMarkTips.GetText, Sub(Sender, e) Tip = e.Text
                End Sub)
            ' The tip shows once the mouse rests 150 ms on a plotted point: hover on the newest every half second.
            Program.WaitFor(Function()
                                Dim Last As Integer = P.TCAFRPoints.Count - 1
                                ' Moves with no button one pixel right of the newest point;
                                ' resending only every tenth poll keeps the mouse still long
                                ' enough.
                                If Polls Mod 10 = 0 Then Mouse("Move", P.TCAFRPoints.CalcXPos(Last) + 1, P.TCAFRPoints.CalcYPos(Last), MouseButtons.None)
                                Polls += 1
                                Return Tip IsNot Nothing
                            End Function, "the mark tip")
        End Using
        ' Lambda 0.8 times 14.7 gives the AFR of 11.76 shown.
        Assert.Equal("AFR: 11.76  Pressure: 8.00 InHg/PSIg", Tip)
    End Sub

    <Fact>
    Public Sub GraphButtonsSuggestScaleClearAndReset()
        ' Lambda 0.9 gives AFR 13.23 at 10 PSIg.
        Using Program As ProgramUnderTest = Start(10, 0.9F)
            Program.OnUi(
                Sub()
                    ' AFR 13.23 at 10 PSIg is in the bands of 8 and 12 PSIg.
                    P.cmdRecalculate.PerformClick()
                    ' The lower line is 1 under the reading (12.23) and the first four upper
                    ' points are 0.5 over it (12.73). The points after them sit 0.84 and then
                    ' 0.735 above the reading.
                    Lines({12.23}, {12.73, 12.73, 12.73, 12.73, 13.23 + 0.84, 13.23 + 0.735})
                    P.cmdAutoScale.PerformClick()
                    ' Auto Scale leaves the upper line from point 4 on at 13.8915, which is 13.23
                    ' × 1.05.
                    Lines({12.23}, {12.73, 12.73, 12.73, 12.73, 13.8915})
                    P.cmdClearPoints.PerformClick()
                    Assert.Equal(0, P.TCAFRPoints.Count)
                    P.cmdResetGraph.PerformClick()
                    ' Reset Graph restores the flat lines of 8 and 18.5.
                    Lines({8}, {18.5})
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClickPicksNearestPointAndMovesKeepGapAndBounds()
        Using Program As ProgramUnderTest = Start(8, 0.8F)
            ' Step is the AFR worth of 10 pixels, taken over the chart height on the UI thread.
            ' The name is bracketed because Step is a keyword.
            Dim [Step] As Double = 10 * 10.5 / Program.OnUi(Function() P.TChart1.Height)
            Program.OnUi(
                Sub()
                    ' Each drag starts at a data point and goes up 10 pixels, so a picked point
                    ' gains Step; the Lines check shows which point each drag moved.
                    Drag(5, 14.5, 10)
                    Drag(7, 11.5, 10)
                    Drag(-9, 15, 10)
                    Lines({11.5, 11.5, 11.5, 11, 11 + [Step], 10.5}, {16.5, 16.5, 16, 15 + [Step], 14, 13.5, 13, 13, 12.5})
                    ' These drags of 1000 pixels overshoot the axis. The check below shows each
                    ' moved point ending either at an axis end (8 or 18.5) or still apart from the
                    ' other line.
                    Drag(0, 16, -1000)
                    Drag(0, 11.5, -1000)
                    Drag(-4, 11.5, 1000)
                    Drag(-4, 16.5, 1000)
                    Lines({11.5, 16, 8, 11, 11 + [Step], 10.5}, {16.5, 18.5, 12, 15 + [Step], 14, 13.5, 13, 13, 12.5})
                End Sub)
            ' Auto Scale works on the saved lines; it takes the axis top to 11.76 * 1.05, and the upper
            ' line raises it again by each step, up to 18.5.
            Saved(Program, "LowerLimit 11.5 16 8 11")
            Program.OnUi(
                Sub()
                    P.cmdAutoScale.PerformClick()
                    Press(Keys.Up)
                    ' Each Up press adds 0.2 to the top: 11.76 × 1.05 = 12.348, plus 0.2 gives
                    ' 12.548. Of the 40 further presses only 29 fit under 18.5, which ends at
                    ' 18.348.
                    Assert.Equal(12.548, P.TChart1.Axes.Left.Maximum, 3)
                    Press(Keys.Up, 40)
                    Assert.Equal(18.348, P.TChart1.Axes.Left.Maximum, 3)
                    Press(Keys.Tab)
                    Press(Keys.Up, 60)
                    ' After Tab, the raised lower point stops 0.5 under the upper one: 18.348 −
                    ' 0.5 = 17.848.
                    Lines({11.5, 17.848, 8, 11, 11 + [Step], 10.5}, {12.348, 18.348, 12, 12.348})
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SuggestedLimitsFollowBandsAndCapsAndLogThresholdsTheirSlopes()
        Dim Csv As String = IO.Path.GetTempFileName
        Using Program As ProgramUnderTest = Start(8, 0.8F)
            Program.OnUi(
                Sub()
                    ' Replaces the live points with two chosen readings, so Recalculate works on
                    ' these alone.
                    P.TCAFRPoints.Clear()
                    P.TCAFRPoints.Add(6, 8.5)
                    P.TCAFRPoints.Add(20, 18)
                    P.cmdRecalculate.PerformClick()
                    ' 8.5 - 1 is held at 8, 6 is in the bands of 4 and 8, 18.63 is held at 18.5; the empty
                    ' first band gets the gap above the lower line, the other empty ones the band before.
                    Lines({8}, {8.5, 8.5, 8.5, 9.34, 9.34, 9.34, 9.34, 18.5})
                    Dim Calibration As CWidebandEthanolBoost.sDeviceConfigurationData = CType(Program.Window.m_CommsManager.ActiveDevice, CWidebandEthanolBoost).DeviceConfigurationData
                    ' Band 2 of the upper line runs from 8.5 up to 9.34 over 4 PSI, which gives a
                    ' slope of 0.84 / 4 = 0.21.
                    Assert.Equal({0.21, 8.5}, {Math.Round(Calibration.UpperLimitSlope(2), 4), Math.Round(Calibration.UpperLimitIntercept(2), 4)})
                    Dim Log As New CDataLog
                    ' Logs lambda-1 readings at pressures inside, above and below the breakpoints,
                    ' using the stored calibration.
                    For Each PSIg As Single In {2, 19, 34, -10}
                        Log.Add(New CWidebandEthanolBoost.PointPair With {.Lambda = 1, .Pressure = PSIg}, Calibration)
                    Next
                    Assert.True(Log.ToCSV(Csv))
                End Sub)
        End Using
        ' The CSV's lower and upper limits, in lambda: between, above and below the breakpoints.
        Dim Upper As Double() = {8.92, 9.34 + 2.29 * 3, 18.5, 8.5}
        ' Skip(1) passes over the header row. The row index i picks the expected upper value; for
        ' example, 2 PSIg gives 8.5 + 0.21 × 2 = 8.92.
        For Each Row In IO.File.ReadAllLines(Csv).Skip(1).Select(Function(Text, i) (Text.Split(","c), i))
            ' Columns 2 and 4 hold the lower and upper limits in lambda, which is why the AFR is
            ' divided by 14.7.
            Assert.Equal(8 / 14.7, CDbl(Row.Item1(2)), 4)
            Assert.Equal(Upper(Row.i) / 14.7, CDbl(Row.Item1(4)), 4)
        Next
    End Sub

    <Fact>
    Public Sub AlarmSettingsGoToGaugeAndComeBackOnDownloadAndRestart()
        ' Lambda 1 at 0 PSIg reads AFR 14.7.
        Using Program As ProgramUnderTest = Start(0, 1)
            Program.OnUi(
                Sub()
                    P.nudGuardTime.Value = 200
                    P.nudAlarmResetTime.Value = 7
                    P.cboLSAlarmOn.SelectedIndex = 1
                    P.cboPulsesPerRev.SelectedIndex = 6
                    ' The upper line at 0 PSIg comes down from 16 to 14.6, under AFR 14.7.
                    Press(Keys.Tab) : Press(Keys.Right, 2) : Press(Keys.Down, 7)
                End Sub)
            ' The gauge holds the new settings only once its memory shows the reset time of 7.
            Saved(Program, "AlarmResetTime 7")
            ' After the keys lower the upper line under the reading, the gauge raises the High AFR
            ' alarm.
            Program.WaitFor(Function() P.lblAlarmSource.Text = "High AFR", "the alarm")
            Program.OnUi(Sub() P.chkDisableReset.Checked = True)
            ' Checking Disable Reset stores 99 as the reset time.
            Saved(Program, "AlarmResetTime 99")
        End Using
        ' A second program on the same gauge memory checks that the settings survive a restart.
        Using Program As ProgramUnderTest = Connect(New ProgramUnderTest)
            ' The first pass checks the values after the restart, the second after Download
            ' Configuration has overwritten the changes made off the tab.
            For Download As Integer = 0 To 1
                Program.OnUi(
                    Sub()
                        ' The reset-time box is disabled while Disable Reset is checked.
                        Assert.Equal("200 True False 1 6 14.6", String.Join(" ", P.nudGuardTime.Value, P.chkDisableReset.Checked, P.nudAlarmResetTime.Enabled, P.cboLSAlarmOn.SelectedIndex, P.cboPulsesPerRev.SelectedIndex, P.TCUpperLimitLine.YValues(2).ToString("0.0##")))
                        ' Off the Device Configuration tab nothing is saved.
                        P.tabSD.SelectedTabPageIndex = 2
                        P.nudGuardTime.Value = 600
                        P.chkDisableReset.Checked = False
                        P.cboLSAlarmOn.SelectedIndex = 0
                        Menu(Program, "&Download Configuration")
                    End Sub)
                Program.WaitFor(Function() P.nudGuardTime.Value = 200, "the downloaded configuration")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOkOnlyWhileConnectedUploadsLikeUploadConfiguration()
        Using Program As ProgramUnderTest = Start(0, 1)
            ' Off the Device Configuration tab the save timer uploads nothing; Disable Reset sets 99 at once.
            Program.OnUi(Sub() P.tabSD.SelectedTabPageIndex = 2)
            ' Gives the save timer time to run while another tab is shown.
            Thread.Sleep(300)
            Program.OnUi(Sub() P.chkDisableReset.Checked = True)
            ' The first pass runs connected and expects OK to be enabled; the second runs after
            ' the unplug at the end of the loop and expects it disabled.
            For Each Plugged As Boolean In {True, False}
                ' Queued through Later, because the modal dialog would otherwise block this thread
                ' before it can wait for the dialog.
                Program.Later(Sub() Menu(Program, "&Options..."))
                Program.WaitFor(Function() Application.OpenForms.OfType(Of frmOptions).Any, "the Options dialog")
                Program.OnUi(
                    Sub()
                        Dim Options As frmOptions = Application.OpenForms.OfType(Of frmOptions).First
                        Assert.Equal(Plugged, Options.OK_Button.Enabled)
                        If Plugged Then Options.OK_Button.PerformClick() Else Options.Cancel_Button.PerformClick()
                    End Sub)
                If Plugged Then
                    Saved(Program, "AlarmResetTime 99")
                    Program.OnUi(Sub() P.chkDisableReset.Checked = False)
                    ' After Disable Reset is cleared, Upload Configuration sends the reset time of
                    ' 5 from the box.
                    Program.OnUi(Sub() Menu(Program, "&Upload Configuration"))
                    Saved(Program, "AlarmResetTime 5")
                End If
                ProgramUnderTest.Gauge.Unplug()
                Program.WaitFor(Function() Not P.grpConfig.Enabled, "the disconnected page")
            Next
            ' Plugs the gauge back in so later tests find it connected.
            ProgramUnderTest.Gauge.PlugIn()
        End Using
    End Sub

End Class
