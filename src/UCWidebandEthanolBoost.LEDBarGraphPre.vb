' Keeps the coloured bands of an LED bar graph (pre red, pre orange, green, post orange, post red)
' in ascending, non-overlapping order on their range track bars, and mirrors each band onto a
' coloured range of ArcScaleComponent9. A tick box turns each band on or off. Turning a band off
' parks its track bar on a fixed value and paints its gauge range transparent; turning it on
' re-runs the limit checks and repaints the range. The CheckLimit functions compare a band with
' its nearest ticked neighbour below and above, and either trim the band or push the neighbour so
' that each band ends before the next one begins. Edit-value handlers repaint the gauge range,
' refresh the MIN/MAX labels and set m_barGraphChanged to 1, while mouse-up handlers run the limit
' checks once a drag ends.
Imports GALRILOR.Common
Imports GALRILOR.Common.Symbols
Imports DevExpress.XtraEditors
Imports DevExp = DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGauges.Core
Imports DevExpress
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports GALRILOR.Common.ECM
Imports GALRILOR.CommonConstants.ECM
Imports System.Math


Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl

    Implements IUCDevice

#Region " LED Bar Graph Check Limit "

    ''' <summary>
    ''' Releasing the red slider runs every band's check from lowest to highest, so a neighbour
    ''' pushed by one check is itself checked against the next band afterwards.
    ''' </summary>
    Private Sub rangePreRedLED_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rangePreRedLED.MouseUp

        PreRedLEDCheckLimit()
        PreOrgLEDCheckLimit()
        GrnLEDCheckLimit()
        PostOrgLEDCheckLimit()
        PostRedLEDCheckLimit()

    End Sub

    ''' <summary>
    ''' Compares pre red with the next ticked band above it: pre orange when ticked, otherwise
    ''' green. It acts only by setting EditValue on the track bars; the callers here discard the
    ''' returned Boolean.
    ''' </summary>
    Private Function PreRedLEDCheckLimit() As Boolean

        ' These New controls are replaced straight away by the form's own track bars, so the
        ' assignments below change the on-screen sliders.
        Dim rngTrackBarPre As New RangeTrackBarControl
        Dim nextrngTrackBar As New RangeTrackBarControl

        rngTrackBarPre = rangePreRedLED

        If (cbPreOrgLED.Checked) Then
            nextrngTrackBar = rangePreOrgLED
        Else
            nextrngTrackBar = rangeGrnLED
        End If

        ' A ranged red that overlaps is trimmed to end one below the neighbour. For example, red
        ' 5..9 against orange 8..12 becomes red 5..7, and red 9..11 inside it becomes 7..7.
        If (rngTrackBarPre.Value.Maximum >= nextrngTrackBar.Value.Minimum) And (cbPreRedLED.Checked) Then

            ' A single-point red (min equals max) is never widened. Above 20 the red point steps
            ' down to one below the neighbour; at 20 or below, the neighbour is pushed up instead.
            ' Example: red 10..10 against orange 8..12 gives orange 11..12, and red 22..22 against
            ' green 21..25 gives red 20..20.
            If rngTrackBarPre.Value.Maximum = rngTrackBarPre.Value.Minimum Then
                If rngTrackBarPre.Value.Maximum > 20 Then
                    If rngTrackBarPre.Value.Maximum = rngTrackBarPre.Value.Minimum Then
                        rngTrackBarPre.EditValue = New TrackBarRange(nextrngTrackBar.Value.Minimum - 1, nextrngTrackBar.Value.Minimum - 1)
                    Else
                        rngTrackBarPre.EditValue = New TrackBarRange(rngTrackBarPre.Value.Minimum, nextrngTrackBar.Value.Minimum - 1)
                    End If
                Else
                    ' A point neighbour moves as a point; a ranged neighbour keeps its maximum
                    ' unless that would fall below its new minimum, e.g. red 10..10 against orange
                    ' 9..10 gives orange 11..11.
                    If nextrngTrackBar.Value.Maximum = nextrngTrackBar.Value.Minimum Then
                        nextrngTrackBar.EditValue = New TrackBarRange(rngTrackBarPre.Value.Maximum + 1, rngTrackBarPre.Value.Maximum + 1)
                    Else
                        nextrngTrackBar.EditValue = New TrackBarRange(rngTrackBarPre.Value.Maximum + 1, Math.Max(nextrngTrackBar.Value.Maximum, rngTrackBarPre.Value.Maximum + 1))
                    End If
                End If
            Else
                rngTrackBarPre.EditValue = New TrackBarRange(Math.Min(rngTrackBarPre.Value.Minimum, nextrngTrackBar.Value.Minimum - 1), nextrngTrackBar.Value.Minimum - 1)
            End If

        End If


    End Function


    ''' <summary>
    ''' Paints the pre red gauge range from the track bar: red fill, start lowered by
    ''' m_LEDBarGraphMinOffset, end raised by m_LEDBarGraphMaxOffset. The BeginUpdate/EndUpdate pair
    ''' lets the gauge redraw once for all these changes.
    ''' </summary>
    Private Sub preRedLEDView_Update()

        Me.ArcScaleComponent9.BeginUpdate()

        Me.arcScaleRangePreRed.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Red)

        Me.arcScaleRangePreRed.EndValue = rangePreRedLED.Value.Maximum + m_LEDBarGraphMaxOffset
        Me.arcScaleRangePreRed.StartValue = rangePreRedLED.Value.Minimum - m_LEDBarGraphMinOffset
        Me.arcScaleRangePreRed.Name = "1"

        Me.ArcScaleComponent9.Ranges.AddRange(New IRange() {Me.arcScaleRangePreRed})

        Me.ArcScaleComponent9.EndUpdate()

    End Sub

    ''' <summary>
    ''' Hides the pre red range with a transparent fill. Its span is built from the range's current
    ''' StartValue and EndValue rather than from the track bar, so it works the same whether the
    ''' band is ticked or not.
    ''' </summary>
    Private Sub preRedLEDView_Clear()

        ' The scale values are converted to Byte, which rounds them; a value outside 0 to 255
        ' raises an OverflowException under Visual Basic conversion rules.
        Dim clrStartValue As Byte = Me.arcScaleRangePreRed.StartValue
        Dim clrEndValue As Byte = Me.arcScaleRangePreRed.EndValue

        Me.ArcScaleComponent9.BeginUpdate()

        Me.arcScaleRangePreRed.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)

        Me.arcScaleRangePreRed.EndValue = clrEndValue + m_LEDBarGraphMaxOffset
        Me.arcScaleRangePreRed.StartValue = clrStartValue - m_LEDBarGraphMinOffset
        Me.arcScaleRangePreRed.Name = "1"

        Me.ArcScaleComponent9.Ranges.AddRange(New IRange() {Me.arcScaleRangePreRed})

        Me.ArcScaleComponent9.EndUpdate()

    End Sub

    ''' <summary>
    ''' Both ticking and unticking mark the bar graph as changed.
    ''' </summary>
    Private Sub cbPreRedLED_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPreRedLED.CheckedChanged

        If (cbPreRedLED.Checked) Then
            PreRedLED_Enable()
        Else
            PreRedLED_Disable()
        End If

        m_barGraphChanged = 1

    End Sub

    ''' <summary>
    ''' Turning red on runs the checks from pre red upward, so the restored red value is settled
    ''' against its neighbours before Clear and then Update repaint its range.
    ''' </summary>
    Private Sub PreRedLED_Enable()

        rangePreRedLED.Enabled = True
        lblPreRedLED.Enabled = True
        lblPreRedLEDMin.Enabled = True
        lblPreRedLEDMax.Enabled = True

        'check against color order
        PreRedLEDCheckLimit()
        PreOrgLEDCheckLimit()
        GrnLEDCheckLimit()
        PostOrgLEDCheckLimit()
        PostRedLEDCheckLimit()

        preRedLEDView_Clear()
        preRedLEDView_Update()

    End Sub

    Private Sub PreRedLED_Disable()


        ' Parks the red slider at 1..1. While red is unticked the other checks skip it. When it is
        ' ticked again, this point is at or below 20, so an overlapping neighbour is pushed up and
        ' red stays where it is.
        rangePreRedLED.EditValue = New TrackBarRange(1, 1)


        rangePreRedLED.Enabled = False
        lblPreRedLED.Enabled = False
        lblPreRedLEDMin.Enabled = False
        lblPreRedLEDMax.Enabled = False


        ' Only Clear runs here, so the range stays transparent until the band is ticked again.
        preRedLEDView_Clear()

    End Sub

    ''' <summary>
    ''' Each change of the orange slider repaints its gauge range, flags the graph as changed and
    ''' writes the new bounds into the MIN and MAX labels.
    ''' </summary>
    Private Sub rangePreOrgLED_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rangePreOrgLED.EditValueChanged

        preOrgLEDView_Clear()
        preOrgLEDView_Update()

        m_barGraphChanged = 1

        lblPreOrgLEDMin.Text = "MIN: " & rangePreOrgLED.Value.Minimum.ToString
        lblPreOrgLEDMax.Text = "MAX: " & rangePreOrgLED.Value.Maximum.ToString

    End Sub

    ''' <summary>
    ''' Only orange's own check runs on release. Any neighbour it pushes is not re-checked here.
    ''' </summary>
    Private Sub rangePreOrgLED_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rangePreOrgLED.MouseUp

        'check against color order
        PreOrgLEDCheckLimit()

    End Sub

    ''' <summary>
    ''' Checks pre orange twice: first against pre red below it, when red is ticked, and then
    ''' against green above it. The lower pass uses 18 as its point threshold and the upper pass
    ''' uses 20.
    ''' </summary>
    Private Function PreOrgLEDCheckLimit() As Boolean

        Dim rngTrackBarPre As New RangeTrackBarControl

        ' If red is unticked, this stays a freshly created control whose Left is 0, and the test
        ' below uses that to skip the lower pass.
        Dim nextrngTrackBarPre As New RangeTrackBarControl
        Dim rngTrackBarGrn As New RangeTrackBarControl

        rngTrackBarPre = rangePreOrgLED

        'can move even with red
        If (cbPreRedLED.Checked) Then
            nextrngTrackBarPre = rangePreRedLED
        End If

        rngTrackBarGrn = rangeGrnLED


        If (rngTrackBarPre.Value.Minimum <= nextrngTrackBarPre.Value.Maximum And (Not nextrngTrackBarPre.Left = 0) And (cbPreOrgLED.Checked)) Then

            ' For a point orange above 18, red is pushed down below it; at 18 or below, orange
            ' moves to one above red's maximum. Example: orange 19..19 against red 17..20 gives
            ' red 17..18, and orange 10..10 against red 9..12 gives orange 13..13.
            If rngTrackBarPre.Value.Maximum = rngTrackBarPre.Value.Minimum Then
                If rngTrackBarPre.Value.Maximum > 18 Then
                    If nextrngTrackBarPre.Value.Maximum = nextrngTrackBarPre.Value.Minimum Then
                        nextrngTrackBarPre.EditValue = New TrackBarRange(rngTrackBarPre.Value.Maximum - 1, rngTrackBarPre.Value.Maximum - 1)
                    Else
                        nextrngTrackBarPre.EditValue = New TrackBarRange(Math.Min(nextrngTrackBarPre.Value.Minimum, rngTrackBarPre.Value.Minimum - 1), rngTrackBarPre.Value.Minimum - 1)
                    End If
                Else
                    If rngTrackBarPre.Value.Maximum = rngTrackBarPre.Value.Minimum Then
                        rngTrackBarPre.EditValue = New TrackBarRange(nextrngTrackBarPre.Value.Maximum + 1, nextrngTrackBarPre.Value.Maximum + 1)
                    Else
                        rngTrackBarPre.EditValue = New TrackBarRange(nextrngTrackBarPre.Value.Maximum + 1, rngTrackBarPre.Value.Maximum)
                    End If
                End If
            Else
                ' A ranged orange starts one above red's maximum and keeps its own maximum if that
                ' is higher. Example: red 5..9 with orange 8..12 gives orange 10..12, and red
                ' 5..15 with orange 8..12 gives orange 16..16.
                rngTrackBarPre.EditValue = New TrackBarRange(nextrngTrackBarPre.Value.Maximum + 1, Math.Max(rngTrackBarPre.Value.Maximum, nextrngTrackBarPre.Value.Maximum + 1))
            End If

        End If

        ' The upper pass follows the same rules as pre red against its neighbour, with 20 as the
        ' point threshold. Example: orange 6..14 against green 12..30 gives orange 6..11, and
        ' orange 15..15 against green 14..20 pushes green to 16..20.
        If (rngTrackBarPre.Value.Maximum >= rngTrackBarGrn.Value.Minimum) And (cbPreOrgLED.Checked) Then

            If rngTrackBarPre.Value.Maximum = rngTrackBarPre.Value.Minimum Then
                If rngTrackBarPre.Value.Maximum > 20 Then
                    If rngTrackBarPre.Value.Maximum = rngTrackBarPre.Value.Minimum Then
                        rngTrackBarPre.EditValue = New TrackBarRange(rngTrackBarGrn.Value.Minimum - 1, rngTrackBarGrn.Value.Minimum - 1)
                    Else
                        rngTrackBarPre.EditValue = New TrackBarRange(rngTrackBarPre.Value.Minimum, rngTrackBarGrn.Value.Minimum - 1)
                    End If
                Else
                    If rngTrackBarGrn.Value.Maximum = rngTrackBarGrn.Value.Minimum Then
                        rngTrackBarGrn.EditValue = New TrackBarRange(rngTrackBarPre.Value.Maximum + 1, rngTrackBarPre.Value.Maximum + 1)
                    Else
                        rngTrackBarGrn.EditValue = New TrackBarRange(rngTrackBarPre.Value.Maximum + 1, Math.Max(rngTrackBarGrn.Value.Maximum, rngTrackBarPre.Value.Maximum + 1))
                    End If
                End If
            Else
                rngTrackBarPre.EditValue = New TrackBarRange(Math.Min(rngTrackBarPre.Value.Minimum, rngTrackBarGrn.Value.Minimum - 1), rngTrackBarGrn.Value.Minimum - 1)
            End If

        End If

    End Function

    ''' <summary>
    ''' Does the same repaint as the pre red view, for the orange range with an orange fill.
    ''' </summary>
    Private Sub preOrgLEDView_Update()

        Me.ArcScaleComponent9.BeginUpdate()

        Me.arcScaleRangePreOrg.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Orange)

        Me.arcScaleRangePreOrg.EndValue = rangePreOrgLED.Value.Maximum + m_LEDBarGraphMaxOffset
        Me.arcScaleRangePreOrg.StartValue = rangePreOrgLED.Value.Minimum - m_LEDBarGraphMinOffset
        Me.arcScaleRangePreOrg.Name = "2"

        Me.ArcScaleComponent9.Ranges.AddRange(New IRange() {Me.arcScaleRangePreOrg})

        Me.ArcScaleComponent9.EndUpdate()

    End Sub

    ''' <summary>
    ''' Hides the orange range with a transparent fill, built from its current span in the same way
    ''' as the red Clear.
    ''' </summary>
    Private Sub preOrgLEDView_Clear()

        Dim clrStartValue As Byte = Me.arcScaleRangePreOrg.StartValue
        Dim clrEndValue As Byte = Me.arcScaleRangePreOrg.EndValue


        Me.ArcScaleComponent9.BeginUpdate()

        Me.arcScaleRangePreOrg.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)

        Me.arcScaleRangePreOrg.EndValue = clrEndValue + m_LEDBarGraphMaxOffset
        Me.arcScaleRangePreOrg.StartValue = clrStartValue - m_LEDBarGraphMinOffset
        Me.arcScaleRangePreOrg.Name = "2"

        Me.ArcScaleComponent9.Ranges.AddRange(New IRange() {Me.arcScaleRangePreOrg})

        Me.ArcScaleComponent9.EndUpdate()

    End Sub

    Private Sub cbPreOrgLED_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPreOrgLED.CheckedChanged

        If (cbPreOrgLED.Checked) Then
            PreOrgLED_Enable()
        Else
            PreOrgLED_Disable()
        End If

        m_barGraphChanged = 1

    End Sub

    ''' <summary>
    ''' Here pre red is checked last, after the upward chain, so a red band that now overlaps the
    ''' restored orange is settled against it.
    ''' </summary>
    Private Sub PreOrgLED_Enable()

        rangePreOrgLED.Enabled = True
        lblPreOrgLED.Enabled = True
        lblPreOrgLEDMin.Enabled = True
        lblPreOrgLEDMax.Enabled = True


        'check against color order
        PreOrgLEDCheckLimit()
        GrnLEDCheckLimit()
        PostOrgLEDCheckLimit()
        PostRedLEDCheckLimit()
        PreRedLEDCheckLimit()

        preOrgLEDView_Clear()
        preOrgLEDView_Update()

    End Sub

    Private Sub PreOrgLED_Disable()

        ' Parks the orange slider at 2..2, one above the 1..1 that pre red is parked at when
        ' turned off.
        rangePreOrgLED.EditValue = New TrackBarRange(2, 2)

        rangePreOrgLED.Enabled = False
        lblPreOrgLED.Enabled = False
        lblPreOrgLEDMin.Enabled = False
        lblPreOrgLEDMax.Enabled = False

        preOrgLEDView_Clear()

    End Sub

    ''' <summary>
    ''' Repaints the green gauge range, flags the graph as changed and updates the green MIN and MAX
    ''' labels on each slider change.
    ''' </summary>
    Private Sub rangeGrnLED_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rangeGrnLED.EditValueChanged

        'lleventhandler that handles grnLED
        GrnLEDView_Clear()
        GrnLEDView_Update()

        m_barGraphChanged = 1

        lblGrnLEDMin.Text = "MIN: " & rangeGrnLED.Value.Minimum.ToString
        lblGrnLEDMax.Text = "MAX: " & rangeGrnLED.Value.Maximum.ToString

    End Sub

    Private Sub rangeGrnLED_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rangeGrnLED.MouseUp

        GrnLEDCheckLimit()

    End Sub

    ''' <summary>
    ''' Green has no tick box here and is always checked. Its lower neighbour is the first ticked
    ''' band of pre orange and pre red, and its upper neighbour is the first ticked band of post
    ''' orange and post red.
    ''' </summary>
    Private Function GrnLEDCheckLimit() As Boolean

        Dim rngTrackBarGrn As New RangeTrackBarControl
        ' When no band is ticked on a side, that variable keeps a fresh control whose Left is 0,
        ' and the pass for that side is skipped.
        Dim nextrngTrackBarPre As New RangeTrackBarControl
        Dim nextrngTrackBarPost As New RangeTrackBarControl

        rngTrackBarGrn = rangeGrnLED

        'can move even with red and organge
        If (cbPreOrgLED.Checked) Then
            nextrngTrackBarPre = rangePreOrgLED
        ElseIf (cbPreRedLED.Checked) Then
            nextrngTrackBarPre = rangePreRedLED
        End If

        'can move even with red and organge
        If (cbPostOrgLED.Checked) Then
            nextrngTrackBarPost = rangePostOrgLED
        ElseIf (cbPostRedLED.Checked) Then
            nextrngTrackBarPost = rangePostRedLED
        End If

        If (rngTrackBarGrn.Value.Minimum <= nextrngTrackBarPre.Value.Maximum And (Not nextrngTrackBarPre.Left = 0)) Then

            ' A point green never moves; the lower neighbour is pushed to end one below it.
            ' Example: green 15..15 against orange 12..16 gives orange 12..14, and against orange
            ' 16..16 gives orange 14..14.
            If rngTrackBarGrn.Value.Maximum = rngTrackBarGrn.Value.Minimum Then
                If nextrngTrackBarPre.Value.Maximum = nextrngTrackBarPre.Value.Minimum Then
                    nextrngTrackBarPre.EditValue = New TrackBarRange(rngTrackBarGrn.Value.Maximum - 1, rngTrackBarGrn.Value.Maximum - 1)
                Else
                    nextrngTrackBarPre.EditValue = New TrackBarRange(Math.Min(nextrngTrackBarPre.Value.Minimum, rngTrackBarGrn.Value.Minimum - 1), rngTrackBarGrn.Value.Minimum - 1)
                End If
            Else
                ' A ranged green instead starts one above the neighbour's maximum and keeps its
                ' own maximum if higher, e.g. green 10..20 over orange 5..12 becomes 13..20.
                rngTrackBarGrn.EditValue = New TrackBarRange(nextrngTrackBarPre.Value.Maximum + 1, Math.Max(rngTrackBarGrn.Value.Maximum, nextrngTrackBarPre.Value.Maximum + 1))
            End If

        End If


        ' The upper pass mirrors the lower one. A point green pushes the upper neighbour up to
        ' start one above it, and a ranged green is trimmed to end one below that neighbour.
        ' Example: green 10..20 against post orange 18..25 gives green 10..17.
        If (rngTrackBarGrn.Value.Maximum >= nextrngTrackBarPost.Value.Minimum And (Not nextrngTrackBarPost.Left = 0)) Then

            If rngTrackBarGrn.Value.Maximum = rngTrackBarGrn.Value.Minimum Then
                If nextrngTrackBarPost.Value.Maximum = nextrngTrackBarPost.Value.Minimum Then
                    nextrngTrackBarPost.EditValue = New TrackBarRange(rngTrackBarGrn.Value.Maximum + 1, rngTrackBarGrn.Value.Maximum + 1)
                Else
                    nextrngTrackBarPost.EditValue = New TrackBarRange(rngTrackBarGrn.Value.Maximum + 1, Math.Max(nextrngTrackBarPost.Value.Maximum, rngTrackBarGrn.Value.Maximum + 1))
                End If
            Else
                rngTrackBarGrn.EditValue = New TrackBarRange(Math.Min(rngTrackBarGrn.Value.Minimum, nextrngTrackBarPost.Value.Minimum - 1), nextrngTrackBarPost.Value.Minimum - 1)
            End If

        End If


    End Function

    ''' <summary>
    ''' Paints the green gauge range from rangeGrnLED with a green fill, widened by the same offsets
    ''' as the other bands.
    ''' </summary>
    Private Sub GrnLEDView_Update()

        Me.ArcScaleComponent9.BeginUpdate()

        Me.arcScaleRangeGrn.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Green)

        Me.arcScaleRangeGrn.EndValue = rangeGrnLED.Value.Maximum + m_LEDBarGraphMaxOffset
        Me.arcScaleRangeGrn.StartValue = rangeGrnLED.Value.Minimum - m_LEDBarGraphMinOffset
        Me.arcScaleRangeGrn.Name = "3"

        Me.ArcScaleComponent9.Ranges.AddRange(New IRange() {Me.arcScaleRangeGrn})

        Me.ArcScaleComponent9.EndUpdate()

    End Sub

    ''' <summary>
    ''' Hides the green range with a transparent fill, keeping its current span.
    ''' </summary>
    Private Sub GrnLEDView_Clear()

        Dim clrStartValue As Byte = Me.arcScaleRangeGrn.StartValue
        Dim clrEndValue As Byte = Me.arcScaleRangeGrn.EndValue


        Me.ArcScaleComponent9.BeginUpdate()

        Me.arcScaleRangeGrn.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)

        Me.arcScaleRangeGrn.EndValue = clrEndValue + m_LEDBarGraphMaxOffset
        Me.arcScaleRangeGrn.StartValue = clrStartValue - m_LEDBarGraphMinOffset
        Me.arcScaleRangeGrn.Name = "3"

        Me.ArcScaleComponent9.Ranges.AddRange(New IRange() {Me.arcScaleRangeGrn})

        Me.ArcScaleComponent9.EndUpdate()

    End Sub

    ''' <summary>
    ''' Handles the post orange slider in the same way as the orange and green handlers: repaint,
    ''' change flag and label refresh.
    ''' </summary>
    Private Sub rangePostOrgLED_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rangePostOrgLED.EditValueChanged

        'lleventhandler that handles post orgLED

        PostOrgLEDView_Clear()
        PostOrgLEDView_Update()

        m_barGraphChanged = 1

        lblPostOrgLEDMin.Text = "MIN: " & rangePostOrgLED.Value.Minimum.ToString
        lblPostOrgLEDMax.Text = "MAX: " & rangePostOrgLED.Value.Maximum.ToString

    End Sub

    ''' <summary>
    ''' Runs only the post orange check when the slider is released.
    ''' </summary>
    Private Sub rangePostOrgLED_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rangePostOrgLED.MouseUp

        PostOrgLEDCheckLimit()

    End Sub

#End Region

End Class
