Imports System.Drawing.Drawing2D
Imports System.IO

Imports ConfigurationTool.CPageIDs

Imports GALRILOR.Common
Imports GALRILOR.GaugeConfiguration
Imports GALRILOR.Comm


Imports DevExpress.XtraEditors.Repository

Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl


#Region "Support Functions"

    ''' <summary>
    ''' Does nothing unless EnableMsgbox is True, so calls without it produce no output.
    ''' </summary>
    Private Sub PiWriteDebug(ByVal strInfo As String, Optional ByVal EnableMsgbox As Boolean = False)
        If EnableMsgbox = True Then
            MsgBox(strInfo)
        End If

    End Sub

#End Region


#Region "Gauge Configuration"
    ''' <summary>
    ''' Loads GaugeConfigurationData and the faceplate preference into the page controls. A stored
    ''' value with no matching option leaves its control unchanged.
    ''' </summary>
    Private Sub PiGetGaugeConfiguration()
        Dim i As Integer
        Dim BarGraphPreRedMin As Byte
        Dim BarGraphPreRedMax As Byte
        Dim BarGraphPreOrgMin As Byte
        Dim BarGraphPreOrgMax As Byte
        Dim BarGraphGrnMin As Byte
        Dim BarGraphGrnMax As Byte
        Dim BarGraphPostOrgMin As Byte
        Dim BarGraphPostOrgMax As Byte
        Dim BarGraphPostRedMin As Byte
        Dim BarGraphPostRedMax As Byte

        Try
            ' The flag is cleared while the controls are filled and set only once all of them are
            ' loaded, so PiSetGaugeConfiguration never writes half-loaded controls to the gauge data.
            m_GaugeDataInitialized = False
            ' Read the layout data
            PiSetGaugeColor()

            ' Read the settings from the dimmer control info
            If (m_WidebandEthanolBoost.GaugeConfigurationData.DimmerInvert = 0) Then
                ' Only 0 and 1 are mapped. Any other DimmerInvert leaves the radio unchanged,
                ' without the message the flash settings show.
                radioDimmer.EditValue = "12V"
            ElseIf (m_WidebandEthanolBoost.GaugeConfigurationData.DimmerInvert = 1) Then
                radioDimmer.EditValue = "GND"
            End If

            ' Read the setting from the application
            If (My.Settings.FacePlateColor = "WHITE") Then
                ' The faceplate colour comes from the application settings, not the gauge. A value
                ' other than WHITE or BLACK leaves the radio unchanged.
                radioFaceplateColor.EditValue = "WHITE"
            ElseIf (My.Settings.FacePlateColor = "BLACK") Then
                radioFaceplateColor.EditValue = "BLACK"
            End If

            ' AlarmFlashSpeed must be 0 or 1. Anything else shows the message and leaves the radio
            ' unchanged.
            If (m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashSpeed = 0) Then
                radioFlashSpeed.EditValue = "Slow"
            ElseIf (m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashSpeed = 1) Then
                radioFlashSpeed.EditValue = "Fast"
            Else
                MsgBox("Invalid Calibration Value")
            End If

            ' AlarmFlashType must be 0 to 3, matching the four radio captions used when saving.
            Select Case (m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType)
                Case 0
                    radioFlashType.EditValue = "Nothing"
                Case 1
                    radioFlashType.EditValue = "Mode 1"
                Case 2
                    radioFlashType.EditValue = "Mode 2"
                Case 3
                    radioFlashType.EditValue = "Mode 3"
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select


            'Read the setting from the user interface
            Select Case (m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And 15)
                Case 0
                    radioDisplay.EditValue = "InHg / PSIg"
                Case 1
                    radioDisplay.EditValue = "Bar"
                Case 2
                    radioDisplay.EditValue = "Lambda"
                Case 3
                    radioDisplay.EditValue = "AFR"
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select
            ' DisplayOption packs the split mode in the high nibble and the units in the low
            ' nibble. For example 0x12 = 18 gives 18 / 16 = 1.125, so CInt yields 1 ("Flex %"),
            ' and 18 And 15 = 2 gives "Lambda".
            Select Case CInt(m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption / 16)
                Case 0
                    radioSplit.EditValue = "Off"
                Case 1
                    radioSplit.EditValue = "Flex %"
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select

            ' BarGraphOption must be 0 to 3. The captions here must match those tested in
            ' PiSetGaugeConfiguration, or the value cannot round-trip.
            Select Case (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphOption)
                Case 0
                    radioBarGraph.EditValue = "InHg / PSIg"
                Case 1
                    radioBarGraph.EditValue = "Vacuum (InHg)"
                Case 2
                    radioBarGraph.EditValue = "Lambda"
                Case 3
                    radioBarGraph.EditValue = "AFR"
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select

            ' ==========================================================================
            ' The bar graphs produced by this fw must satisfy certain rules to be
            ' presentable on the GUI.  It is comprised of 26 LEDs which can have
            ' 4 possible states
            '   A. OFF         = All LEDs off - no logic constraints on this one
            '   B. RED Zone    = Red LEDs must be contiguous.  This zone is optional
            '   C. GREEN Zone  = The rule of contiguity also applies here, but the
            '                    zone is REQUIRED.
            '   D. ORANGE Zone = Also must be contiguous, but the zone is optional.
            '                    Also the ORANGE zone either comes before GREEN
            '                    (on LOWER side) or AFTER GREEN (upper side).
            ' ==========================================================================
            ' Unfortunately these rules were not being enforced in the original design
            ' of the GUI and has caused great confusion internally to people who have
            ' been developing/testing new units and sending back to R&D
            ' ==========================================================================
            ' To prevent this probably from occuring in the future, additional logic and
            ' complexity had to be added to the midlayer/fw and the GUI to ensure
            ' invalid bargraphs cannot be programmed or imported from a file onto
            ' a GS series device
            ' ==========================================================================

            ' Read bar graph settings

            ' Find which LEDs turn on when there's a problem
            i = 0
            cbPreRedLED.Checked = m_WidebandEthanolBoost.GaugeConfigurationData.PreRedEnable
            cbPreOrgLED.Checked = m_WidebandEthanolBoost.GaugeConfigurationData.PreOrgEnable
            cbPostRedLED.Checked = m_WidebandEthanolBoost.GaugeConfigurationData.PostRedEnable
            cbPostOrgLED.Checked = m_WidebandEthanolBoost.GaugeConfigurationData.postOrgEnable

            ' PreRed
            'PreRed uses 1
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(0) = 0) Then
                    ' The scan is a single forward pass. Zones are recognised only in the order
                    ' pre-red, pre-orange, green, post-orange, post-red, the same order the save
                    ' writes them. This skip is taken only when LED 0 is off.
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0)
                        i += 1
                    End While
                End If
            End If

            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.PreRedEnable) Then
                    ' The minimum and maximum are stored as LED index minus 1, which undoes the +1
                    ' applied when saving. For example, LEDs 1..3 red with LED 0 off give Min 0
                    ' and Max 2, which save back to LEDs 1..3.
                    BarGraphPreRedMin = i - 1
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 1)
                        BarGraphPreRedMax = i - 1
                        i += 1
                    End While
                End If
            End If

            ' PreOrg
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0) Then
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0)
                        i += 1
                    End While
                End If
            End If
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.PreOrgEnable) Then
                    BarGraphPreOrgMin = i - 1
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 3)
                        BarGraphPreOrgMax = i - 1
                        i += 1
                    End While
                End If
            End If

            ' Green
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0) Then
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0)
                        i += 1
                    End While
                End If
            End If
            If (i < 26) Then
                BarGraphGrnMin = i - 1
                While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 2)
                    BarGraphGrnMax = i - 1
                    i += 1
                End While
            End If

            ' PostOrg
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0) Then
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0)
                        i += 1
                    End While
                End If
            End If
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.postOrgEnable) Then
                    BarGraphPostOrgMin = i - 1
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 3)
                        BarGraphPostOrgMax = i - 1
                        i += 1
                    End While
                End If
            End If

            ' PostRed
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(0) = 0) Then
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0)
                        i += 1
                    End While
                End If
            End If
            If (i < 26) Then
                If (m_WidebandEthanolBoost.GaugeConfigurationData.PostRedEnable) Then
                    BarGraphPostRedMin = i - 1
                    While (i < 26) AndAlso (m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 1)
                        BarGraphPostRedMax = i - 1
                        i += 1
                    End While
                End If
            End If

            ' Zones whose enable flag is off are not scanned, so their range stays 0..0.
            rangePreRedLED.EditValue = New TrackBarRange(BarGraphPreRedMin, BarGraphPreRedMax)

            rangePreOrgLED.EditValue = New TrackBarRange(BarGraphPreOrgMin, BarGraphPreOrgMax)

            rangeGrnLED.EditValue = New TrackBarRange(BarGraphGrnMin, BarGraphGrnMax)

            rangePostOrgLED.EditValue = New TrackBarRange(BarGraphPostOrgMin, BarGraphPostOrgMax)

            rangePostRedLED.EditValue = New TrackBarRange(BarGraphPostRedMin, BarGraphPostRedMax)


            ' Update LED views.  No need to update the midlayer since
            ' they should match.
            If cbPreRedLED.Checked Then
                ' The view helpers are chosen from the checkbox states loaded above from the
                ' gauge's enable flags.
                PreRedLED_Enable()
            Else
                PreRedLED_Disable()
            End If

            If cbPreOrgLED.Checked Then
                PreOrgLED_Enable()
            Else
                PreOrgLED_Disable()
            End If

            If cbPostOrgLED.Checked Then
                PostOrgLED_Enable()
            Else
                PostOrgLED_Disable()
            End If

            If cbPostRedLED.Checked Then
                PostRedLED_Enable()
            Else
                PostRedLED_Disable()
            End If

            ' Enable monitoring of the controls.
            m_GaugeDataInitialized = True
            tmrConfigurationSave.Enabled = True

        Catch ex As Exception
            ' Any exception ends loading here. The remaining range sliders, LED views, the flag and
            ' the save timer further down the Try are then not set, and the timer stays disabled.
            MsgBox(ex.Message)
        End Try
    End Sub

    ' ==========================================================================
    ' On loss of control focus the updated settings will be propogated to the
    ' midlayer.
    ' ==========================================================================
    Private Sub PiSetGaugeConfiguration()

        ' Just in case, as the event is not highly localized.  At this time
        ' it is triggered by numerous settings.
        If Not (m_WidebandEthanolBoost Is Nothing) And m_GaugeDataInitialized Then

            ' Positive or Negetive Dimmer
            If (radioDimmer.EditValue = "12V") Then
                m_WidebandEthanolBoost.GaugeConfigurationData.DimmerInvert = 0
            ElseIf (radioDimmer.EditValue = "GND") Then
                m_WidebandEthanolBoost.GaugeConfigurationData.DimmerInvert = 1
            End If

            ' Flash Speed
            If (radioFlashSpeed.EditValue = "Slow") Then
                m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashSpeed = 0
            ElseIf (radioFlashSpeed.EditValue = "Fast") Then
                m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashSpeed = 1
            Else
                MsgBox("Invalid Calibration Value")
            End If

            Select Case (radioFlashType.EditValue)
                Case "Nothing"
                    m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType = 0
                Case "Mode 1"
                    m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType = 1
                Case "Mode 2"
                    m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType = 2
                Case "Mode 3"
                    m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType = 3
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select

            ' The captions tested here must match the ones set when loading. An unmatched caption
            ' leaves DisplayOption unchanged and shows the message.
            Select Case (radioDisplay.EditValue)
                Case "InHg / PSIg"
                    ' Masking with &HF0 clears only the units nibble and keeps the split bit. For
                    ' example 0x13 (Flex, AFR) set to "Bar" becomes 0x13 And &HF0 = 0x10, then Or
                    ' 1 = 0x11.
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And &HF0
                Case "Bar"
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And &HF0
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption Or &H1
                Case "Lambda"
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And &HF0
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption Or &H2
                Case "AFR"
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And &HF0
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption Or &H3
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select

            Select Case (radioSplit.EditValue)
                Case "Off"
                    picLED.BackgroundImage = My.Resources.OLED2
                    ' Masking with &HF keeps the units nibble and clears the split bit, so 0x13
                    ' becomes 0x03 when split is turned off.
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And &HF
                Case "Flex %"
                    picLED.BackgroundImage = My.Resources.OLED2Split
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption And &HF
                    m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption = m_WidebandEthanolBoost.GaugeConfigurationData.DisplayOption Or &H10
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select

            ' BarGraphOption is written as a whole value, not a bit field.
            Select Case (radioBarGraph.EditValue)
                Case "InHg / PSIg"
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphOption = 0
                Case "Vacuum (InHg)"
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphOption = 1
                Case "Lambda"
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphOption = 2
                Case "AFR"
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphOption = 3
                Case Else
                    MsgBox("Invalid Calibration Value")
            End Select


            ' ==========================================================================
            ' The bar graphs produced by this fw must satisfy certain rules to be
            ' presentable on the GUI.  It is comprised of 26 LEDs which can have
            ' 4 possible states
            '   A. OFF         = All LEDs off - no logic constraints on this one
            '   B. RED Zone    = Red LEDs must be contiguous.  This zone is optional
            '   C. GREEN Zone  = The rule of contiguity also applies here, but the
            '                    zone is REQUIRED.
            '   D. ORANGE Zone = Also must be contiguous, but the zone is optional.
            '                    Also the ORANGE zone either comes before GREEN
            '                    (on LOWER side) or AFTER GREEN (upper side).
            ' ==========================================================================
            ' Unfortunately these rules were not being enforced in the original design
            ' of the GUI and has caused great confusion internally to people who have
            ' been developing/testing new units and sending back to R&D
            ' ==========================================================================
            ' To prevent this probably from occuring in the future, additional logic and
            ' complexity had to be added to the midlayer/fw and the GUI to ensure
            ' invalid bargraphs cannot be programmed or imported from a file onto
            ' a GS series device
            ' ==========================================================================

            ' The saving of bargraph data is way more complicated.  First
            ' clear the array.
            Dim i As Integer
            ' Clearing first means every LED outside an enabled range ends up 0 (off). LED codes
            ' are 0 off, 1 red, 2 green, 3 orange.
            For i = 0 To 25
                m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 0
            Next

            ' Set up the LEDs as ordered in a "bargraph rule correct" fashion

            ' PreRed
            If (cbPreRedLED.Checked = True) Then
                ' Slider positions are one less than LED indices, so a range of 0..2 writes LEDs
                ' 1..3. A maximum of 24 reaches the last LED (index 25).
                For i = rangePreRedLED.Value.Minimum + 1 To rangePreRedLED.Value.Maximum + 1
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 1
                Next i
            End If

            ' PreOrg
            If (cbPreOrgLED.Checked = True) Then
                For i = rangePreOrgLED.Value.Minimum + 1 To rangePreOrgLED.Value.Maximum + 1
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 3
                Next i
            End If

            ' Green
            For i = rangeGrnLED.Value.Minimum + 1 To rangeGrnLED.Value.Maximum + 1
                ' Green has no checkbox and is always written. It runs after the pre zones, so
                ' green wins any LED it shares with them. Post-orange and post-red run after
                ' green, so they win where they overlap it.
                m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 2
            Next i

            ' PostOrg
            If (cbPostOrgLED.Checked = True) Then
                For i = rangePostOrgLED.Value.Minimum + 1 To rangePostOrgLED.Value.Maximum + 1
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 3
                Next i
            End If

            ' PostRed
            If (cbPostRedLED.Checked = True) Then
                For i = rangePostRedLED.Value.Minimum + 1 To rangePostRedLED.Value.Maximum + 1
                    m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphLED(i) = 1
                Next i
            End If

            ' The enable flags are stored together with the LED array, so a disabled zone leaves
            ' no LEDs and reports itself off.
            With m_WidebandEthanolBoost
                .GaugeConfigurationData.PreRedEnable = cbPreRedLED.Checked
                .GaugeConfigurationData.PreOrgEnable = cbPreOrgLED.Checked
                .GaugeConfigurationData.PostRedEnable = cbPostRedLED.Checked
                .GaugeConfigurationData.postOrgEnable = cbPostOrgLED.Checked

            End With

            ' Set flag here to inform bargraph data has changed
            m_WidebandEthanolBoost.GaugeConfigurationData.BarGraphChanged = m_barGraphChanged
            ' The flag is reset after it is copied, so the gauge data reports a bar-graph change
            ' only on the first save after a range edit.
            m_barGraphChanged = 0

        End If

    End Sub

    ' ==========================================================================
    ' Sliders for RGB
    ' ==========================================================================
    Private Sub sliderRed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sliderRed.ValueChanged
        sliderRed.Text = "Red: " & sliderRed.Value.ToString
        ' Change color on gauge and also check for presets
        PiSetGaugeColor()
    End Sub
    Private Sub sliderGreen_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sliderGreen.ValueChanged
        sliderGreen.Text = "Green: " & sliderGreen.Value.ToString
        ' Change color on gauge and also check for presets
        PiSetGaugeColor()
    End Sub
    Private Sub sliderBlue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sliderBlue.ValueChanged
        sliderBlue.Text = "Blue: " & sliderBlue.Value.ToString
        ' Change color on gauge and also check for presets
        PiSetGaugeColor()
    End Sub
    Private Sub sliderIntensity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sliderIntensity.ValueChanged
        ' Intensity does not affect the preview colour but takes part in preset matching, so
        ' changing it can select or deselect a preset.
        sliderIntensity.Text = "LED Display: " & sliderIntensity.Value.ToString
        ' Change color on gauge and also check for presets
        PiSetGaugeColor()
    End Sub
    Private Sub RadioGroup1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioGroup1.SelectedIndexChanged
        ' Set one of the preset colors.  Called from GUI
        Dim radio As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
        Dim presetName As String

        ' Set the index of the page selector
        radio = CType(RadioGroup1.Properties, DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup)
        ' PiCheckPresetColors sets SelectedIndex to -1 when the sliders match no preset, so this
        ' guard keeps a custom mix from being overwritten.
        If (RadioGroup1.SelectedIndex >= 0) Then
            ' The item Value string is the preset key, so it must match one of the names tested
            ' below. Any other value does nothing.
            presetName = CType(radio.Items(RadioGroup1.SelectedIndex).Value, String)
            If (presetName = "RED") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_RED)
            ElseIf (presetName = "CIVICWHITE") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_CIVICWHITE)
            ElseIf (presetName = "DODGEWHITE") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_DODGEWHITE)
            ElseIf (presetName = "GMTEAL") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_GMTEAL)
            ElseIf (presetName = "FORDGREEN") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_FORDGREEN)
            ElseIf (presetName = "BLUE") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_BLUE)
            ElseIf (presetName = "ORANGE") Then
                PiSetSlidersFromRawArray(CWidebandEthanolBoost.RGB_ORANGE)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Each preset array holds at least four bytes: red, green, blue, then LED display intensity.
    ''' </summary>
    Private Sub PiSetSlidersFromRawArray(ByVal Colors() As Byte)
        ' Set slider and gauge colors from the arrays in the bytes in the class
        sliderRed.Value = Colors(0)
        sliderGreen.Value = Colors(1)
        sliderBlue.Value = Colors(2)
        sliderIntensity.Value = Colors(3)
    End Sub
    ''' <summary>
    ''' Repaints both gauge previews from the sliders and reselects the matching preset radio, or
    ''' none.
    ''' </summary>
    Private Sub PiSetGaugeColor()
        ' Set gauge colors from the slider values
        gaugeWhite.BackColor = Color.FromArgb(sliderRed.Value, sliderGreen.Value, sliderBlue.Value)
        ' Both faceplates get the same colour, so changing the faceplate needs no repaint.
        ' Color.FromArgb throws ArgumentException for values outside 0 to 255, so the slider
        ' ranges must stay within that.
        gaugeBlack.BackColor = Color.FromArgb(sliderRed.Value, sliderGreen.Value, sliderBlue.Value)

        ' Set radio button if on one of presets
        PiCheckPresetColors()
    End Sub
    ''' <summary>
    ''' The indices 0 to 6 must follow the item order of RadioGroup1. If two presets had equal
    ''' values, the first one in this list would be selected.
    ''' </summary>
    Private Function PiCheckPresetColors() As Integer
        ' This module looks for a preset color by checking for all four sliders
        ' assuming one of them is truly a preset
        If (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_RED)) Then
            RadioGroup1.SelectedIndex = 0   ' Red is index 0
        ElseIf (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_CIVICWHITE)) Then
            RadioGroup1.SelectedIndex = 1   ' CivicWhite is index 1
        ElseIf (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_DODGEWHITE)) Then
            RadioGroup1.SelectedIndex = 2   ' DodgeWhite is index 2
        ElseIf (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_GMTEAL)) Then
            RadioGroup1.SelectedIndex = 3   ' GMTeal is index 3
        ElseIf (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_FORDGREEN)) Then
            RadioGroup1.SelectedIndex = 4   ' FordGreen is index 4
        ElseIf (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_BLUE)) Then
            RadioGroup1.SelectedIndex = 5   ' Blue is index 5
        ElseIf (PiCheckSlidersForPresetColor(CWidebandEthanolBoost.RGB_ORANGE)) Then
            RadioGroup1.SelectedIndex = 6   ' Orange is index 6
        Else
            RadioGroup1.SelectedIndex = -1  ' Nothing selected
        End If
    End Function
    ''' <summary>
    ''' All four values must match, including display intensity, so a matching RGB with a different
    ''' intensity counts as custom.
    ''' </summary>
    Private Function PiCheckSlidersForPresetColor(ByVal Clr() As Byte) As Boolean
        ' Loop through four colors and if they are the same
        ' as the preset color then return true.
        If (sliderRed.Value = Clr(0) And sliderGreen.Value = Clr(1) _
            And sliderBlue.Value = Clr(2) _
            And sliderIntensity.Value = Clr(3)) Then

            Return True

        End If

        Return False
    End Function
    ''' <summary>
    ''' Each coefficient multiplies x raised to its index. For example c1 = 2, c0 = 1 and the others
    ''' 0 at x = 3 gives 7. x ^ 0 is 1 even at x = 0, so c0 always acts as the constant.
    ''' </summary>
    Private Function PiEvaluatePolynomial(ByVal c5 As Double, ByVal c4 As Double, ByVal c3 As Double, ByVal c2 As Double, ByVal c1 As Double, ByVal c0 As Double, ByVal x As Double) As Double
        ' This subroutine calculates a fifth degree polynomial

        Return c5 * x ^ 5 + c4 * x ^ 4 + c3 * x ^ 3 + c2 * x ^ 2 + c1 * x ^ 1 + c0 * x ^ 0

    End Function


    ' --------------------------------------------------------------------------
    ' Control Event Handlers
    ' --------------------------------------------------------------------------
    Private Sub radioMaxFlow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub radioFaceplateColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFaceplateColor.SelectedIndexChanged
        Dim radio As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup = CType(radioFaceplateColor.Properties, DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup)
        ' The item Value string decides the setting. A value other than WHITE or BLACK leaves the
        ' preference as it was but still saves.
        Dim obj As Object = radio.Items.Item(radioFaceplateColor.SelectedIndex).Value
        If (obj = "WHITE") Then
            My.Settings.FacePlateColor = "WHITE"
        ElseIf (obj = "BLACK") Then
            My.Settings.FacePlateColor = "BLACK"
        End If
        ' Saving here stores the faceplate choice in the application settings right away, without
        ' writing it to the gauge.
        My.Settings.Save()
        PiSetupGauges(500)

    End Sub
    Private Sub radioDimmer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim radio As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup = CType(radioDimmer.Properties, DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup)
        Dim obj As Object = radio.Items.Item(radioDimmer.SelectedIndex).Value
        If (obj = "12V") Then
            m_WidebandEthanolBoost.GaugeConfigurationData.DimmerInvert = 0
        ElseIf (obj = "GND") Then
            m_WidebandEthanolBoost.GaugeConfigurationData.DimmerInvert = 1
        End If

    End Sub

    Private Sub radioFlashSpeed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFlashSpeed.SelectedIndexChanged
        Dim radio As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup = CType(radioFlashSpeed.Properties, DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup)
        Dim obj As Object = radio.Items.Item(radioFlashSpeed.SelectedIndex).Value
        If (obj = "Slow") Then
            m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashSpeed = 0
        ElseIf (obj = "Fast") Then
            m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashSpeed = 1
        End If
    End Sub

    Private Sub radioFlashType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFlashType.SelectedIndexChanged

        Select Case radioFlashType.SelectedIndex
            Case 0
                m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType = 0
            Case 1
                m_WidebandEthanolBoost.GaugeConfigurationData.AlarmFlashType = 1
        End Select
    End Sub

    ' --------------------------------------------------------------------------
    ' Bargraph Configuration
    ' --------------------------------------------------------------------------


    Private Sub rangePreRedLED_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rangePreRedLED.EditValueChanged
        preRedLEDView_Clear()
        preRedLEDView_Update()
        ' Marking the bar graph as changed makes the next PiSetGaugeConfiguration pass the flag to
        ' the gauge data. The labels show slider values, which are one less than the LED index.
        m_barGraphChanged = 1

        ' Update slider values
        lblPreRedLEDMin.Text = "MIN: " & rangePreRedLED.Value.Minimum.ToString
        lblPreRedLEDMax.Text = "MAX: " & rangePreRedLED.Value.Maximum.ToString
    End Sub

#End Region


End Class
