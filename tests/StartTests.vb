''' <summary>
''' The start: the page connects to the gauge and shows the configuration the gauge holds.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub PageShowsTheGaugeConfigurationOnConnect()
        ' Seeds the gauge memory before the program starts, so the connect-time download reads
        ' these values; each limit line carries eleven entries, matching the count awaited below.
        ProgramUnderTest.SetGaugeMemory("D.GuardTime 700", "D.AlarmResetTime 9", "D.PressureMode 1", "D.AFRMode 1",
                                        "D.LowerLimit 0.75 0.75 0.75 0.75 0.75 0.75 0.75 0.75 0.75 0.7 0.7",
                                        "D.UpperLimit 1.2 1.2 1.2 1.2 1.1 1.1 1.1 1.1 1.1 1.1 1.05")
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            ' Waits for both conditions because the group can be enabled before the downloaded
            ' pressure mode has set the scale selection.
            Program.WaitFor(Function() Page.grpConfig.Enabled AndAlso Page.cboPressScale.SelectedIndex = 1, "the configuration download")
            Program.WaitFor(Function() Page.TCUpperLimitLine.Count = 11, "the limit lines")
            ' Runs the assertions on the UI thread, where the controls and chart series can be
            ' read.
            Program.OnUi(Sub()
                             Assert.Equal(700D, Page.nudGuardTime.Value)
                             Assert.Equal(9D, Page.nudAlarmResetTime.Value)
                             Assert.Equal(1, Page.cboAFRScale.SelectedIndex)
                             Assert.Equal("Pressure (Bar)", Page.TChart1.Axes.Bottom.Title.Caption)
                             ' Index 0 checks the first point of the upper line and index 10 the
                             ' last, whose value differs from the rest.
                             Assert.Equal(-0.6, Page.TCUpperLimitLine.XValues(0), 3)
                             Assert.Equal(1.2, Page.TCUpperLimitLine.YValues(0), 3)
                             Assert.Equal(1.05, Page.TCUpperLimitLine.YValues(10), 3)
                             Assert.Equal(0.7, Page.TCLowerLimitLine.YValues(10), 3)
                             Assert.Equal("v3.2", Program.Window.m_CommsManager.ActiveDevice.Version)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub FirmwareOlderThan2Point2GetsTheWarningAndTheSaveTimerWaitsForTheLoad()
        ProgramUnderTest.SetGaugeMemory("D.MajorVersion 2", "D.MinorVersion 1", "D.GuardTime 350", "D.AlarmResetTime 8")
        Using Program As New ProgramUnderTest
            ' The warning stays open past a save tick before it is answered.
            Program.WaitFor(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm"), "the warning")
            Threading.Thread.Sleep(2500)
            ' Answering the dialog returns its text, which must name the minimum firmware.
            Assert.Contains("firmware version v2.2 or later", Program.AnswerMessageBox(DialogResult.OK))
            ' The remaining configuration only appears once the warning has been answered.
            Program.WaitFor(Function() Program.Page.nudGuardTime.Value = 350, "the rest of the configuration")
            Assert.Equal(8D, Program.OnUi(Function() Program.Page.nudAlarmResetTime.Value))
            ' Lets another save tick pass after the load; the memory must still hold the seeded
            ' values, not ones written before the load.
            Threading.Thread.Sleep(1500)
            Assert.Contains("D.GuardTime 350", ProgramUnderTest.GaugeMemory)
            Assert.Contains("D.AlarmResetTime 8", ProgramUnderTest.GaugeMemory)
        End Using
    End Sub

End Class
