Imports GALRILOR.USB

''' <summary>
''' Gauge maintenance: Reset To Factory and Update Firmware from the Tools menu, the reset button.
''' </summary>
Public Class MaintenanceTests
    Implements IDisposable

    Private Shared ReadOnly BootloaderLog As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HIDBootloader.log")
    Private ReadOnly m_Clock As Func(Of Double) = ProgramUnderTest.Gauge.Clock

    Shared Sub New()
        ' The page puts "HIDBootloader.exe" straight after the program's folder, which the program's
        ' own start gives with a closing "/"; xunit's test domain under Mono gives it without.
        Dim Setup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppDomain.CurrentDomain)
        Setup.ApplicationBase = IO.Path.GetDirectoryName(BootloaderLog) & "/"
    End Sub

    Public Sub New()
        IO.File.Delete(BootloaderLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ProgramUnderTest.Gauge.Clock = m_Clock
        ProgramUnderTest.Gauge.PlugIn()
    End Sub

    ''' <summary>Clicks a Tools menu item, answers the message box it opens and returns its text.</summary>
    Private Shared Function Choose(ByVal Program As ProgramUnderTest, ByVal Item As String, ByVal Answer As DialogResult) As String
        Program.Later(Sub() CType(Program.Window.mnuMain.Items(1), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = Item).PerformClick())
        Return Reply(Program, Answer)
    End Function

    ''' <summary>Answers the message box and waits for it to close.</summary>
    Private Shared Function Reply(ByVal Program As ProgramUnderTest, ByVal Answer As DialogResult) As String
        Dim Text As String = Program.AnswerMessageBox(Answer)
        Program.WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult <> DialogResult.None), "the message box to close")
        Return Text
    End Function

    Private Shared Function Connected(ByVal Program As ProgramUnderTest, ByVal Version As String) As ProgramUnderTest
        Program.WaitFor(Function() Program.Page.grpConfig.Enabled AndAlso Program.Window.m_CommsManager.ActiveDevice.Version = Version, "the gauge " & Version)
        Return Program
    End Function

    ''' <summary>Waits for the bootloader stand-in to log its start and returns every start logged.</summary>
    Private Shared Function BootloaderStarts(ByVal Program As ProgramUnderTest) As String()
        Program.WaitFor(Function() IO.File.Exists(BootloaderLog) AndAlso IO.File.ReadAllText(BootloaderLog).EndsWith(vbLf), "the bootloader to start")
        Return IO.File.ReadAllLines(BootloaderLog)
    End Function

    <Fact>
    Public Sub ResetToFactoryRestoresTheDefaultsAndClearsTheLog()
        Dim Seconds As Double = 0
        ProgramUnderTest.Gauge.Clock = Function() Seconds
        ProgramUnderTest.SetGaugeMemory("D.GuardTime 700", "G.DisplayOption 2")
        Using Program As New ProgramUnderTest
            Dim Page As UCWidebandEthanolBoost = Program.Page
            Seconds = 100
            Program.WaitFor(Function() Page.nudGuardTime.Value = 700 AndAlso Page.radioDisplay.EditValue = "Lambda" AndAlso CInt(Page.lblChartCount.Text) > 0, "the configuration and a log")
            Assert.Contains("reset all your settings and logged data", Choose(Program, "&Reset To Factory", DialogResult.Yes))
            ' The gauge restarts and the page downloads its defaults when it comes back.
            Program.WaitFor(Function() Page.nudGuardTime.Value = 500 AndAlso Page.radioDisplay.EditValue = "InHg / PSIg" AndAlso Page.lblChartCount.Text = "0", "the defaults and an empty log")
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFirmwareStartsTheBootloaderWhenTheGaugeAcks()
        ProgramUnderTest.SetGaugeMemory()
        Using Program As ProgramUnderTest = Connected(New ProgramUnderTest, "v3.2")
            Assert.Contains("Are you sure you wish to proceed?", Choose(Program, "Update &Firmware", DialogResult.Yes))
            Assert.Equal({"Vid_2451&Pid_1E01 Wideband Ethanol Boost"}, BootloaderStarts(Program))
        End Using
    End Sub

    <Fact>
    Public Sub ResetButtonRestartsTheGaugeAndThePageFollows()
        ProgramUnderTest.SetGaugeMemory()
        Using Program As ProgramUnderTest = Connected(New ProgramUnderTest, "v3.2")
            Dim Page As UCWidebandEthanolBoost = Program.Page
            Program.WaitFor(Function() Page.tmrConfigurationSave.Enabled, "the save timer")
            Program.OnUi(Sub()
                             Page.cmdBL.Visible = True
                             Page.cmdBL.PerformClick()
                             Assert.False(Page.grpConfig.Enabled)
                             Assert.False(Page.tmrConfigurationSave.Enabled)
                         End Sub)
            ' Only the gauge's removal and return bring the page back, with the configuration downloaded again.
            Program.WaitFor(Function() Page.grpConfig.Enabled AndAlso Page.tmrConfigurationSave.Enabled, "the gauge to restart")
        End Using
    End Sub

    <Fact>
    Public Sub BootloaderProductIdIs1E01UpToVersion3Point4And1E11Above()
        ProgramUnderTest.SetGaugeMemory("D.MinorVersion 4")
        Using Program As ProgramUnderTest = Connected(New ProgramUnderTest, "v3.4")
            Choose(Program, "Update &Firmware", DialogResult.Yes)
            Assert.Equal("Vid_2451&Pid_1E01 Wideband Ethanol Boost", BootloaderStarts(Program).Last)
            ProgramUnderTest.SetGaugeMemory("D.MinorVersion 5")
            Connected(Program, "v3.5")
            Choose(Program, "Update &Firmware", DialogResult.Yes)
            Program.WaitFor(Function() BootloaderStarts(Program).Length = 2, "the second start")
            Assert.Equal("Vid_2451&Pid_1E11 Wideband Ethanol Boost", BootloaderStarts(Program).Last)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFirmwarePromptsDecideAndOneBootloaderRunsAtATime()
        ProgramUnderTest.SetGaugeMemory()
        Dim Acks As Integer
        ' A native program of that name counts as a running bootloader (Mono names mono programs "mono-sgen").
        Dim Running As String = IO.Path.Combine(IO.Path.GetTempPath, "HIDBootloader")
        IO.File.Copy("/bin/sleep", Running, True)
        Using Program As ProgramUnderTest = Connected(New ProgramUnderTest, "v3.2"), Bootloader As Process = Process.Start(Running, "20")
            AddHandler Program.Window.m_CommsManager.MessageReceived, Sub(ID, Message) If SDRxMessages.eRxMessageID.EnterBootloaderACK.Equals(ID) Then Acks += 1
            Choose(Program, "Update &Firmware", DialogResult.Yes)
            Program.WaitFor(Function() Acks = 1, "the bootloader entry ACK")
            Bootloader.Kill()
            Choose(Program, "Update &Firmware", DialogResult.No)
            ' Not connected: OK on the second prompt stops, Cancel starts the bootloader for the last version.
            ProgramUnderTest.Gauge.Unplug()
            Program.WaitFor(Function() Not Program.Page.grpConfig.Enabled, "the page to grey out")
            Choose(Program, "Update &Firmware", DialogResult.Yes)
            Assert.Contains("You must be connected to the device", Reply(Program, DialogResult.OK))
            ProgramUnderTest.Gauge.PlugIn()
            Choose(Connected(Program, "v3.2"), "Update &Firmware", DialogResult.Yes)
            ' This start, connected again, is the first one logged.
            Assert.Equal({"Vid_2451&Pid_1E01 Wideband Ethanol Boost"}, BootloaderStarts(Program))
            ProgramUnderTest.Gauge.Unplug()
            Program.WaitFor(Function() Not Program.Page.grpConfig.Enabled, "the page to grey out")
            Choose(Program, "Update &Firmware", DialogResult.Yes)
            Reply(Program, DialogResult.Cancel)
            Program.WaitFor(Function() BootloaderStarts(Program).Length = 2, "the start after Cancel")
        End Using
        IO.File.Delete(Running)
    End Sub

End Class
