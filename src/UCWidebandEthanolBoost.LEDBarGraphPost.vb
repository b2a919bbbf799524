' Partial class code for the wideband/ethanol/boost control covering the post-orange and post-red
' LED bands on the arc gauge, a progress-bar text helper, a lambda comparer and the
' fuel-temperature unit toggle. Each LED band is edited on a RangeTrackBarControl and mirrored as
' a coloured range on ArcScaleComponent9. Checkbox handlers enable or disable a band: enabling
' runs every band's CheckLimit so neighbours stop overlapping and then redraws, while disabling
' parks the slider at a fixed value and paints the arc range transparent. Limit checks on the
' post-red band run on mouse release, but its arc and MIN/MAX labels refresh on every value
' change.
Imports System.Xml.Serialization
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGauges
Imports DevExpress.XtraGauges.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing
Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Orders PointPair objects by their Lambda value, ascending. CaseInsensitiveComparer only
    ''' folds case for strings, so for numeric Lambda values it falls back to the values' own
    ''' IComparable ordering.
    ''' </summary>
    Public Class PointCompareAFR
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim PointXY1 As CWidebandEthanolBoost.PointPair = x
            Dim PointXY2 As CWidebandEthanolBoost.PointPair = y
            Dim ciComparer As New CaseInsensitiveComparer()
            Return ciComparer.Compare(PointXY1.Lambda, PointXY2.Lambda)
        End Function
    End Class

    Private Enum eCurrentDragPointSeries
        None
        Upper
        Lower
    End Enum

    ''' <summary>
    ''' None is -1 so the real modes keep the values 0 to 3.
    ''' </summary>
    Private Enum ePressureMode
        None = -1
        inHgPSIg = 0
        Bar = 1
        VACinHg = 2
        VACbar = 3
    End Enum
    ''' <summary>
    ''' With None set to -1, AFR gets 0 and Lambda gets 1 implicitly.
    ''' </summary>
    Private Enum eAFRMode
        None = -1
        AFR
        Lambda
    End Enum

    Private Delegate Sub m_MessageReceivedDelegate()
    Private Delegate Sub m_StatusChangedDelegate()
    Private Delegate Sub m_WriteDebugDelegate(ByVal Message As String, ByVal DisplayMsgbox As Boolean)

    Public Enum ProgressBarTextLocation
        ''' <summary>
        ''' Draw the text in the left corner of the progress bar
        ''' </summary>
        ''' <remarks></remarks>
        Left
        ''' <summary>
        ''' Draw the text in the center of the progress bar
        ''' </summary>
        ''' <remarks></remarks>
        Centered
    End Enum

    ''' <summary>
    ''' Draws a custom string on the given <see cref="ProgressBar"/> object
    ''' </summary>
    ''' <param name="Target">The progress bar control to draw on.</param>
    ''' <param name="Text">The string to draw. If left empty, the default is to draw the current value 
    ''' as a percentage.  </param>
    ''' <param name="Location">The location on the progress bar to draw the string</param>
    ''' <param name="TextColor">The color to draw the string</param>
    ''' <param name="TextFont">The font to use when drawing the string</param>
    ''' <remarks></remarks>
    Private Sub SetProgressBarText(ByVal Target As System.Windows.Forms.ProgressBar, ByVal Text As String, ByVal Location As ProgressBarTextLocation, ByVal TextColor As System.Drawing.Color, ByVal TextFont As System.Drawing.Font)
        ' With an empty Text the percentage is computed from Value relative to Minimum and
        ' Maximum, for example Value 30 on a 0 to 200 bar gives CInt(0.15 * 100), so "15%".
        Target.Refresh()
        If Target Is Nothing Then Throw New ArgumentException("Null Target")
        If String.IsNullOrEmpty(Text) Then Text = CInt((Target.Value - Target.Minimum) / (Target.Maximum - Target.Minimum) * 100).ToString & "%"
        Using g As Drawing.Graphics = Target.CreateGraphics, TextBrush As New SolidBrush(TextColor)
            ' The text is always vertically centred; horizontally it starts 5 pixels from the left
            ' for Left, or is centred by subtracting half the measured text width from half the
            ' bar width. IIf evaluates both branches, so MeasureString runs even for Left.
            g.DrawString(Text, TextFont, TextBrush, New PointF(IIf(Location = ProgressBarTextLocation.Left, 5, Target.Width / 2 - g.MeasureString(Text, TextFont).Width / 2), Target.Height / 2 - g.MeasureString(Text, TextFont).Height / 2))
        End Using
    End Sub

    ''' <summary>
    ''' Widen the drawn arc around a band's integer bounds: a band of 21 to 23 is drawn from
    ''' 20.80000001 to 23.8, so that even a single-value band such as 23 to 23 covers one visible
    ''' segment.
    ''' </summary>
    Private Const m_LEDBarGraphMaxOffset As Single = 0.8F
    Private Const m_LEDBarGraphMinOffset As Single = 0.19999999F

#Region "--------------- Post Org LED Bar Graph Handler ---------------"

    ''' <summary>
    ''' Keeps the post-orange band between green below and post-red above, editing whichever slider
    ''' needs to move. The New controls are replaced straight away; when cbPostRedLED is unchecked
    ''' the red one stays a fresh, unplaced control whose Left is 0, and that Left check below then
    ''' skips the red comparison.
    ''' </summary>
    Private Function PostOrgLEDCheckLimit() As Boolean
        Dim rangeControlGrn As New DevExpress.XtraEditors.RangeTrackBarControl
        Dim rangeControlAdj As New DevExpress.XtraEditors.RangeTrackBarControl
        Dim rangeControlRed As New DevExpress.XtraEditors.RangeTrackBarControl
        rangeControlGrn = rangeGrnLED
        rangeControlAdj = rangePostOrgLED
        If cbPostRedLED.Checked Then
            rangeControlRed = rangePostRedLED
        End If

        ' Overlap with green: a range orange band gets its minimum pushed to green max + 1, e.g.
        ' green 10..15 and orange 12..18 give orange 16..18. A single-value orange above 20
        ' instead pushes green down, e.g. orange 22 and green 18..25 give green 18..21; at 20 or
        ' below orange moves up past green.
        If (rangeControlAdj.Value.Minimum <= rangeControlGrn.Value.Maximum) And cbPostOrgLED.Checked Then ' Is organger lower the green lower
            If rangeControlAdj.Value.Maximum = rangeControlAdj.Value.Minimum Then ' Is orgmin = orgmax
                If rangeControlAdj.Value.Maximum > 20 Then 'Is orgmax below the turning point
                    If rangeControlGrn.Value.Maximum = rangeControlGrn.Value.Minimum Then
                        rangeControlGrn.EditValue = New TrackBarRange(rangeControlAdj.Value.Maximum - 1, rangeControlAdj.Value.Maximum - 1)
                    Else
                        rangeControlGrn.EditValue = New TrackBarRange(Math.Min(rangeControlGrn.Value.Minimum, rangeControlAdj.Value.Minimum - 1), rangeControlAdj.Value.Minimum - 1)
                    End If
                Else
                    If rangeControlAdj.Value.Maximum = rangeControlAdj.Value.Minimum Then
                        rangeControlAdj.EditValue = New TrackBarRange(rangeControlGrn.Value.Maximum + 1, rangeControlGrn.Value.Maximum + 1)
                    Else
                        rangeControlAdj.EditValue = New TrackBarRange(rangeControlGrn.Value.Maximum + 1, rangeControlAdj.Value.Maximum)
                    End If
                End If
            Else
                rangeControlAdj.EditValue = New TrackBarRange(rangeControlGrn.Value.Maximum + 1, Math.Max(rangeControlAdj.Value.Maximum, rangeControlGrn.Value.Maximum + 1))
            End If
        End If

        ' Overlap with red: a range orange band is clipped to end at red min - 1, e.g. orange
        ' 16..22 with red 20..24 gives orange 16..19. A single-value orange above 20 moves to red
        ' min - 1; at 20 or below red is pushed up to start at orange + 1 and keeps its maximum if
        ' that is larger.
        If rangeControlAdj.Value.Maximum >= rangeControlRed.Value.Minimum And rangeControlRed.Left <> 0 And cbPostOrgLED.Checked Then ' Is orgmax is higher than red min
            If rangeControlAdj.Value.Maximum = rangeControlAdj.Value.Minimum Then ' Is orgmin = orgmax
                If rangeControlAdj.Value.Maximum > 20 Then 'Is orgmax below the turning point
                    If rangeControlAdj.Value.Maximum = rangeControlAdj.Value.Minimum Then
                        rangeControlAdj.EditValue = New TrackBarRange(rangeControlRed.Value.Minimum - 1, rangeControlRed.Value.Minimum - 1)
                    Else
                        rangeControlAdj.EditValue = New TrackBarRange(rangeControlAdj.Value.Minimum, rangeControlRed.Value.Minimum - 1)
                    End If
                Else
                    If rangeControlRed.Value.Maximum = rangeControlRed.Value.Minimum Then
                        rangeControlRed.EditValue = New TrackBarRange(rangeControlAdj.Value.Maximum + 1, rangeControlAdj.Value.Maximum + 1)
                    Else
                        rangeControlRed.EditValue = New TrackBarRange(rangeControlAdj.Value.Maximum + 1, Math.Max(rangeControlRed.Value.Maximum, rangeControlAdj.Value.Maximum + 1))
                    End If
                End If
            Else
                rangeControlAdj.EditValue = New TrackBarRange(Math.Min(rangeControlAdj.Value.Minimum, rangeControlRed.Value.Minimum - 1), rangeControlRed.Value.Minimum - 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Paints the post-orange arc range from the slider's current bounds plus the display offsets,
    ''' inside BeginUpdate/EndUpdate so the gauge redraws once.
    ''' </summary>
    Private Sub PostOrgLEDView_Update()

        ArcScaleComponent9.BeginUpdate()
        arcScaleRangePostOrg.AppearanceRange.ContentBrush = New SolidBrushObject(Color.Orange)
        arcScaleRangePostOrg.EndValue = Me.rangePostOrgLED.Value.Maximum + m_LEDBarGraphMaxOffset
        arcScaleRangePostOrg.StartValue = Me.rangePostOrgLED.Value.Minimum - m_LEDBarGraphMinOffset
        arcScaleRangePostOrg.Name = "4"

        ArcScaleComponent9.Ranges.AddRange(New IRange() {arcScaleRangePostOrg})
        ArcScaleComponent9.EndUpdate()
    End Sub

    ''' <summary>
    ''' Hides the post-orange arc range by painting it transparent. The stored bounds are first
    ''' rounded to Byte and then have the offsets reapplied, e.g. a start of 9.80000001 rounds to 10
    ''' and is written back as 9.80000001. A bound outside 0 to 255 makes the Byte conversion throw
    ''' OverflowException.
    ''' </summary>
    Private Sub PostOrgLEDView_Clear()
        Dim rangeMax As Byte
        Dim rangeMin As Byte

        rangeMin = CType(arcScaleRangePostOrg.StartValue, Byte)
        rangeMax = CType(arcScaleRangePostOrg.EndValue, Byte)

        ArcScaleComponent9.BeginUpdate()
        arcScaleRangePostOrg.AppearanceRange.ContentBrush = New SolidBrushObject(Color.Transparent)
        arcScaleRangePostOrg.EndValue = rangeMax + m_LEDBarGraphMaxOffset
        arcScaleRangePostOrg.StartValue = rangeMin - m_LEDBarGraphMinOffset
        arcScaleRangePostOrg.Name = "4"

        ArcScaleComponent9.Ranges.AddRange(New IRange() {arcScaleRangePostOrg})
        ArcScaleComponent9.EndUpdate()
    End Sub

    ''' <summary>
    ''' Toggling the checkbox enables or disables the band and sets m_barGraphChanged to 1 in both
    ''' cases.
    ''' </summary>
    Private Sub cbPostOrgLED_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPostOrgLED.CheckedChanged
        If cbPostOrgLED.Checked = True Then
            PostOrgLED_Enable()
        Else
            PostOrgLED_Disable()
        End If
        m_barGraphChanged = 1
    End Sub

    Private Sub PostOrgLED_Enable()
        rangePostOrgLED.Enabled = True
        lblPostOrgLED.Enabled = True
        lblPostOrgLEDMin.Enabled = True
        lblPostOrgLEDMax.Enabled = True

        ' All five limit checks run, post-orange first, so that the re-enabled band and the bands
        ' around it are separated again before the arc is redrawn.
        PostOrgLEDCheckLimit()
        GrnLEDCheckLimit()
        PreOrgLEDCheckLimit()
        PreRedLEDCheckLimit()
        PostRedLEDCheckLimit()

        ' Clear runs before Update so the previous arc position is painted transparent before the
        ' band is drawn at its new bounds.
        PostOrgLEDView_Clear()
        PostOrgLEDView_Update()
    End Sub

    Private Sub PostOrgLED_Disable()
        ' A disabled post-orange band is parked at 23, one step below the value 24 at which a
        ' disabled post-red band is parked.
        rangePostOrgLED.EditValue = New TrackBarRange(23, 23)
        rangePostOrgLED.Enabled = False
        lblPostOrgLED.Enabled = False
        lblPostOrgLEDMin.Enabled = False
        lblPostOrgLEDMax.Enabled = False

        PostOrgLEDView_Clear()
    End Sub

    ''' <summary>
    ''' Redraws the red arc and updates the MIN/MAX labels on every value change. The limit check
    ''' only runs on MouseUp, so bands can overlap while the slider is being dragged.
    ''' </summary>
    Private Sub rangePostRedLED_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rangePostRedLED.EditValueChanged
        Me.PostRedLEDView_Clear()
        Me.PostRedLEDView_Update()
        m_barGraphChanged = 1
        Me.lblPostRedLEDMin.Text = "MIN: " & Me.rangePostRedLED.Value.Minimum.ToString
        Me.lblPostRedLEDMax.Text = "MAX: " & Me.rangePostRedLED.Value.Maximum.ToString
    End Sub

#End Region

#Region "--------------- Post Red LED Bar Graph Handler ---------------"

    Private Sub rangePostRedLED_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rangePostRedLED.MouseUp
        PostRedLEDCheckLimit()
    End Sub

    ''' <summary>
    ''' Pushes post-red above the band directly below it, which is post-orange when that band is
    ''' checked and green otherwise. Only the lower neighbour is checked. Example: green 10..15,
    ''' orange unchecked and red 14..20 give red 16..20, because the minimum becomes 15 + 1 and the
    ''' maximum stays at the larger of 20 and 16.
    ''' </summary>
    Private Function PostRedLEDCheckLimit() As Boolean
        Dim rangeControlOrg As New DevExpress.XtraEditors.RangeTrackBarControl
        Dim rangeControlAdj As New DevExpress.XtraEditors.RangeTrackBarControl
        rangeControlAdj = rangePostRedLED

        If cbPostOrgLED.Checked Then
            rangeControlOrg = rangePostOrgLED
        Else
            rangeControlOrg = rangeGrnLED
        End If

        If (rangeControlAdj.Value.Minimum <= rangeControlOrg.Value.Maximum) And cbPostRedLED.Checked Then ' Is redmin lower than the lower band's max
            If rangeControlAdj.Value.Maximum = rangeControlAdj.Value.Minimum Then ' Is Redmin = Redmax
                ' A single-value red above 20 pushes the lower band down to end at red - 1; at 20
                ' or below, red itself moves up to lower max + 1.
                If rangeControlAdj.Value.Maximum > 20 Then ' Is Redmax below the turning point
                    If rangeControlOrg.Value.Maximum = rangeControlOrg.Value.Minimum Then
                        rangeControlOrg.EditValue = New TrackBarRange(rangeControlAdj.Value.Maximum - 1, rangeControlAdj.Value.Maximum - 1)
                    Else
                        rangeControlOrg.EditValue = New TrackBarRange(Math.Min(rangeControlOrg.Value.Minimum, rangeControlAdj.Value.Minimum - 1), rangeControlAdj.Value.Minimum - 1)
                    End If
                Else
                    If (rangeControlAdj.Value.Maximum = rangeControlAdj.Value.Minimum) Then
                        rangeControlAdj.EditValue = New TrackBarRange(rangeControlOrg.Value.Maximum + 1, rangeControlOrg.Value.Maximum + 1)
                    Else
                        rangeControlAdj.EditValue = New TrackBarRange(rangeControlOrg.Value.Maximum + 1, rangeControlAdj.Value.Maximum)
                    End If
                End If
            Else
                rangeControlAdj.EditValue = New TrackBarRange(rangeControlOrg.Value.Maximum + 1, Math.Max(rangeControlAdj.Value.Maximum, rangeControlOrg.Value.Maximum + 1))
            End If
        End If
    End Function

    ''' <summary>
    ''' Same drawing steps as PostOrgLEDView_Update, but in red and named "5".
    ''' </summary>
    Private Sub PostRedLEDView_Update()

        ArcScaleComponent9.BeginUpdate()
        arcScaleRangePostRed.AppearanceRange.ContentBrush = New SolidBrushObject(Color.Red)
        arcScaleRangePostRed.EndValue = Me.rangePostRedLED.Value.Maximum + m_LEDBarGraphMaxOffset
        arcScaleRangePostRed.StartValue = Me.rangePostRedLED.Value.Minimum - m_LEDBarGraphMinOffset
        arcScaleRangePostRed.Name = "5"

        ArcScaleComponent9.Ranges.AddRange(New IRange() {arcScaleRangePostRed})
        ArcScaleComponent9.EndUpdate()
    End Sub

    ''' <summary>
    ''' Same transparent-repaint steps as PostOrgLEDView_Clear, applied to the post-red arc range.
    ''' </summary>
    Private Sub PostRedLEDView_Clear()
        Dim rangeMax As Byte
        Dim rangeMin As Byte

        rangeMin = CType(arcScaleRangePostRed.StartValue, Byte)
        rangeMax = CType(arcScaleRangePostRed.EndValue, Byte)

        ArcScaleComponent9.BeginUpdate()
        arcScaleRangePostRed.AppearanceRange.ContentBrush = New SolidBrushObject(Color.Transparent)
        arcScaleRangePostRed.EndValue = rangeMax + m_LEDBarGraphMaxOffset
        arcScaleRangePostRed.StartValue = rangeMin - m_LEDBarGraphMinOffset
        arcScaleRangePostRed.Name = "5"

        ArcScaleComponent9.Ranges.AddRange(New IRange() {arcScaleRangePostRed})
        ArcScaleComponent9.EndUpdate()
    End Sub

    Private Sub cbPostRedLED_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPostRedLED.CheckedChanged
        If cbPostRedLED.Checked = True Then
            PostRedLED_Enable()
        Else
            PostRedLED_Disable()
        End If
        m_barGraphChanged = 1
    End Sub

    Private Sub PostRedLED_Enable()
        rangePostRedLED.Enabled = True
        lblPostRedLED.Enabled = True
        lblPostRedLEDMin.Enabled = True
        lblPostRedLEDMax.Enabled = True

        ' Red is checked first, then post-orange against the adjusted red, followed by the
        ' remaining bands, and only after that is the red arc redrawn.
        PostRedLEDCheckLimit()
        PostOrgLEDCheckLimit()

        GrnLEDCheckLimit()
        PreOrgLEDCheckLimit()
        PreRedLEDCheckLimit()
        PostRedLEDView_Clear()
        PostRedLEDView_Update()
    End Sub

    Private Sub PostRedLED_Disable()
        ' Parked at 24, just above a disabled post-orange band at 23.
        rangePostRedLED.EditValue = New TrackBarRange(24, 24)
        rangePostRedLED.Enabled = False
        lblPostRedLED.Enabled = False
        lblPostRedLEDMin.Enabled = False
        lblPostRedLEDMax.Enabled = False

        PostRedLEDView_Clear()
    End Sub

#End Region

#Region "--------------- Temperature Label Handler ---------------"

    ''' <summary>
    ''' Switches between degC and degF. Any other stored value, including an unset one, becomes
    ''' degC. The setting is saved at once and the link text shows the unit in parentheses, e.g.
    ''' "(degF)".
    ''' </summary>
    Private Sub linklblFuelTemp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linklblFuelTemp.LinkClicked
        If My.Settings.FuelTemp = "degC" Then
            My.Settings.FuelTemp = "degF"
        ElseIf My.Settings.FuelTemp = "degF" Then
            My.Settings.FuelTemp = "degC"
        Else
            My.Settings.FuelTemp = "degC"
        End If

        My.Settings.Save()
        linklblFuelTemp.Text = "(" & My.Settings.FuelTemp & ")"

    End Sub
#End Region

End Class
