' Lays out the device's configuration user control and loads the device's stored configuration
' into its controls. PiHandleResize sizes and places every group, chart, slider and gauge from the
' parent's current size, and runs on each resize and each tab change. The tab handler also picks
' which communication flags are on and how fast the save timer ticks. The two scale combos switch
' the chart axes, the labels, the active breakpoint set and the mode fields.
' PiGetDeviceConfigurationValues fills the controls with the save timer stopped; setting the combo
' indexes there fires those scale handlers.
Imports DevExpress.XtraEditors
Imports ConfigurationTool.WebControl
Imports DevExpress.Utils

Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl
    Implements IUCDevice

    ''' <summary>
    ''' Places controls in dependency order: the chart first, then everything anchored to its right
    ''' or bottom, then the gauge configuration columns and their contents, then the live gauges.
    ''' For example, a parent 800 high with grpConfig 200 and grpRPM 100 gives a chart height of
    ''' 800-200-100-30 = 470.
    ''' </summary>
    Private Sub PiHandleResize()
        ' Gap in pixels between the three gauge configuration columns and above their top row.
        Dim barwidth As Integer = 5
        ' Only used to offset the annotation: its left becomes chart width minus 120, so a
        ' 900-wide chart puts it at 780.
        Const NumberTeeChartAnnotation As Integer = 500

        'Graph
        TChart1.Height = TChart1.Parent.Height - grpConfig.Height - grpRPM.Height - 30
        ' The chart's width leaves room for TableLayoutPanel1, which is placed flush against the
        ' chart's right edge below.
        TChart1.Width = TChart1.Parent.Width - TableLayoutPanel1.Width - 5

        TableLayoutPanel1.Top = TChart1.Top
        TableLayoutPanel1.Left = TChart1.Right

        TableLayoutPanel1.Height = TChart1.Height + 10

        grpRPM.Top = TChart1.Bottom + 10
        grpRPM.Left = TChart1.Left
        ' Multiplying by 0.65 gives a Double, and VB rounds it to the nearest integer (ties to
        ' even) when assigning the Integer width.
        grpRPM.Width = TChart1.Parent.Width * 0.65

        grpConfig.Top = grpRPM.Bottom + 10
        grpConfig.Left = (TChart1.Parent.Width / 2) - (grpConfig.Width / 2)
        ' Derived from grpAlarmStatus.Height, which this method never sets, so grpConfig follows
        ' whatever height the status group already has.
        grpConfig.Height = grpAlarmStatus.Height - grpRPM.Height - 10
        grpConfig.Left = TChart1.Left
        grpConfig.Width = TChart1.Parent.Width * 0.65

        ' Centres the alarm table inside grpConfig, using grpConfig's size from just above.
        tableAlarm.Top = (grpConfig.Height - tableAlarm.Height) / 2
        tableAlarm.Left = (grpConfig.Width - tableAlarm.Width) / 2


        ' The status group takes the remaining width: with a 1000-wide parent, grpConfig is 650
        ' and the status group is 1000-650-10 = 340.
        grpAlarmStatus.Width = TChart1.Parent.Width - grpConfig.Width - 10
        grpAlarmStatus.Top = grpRPM.Top
        grpAlarmStatus.Left = grpConfig.Right + 5

        TCAnnotation.Left = TChart1.Width - (NumberTeeChartAnnotation - 380)
        TCAnnotation.Top = (TChart1.Height / 2) - 80

        ' Both scale groups sit just left of TableLayoutPanel1, with the AFR one 20 px above its
        ' bottom and the pressure one stacked 2 px above that.
        grpAFRScale.Left = TableLayoutPanel1.Left - grpAFRScale.Width - 2
        grpAFRScale.Top = TableLayoutPanel1.Bottom - grpAFRScale.Height - 20

        grpPressScale.Left = TableLayoutPanel1.Left - grpPressScale.Width - 2
        grpPressScale.Top = grpAFRScale.Top - grpPressScale.Height - 2

        ' Three equal columns with four gaps: a 620-wide grpGaugeConfig gives (620-20)/3 = 200 per
        ' column.
        grpDisplayOption.Width = (grpGaugeConfig.Width - (barwidth * 4)) / 3

        grpAlarmFlash.Width = grpDisplayOption.Width
        grpDimmer.Width = grpAlarmFlash.Width

        ' The dimmer and alarm-flash groups share the second column and are stacked vertically;
        ' the LED colour group takes the third.
        grpDimmer.Left = grpDisplayOption.Right + barwidth
        grpAlarmFlash.Left = grpDimmer.Left

        grpLEDColor.Width = grpDisplayOption.Width

        grpLEDColor.Left = grpAlarmFlash.Right + 5

        grpDisplayOption.Height = grpGaugeConfig.Height - 10
        grpAlarmFlash.Height = grpGaugeConfig.Height * 0.5
        ' 0.7*0.85 leaves the LED colour group about 59.5% of the height; grpLEDView fills what is
        ' left below it.
        grpLEDColor.Height = grpGaugeConfig.Height * 0.7 * 0.85

        ' The dimmer takes the column's height left under the flash group, minus 20 px of gaps.
        grpDimmer.Height = grpGaugeConfig.Height - grpAlarmFlash.Height - (barwidth * 4)

        grpDisplayOption.Top = grpGaugeConfig.Top + barwidth
        grpLEDColor.Top = grpDisplayOption.Top
        grpAlarmFlash.Top = grpDisplayOption.Top
        grpDimmer.Top = grpAlarmFlash.Bottom + 5

        'Pre Red
        rangePreRedLED.Top = (grpLEDColor.Height / 6) + (rangePreRedLED.Height / 2) - 20
        ' Each row's label sits 2 px above its slider, with the min and max labels on the same
        ' line to its right.
        lblPreRedLED.Top = rangePreRedLED.Top - lblPreRedLED.Height - 2
        lblPreRedLED.Left = 15
        lblPreRedLEDMin.Top = lblPreRedLED.Top
        lblPreRedLEDMax.Top = lblPreRedLED.Top

        lblPreRedLEDMin.Left = lblPreRedLED.Right + 10
        lblPreRedLEDMax.Left = lblPreRedLEDMin.Right + 15

        rangePreRedLED.Left = lblPreRedLED.Left
        rangePreRedLED.Width = grpLEDColor.Width - 20
        cbPreRedLED.Top = lblPreRedLED.Top
        ' The checkbox column is set here from this row's max label; the orange and post-red rows
        ' reuse this left.
        cbPreRedLED.Left = lblPreRedLEDMax.Right + 15

        'Pre Orange
        rangePreOrgLED.Top = (grpLEDColor.Height / 6) * 2 + (rangePreOrgLED.Height / 2) - 20
        lblPreOrgLED.Top = rangePreOrgLED.Top - lblPreOrgLED.Height - 2
        lblPreOrgLEDMin.Top = lblPreOrgLED.Top
        lblPreOrgLEDMax.Top = lblPreOrgLED.Top

        lblPreOrgLED.Left = lblPreRedLED.Left
        lblPreOrgLEDMin.Left = lblPreRedLEDMin.Left
        lblPreOrgLEDMax.Left = lblPreRedLEDMax.Left

        rangePreOrgLED.Left = lblPreOrgLED.Left
        rangePreOrgLED.Width = grpLEDColor.Width - 20
        cbPreOrgLED.Top = lblPreOrgLED.Top

        cbPreOrgLED.Left = cbPreRedLED.Left

        'Green
        rangeGrnLED.Top = (grpLEDColor.Height / 6) * 3 + (rangeGrnLED.Height / 2) - 20
        lblGrnLED.Top = rangeGrnLED.Top - lblGrnLED.Height - 2
        lblGrnLEDMin.Top = lblGrnLED.Top
        lblGrnLEDMax.Top = lblGrnLED.Top

        lblGrnLED.Left = lblPreRedLED.Left
        lblGrnLEDMin.Left = lblPreRedLEDMin.Left
        lblGrnLEDMax.Left = lblPreRedLEDMax.Left

        rangeGrnLED.Left = lblGrnLED.Left
        ' The green row has no checkbox positioned, unlike the other four rows.
        rangeGrnLED.Width = grpLEDColor.Width - 20

        'Post Orange
        rangePostOrgLED.Top = (grpLEDColor.Height / 6) * 4 + (rangePostOrgLED.Height / 2) - 20
        lblPostOrgLED.Top = rangePostOrgLED.Top - lblPostOrgLED.Height - 2
        lblPostOrgLEDMin.Top = lblPostOrgLED.Top
        lblPostOrgLEDMax.Top = lblPostOrgLED.Top

        lblPostOrgLED.Left = lblPreRedLED.Left
        lblPostOrgLEDMin.Left = lblPreRedLEDMin.Left
        lblPostOrgLEDMax.Left = lblPreRedLEDMax.Left

        rangePostOrgLED.Left = lblPostOrgLED.Left
        rangePostOrgLED.Width = grpLEDColor.Width - 20
        cbPostOrgLED.Top = lblPostOrgLED.Top

        cbPostOrgLED.Left = cbPreRedLED.Left

        'Post Red
        rangePostRedLED.Top = (grpLEDColor.Height / 6) * 5 + (rangePostRedLED.Height / 2) - 20
        lblPostRedLED.Top = rangePostRedLED.Top - lblPostRedLED.Height - 2
        lblPostRedLEDMin.Top = lblPostRedLED.Top
        lblPostRedLEDMax.Top = lblPostRedLED.Top

        lblPostRedLED.Left = lblPreRedLED.Left
        lblPostRedLEDMin.Left = lblPreRedLEDMin.Left
        lblPostRedLEDMax.Left = lblPreRedLEDMax.Left

        rangePostRedLED.Left = lblPostRedLED.Left
        rangePostRedLED.Width = grpLEDColor.Width - 20
        cbPostRedLED.Top = lblPostRedLED.Top

        cbPostRedLED.Left = cbPreRedLED.Left

        grpLEDView.Width = grpLEDColor.Width
        ' The LED preview fills the column height left under grpLEDColor; the gauge inside it is
        ' then centred, 10 px below centre.
        grpLEDView.Height = grpGaugeConfig.Height - grpLEDColor.Height - 20
        grpLEDView.Left = grpLEDColor.Left
        grpLEDView.Top = grpLEDColor.Bottom + 5

        GaugeControl1.Left = (grpLEDView.Width / 2) - (GaugeControl1.Width / 2)
        GaugeControl1.Top = (grpLEDView.Height / 2) - (GaugeControl1.Height / 2) + 10

        'Position Preset Slider and Preset lable center of  grpDisplayOption
        Dim GroupCenter As Integer = grpDisplayOption.Width / 2

        sliderRed.Left = GroupCenter - (sliderRed.Width / 2)
        sliderGreen.Left = GroupCenter - (sliderGreen.Width / 2)
        sliderBlue.Left = GroupCenter - (sliderBlue.Width / 2)
        sliderIntensity.Left = GroupCenter - (sliderIntensity.Width / 2)

        lblPresets.Left = GroupCenter - (lblPresets.Width / 2)
        RadioGroup1.Left = GroupCenter - (RadioGroup1.Width / 2)

        ' Hidden on every resize, so these two controls stay invisible whatever the designer or
        ' other code sets.
        radioFlashType.Visible = False
        lblFlash.Visible = False

        'Centre Flash and Speed
        GroupCenter = grpAlarmFlash.Height / 2
        ' lblDisplay.Top is only set further down, so the flash and speed tops take the value left
        ' by the previous layout pass.
        lblFlash.Top = lblDisplay.Top
        ' The offset is based on grpDisplayOption's height, not grpAlarmFlash's, so the first
        ' column's size controls the spacing here.
        radioFlashType.Top = (lblFlash.Bottom + (grpDisplayOption.Height * 0.02))

        GroupCenter = grpAlarmFlash.Width / 2
        radioFlashType.Left = GroupCenter - (radioFlashType.Width / 2)
        lblFlash.Left = GroupCenter - (lblFlash.Width / 2)
        lblSpeed.Left = GroupCenter - (lblSpeed.Width / 2)

        radioFlashSpeed.Left = radioFlashType.Left
        lblSpeed.Top = lblDisplay.Top
        radioFlashSpeed.Top = (lblFlash.Bottom + (grpDisplayOption.Height * 0.02))

        'Dimmer
        GroupCenter = grpDimmer.Width / 2
        radioDimmer.Left = GroupCenter - (radioDimmer.Width / 2)
        GroupCenter = grpDimmer.Height / 2
        radioDimmer.Top = GroupCenter - (radioDimmer.Height / 2)

        GroupCenter = grpDisplayOption.Width / 2
        lblDisplay.Left = GroupCenter - (lblDisplay.Width / 2)
        ' Display and bar-graph labels sit at 10% and 50% of the first column's height, measured
        ' from grpGaugeConfig's coordinate frame via grpDisplayOption.Top.
        lblDisplay.Top = grpDisplayOption.Top + (grpDisplayOption.Height * 0.1)

        lblBarGraph.Left = GroupCenter - (lblBarGraph.Width / 2) + 10
        lblBarGraph.Top = grpDisplayOption.Top + (grpDisplayOption.Height * 0.5)

        ' Vertically centres the LED picture on lblDisplay and puts it 10 px to the label's left;
        ' the bar-graph picture copies that left.
        picLED.Top = (lblDisplay.Top - (picLED.Height / 2)) + (lblDisplay.Height / 2)
        picLED.Left = lblDisplay.Left - picLED.Width - 10
        picBarGraph.Top = (lblBarGraph.Top - (picBarGraph.Height / 2)) + (lblBarGraph.Height / 2)
        picBarGraph.Left = picLED.Left

        radioDisplay.Left = GroupCenter - (radioDisplay.Width / 2)
        ' Radio positions chain off the pictures above, so the pictures must be placed first; each
        ' gap is 4% of the column height.
        radioDisplay.Top = picLED.Bottom + (grpDisplayOption.Height * 0.04)

        radioSplit.Left = GroupCenter - (radioSplit.Width / 2)
        radioSplit.Top = radioDisplay.Bottom + (grpDisplayOption.Height * 0.04)

        lblSplit.Left = GroupCenter - (lblSplit.Width / 2)
        ' lblSplit is placed above radioSplit, so radioSplit's top must already be set.
        lblSplit.Top = radioSplit.Top - lblSplit.Height - (radioSplit.Height * 0.04)

        radioBarGraph.Left = GroupCenter - (radioBarGraph.Width / 2)
        radioBarGraph.Top = picBarGraph.Bottom + (grpDisplayOption.Height * 0.04)

        ' The faceplate colour group takes the middle fifth of the live gauge area (left at 40%,
        ' width 20%) and half its height.
        grpFaceplateColor.Width = grpLiveGauges.Width * 0.2
        grpFaceplateColor.Left = grpLiveGauges.Width * 0.4
        grpFaceplateColor.Height = grpLiveGauges.Height * 0.5

        GroupCenter = grpFaceplateColor.Width / 2
        radioFaceplateColor.Left = GroupCenter - (radioFaceplateColor.Width / 2)

        ' The faceplate group is half the parent's height, so this grows the parent only when it
        ' is under 40 high (H < H/2 + 20).
        If grpLiveGauges.Height < (grpFaceplateColor.Height + 20) Then
            grpLiveGauges.Height = grpFaceplateColor.Height + 20
        End If

        ' Gauges are square; the size is 40% of the group width minus 20, capped by the group
        ' height minus 20. For example, a width of 1000 and a height of 300 give TempWidth 380,
        ' which exceeds 280, so the gauge is 280.
        Dim TempWidth As Integer = (grpLiveGauges.Width * 0.4) - 20

        If TempWidth > (grpLiveGauges.Height - 20) Then
            gaugeAFR.Width = grpLiveGauges.Height - 20
        Else
            gaugeAFR.Width = TempWidth - 20
        End If

        gaugeAFR.Height = gaugeAFR.Width
        gaugePressure.Width = gaugeAFR.Width
        gaugePressure.Height = gaugePressure.Width

        ' Mirrors the AFR gauge: the pressure gauge's left edge is the group's right edge minus
        ' the gauge width and minus the AFR gauge's offset, so both gauges keep the same margin.
        gaugePressure.Left = (grpLiveGauges.Left + grpLiveGauges.Width) - (gaugePressure.Width + (grpLiveGauges.Left + gaugeAFR.Left))
    End Sub

    ''' <summary>
    ''' Each page switch re-runs the layout before setting which communication path is active.
    ''' </summary>
    Private Sub tabSD_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tabSD.SelectedPageChanged
        PiHandleResize()

        ' Tab index 0 is device configuration, 1 is gauge configuration and 2 is live gauges; any
        ' other index leaves all flags as they were.
        Select Case tabSD.SelectedTabPageIndex
            Case 0
                'Device Configuration
                m_GaugeConfigurationCommsEnabled = False
                m_DeviceConfigurationCommsEnabled = True
                m_POLLINGENABLED = True
                ' The save timer ticks every 1000 ms on the device page and every 500 ms on the
                ' gauge page; the live page keeps whichever interval was set last.
                tmrConfigurationSave.Interval = 1000
            Case 1
                'Gauge Configuration
                m_GaugeConfigurationCommsEnabled = True
                m_DeviceConfigurationCommsEnabled = False
                ' Polling is switched off only on the gauge configuration page.
                m_POLLINGENABLED = False
                tmrConfigurationSave.Interval = 500
            Case 2
                'Live Gauges
                m_GaugeConfigurationCommsEnabled = False
                m_DeviceConfigurationCommsEnabled = False

                'Configuration save happens on polling, so need to enable it here to ensure things are updated
                m_POLLINGENABLED = True
            Case Else
        End Select
    End Sub

    Private Sub UCWidebandEthanolBoost_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PiHandleResize()
    End Sub

    Private Sub cboPressScale_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPressScale.SelectedIndexChanged
        ' The previous mode is copied first because m_PressureMode is overwritten inside the
        ' branch, and the copy decides whether the graph is reset.
        Dim CurrentPressureMode As Integer = m_PressureMode

        If cboPressScale.SelectedIndex = 0 Then
            'Update Units, GUI and variables
            TChart1.Axes.Bottom.Maximum = m_MAXDISPLAYEDPRESSURE_PSI
            TChart1.Axes.Bottom.Minimum = m_MINDISPLAYEDPRESSURE_PSI
            TChart1.Axes.Bottom.Increment = 4
            TChart1.Axes.Bottom.Title.Caption = "Pressure (InHg + PSIg)"
            Label12.Text = "Alarm Press (InHg + PSIg):"
            ' m_BreakPoints switches to the breakpoint array stored for the chosen units, so later
            ' limit-line drawing uses that set.
            m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsPSIg_InHg
            m_PressureMode = ePressureMode.inHgPSIg
        ElseIf cboPressScale.SelectedIndex = 1 Then
            TChart1.Axes.Bottom.Maximum = m_MAXDISPLAYEDPRESSURE_BAR
            TChart1.Axes.Bottom.Minimum = m_MINDISPLAYEDPRESSURE_BAR
            TChart1.Axes.Bottom.Increment = 0.3F
            TChart1.Axes.Bottom.Title.Caption = "Pressure (Bar)"
            Label12.Text = "Alarm Press (Bar):"
            m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsBAR
            m_PressureMode = ePressureMode.Bar
        ElseIf cboPressScale.SelectedIndex = 2 Then
            TChart1.Axes.Bottom.Maximum = m_MAXDISPLAYEDPRESSURE_VACInHg
            TChart1.Axes.Bottom.Minimum = m_MINDISPLAYEDPRESSURE_VACInHg
            TChart1.Axes.Bottom.Increment = 3
            TChart1.Axes.Bottom.Title.Caption = "Pressure (Vacuum in InHg)"
            Label12.Text = "Alarm Press (VAC in InHg):"
            m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsVACInHg
            m_PressureMode = ePressureMode.VACinHg
        ElseIf cboPressScale.SelectedIndex = 3 Then
            TChart1.Axes.Bottom.Maximum = m_MAXDISPLAYEDPRESSURE_VACBar
            TChart1.Axes.Bottom.Minimum = m_MINDISPLAYEDPRESSURE_VACBar
            TChart1.Axes.Bottom.Increment = 0.1
            TChart1.Axes.Bottom.Title.Caption = "Pressure (Vacuum in Bar)"
            Label12.Text = "Alarm Press (VAC in Bar):"
            m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsVACBar
            m_PressureMode = ePressureMode.VACbar
        End If


        ' A negative previous mode skips the clear and reset; otherwise the plotted points are
        ' dropped and the graph is rebuilt for the new axis.
        If CurrentPressureMode >= 0 Then
            TCAFRPoints.Clear()
            PiResetGraph()

        End If
    End Sub

    Private Sub cboAFRScale_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAFRScale.SelectedIndexChanged
        ' Kept for the same reason as in the pressure handler: m_AFRMode is replaced below.
        Dim CurrentAFRMode As Integer = m_AFRMode

        If cboAFRScale.SelectedIndex = 0 Then
            TChart1.Axes.Left.Title.Caption = "Air to Fuel Ratio"
            TChart1.Axes.Left.Increment = 1
            TChart1.Axes.Left.Maximum = m_TYPICALMAXDISPLAYEDAFR
            TChart1.Axes.Left.Minimum = m_MINDISPLAYEDAFR
            TCAFRPoints.Title = "AFR vs Pressure"
            Label13.Text = "Alarm AFR:"
            ' The drag offset for the limit lines is picked per vertical unit, so AFR and lambda
            ' each use their own value.
            m_LimitLineDragOffset = m_LimitLineDragOffsetAFR
            m_AFRMode = eAFRMode.AFR
        ElseIf cboAFRScale.SelectedIndex = 1 Then
            TChart1.Axes.Left.Title.Caption = "Lambda"
            TChart1.Axes.Left.Increment = 0.06802721088435375
            TChart1.Axes.Left.Maximum = m_TYPICALMAXDISPLAYEDLAMBDA
            TChart1.Axes.Left.Minimum = m_MINDISPLAYEDLAMBDA
            TCAFRPoints.Title = "Lambda vs Pressure"
            Label13.Text = "Alarm Lambda:"
            m_LimitLineDragOffset = m_LimitLineDragOffsetLambda
            m_AFRMode = eAFRMode.Lambda
        End If


        ' The same reset rule as the pressure scale applies: a negative previous AFR mode leaves
        ' the plotted points in place.
        If CurrentAFRMode >= 0 Then
            TCAFRPoints.Clear()
            PiResetGraph()
        End If

    End Sub

    ''' <summary>
    ''' Takes the version as major plus minor/100, so major 2 with minor 1 gives 2.01 and shows the
    ''' warning, while minor 2 gives 2.02 and does not.
    ''' </summary>
    Private Sub PiCheckSupportedVersion(ByVal Version As Single)
        'If software is older than v2.02, then will not be able to detect the device as will not support the USB device descriptor string used that includes the gauge type
        'And will not support the versioning system
        If Version < 2.02F Then
            MsgBox("You must immediately update to firmware version v2.2 or later or you may experience unexpected operation." & vbCrLf & vbCrLf & "Select Tools->Update Firmware")
        End If
    End Sub

    ''' <summary>
    ''' Copies DeviceConfigurationData into the controls; the save timer is restarted only when all
    ''' steps finish without an exception.
    ''' </summary>
    Private Sub PiGetDeviceConfigurationValues()

        Dim localMAXLIMIT As Single = -1
        Dim UpperLimitValue As Single

        Try
            ' No save tick may copy the controls while they are being loaded.
            tmrConfigurationSave.Enabled = False

            ' Set before any control is filled, so it is already true while the combo handlers
            ' fired below are running.
            m_DeviceDataInitialized = True

            'Set BoM reference number
            m_WidebandEthanolBoost.SetVersion("v" & m_WidebandEthanolBoost.DeviceConfigurationData.MajorVersion.ToString & "." & m_WidebandEthanolBoost.DeviceConfigurationData.MinorVersion.ToString)

            'Check version
            PiCheckSupportedVersion(m_WidebandEthanolBoost.DeviceConfigurationData.MajorVersion + (m_WidebandEthanolBoost.DeviceConfigurationData.MinorVersion / 100))



            'Update GUI values = these can only change if the software is updated - it not actually possible to update just these values

            nudGuardTime.Value = m_WidebandEthanolBoost.DeviceConfigurationData.GuardTime
            ' A reset time of 99 is Disable Reset; the spin box keeps its value.
            If m_WidebandEthanolBoost.DeviceConfigurationData.AlarmResetTime = 99 Then
                chkDisableReset.Checked = True
            Else
                nudAlarmResetTime.Value = m_WidebandEthanolBoost.DeviceConfigurationData.AlarmResetTime
                chkDisableReset.Checked = False
            End If

            ' An LSInvert of 1 selects index 0; any other value selects index 1.
            If m_WidebandEthanolBoost.DeviceConfigurationData.LSInvert = 1 Then
                cboLSAlarmOn.SelectedIndex = 0
            Else
                cboLSAlarmOn.SelectedIndex = 1
            End If


            ' PressureMode 0-3 matches the combo's indexes. When the index changes,
            ' cboPressScale_SelectedIndexChanged runs and rewrites the axes, the label and the
            ' breakpoints. When it doesn't change, the label and breakpoints set here stand. Any
            ' other value leaves all of them untouched.
            If m_WidebandEthanolBoost.DeviceConfigurationData.PressureMode = 0 Then
                Label12.Text = "Alarm Press (PSIg + InHg):"
                cboPressScale.SelectedIndex = 0
                m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsPSIg_InHg
            ElseIf m_WidebandEthanolBoost.DeviceConfigurationData.PressureMode = 1 Then
                Label12.Text = "Alarm Press (Bar):"
                cboPressScale.SelectedIndex = 1
                m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsBAR
            ElseIf m_WidebandEthanolBoost.DeviceConfigurationData.PressureMode = 2 Then
                Label12.Text = "Alarm Press (VAC in InHg):"
                cboPressScale.SelectedIndex = 2
                m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsVACInHg
            ElseIf m_WidebandEthanolBoost.DeviceConfigurationData.PressureMode = 3 Then
                Label12.Text = "Alarm Press (VAC in Bar):"
                cboPressScale.SelectedIndex = 3
                m_BreakPoints = m_WidebandEthanolBoost.DeviceConfigurationData.BreakpointsVACBar
            End If

            ' As with pressure, setting the index fires cboAFRScale_SelectedIndexChanged only when
            ' the index actually changes; values other than 0 and 1 change nothing.
            If m_WidebandEthanolBoost.DeviceConfigurationData.AFRMode = 0 Then
                Label13.Text = "Alarm AFR:"
                cboAFRScale.SelectedIndex = 0
                m_LimitLineDragOffset = m_LimitLineDragOffsetAFR
            ElseIf m_WidebandEthanolBoost.DeviceConfigurationData.AFRMode = 1 Then
                Label13.Text = "Alarm Lambda:"
                cboAFRScale.SelectedIndex = 1
                m_LimitLineDragOffset = m_LimitLineDragOffsetLambda
            End If

            ' 127 maps to index 0, and any other count is used directly as the index. A value
            ' outside the combo's range throws, which lands in the catch below with the timer
            ' still stopped.
            If m_WidebandEthanolBoost.DeviceConfigurationData.RPMPulsesPerRev = 127 Then
                cboPulsesPerRev.SelectedIndex = 0
            Else
                cboPulsesPerRev.SelectedIndex = m_WidebandEthanolBoost.DeviceConfigurationData.RPMPulsesPerRev
            End If

            'UGLY HACK - This only works because of the cboPressScale change event, but not called as setting modes to same value
            Call PiUpdateTChartLimitLines()

            'Calculate the Maximum Limit
            For Each UpperLimitValue In m_WidebandEthanolBoost.DeviceConfigurationData.UpperLimit
                If UpperLimitValue > localMAXLIMIT Then
                    localMAXLIMIT = UpperLimitValue
                End If
            Next

            ' Reached only on success; after any exception the save timer stays disabled.
            tmrConfigurationSave.Enabled = True

        Catch ex As Exception
            ' Any failure while loading is shown only as its message text; controls set before the
            ' failure keep their new values.
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
