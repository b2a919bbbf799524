' Wires the user control's buttons, checkbox and timers to the shared device object and the chart.
' On load it finds the host form two levels up, takes its comms manager and active device, sets up
' the chart, gauges and tool tips, and starts three timers. The fast timer queues a periodic data
' request on each tick and plots the last received values, the slow timer mirrors logger fill and
' alarm status into labels, and the save timer pushes configuration to the device. Flags such as
' m_POLLINGENABLED and the two comms-enabled fields are shared between these handlers and gate
' what each timer does, so the log download clears them before it starts.
Imports GALRILOR.Emerald4
Imports System.Runtime.InteropServices
Imports System.IO

Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports DevExpress.XtraGauges.Win.Gauges.Linear
Imports DevExpress.XtraGauges.Core.Styling
Imports DevExpress.Utils

Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl
    Implements IUCDevice

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Returns the GALRILOR\AEMdata\logs folder under My Documents. If it does not exist or cannot
    ''' be checked, My Documents is returned instead.
    ''' </summary>
    Public Function GetAEMdataLogFilePath() As String

        Dim strTempFileName As String
        ' Each candidate ends with a backslash, so the final GetDirectoryName call only drops that
        ' trailing separator; for example "...\Documents\" becomes "...\Documents".
        strTempFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\GALRILOR\AEMdata\logs\"

        Try
            If Not Directory.Exists(strTempFileName) Then
                strTempFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\"
            End If
        Catch ex As Exception
            ' Any failure while checking the folder falls back to My Documents instead of
            ' propagating to the caller.
            strTempFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\"
        End Try


        Return Path.GetDirectoryName(strTempFileName)

    End Function

    ''' <summary>
    ''' InitializeComponent must run here, before the Load handler touches any designer control.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Both are assigned in the Load handler from the host form and stay Nothing until it runs, so
    ''' every handler that reads them relies on Load having run first.
    ''' </summary>
    Private WithEvents m_CommsManager As CCommsManager
    Private WithEvents m_WidebandEthanolBoost As CWidebandEthanolBoost
    Private WithEvents m_Parent As frmConfigurationTool
    Private WithEvents m_LimitToolTip As New ToolTip

    'Image Resources
    Dim m_REDLED As Bitmap = My.Resources.led_circle_red_svg_hi
    Dim m_YELLOWLED As Bitmap = My.Resources.led_circle_yellow_svg_hi
    Dim m_GREENLED As Bitmap = My.Resources.led_circle_green_svg_hi
    Dim m_GREYLED As Bitmap = My.Resources.led_circle_grey_svg
    Dim m_GAUGEBAR As Bitmap = My.Resources.gauge_bar
    Dim m_GAUGEDISPLAY As Bitmap = My.Resources.gauge_display

    'Drag Limitline Declarations
    Private m_eCurrentDragPointSeries As eCurrentDragPointSeries = eCurrentDragPointSeries.None
    Private m_MANUALLIMITADJUSTMENT_AFR As Single = 0.2
    Private m_MANUALLIMITADJUSTMENT_LAMBDA As Single = 0.01
    Private m_LimitLineDragOffset As Single = 0.01
    Private m_LimitLineDragOffsetAFR As Single = 0.5
    Private m_LimitLineDragOffsetLambda As Single = 0.05

    'Used for running in vista compatablity mode
    Private m_VistaFlag As Boolean = False

    'Bypass limit line recalculations if during a user mouse click action
    Private m_FORCESKIPLIMITLINERECALCULATIONS As Boolean

    'Progress form
    Private WithEvents m_frmProgress As New frmProgress

    'Slope difference declarations
    Private m_UpperAFROffsets() As Integer = {10, 10, 9, 8, 8, 7, 6, 6, 6, 6, 6}
    ''' <summary>
    ''' Mirrors the upper offsets with the sign flipped; both tables have eleven entries, the same
    ''' count as m_BreakPoints.
    ''' </summary>
    Private m_LowerAFROffsets() As Integer = {-10, -10, -9, -8, -8, -7, -6, -6, -6, -6, -6}

    'Redraw ability to allow messing with forms #don't optimize
    Private m_LiveGraphPopulate As Boolean = True

    'Polling flag
    Private m_POLLINGENABLED As Boolean = True

    'Gauge configuration construct constants
    Private m_GaugeConfigurationCommsEnabled As Boolean = False
    ''' <summary>
    ''' Device configuration upload starts enabled and gauge configuration upload starts disabled;
    ''' the save timer checks each flag separately.
    ''' </summary>
    Private m_DeviceConfigurationCommsEnabled As Boolean = True
    Private m_GaugeDataInitialized As Boolean = False
    Private m_DeviceDataInitialized As Boolean = False
    Private m_LastConnectionState As Boolean = False

    'Default values in the event of a dead battery
    Private m_PressureMode As ePressureMode = ePressureMode.None
    ''' <summary>
    ''' Both modes start as None, and while either stays None the fast timer adds no chart point and
    ''' leaves the cursor at 0, 0 before clamping.
    ''' </summary>
    Private m_AFRMode As eAFRMode = eAFRMode.None
    ''' <summary>
    ''' Eleven pressure break points from -8 to 32 in steps of 4; PiResetGraph uses this length as
    ''' the number of limit entries to overwrite.
    ''' </summary>
    Private m_BreakPoints() As Single = {-8.0F, -4.0F, 0.0F, 4.0F, 8.0F, 12.0F, 16.0F, 20.0F, 24.0F, 28.0F, 32.0F}

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Raised by the progress form when the user cancels a log download.
    ''' </summary>
    Private Sub CancelDownloadRequestHandler() Handles m_frmProgress.CancelDownloadRequest
        PiCancelLogDownload()
    End Sub

    Private Sub UCWidebandEthanolBoost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' An empty saved path is replaced once with the log folder, or My Documents, and saved so
        ' later runs keep it.
        If My.Settings.SavePath = "" Then
            My.Settings.SavePath = GetAEMdataLogFilePath()
            My.Settings.Save()
        End If

        linklblFuelTemp.Text = "(" & My.Settings.FuelTemp & ")"

        ' The control must sit two levels below a frmConfigurationTool; any other host makes this
        ' cast throw, and Load stops before the timers are started.
        m_Parent = CType(Me.Parent.Parent, frmConfigurationTool)
        m_CommsManager = m_Parent.m_CommsManager
        ' The active device must be a CWidebandEthanolBoost, or this cast fails.
        m_WidebandEthanolBoost = CType(m_CommsManager.ActiveDevice, CWidebandEthanolBoost)

        tabSD.Dock = DockStyle.Fill
        tabSD.SelectedTabPageIndex = 0
        grpConfig.Anchor = AnchorStyles.Bottom

        PiSetupTeeChart()

        ' The fast timer starts at 100 ms; its own tick later switches between 50 and 100 ms
        ' depending on m_LiveGraphPopulate.
        tmrFastRefresh.Interval = 100
        tmrFastRefresh.Enabled = True
        tmrSlowRefresh.Enabled = True
        tmrConfigurationSave.Enabled = True

        ' Forces a repaint before the connect or disconnect handling runs.
        Me.Update()

        ' Connect or disconnect handling is chosen from the connection state at load time.
        If m_CommsManager.ActiveDevice.IsConnected Then
            PiHandleDeviceConnect()
        Else
            PiHandleDeviceDisconnect()
        End If

        ' Moves the gauge configuration group onto the second tab page before the gauges are set
        ' up.
        grpGaugeConfig.Parent = tabSD.TabPages(1)
        PiSetupGauges(500)
        PiConfigureToolTips()

        ' The Vista flag comes from a substring match on the OS description string.
        If DetectOS.GetOSPlatVerType().Contains("Vista") Then
            m_VistaFlag = True
        Else
            m_VistaFlag = False
        End If

        ' The reset button and the two count labels are shown only when a debugger is attached.
        If System.Diagnostics.Debugger.IsAttached Then
            cmdBL.Visible = True
            lblPointCount.Visible = True
            lblChartCount.Visible = True
        Else
            cmdBL.Visible = False
            lblPointCount.Visible = False
            lblChartCount.Visible = False
        End If

        ' Makes any access to a control from a thread other than the one that created it throw,
        ' even when no debugger is attached.
        Control.CheckForIllegalCrossThreadCalls = True

    End Sub

    Private Sub cmdTestAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestAlarm.Click
        ' Only queues the message; the click does not wait for it to be sent.
        m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.AlarmTestRequest)
    End Sub

    Private Sub cmdDownloadLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadLog.Click
        ' Downloads only when more than five points are logged; five or fewer is reported as an
        ' empty logger.
        If m_WidebandEthanolBoost.PeriodicData.PointsLogged > 5 Then

            'Prepare app for data download
            lblPointCount.Text = "0"
            TCAFRPoints.Clear()
            m_WidebandEthanolBoost.DataLog.Clear()
            ' Stops both configuration uploads, the periodic polling and the save timer, so no
            ' other traffic is queued while the log arrives; the buttons are disabled to block a
            ' second download or an erase mid-transfer.
            m_GaugeConfigurationCommsEnabled = False
            m_DeviceConfigurationCommsEnabled = False
            m_POLLINGENABLED = False
            tmrConfigurationSave.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            cmdDownloadLog.Enabled = False
            cmdEraseLog.Enabled = False

            'Issue command to reset logger
            PiDownloadData()
            ' Blocks the UI thread for half a second after the download command, before the
            ' progress form is shown.
            System.Threading.Thread.Sleep(500)

            'Launch form to show progress of download
            m_frmProgress.prgDownload.Maximum = m_WidebandEthanolBoost.PeriodicData.PointsLogged
            PiWriteDebug("Ready to receive " & m_frmProgress.prgDownload.Maximum.ToString, False)
            m_frmProgress.prgDownload.Value = 0
            m_frmProgress.Show()

        Else

            MsgBox("The logger is currently empty.")

        End If

    End Sub

    Private Sub cmdSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        m_WidebandEthanolBoost.DataLog.ToCSV("c:\jdoe.csv")

    End Sub

    Private Sub cmdEraseLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEraseLog.Click

        PiClearLoggedData()

    End Sub

    Private Sub cmdBL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBL.Click

        ' Resets the device and then puts the UI into its disconnected state without waiting for
        ' the link to drop.
        PiResetDevice()
        PiHandleDeviceDisconnect()

    End Sub

    Private Sub cmdAutoScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoScale.Click

        ' Scales first, then redraws the limit lines so they match the new axis range.
        PiAutoScaleGraph()
        PiUpdateTChartLimitLines()

    End Sub

    Private Sub cmdRecalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecalculate.Click

        ' Recomputes the suggested limits before redrawing; reversing the two calls would draw the
        ' old limits.
        PiCalculateLimitLines()
        PiUpdateTChartLimitLines()

    End Sub

    Private Sub cmdClearPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearPoints.Click
        ' Clears only the plotted points; the device limits and the stored log stay as they are.
        TCAFRPoints.Clear()
    End Sub

    Private Sub cmdResetGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetGraph.Click

        PiResetGraph()

    End Sub
    ''' <summary>
    ''' Opens the limit band to the full chart height: the left axis maximum is set for the current
    ''' mode and left unchanged when the mode is None, every break point gets the axis minimum as
    ''' its lower limit and the axis maximum as its upper limit, then slopes and lines are
    ''' recomputed.
    ''' </summary>
    Private Sub PiResetGraph()

        Dim localBreakPointCount As Integer = m_BreakPoints.Length
        Dim index As Integer

        If m_AFRMode = eAFRMode.AFR Then
            TChart1.Axes.Left.Maximum = m_TYPICALMAXDISPLAYEDAFR
        ElseIf m_AFRMode = eAFRMode.Lambda Then
            TChart1.Axes.Left.Maximum = m_TYPICALMAXDISPLAYEDLAMBDA
        End If

        With m_WidebandEthanolBoost
            ' Loops over m_BreakPoints.Length entries, so the device's lower and upper limit
            ' arrays must hold at least eleven values.
            For index = 0 To localBreakPointCount - 1
                .DeviceConfigurationData.LowerLimit(index) = TChart1.Axes.Left.Minimum
                .DeviceConfigurationData.UpperLimit(index) = TChart1.Axes.Left.Maximum
            Next
        End With

        ' Slopes must be recomputed after the limits change and before the lines are redrawn.
        PiComputeLimitSlopes()
        PiUpdateTChartLimitLines()

    End Sub

    Private Sub PiConfigureToolTips()

        'Initialize the ToolTip control.

        ToolTip1.AutoPopDelay = 5000
        ' Delays are in milliseconds: a tip appears after one second and stays five seconds, and
        ' moving to another control reshows after half a second; ShowAlways keeps tips working
        ' while the form is inactive.
        ToolTip1.InitialDelay = 1000
        ToolTip1.ReshowDelay = 500
        ToolTip1.ShowAlways = True

        'set up the ToolTips for the Buttons and Label.
        ToolTip1.SetToolTip(cmdAutoScale, "Scales graph to best resolution")
        ToolTip1.SetToolTip(cmdRecalculate, "Automatically creates a best suggested limit configuration")
        ToolTip1.SetToolTip(cmdClearPoints, "Clears all data points from graph")
        ToolTip1.SetToolTip(cmdResetGraph, "Resets limit lines to min and max")
        ToolTip1.SetToolTip(cmdDownloadLog, "Download and save data from logger")
        ToolTip1.SetToolTip(cmdEraseLog, "Clears all saved data from logger")
        ToolTip1.SetToolTip(cmdTestAlarm, "Simulates an alarm condition to test output configuration")
        ToolTip1.SetToolTip(nudGuardTime, "Period of time AFR / Lambda data points must occur outside the limit lines before an alarm condition is triggered")
        ToolTip1.SetToolTip(nudAlarmResetTime, "Period of time AFR / Lambda must return back to the normal range before the alarm will reset")
        ToolTip1.SetToolTip(cboLSAlarmOn, "Select to turn the ground output on or off when alarm is triggered")
        ToolTip1.SetToolTip(cboPulsesPerRev, "Number of pulses per crankshaft rotation")
        ToolTip1.SetToolTip(cboAFRScale, "Selects the scale of Y axis")
        ToolTip1.SetToolTip(cboPressScale, "Selects the scale of X axis")
        ToolTip1.SetToolTip(GaugeControl1, "Color of each LEDs is shown here ")

        ToolTip1.Active = True

    End Sub

    ''' <summary>
    ''' Checking the box writes 99 as the reset time and greys out the time editor; unchecking it
    ''' writes the editor's current value back.
    ''' </summary>
    Private Sub chkDisableReset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisableReset.CheckedChanged
        If chkDisableReset.Checked Then
            nudAlarmResetTime.Enabled = False
            Label11.Enabled = False
            m_WidebandEthanolBoost.DeviceConfigurationData.AlarmResetTime = 99
        Else
            nudAlarmResetTime.Enabled = True
            Label11.Enabled = True
            ' Convert.ToUInt16 rounds the decimal to the nearest whole number with ties to even,
            ' so 2.5 becomes 2 and 3.5 becomes 4.
            m_WidebandEthanolBoost.DeviceConfigurationData.AlarmResetTime = Convert.ToUInt16(nudAlarmResetTime.Value)
        End If
    End Sub

#End Region

#Region " Timers  "

    Private Sub tmrConfigurationSave_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrConfigurationSave.Tick
        ' send device configuration settings, update device with settings in a point in time

        'tmrConfigurationSave is a specialized timer to automatically upload any changed settings to 
        'the connected device.  Any settings changes by the user need to be queued from this timer tick
        'to prevent blocking calls from holding the UI hostage

        If m_DeviceConfigurationCommsEnabled Then
            ' Values are gathered into the configuration before it is uploaded; each block runs
            ' only while its flag is set, and the download handler clears both flags.
            PiSetDeviceConfigurationValues()
            PiUploadConfiguration()
        End If

        ' Gauge configuration starts disabled, so this block does nothing until that flag is set.
        If m_GaugeConfigurationCommsEnabled Then
            PiSetGaugeConfiguration()
            PiUploadGaugeConfiguration()
        End If

    End Sub

    ''' <summary>
    ''' Handles changing slow changing variables on form
    ''' 
    ''' battery voltage, alarm status, logger data points etc
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Make sure to re-initialize slow refresh timer after return from
    ''' modal form</remarks>
    Private Sub tmrSlowRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSlowRefresh.Tick

        ' Fill percentage is points logged divided by m_MAXPAGECOUNT times 100; for example 250
        ' points against 1000 gives 25, shown as "25.0%". CInt rounds to the nearest whole number,
        ' ties to even.
        prgLogger.Value = CInt(m_WidebandEthanolBoost.PeriodicData.PointsLogged / m_MAXPAGECOUNT * 100)
        lblLogger.Text = (m_WidebandEthanolBoost.PeriodicData.PointsLogged / m_MAXPAGECOUNT * 100).ToString("N1") & "%"

        ' Any state other than the three listed leaves the previous LED image and text in place.
        Select Case m_WidebandEthanolBoost.PeriodicData.SystemStatus
            Case eSystemState.AlarmTriggered
                picSystemStatus.BackgroundImage = m_REDLED
                lblSystemStatus.Text = "Alarm Triggered!"

            Case eSystemState.Armed
                picSystemStatus.BackgroundImage = m_GREENLED
                lblSystemStatus.Text = "System Ready"

            Case eSystemState.Disarmed
                picSystemStatus.BackgroundImage = m_GREYLED
                lblSystemStatus.Text = "Offline"
        End Select

        ' No alarm and the alarm test show N/A, while the three real alarm sources show pressure
        ' and AFR with two decimals and the RPM captured at the alarm.
        Select Case m_WidebandEthanolBoost.PeriodicData.AlarmSource
            Case eAlarmSource.NoAlarm
                lblAlarmSource.Text = "No Alarm"
                lblPressure.Text = "N/A"
                lblAlarmAFR.Text = "N/A"
                lblAlarmRPM.Text = "N/A"

            Case eAlarmSource.LowAFR
                lblAlarmSource.Text = "Low AFR"
                lblPressure.Text = m_WidebandEthanolBoost.PeriodicData.AlarmPressure.ToString("N2")
                lblAlarmAFR.Text = m_WidebandEthanolBoost.PeriodicData.AlarmAFR.ToString("N2")
                lblAlarmRPM.Text = m_WidebandEthanolBoost.PeriodicData.AlarmRPM.ToString

            Case eAlarmSource.HighAFR
                lblAlarmSource.Text = "High AFR"
                lblPressure.Text = m_WidebandEthanolBoost.PeriodicData.AlarmPressure.ToString("N2")
                lblAlarmAFR.Text = m_WidebandEthanolBoost.PeriodicData.AlarmAFR.ToString("N2")
                lblAlarmRPM.Text = m_WidebandEthanolBoost.PeriodicData.AlarmRPM.ToString

            Case eAlarmSource.UEGOSensor
                lblAlarmSource.Text = "UEGO Sensor"
                lblPressure.Text = m_WidebandEthanolBoost.PeriodicData.AlarmPressure.ToString("N2")
                lblAlarmAFR.Text = m_WidebandEthanolBoost.PeriodicData.AlarmAFR.ToString("N2")
                lblAlarmRPM.Text = m_WidebandEthanolBoost.PeriodicData.AlarmRPM.ToString

            Case eAlarmSource.AlarmTest
                lblAlarmSource.Text = "Alarm Test"
                lblPressure.Text = "N/A"
                lblAlarmAFR.Text = "N/A"
                lblAlarmRPM.Text = "N/A"

        End Select

        chkDisableReset.Visible = True
        lblChartCount.Text = m_WidebandEthanolBoost.PeriodicData.PointsLogged.ToString

        ' Controls(1) of a NumericUpDown is its inner edit box; hiding its caret on each slow tick
        ' keeps the blinking cursor out of the two time editors.
        HideCaret(nudGuardTime.Controls(1).Handle)
        HideCaret(nudAlarmResetTime.Controls(1).Handle)

    End Sub

    ''' <summary>
    ''' Handles updates for AFR, Lambda, etc
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Don't move the radio groups lively on the screen as the updating
    ''' prevents them from working
    ''' 
    ''' The tmrFast.Interval change is a kludge design choice to allow
    ''' users to move their mouse over the graphic controls.</remarks>
    Private Sub tmrFastRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrFastRefresh.Tick

        ' Both start at 0 and stay 0 if either mode is None.
        Dim localPressure As Single
        Dim localAFR As Single

        ' Any exception inside the tick is swallowed, so a failing tick leaves the display as it
        ' was and the next tick tries again.
        Try

            'request periodic data while connected and polling
            If m_CommsManager.ActiveDevice.IsConnected And m_POLLINGENABLED Then
                ' Only the request is queued here; the values drawn below are whatever
                ' PeriodicData held from earlier replies. When disconnected or with polling off,
                ' the tick returns early, freezing labels, chart and cursor.
                m_CommsManager.QueueTxMessage(SDTxMessages.eTxMessageID.PeriodicDataRequest)
            Else
                Exit Sub
            End If


            ' Negative RPM skips both labels. The RPM label gets the low eight bits and the fuel
            ' temperature the value divided by 256; for 6400 that gives 0 and 25, or 77 when shown
            ' in Fahrenheit.
            If m_WidebandEthanolBoost.PeriodicData.RPM >= 0 Then
                lblRPM.Text = (m_WidebandEthanolBoost.PeriodicData.RPM And &HFF).ToString("N0")
                If My.Settings.FuelTemp = "degC" Then
                    lblFuelTemp.Text = (m_WidebandEthanolBoost.PeriodicData.RPM / 256).ToString("N0")
                Else
                    lblFuelTemp.Text = ((m_WidebandEthanolBoost.PeriodicData.RPM / 256) * 9 / 5 + 32).ToString("N0")
                End If
            End If

            If m_LiveGraphPopulate Then
                'if list of points is full, then scroll it over to display
                If TCAFRPoints.Count >= m_MAXCHARTPOINTS Then
                    ' Once the series holds m_MAXCHARTPOINTS points, the oldest is removed before
                    ' the new one is added, so the plot scrolls and the count stays at that limit.
                    TCAFRPoints.Delete(0)
                End If

                ' X is pressure in the unit of the pressure mode and Y is AFR or lambda; if either
                ' mode is None no point is added.
                If m_PressureMode = ePressureMode.Bar Or m_PressureMode = ePressureMode.VACbar Then

                    If m_AFRMode = eAFRMode.AFR Then
                        TCAFRPoints.Add(m_WidebandEthanolBoost.PeriodicData.Pressure_BAR, m_WidebandEthanolBoost.PeriodicData.AFR)
                    ElseIf m_AFRMode = eAFRMode.Lambda Then
                        TCAFRPoints.Add(m_WidebandEthanolBoost.PeriodicData.Pressure_BAR, m_WidebandEthanolBoost.PeriodicData.Lambda)
                    End If

                ElseIf m_PressureMode = ePressureMode.inHgPSIg Or m_PressureMode = ePressureMode.VACinHg Then

                    If m_AFRMode = eAFRMode.AFR Then
                        TCAFRPoints.Add(m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg, m_WidebandEthanolBoost.PeriodicData.AFR)
                    ElseIf m_AFRMode = eAFRMode.Lambda Then
                        TCAFRPoints.Add(m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg, m_WidebandEthanolBoost.PeriodicData.Lambda)
                    End If

                End If
                ' Ticks every 50 ms while plotting and every 100 ms otherwise.
                tmrFastRefresh.Interval = 50

            Else
                tmrFastRefresh.Interval = 100
            End If

            ' Gauges are redrawn only while the third tab page is selected.
            If tabSD.SelectedTabPageIndex = 2 Then PiUpdateGauges()


            'Update line series to track the current device values
            TCCursor.Clear()


            'Update from device
            'This may be stale data, but the refresh rate should be quick enough
            If m_PressureMode = ePressureMode.inHgPSIg Or m_PressureMode = ePressureMode.VACinHg Then

                ' The annotation shows AFR with one decimal and lambda with two, and pressure with
                ' one decimal in PSI/inHg modes and two in bar modes.
                If m_AFRMode = eAFRMode.AFR Then
                    TCAnnotation.Text = "AFR: " & m_WidebandEthanolBoost.PeriodicData.AFR.ToString("N1") & vbCrLf & "Pressure: " & m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg.ToString("N1")
                    localPressure = m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg
                    localAFR = m_WidebandEthanolBoost.PeriodicData.AFR
                ElseIf m_AFRMode = eAFRMode.Lambda Then
                    TCAnnotation.Text = "Lambda: " & m_WidebandEthanolBoost.PeriodicData.Lambda.ToString("N2") & vbCrLf & "Pressure: " & m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg.ToString("N1")
                    localPressure = m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg
                    localAFR = m_WidebandEthanolBoost.PeriodicData.Lambda
                End If

            ElseIf m_PressureMode = ePressureMode.Bar Or m_PressureMode = ePressureMode.VACbar Then

                If m_AFRMode = eAFRMode.AFR Then
                    TCAnnotation.Text = "AFR: " & m_WidebandEthanolBoost.PeriodicData.AFR.ToString("N1") & vbCrLf & "Pressure: " & m_WidebandEthanolBoost.PeriodicData.Pressure_BAR.ToString("N2")
                    localPressure = m_WidebandEthanolBoost.PeriodicData.Pressure_BAR
                    localAFR = m_WidebandEthanolBoost.PeriodicData.AFR
                ElseIf m_AFRMode = eAFRMode.Lambda Then
                    TCAnnotation.Text = "Lambda: " & m_WidebandEthanolBoost.PeriodicData.Lambda.ToString("N2") & vbCrLf & "Pressure: " & m_WidebandEthanolBoost.PeriodicData.Pressure_BAR.ToString("N2")
                    localPressure = m_WidebandEthanolBoost.PeriodicData.Pressure_BAR
                    localAFR = m_WidebandEthanolBoost.PeriodicData.Lambda
                End If

            End If

            'Limit cursor to not go off limit axis or cause TC to break
            If localPressure < TChart1.Axes.Bottom.Minimum Then
                ' Pressure outside the bottom axis is pinned to the nearest edge and drawn as a
                ' coral triangle pointing off the chart; in range it is a white diagonal cross.
                ' Only pressure is clamped, not the AFR or lambda value.
                localPressure = TChart1.Axes.Bottom.Minimum
                TCCursor.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.LeftTriangle
                TCCursor.Pointer.Pen.Color = Color.LightCoral
            ElseIf localPressure > TChart1.Axes.Bottom.Maximum Then
                localPressure = TChart1.Axes.Bottom.Maximum
                TCCursor.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.RightTriangle
                TCCursor.Pointer.Pen.Color = Color.LightCoral
            Else
                TCCursor.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
                TCCursor.Pointer.Pen.Color = Color.FromArgb(255, 255, 255)
            End If

            ' The cursor series is cleared earlier in every tick, so after this add it holds a
            ' single point.
            TCCursor.Add(localPressure, localAFR)

        Catch ex As Exception

        End Try


    End Sub

#End Region

End Class
