' Derives default alarm limit lines for each pressure breakpoint from the logged points plotted on
' the chart, and handles communication with the connected device. Limits are written into
' m_WidebandEthanolBoost.DeviceConfigurationData. PiComputeLimitSlopes then turns each adjacent
' pair into slope and intercept values, and PiAutoScaleGraph clips the limits to the chart axis.
' Device actions are requested by queuing transmit message IDs on m_CommsManager, and replies
' arrive through its MessageReceived event, whose handler runs each case on the control's thread
' with Invoke. Connection changes toggle the UI groups, and each new connection requests gauge and
' device configuration once.
Option Explicit On

Imports DevExpress.XtraEditors
Imports ConfigurationTool.CWidebandEthanolBoost
Imports System.Text.RegularExpressions

Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl
    Implements IUCDevice

#Region "  Private Subs and Methods "
#Region "  Alarm Routines  "

    ''' <summary>
    ''' Computes default lower and upper limits for every breakpoint and stores them in
    ''' DeviceConfigurationData. Each breakpoint owns a pressure window reaching halfway to its
    ''' neighbours. The upper default is the window's largest reading plus a percentage offset,
    ''' while the lower default comes from the smallest reading over the whole series. At least two
    ''' breakpoints are needed, because the first and last windows read their neighbour.
    ''' </summary>
    Private Sub PiCalculateLimitLines()

        Dim MinimumData As Double
        Dim MaximumData As Double
        Dim LowerPressure As Double
        Dim UpperPressure As Double
        Dim MaxGauge As Integer
        Dim BreakPointCount = m_BreakPoints.Length ' Global breakpoint array.
        Dim MinAFR As Double
        ' Local copy of the plotted series, sized from the series point count; each entry takes
        ' the Y value as Lambda and the X value as Pressure.
        Dim PointPairs(TCAFRPoints.Count - 1) As PointPair
        Dim DefaultLowerLimitAFR As Single

        Dim LowerLimitCap As Single
        Dim UpperLimitCap As Single
        Dim MaxLimitCap As Single
        Dim MinOffset As Single

        Dim index As Integer

        ' Smallest plotted value above 0.15 over the whole series. If none qualifies it comes back
        ' as Double.MaxValue, and the range caps further down then pull the lower default to
        ' MaxLimitCap.
        MinAFR = PiDetermineMinAFR()

        For index = 0 To TCAFRPoints.XValues.Count - 1
            PointPairs(index).Lambda = TCAFRPoints.YValues(index)
            PointPairs(index).Pressure = TCAFRPoints.XValues(index)
        Next

        Array.Sort(m_WidebandEthanolBoost.LoggedData.PointPairs, New PointCompareAFR)


        ' Window example with breakpoints 0, 10 and 20: index 0 covers 0 to 5, index 1 covers 5 to
        ' 15, and index 2 covers 15 to 20. A midpoint falls in both neighbouring windows because
        ' the scans compare inclusively.
        For index = 0 To BreakPointCount - 1
            If (index = 0) Then
                LowerPressure = m_BreakPoints(index)
                UpperPressure = ((m_BreakPoints(index + 1) - m_BreakPoints(index)) / 2) + m_BreakPoints(index)
            ElseIf (index = BreakPointCount - 1) Then
                UpperPressure = m_BreakPoints(index)
                LowerPressure = ((m_BreakPoints(index) - m_BreakPoints(index - 1)) / 2) + m_BreakPoints(index - 1)
            Else
                LowerPressure = ((m_BreakPoints(index) - m_BreakPoints(index - 1)) / 2) + m_BreakPoints(index - 1)
                UpperPressure = ((m_BreakPoints(index + 1) - m_BreakPoints(index)) / 2) + m_BreakPoints(index)
            End If


            ' Both scans return 0 when no point in the window has a value above 0.2, which the
            ' checks after the mode branch treat as an empty window.
            MinimumData = PiComputeMinimumAFR(PointPairs, LowerPressure, UpperPressure)
            MaximumData = PiComputeMaximumAFR(PointPairs, LowerPressure, UpperPressure)


            ' Each mode sets its own display range and drag gap, and reads
            ' m_UpperAFROffsets(index) as a percentage of a fixed base. Example in AFR mode: a
            ' window maximum of 14.0 and an offset of 20 give 14.0 + 10.5 * 0.2 = 16.1.
            If (m_AFRMode = eAFRMode.AFR) Then 'afr
                DefaultLowerLimitAFR = MinAFR - 1
                If (DefaultLowerLimitAFR < m_MINDISPLAYEDAFR) Then DefaultLowerLimitAFR = m_MINDISPLAYEDAFR

                UpperLimitCap = MaximumData + 10.5F * (0.01 * m_UpperAFROffsets(index))
                If UpperLimitCap > m_MAXDISPLAYEDAFR Then
                    UpperLimitCap = m_MAXDISPLAYEDAFR
                End If

                LowerLimitCap = m_MINDISPLAYEDAFR
                MinOffset = m_LimitLineDragOffsetAFR
                MaxLimitCap = m_MAXDISPLAYEDAFR
            ElseIf (m_AFRMode = eAFRMode.Lambda) Then 'lambda
                ' Lambda mode repeats the AFR steps with the lambda display range, a smaller step
                ' below the minimum and 0.748283 as the percentage base.
                DefaultLowerLimitAFR = MinAFR - 0.06802721088435375
                If DefaultLowerLimitAFR < m_MINDISPLAYEDLAMBDA Then
                    DefaultLowerLimitAFR = m_MINDISPLAYEDLAMBDA
                End If

                UpperLimitCap = MaximumData + 0.748283 * (0.01 * m_UpperAFROffsets(index))
                If UpperLimitCap > m_MAXDISPLAYEDLAMBDA Then
                    UpperLimitCap = m_MAXDISPLAYEDLAMBDA
                End If


                MinOffset = m_LimitLineDragOffsetLambda
                LowerLimitCap = m_MINDISPLAYEDLAMBDA
                MaxLimitCap = m_MAXDISPLAYEDLAMBDA
            End If

            ' With no usable reading in this window, the limit just written for the previous
            ' breakpoint is reused, since indexes are filled in ascending order. The first
            ' breakpoint has no such fallback and keeps the computed values.
            If MinimumData = 0 And index >= 1 Then
                DefaultLowerLimitAFR = m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimit(index - 1)
            End If
            If (MaximumData = 0 And index >= 1) Then
                UpperLimitCap = m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit(index - 1)
            End If

            ' cap the range of the default limits...
            If DefaultLowerLimitAFR < LowerLimitCap Then
                DefaultLowerLimitAFR = LowerLimitCap
            ElseIf DefaultLowerLimitAFR > MaxLimitCap Then
                DefaultLowerLimitAFR = MaxLimitCap
            End If

            ' Both limits are forced into LowerLimitCap..MaxLimitCap before the gap check.
            If UpperLimitCap < LowerLimitCap Then
                UpperLimitCap = LowerLimitCap
            ElseIf UpperLimitCap > MaxLimitCap Then
                UpperLimitCap = MaxLimitCap
            End If


            ' Keeps at least MinOffset between the two lines. This runs after the clamps, so the
            ' gap takes priority over MaxLimitCap; for example, lower 20 with offset 0.5 lifts an
            ' upper limit of 20 to 20.5.
            If UpperLimitCap < DefaultLowerLimitAFR + MinOffset Then
                UpperLimitCap = DefaultLowerLimitAFR + MinOffset
            End If

            m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimit(index) = DefaultLowerLimitAFR
            m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit(index) = UpperLimitCap

            If m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit(index) >= MaxGauge Then
                MaxGauge = CInt(m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit(index))
            End If


        Next

        ' Slopes and intercepts are recomputed so the stored line segments match the new limits.
        PiComputeLimitSlopes()


    End Sub

    ''' <summary>
    ''' Largest plotted Y value. Because the search starts from zero, an empty or all-nonpositive
    ''' series returns 0. There is no As clause, so the result is typed Object and converted by the
    ''' caller.
    ''' </summary>
    Private Function PiDetermineMaxAFR()

        Dim MaxAFR As Double
        Dim value As Double

        Dim data As Double()
        data = TCAFRPoints.YValues.Value

        For Each value In data
            If value > MaxAFR Then MaxAFR = value
        Next


        Return MaxAFR

    End Function

    Private Function PiDetermineMinAFR()
        ' returns the smallest AFR above 0.15 in the point pair array

        Dim MinAFR As Double = Double.MaxValue
        Dim value As Double

        Dim data As Double()
        data = TCAFRPoints.YValues.Value

        For Each value In data
            If value > 0.15 Then
                If value < MinAFR Then MinAFR = value
            End If

        Next

        ' Still Double.MaxValue if no value passed the threshold, including for an empty series.
        Return MinAFR


    End Function


    ''' <summary>
    ''' Sets the chart's left-axis maximum to 5% above the largest plotted value when that value
    ''' lies strictly inside the current mode's display range, and otherwise to the range maximum.
    ''' It then clips the stored limits to the axis and redraws them. Example: a largest value of
    ''' 14.0 in AFR mode gives an axis maximum of 14.7.
    ''' </summary>
    Private Sub PiAutoScaleGraph()

        Dim MaxAFR As Double
        Dim BreakPointCount As Integer

        MaxAFR = PiDetermineMaxAFR()

        If (m_AFRMode = eAFRMode.AFR) Then


            If MaxAFR > m_MINDISPLAYEDAFR And MaxAFR < m_MAXDISPLAYEDAFR Then
                TChart1.Axes.Left.Maximum = MaxAFR + MaxAFR * 0.05
            Else
                TChart1.Axes.Left.Maximum = m_MAXDISPLAYEDAFR
            End If

        ElseIf (m_AFRMode = eAFRMode.Lambda) Then

            If MaxAFR > m_MINDISPLAYEDLAMBDA And MaxAFR < m_MAXDISPLAYEDLAMBDA Then
                TChart1.Axes.Left.Maximum = MaxAFR + MaxAFR * 0.05
            Else
                TChart1.Axes.Left.Maximum = m_MAXDISPLAYEDLAMBDA
            End If


        End If

        BreakPointCount = m_BreakPoints.Length
        Dim index As Integer
        With m_WidebandEthanolBoost
            ' Upper limits are clipped to the new axis maximum. Where that closes the gap, the
            ' lower limit is pushed down to keep m_LimitLineDragOffset between the two lines.
            For index = 0 To BreakPointCount - 1
                ' Example: with the axis at 14.7, an upper limit of 15.0 becomes 14.7, and a lower
                ' limit of 14.5 with an offset of 0.5 is lowered to 14.2.
                If .DeviceConfigurationData.UpperLimit(index) > TChart1.Axes.Left.Maximum Then .DeviceConfigurationData.UpperLimit(index) = TChart1.Axes.Left.Maximum

                If (.DeviceConfigurationData.UpperLimit(index) < .DeviceConfigurationData.LowerLimit(index) + m_LimitLineDragOffset) Then
                    .DeviceConfigurationData.LowerLimit(index) = .DeviceConfigurationData.UpperLimit(index) - m_LimitLineDragOffset
                End If

            Next
        End With

        ' Slopes are refreshed after clipping so PiUpdateTChartLimitLines draws from the current
        ' values.
        PiComputeLimitSlopes()
        PiUpdateTChartLimitLines()


    End Sub


    ''' <summary>
    ''' Turns each pair of adjacent breakpoints into line equations, limit = m * pressure + b, for
    ''' both limit arrays. The loop stops one below LowerLimit's upper bound, giving one segment per
    ''' adjacent pair. Example: breakpoints 10 and 20 with lower limits 12 and 14 give m = 0.2 and b
    ''' = 14 - 0.2 * 20 = 10.
    ''' </summary>
    Private Sub PiComputeLimitSlopes()
        Dim I As Integer

        Dim b As Single
        Dim m As Single
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single

        For I = 0 To m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimit.GetUpperBound(0) - 1
            X1 = m_BreakPoints(I)
            X2 = m_BreakPoints(I + 1)
            Y1 = m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimit(I)
            ' b briefly holds the second point's limit before being reused as the intercept.
            b = m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimit(I + 1)
            m = (b - Y1) / (X2 - X1)
            b = (b - (m * X2))
            m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimitSlope(I) = m
            m_WidebandEthanolBoost.DeviceConfigurationData.LowerLimitIntercept(I) = b
            Y1 = m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit(I)
            b = m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit(I + 1)
            m = (b - Y1) / (X2 - X1)
            b = (b - (m * X2))
            m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimitSlope(I) = m
            m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimitIntercept(I) = b
        Next I


    End Sub

    ''' <summary>
    ''' Finds the smallest value above 0.2 among points whose pressure lies in the inclusive window.
    ''' indexCounter only records that some point qualified, and 0 is returned when none did, which
    ''' the caller reads as an empty window.
    ''' </summary>
    Private Function PiComputeMinimumAFR(ByVal PointPairs() As PointPair, ByVal LowerPressure As Double, ByVal UpperPressure As Double) As Double
        Dim index As Integer
        Dim indexCounter As Integer
        Dim Minimum As Double
        Minimum = Double.MaxValue

        For index = 0 To PointPairs.GetUpperBound(0)
            If (PointPairs(index).Pressure >= LowerPressure And PointPairs(index).Pressure <= UpperPressure) Then
                If (PointPairs(index).Lambda < Minimum And PointPairs(index).Lambda > 0.2) Then
                    Minimum = PointPairs(index).Lambda
                    indexCounter += 1
                End If

            End If
        Next

        If (indexCounter > 0) Then
            Return Minimum
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Mirrors PiComputeMinimumAFR for the largest value, with the same 0.2 floor and the same 0
    ''' result for an empty window.
    ''' </summary>
    Private Function PiComputeMaximumAFR(ByVal PointPairs() As PointPair, ByVal LowerPressure As Double, ByVal UpperPressure As Double) As Double
        Dim index As Integer
        Dim indexCounter As Integer
        Dim Maximum As Double
        Maximum = Double.MinValue

        For index = 0 To PointPairs.GetUpperBound(0)
            If (PointPairs(index).Pressure >= LowerPressure And PointPairs(index).Pressure <= UpperPressure) Then
                If (PointPairs(index).Lambda > Maximum And PointPairs(index).Lambda > 0.2) Then
                    Maximum = PointPairs(index).Lambda
                    indexCounter += 1
                End If

            End If
        Next

        If (indexCounter > 0) Then
            Return Maximum
        End If

        Return 0

    End Function


#End Region

#Region "IUCDevice Members"

    ''' <summary>
    ''' OK is enabled only while the active device is connected, so accepting the dialog happens
    ''' with a link to send the configuration over. The form is disposed whatever the result.
    ''' </summary>
    Private Sub ShowOptionsDialog() Implements IUCDevice.ShowOptionsDialog
        Dim OptionsForm As frmOptions = New frmOptions

        If (m_CommsManager.ActiveDevice.IsConnected) Then
            OptionsForm.OK_Button.Enabled = True
        Else
            OptionsForm.OK_Button.Enabled = False
        End If

        If (OptionsForm.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            PiUploadConfiguration()

        End If

        OptionsForm.Dispose()

    End Sub
    ''' <summary>
    ''' Each of these interface members only queues a transmit message ID on m_CommsManager; any
    ''' reply arrives through the MessageReceived handler further down.
    ''' </summary>
    Private Sub PiClearLoggedData() Implements IUCDevice.ClearLoggedData
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.ClearLogRequest)
    End Sub
    Private Sub PiDownloadConfiguration() Implements IUCDevice.DownloadConfiguration
        Console.WriteLine(DateTime.Now.ToShortTimeString + " Device Config Requested.")
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.DeviceConfigurationDataRequest)
    End Sub

    Private Sub PiUploadConfiguration() Implements IUCDevice.UploadConfiguration
        ' sends a DeviceConfigurationData message.

        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.DeviceConfigurationData)

    End Sub
    Private Sub PiDownloadData() Implements IUCDevice.DownloadData
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.LoggedDataRequest)
    End Sub
    Private Sub UploadData() Implements IUCDevice.UploadData
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.LoggedData)
    End Sub

    ''' <summary>
    ''' After confirmation, a connected device is asked to enter its bootloader, and the
    ''' EnterBootloaderACK reply then starts the bootloader program. When no device is connected,
    ''' choosing Cancel on the second prompt starts the program directly, while OK does nothing
    ''' more.
    ''' </summary>
    Private Sub UpdateFirmware() Implements IUCDevice.UpdateFirmware

        If (MsgBox("You probably don't need to perform an upgrade!" & ControlChars.CrLf & "Do not proceed unless instructed by GALRILOR Technical Support." & ControlChars.CrLf & "Are you sure you wish to proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            If (m_CommsManager.ActiveDevice.IsConnected) Then
                m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.EnterBootloaderRequest)
            Else
                If (MsgBox("You must be connected to the device to enter bootload mode!", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel) Then
                    PiStartBootloader()
                End If
            End If

        End If
    End Sub

#End Region

#Region "Other Routines"
    ''' <summary>
    ''' Gauge configuration counterparts of the device configuration upload and download.
    ''' </summary>
    Private Sub PiUploadGaugeConfiguration()
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.GaugeConfigurationData)
    End Sub

    Private Sub PiDownloadGaugeConfiguration()
        Console.WriteLine(DateTime.Now.ToShortTimeString + " Gauge Config Requested.")
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.GaugeConfigurationDataRequest)
    End Sub

    ''' <summary>
    ''' Enables the device controls and the chart cursor and annotation. The two flags make each
    ''' configuration request go out once per connection, gauge configuration first. They are
    ''' cleared on disconnect so that a reconnect requests both again.
    ''' </summary>
    Private Sub PiHandleDeviceConnect()

        grpConfig.Enabled = True
        grpRPM.Enabled = True


        TChart1.Panel.MarginRight = 120
        TCCursor.Visible = True
        TCAnnotation.Active = True

        grpDevice.Enabled = True
        grpAlarmStatus.Enabled = True

        prgLogger.Enabled = True
        TChart1.Enabled = True


        grpGraph.Enabled = True
        grpPressScale.Enabled = True
        grpPressScale.Visible = True
        grpAFRScale.Visible = True

        grpGaugeConfig.Enabled = True
        grpLEDColor.Enabled = True

        grpDimmer.Enabled = True
        grpLiveGauges.Enabled = True

        If Not m_GaugeDataInitialized Then
            PiDownloadGaugeConfiguration()
            m_GaugeDataInitialized = True
        End If


        If Not m_DeviceDataInitialized Then
            PiDownloadConfiguration()
            m_DeviceDataInitialized = True
        End If

        PiWriteDebug("Device Status Updated.", False)

    End Sub

    ''' <summary>
    ''' Reverses PiHandleDeviceConnect, narrowing the chart margin, and also stops the configuration
    ''' save timer.
    ''' </summary>
    Private Sub PiHandleDeviceDisconnect()

        grpConfig.Enabled = False
        grpRPM.Enabled = False


        TChart1.Panel.MarginRight = 15
        TCAnnotation.Active = False
        TCCursor.Visible = False

        grpDevice.Enabled = False
        grpAlarmStatus.Enabled = False

        prgLogger.Enabled = False
        TChart1.Enabled = False

        grpGraph.Enabled = False
        grpPressScale.Enabled = False
        grpPressScale.Visible = False
        grpAFRScale.Visible = False


        grpGaugeConfig.Enabled = False
        grpLEDColor.Enabled = False
        grpDimmer.Enabled = False
        grpLiveGauges.Enabled = False

        m_GaugeDataInitialized = False
        m_DeviceDataInitialized = False


        ' stop the configuration save timer
        tmrConfigurationSave.Enabled = False

        PiWriteDebug("Device Status Updated.", False)

    End Sub

    ''' <summary>
    ''' Launches the bootloader executable from the application's base directory unless a process of
    ''' that name is already running. In the device version string, every character other than
    ''' digits and dots is replaced with a space before conversion. Versions up to 3.4 select a
    ''' different command-line argument from later ones. Any exception, including a version that
    ''' fails to convert, shows the same reinstall message.
    ''' </summary>
    Private Sub PiStartBootloader()
        ' Check if bootload app is already running..
        Dim Version As String
        Dim NumericVersion As String
        ' Start bootloader...
        ' make sure the HIDBOOtloader app is in the same directory...

        Dim proc As String = System.AppDomain.CurrentDomain.BaseDirectory & "HIDBootloader.exe"

        Try

            If Not PiIsBootloaderAlreadyRunning() Then
                Version = m_CommsManager.ActiveDevice.Version
                NumericVersion = Regex.Replace(Version, "[^\d.]", " ")
                If CDbl(NumericVersion) <= 3.4 Then
                    Process.Start(proc, "Vid_2451&Pid_1E01 ""Wideband Ethanol Boost""") 'Start bootloader..
                Else
                    Process.Start(proc, "Vid_2451&Pid_1E11 ""Wideband Ethanol Boost""")
                End If
                ' Blocks the calling thread for one second after launch; when reached through
                ' Invoke this is the UI thread.
                Threading.Thread.Sleep(1000)
            End If

        Catch ex As Exception
            MsgBox("Could not find " & proc & ControlChars.CrLf & "Please reinstall software or contact tech support.")
        End Try

    End Sub

    ''' <summary>
    ''' Matches by process name without the .exe extension, and any running instance counts.
    ''' </summary>
    Private Function PiIsBootloaderAlreadyRunning() As Boolean
        Dim proc As String = "HIDBootLoader"

        With Process.GetProcessesByName(proc)
            If .Length > 0 Then
                Return True
            End If
        End With

        Return False

    End Function

    ''' <summary>
    ''' Exceptions raised while queuing the reset are discarded.
    ''' </summary>
    Private Sub PiResetDevice()
        Try
            m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.ResetDeviceRequest)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PiCancelLogDownload()
        ' this sub is called if an alarm should occur during download of the logged data...

        ' 1.  send cancel download ID.
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.CancelDownloadRequest)

        ' 2. hide the form.
        m_frmProgress.Hide()
        ' Restores the same comms, polling, timer, cursor and button state as
        ' PiHandleLogDownloadComplete, so both ways of ending a download leave the control alike.
        m_GaugeConfigurationCommsEnabled = False
        m_DeviceConfigurationCommsEnabled = True
        m_POLLINGENABLED = True

        tmrConfigurationSave.Enabled = True
        Me.Cursor = Cursors.Default
        cmdDownloadLog.Enabled = True
        cmdEraseLog.Enabled = True

    End Sub

    ''' <summary>
    ''' Plots the downloaded log on the chart and offers to save it, then restores the state that
    ''' PiCancelLogDownload also restores.
    ''' </summary>
    Private Sub PiHandleLogDownloadComplete()

        m_frmProgress.Hide()

        TCAddLoggedPoints(m_WidebandEthanolBoost.DataLog)

        If (MsgBox("Would you like to save the data to disc?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then PiSaveLogFile()

        m_GaugeConfigurationCommsEnabled = False
        m_DeviceConfigurationCommsEnabled = True
        m_POLLINGENABLED = True
        tmrConfigurationSave.Enabled = True
        Me.Cursor = Cursors.Default
        cmdDownloadLog.Enabled = True
        cmdEraseLog.Enabled = True

    End Sub

    Private Sub PiSaveLogFile() Implements IUCDevice.SaveLoggedData
        ' this sub opens the file dialogue and handles saving the data to disk

        Dim SaveFileDialog1 As SaveFileDialog = New SaveFileDialog
        Dim DialogueResult As DialogResult

        Try
            ' Nothing is offered when the periodic data reports no logged points.
            If m_WidebandEthanolBoost.PeriodicData.PointsLogged > 0 Then


                With SaveFileDialog1
                    .Filter = "GALRILOR Log File|*.daq|Comma Separated Value|*.csv"
                    .Title = "Save Data Log"
                    '  Set path to previously used path
                    .InitialDirectory = My.Settings.SavePath
                    DialogueResult = .ShowDialog()

                    If DialogueResult = DialogResult.OK Then

                        If Not .FileName = "" Then
                            ' FilterIndex is 1-based and follows the filter string order: 1 is the
                            ' .daq format written by ToSTF together with the device configuration,
                            ' and 2 is CSV. The chosen directory is saved to settings only after a
                            ' successful write. After a .daq save the user may also open the file
                            ' with its associated program.
                            Select Case .FilterIndex

                                Case 1
                                    If Not (m_WidebandEthanolBoost.DataLog.ToSTF(.FileName, m_WidebandEthanolBoost.DeviceConfigurationData)) Then
                                        MsgBox("File I/O Error.  Unable to save to file to " & .FileName)
                                    Else
                                        My.Settings.SavePath = System.IO.Path.GetDirectoryName(.FileName)
                                        My.Settings.Save()
                                        If (MsgBox("Open log file in AEMdata?", vbYesNo) = vbYes) Then Diagnostics.Process.Start(SaveFileDialog1.FileName)
                                    End If

                                Case 2 'CSV
                                    If Not m_WidebandEthanolBoost.DataLog.ToCSV(.FileName) Then
                                        MsgBox("File I/O Error.  Unable to save to " & .FileName)
                                    Else
                                        My.Settings.SavePath = System.IO.Path.GetDirectoryName(.FileName)
                                        My.Settings.Save()
                                    End If

                            End Select

                        End If

                    End If
                End With
            Else
                MsgBox("No data currently found in buffer!")
            End If

        Catch ex As Exception
            ' Any exception from the dialog or the write is shown as its message, and the dialog
            ' is disposed afterwards in both cases.
            MsgBox(ex.Message)
        End Try
        SaveFileDialog1.Dispose()

    End Sub

    ''' <summary>
    ''' The factory reset request is queued only after the user confirms.
    ''' </summary>
    Private Sub ResetToFactory() Implements IUCDevice.ResetToFactory

        ' send reset device command

        If (MsgBox("Are you sure you wish to reset all settings to default?" & ControlChars.CrLf & "Clicking yes will reset all your settings and logged data!", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.ResetToFactoryRequest)
        End If


    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke for each LoggedData message. It appends the received
    ''' point pairs, with the current configuration, to DataLog, and increments the count shown in
    ''' lblPointCount. It advances the progress bar until its maximum and logs any record beyond
    ''' that. A non-numeric label, or any other exception, is reported only as a debug line.
    ''' </summary>
    Private Sub PiHandleLoggedDataReceive()

        Dim LoggedDataPoint As Integer
        Try
            ' this will add the data to the buffer.
            m_WidebandEthanolBoost.DataLog.Add(m_WidebandEthanolBoost.LoggedData.PointPairs, m_WidebandEthanolBoost.DeviceConfigurationData)

            ' update the log data point line
            LoggedDataPoint = CInt(lblPointCount.Text)

            lblPointCount.Text = (LoggedDataPoint + 1).ToString

            ' update the counter...
            If m_frmProgress.prgDownload.Value < m_frmProgress.prgDownload.Maximum Then
                m_frmProgress.prgDownload.Value += 1
            Else
                PiWriteDebug("Received Extra !", False)
            End If

        Catch ex As Exception
            PiWriteDebug("Exception", False)

        End Try

    End Sub

    ''' <summary>
    ''' Handles every received message. The ID is cast to the receive enum, and each case runs its
    ''' UI work through Me.Invoke, which executes the delegate on the control's owning thread and
    ''' waits for it. PeriodicData returns without debug output, unknown IDs are logged by name, and
    ''' any exception shows one message box.
    ''' </summary>
    Private Sub PiHandleMessageReceived(ByVal MessageID As System.Enum, ByVal oMessage As Object) Handles m_CommsManager.MessageReceived

        Dim msgID As SDRxMessages.eRxMessageID = CType(MessageID, SDRxMessages.eRxMessageID)

        Try

            Select Case (msgID)
                Case SDRxMessages.eRxMessageID.DeviceConfigurationData
                    Dim m_DoGetDeviceConfiguration As m_MessageReceivedDelegate

                    m_DoGetDeviceConfiguration = AddressOf PiGetDeviceConfigurationValues
                    Me.Invoke(m_DoGetDeviceConfiguration)
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Device Configuration Data Received", False)

                Case SDRxMessages.eRxMessageID.LoggedData
                    Dim m_DoLoggedDataAdd As m_MessageReceivedDelegate

                    m_DoLoggedDataAdd = AddressOf PiHandleLoggedDataReceive
                    Me.Invoke(m_DoLoggedDataAdd)

                Case SDRxMessages.eRxMessageID.GaugeConfigurationData
                    Dim m_DoGetGaugeConfiguration As m_MessageReceivedDelegate

                    m_DoGetGaugeConfiguration = AddressOf PiGetGaugeConfiguration

                    Me.Invoke(m_DoGetGaugeConfiguration)
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Gauge Configuration Data Received", False)

                Case SDRxMessages.eRxMessageID.DeviceConfigurationDataACK
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Device Configuration Data ACK from Device", False)

                Case SDRxMessages.eRxMessageID.GaugeConfigurationDataACK
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Gauge Configuration Data ACK from Device", False)

                Case SDRxMessages.eRxMessageID.LoggedDataACK
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Logged Configuration Data ACK from Device", False)

                Case SDRxMessages.eRxMessageID.PeriodicData
                    Exit Sub
                Case SDRxMessages.eRxMessageID.ClearLogACK
                    ' The wrapper's ClearData matches the debug delegate's signature, so it can
                    ' run on the UI thread with the text and flag arguments while it empties the
                    ' plotted series.
                    Dim ClearGraph As clsClearGraph = New clsClearGraph
                    ClearGraph.Graph = TCAFRPoints
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf ClearGraph.ClearData
                    Me.Invoke(m_WriteDebugMethod, "Clear Log Data ACK from Device", False)

                Case SDRxMessages.eRxMessageID.LoggedDataUploadComplete
                    ' Completion handling runs first, so the save prompt appears before the
                    ' completion count is logged.
                    Dim m_DoLogDownloadComplete As m_MessageReceivedDelegate = AddressOf PiHandleLogDownloadComplete

                    Me.Invoke(m_DoLogDownloadComplete)

                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Logged Data Download Complete: " + (m_WidebandEthanolBoost.DataLog.Count / 16).ToString, False)

                Case SDRxMessages.eRxMessageID.EnterBootloaderACK
                    Dim m_DoStartBootloader As m_MessageReceivedDelegate = AddressOf PiStartBootloader
                    Me.Invoke(m_DoStartBootloader)

                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, "Device ACKs bootloader entry", False)

                Case Else
                    Dim m_WriteDebugMethod As m_WriteDebugDelegate = AddressOf PiWriteDebug
                    Me.Invoke(m_WriteDebugMethod, " Unknown Message Rx'd ID = " + msgID.ToString, False)

            End Select

        Catch ex As Exception
            MsgBox("Exception 0x2112")
        End Try

    End Sub

    ''' <summary>
    ''' Acts only when IsConnected differs from the last recorded state, so repeated status events
    ''' without a change do nothing. The state is recorded after the connect or disconnect handler
    ''' has run.
    ''' </summary>
    Private Sub PiHandleStatusChange() Handles m_CommsManager.StatusChanged

        If m_LastConnectionState <> m_CommsManager.ActiveDevice.IsConnected Then
            If m_CommsManager.ActiveDevice.IsConnected Then
                Dim connectDel As m_StatusChangedDelegate = AddressOf PiHandleDeviceConnect
                Me.Invoke(connectDel)
            Else
                Dim disconnectDel As m_StatusChangedDelegate = AddressOf PiHandleDeviceDisconnect
                Me.Invoke(disconnectDel)
            End If

        End If

        m_LastConnectionState = m_CommsManager.ActiveDevice.IsConnected

    End Sub

#End Region
#End Region
End Class
