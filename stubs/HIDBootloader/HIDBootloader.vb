' Stand-in for the device's firmware bootloader program (HIDBootloader.exe), which the configuration
' page starts with e.g. "Vid_2451&Pid_1E01 ""Wideband Ethanol Boost""". It flashes nothing: it appends
' the joined arguments as one line to HIDBootloader.log next to its own exe, then shows a small window
' listing them with a Close button. With HIDBOOTLOADER_NOWINDOW set it only writes the log line.
Module Program

    <STAThread>
    Sub Main(args As String())
        Dim exeDir = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        File.AppendAllText(Path.Combine(exeDir, "HIDBootloader.log"), String.Join(" ", args) & Environment.NewLine)
        If Environment.GetEnvironmentVariable("HIDBOOTLOADER_NOWINDOW") IsNot Nothing Then Return

        Application.EnableVisualStyles()
        Dim form As New Form With {.Text = "HIDBootloader (stand-in)", .ClientSize = New Size(360, 170),
                                   .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False,
                                   .StartPosition = FormStartPosition.CenterScreen}
        Dim caption As New Label With {.Text = "Started with these arguments (nothing is flashed):",
                                       .Location = New Point(10, 10), .AutoSize = True}
        Dim list As New ListBox With {.Location = New Point(10, 32), .Size = New Size(340, 90)}
        For i = 0 To args.Length - 1
            list.Items.Add(If(i = 0, "Vid/Pid: ", If(i = 1, "Device: ", "Argument: ")) & args(i))
        Next
        If args.Length = 0 Then list.Items.Add("(no arguments)")
        Dim close As New Button With {.Text = "Close", .Location = New Point(275, 132), .Size = New Size(75, 26)}
        AddHandler close.Click, Sub() form.Close()
        form.Controls.AddRange(New Control() {caption, list, close})
        form.AcceptButton = close
        form.CancelButton = close
        Application.Run(form)
    End Sub

End Module
