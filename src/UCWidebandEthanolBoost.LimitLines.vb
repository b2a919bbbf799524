Imports GALRILOR.Emerald4
Imports Steema.TeeChart.Tools
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports System.Runtime.InteropServices

Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl
    Implements IUCDevice

    '============================================================================
    '= Class Variables
    '============================================================================



    '============================================================================
    '= Controls
    '============================================================================

    '============================================================================
    '= Sub procedures
    '============================================================================
    Private Sub PiSetDeviceConfigurationValues()
        If m_WidebandEthanolBoost Is Nothing Then
            Exit Sub
        End If

        With m_WidebandEthanolBoost

            .DeviceConfigurationData.GuardTime = Convert.ToUInt16(nudGuardTime.Value)

            If chkDisableReset.Checked = True Then
                ' When reset is disabled, 99 is stored and the numeric box is not read.
                .DeviceConfigurationData.AlarmResetTime = 99
            Else
                .DeviceConfigurationData.AlarmResetTime = Convert.ToUInt16(nudAlarmResetTime.Value)
            End If

            '------------------------------------------------
            'Invert output if Alarm ON
            '
            If cboLSAlarmOn.SelectedIndex() = 0 Then
                .DeviceConfigurationData.LSInvert = 1
            ElseIf cboLSAlarmOn.SelectedIndex() = 1 Then
                .DeviceConfigurationData.LSInvert = 0
            End If

            ' Indices 1 to 16 are stored as the pulse count itself, and index 0 is stored as 127.
            ' Any other index leaves the stored value unchanged.
            If cboPulsesPerRev.SelectedIndex() > 0 And cboPulsesPerRev.SelectedIndex() <= 16 Then
                .DeviceConfigurationData.RPMPulsesPerRev = Convert.ToUInt16(cboPulsesPerRev.SelectedIndex())
            ElseIf cboPulsesPerRev.SelectedIndex() = 0 Then
                .DeviceConfigurationData.RPMPulsesPerRev = 127
            End If


            ' These are the numeric codes written to the device; reordering the enum does not
            ' change them, but editing these numbers does.
            If m_PressureMode = ePressureMode.inHgPSIg Then
                .DeviceConfigurationData.PressureMode = 0
            ElseIf m_PressureMode = ePressureMode.Bar Then
                .DeviceConfigurationData.PressureMode = 1
            ElseIf m_PressureMode = ePressureMode.VACinHg Then
                .DeviceConfigurationData.PressureMode = 2
            ElseIf m_PressureMode = ePressureMode.VACbar Then
                .DeviceConfigurationData.PressureMode = 3
            End If

            If m_AFRMode = eAFRMode.AFR Then
                .DeviceConfigurationData.AFRMode = 0
            ElseIf m_AFRMode = eAFRMode.Lambda Then
                .DeviceConfigurationData.AFRMode = 1
            End If

            '--------------------------------------
            'Set limit line data
            '
            Dim i As Integer

            ' The count comes from the lower line, so the upper line and both configuration arrays
            ' must hold at least that many points.
            For i = 0 To TCLowerLimitLine.YValues.Count - 1
                .DeviceConfigurationData.LowerLimit(i) = CSng(TCLowerLimitLine.YValues(i))
                .DeviceConfigurationData.UpperLimit(i) = CSng(TCUpperLimitLine.YValues(i))
            Next

            ' This runs after the loop so the slopes are computed from the limits just copied.
            PiComputeLimitSlopes()
        End With
    End Sub


    Private Sub nudGuardTime_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nudGuardTime.KeyPress
        e.Handled = True
    End Sub

    Private Sub nudGuardTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudGuardTime.ValueChanged
        ' Controls(1) is the control's inner edit box. Hiding its caret matches key presses being
        ' swallowed.
        HideCaret(nudGuardTime.Controls(1).Handle)
    End Sub

    Private Sub nudAlarmResetTime_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nudAlarmResetTime.KeyPress
        ' Marking every key press handled blocks typed digits, so the value changes only through
        ' the spin buttons.
        e.Handled = True
    End Sub

    Private Sub nudAlarmResetTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudAlarmResetTime.ValueChanged
        HideCaret(nudAlarmResetTime.Controls(1).Handle)
    End Sub

    Private Sub PiSetupTeeChart()
        With TChart1
            .Dock = DockStyle.Top
        End With

        TCMarkTips.MouseDelay = 150
        ' TCMarkTips_GetText splits the tip text on a space, so it depends on this XY style.
        TCMarkTips.Style = MarksStyles.XY

        ' Dragging is handled by the chart mouse events and the arrow keys rather than by these
        ' tools.
        TCDragPointUpper.Active = False
        TCDragPointLower.Active = False

    End Sub


    Private Sub TCAddLoggedPoints(ByRef Data As CDataLog)
        ' Bar and vacuum-bar share the bar pressure column; the two inHg modes share the inHg
        ' column. No point is added for any other mode.
        If m_PressureMode = ePressureMode.Bar Or m_PressureMode = ePressureMode.VACbar Then
            If m_AFRMode = eAFRMode.AFR Then
                TCAFRPoints.Add(Data.Pressure_BAR(m_MAXCHARTPOINTS), Data.AFR(m_MAXCHARTPOINTS))
            ElseIf m_AFRMode = eAFRMode.Lambda Then
                TCAFRPoints.Add(Data.Pressure_BAR(m_MAXCHARTPOINTS), Data.Lambda(m_MAXCHARTPOINTS))
            End If
        ElseIf m_PressureMode = ePressureMode.inHgPSIg Or m_PressureMode = ePressureMode.VACinHg Then
            If m_AFRMode = eAFRMode.AFR Then
                TCAFRPoints.Add(Data.Pressure_PSIgInHg(m_MAXCHARTPOINTS), Data.AFR(m_MAXCHARTPOINTS))
            ElseIf m_AFRMode = eAFRMode.Lambda Then
                TCAFRPoints.Add(Data.Pressure_PSIgInHg(m_MAXCHARTPOINTS), Data.Lambda(m_MAXCHARTPOINTS))
            End If
        End If
    End Sub

    '======================================================================================
    '= Procedure: TChart1_AfterDraw()
    '=
    '= Abstract: Draws the drag point reticle after the chart is drawn
    '=
    '= Inputs: sender, g As Steema.TeeChart.Drawing.Graphics3D
    '=
    '= Outputs: None
    '=
    '= Uses: PiDrawDragPointReticle()
    '======================================================================================
    Private Sub TChart1_AfterDraw(ByVal sender As Object, ByVal g As Steema.TeeChart.Drawing.Graphics3D) Handles TChart1.AfterDraw
        PiDrawDragPointReticle(g)
    End Sub

    '======================================================================================
    '= Procedure: DrawDragPointReticle()
    '=
    '= Inputs: Byval g As It is an object of Type Steema.TeeChart.Drawing.graphics3D
    '=
    '= Outputs: None
    '======================================================================================
    Private Sub PiDrawDragPointReticle(ByVal g As Steema.TeeChart.Drawing.Graphics3D)
        Dim GenericLineSeries As Line

        Select Case m_eCurrentDragPointSeries
            Case eCurrentDragPointSeries.Lower
                GenericLineSeries = CType(TCDragPointLower.Series, Line)
            Case eCurrentDragPointSeries.Upper
                GenericLineSeries = CType(TCDragPointUpper.Series, Line)
            Case eCurrentDragPointSeries.None
                'No Series has focus
                Exit Sub
        End Select

        If (m_PointIndex <> -1) Then
            Dim pt As Point = New Point(GenericLineSeries.CalcXPos(m_PointIndex), GenericLineSeries.CalcYPos(m_PointIndex))
            ' The ring extends 8 px beyond the pointer on each side. With HorizSize 4 it starts 12
            ' px left of the point and is 24 px wide.
            Dim rCenter As Rectangle = New Rectangle(pt.X - GenericLineSeries.Pointer.HorizSize - 8, pt.Y - GenericLineSeries.Pointer.VertSize - 8, (GenericLineSeries.Pointer.HorizSize + 8) * 2, (GenericLineSeries.Pointer.VertSize + 8) * 2)


            ' A transparent brush leaves the point visible inside the ring.
            g.Brush.Color = Color.Transparent
            g.Pen.Color = Color.White
            g.Pen.Width = 3

            g.Ellipse(rCenter)
        End If
    End Sub

    Private Sub TChart1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TChart1.Resize
        PiHandleResize()
    End Sub

    '======================================================================================
    '= Procedure: TCMarkTips_GetText
    '=
    '= Abstract: Labels the values shown in the marks tip
    '=
    '= Inputs: sender, e
    '=
    '= Outputs: nothing
    '======================================================================================
    Private Sub TCMarkTips_GetText(ByVal sender As MarksTip, ByVal e As MarksTipGetTextEventArgs) Handles TCMarkTips.GetText
        ' This relies on the XY style set in PiSetupTeeChart giving "X Y" with one space: element
        ' 0 is pressure and element 1 is AFR or lambda. "1.20 14.70" in bar and AFR mode becomes
        ' "AFR: 14.70  Pressure: 1.20 Bar".
        Dim strTextArray() As String = Split(e.Text, " ", , CompareMethod.Binary)

        If m_AFRMode = eAFRMode.AFR Then
            strTextArray(1) = "AFR: " + strTextArray(1)
        ElseIf m_AFRMode = eAFRMode.Lambda Then
            strTextArray(1) = "Lambda: " + strTextArray(1)
        End If

        If m_PressureMode = ePressureMode.inHgPSIg Then
            strTextArray(0) = "Pressure: " + strTextArray(0) + " InHg/PSIg"
        ElseIf m_PressureMode = ePressureMode.Bar Or m_PressureMode = ePressureMode.VACbar Then
            strTextArray(0) = "Pressure: " + strTextArray(0) + " Bar"
        ElseIf m_PressureMode = ePressureMode.VACinHg Then
            strTextArray(0) = "Pressure: " + strTextArray(0) + " InHg"
        End If

        e.Text = strTextArray(1) + "  " + strTextArray(0)
    End Sub

    '======================================================================================
    '= Procedure: TCDragPointUpper_Drag
    '=
    '= Abstract: User is dragging Point
    '=
    '= Inputs: sender: drag point tool
    '=         point index series
    '=
    '= Outputs: Nothing
    '======================================================================================
    Private Sub TCDragPointUpper_Drag(ByVal sender As DragPoint, ByVal index As Integer) Handles TCDragPointUpper.Drag
        Dim LineSeries As Series = sender.Series
        Dim LowerLineSeries As Series = TCLowerLimitLine
        Dim newYValue As Double = LineSeries.YValues(index)

        'Do not allow drag point to go below LowerLimit drag point or above the
        ' max axis value.
        If newYValue > LineSeries.GetVertAxis.Maximum Then
            'upper limit point must not go above verticle axis
            LineSeries.YValues(index) = LineSeries.GetVertAxis.Maximum
        End If

        ' Both tests use the value read before either clamp, and the gap test runs second, so
        ' staying above the lower line takes precedence over the axis maximum.
        If newYValue <= LowerLineSeries.YValues(index) + m_LimitLineDragOffset Then
            LineSeries.YValues(index) = LowerLineSeries.YValues(index) + m_LimitLineDragOffset
            Exit Sub
        End If
    End Sub

    '======================================================================================
    '= Procedure: TCDragPointLower_Drag()
    '=
    '= Abstract: User is dragging point
    '=
    '= Inputs:  byVal Sender As DragPoint, Index as integer
    '=
    '= Outputs: Nothing
    '======================================================================================
    Private Sub TCDragPointLower_Drag(ByVal sender As DragPoint, ByVal index As Integer) Handles TCDragPointLower.Drag
        Dim LineSeries As Series = sender.Series
        Dim UpperLineSeries As Series = TCUpperLimitLine
        Dim newYValue As Double = LineSeries.YValues(index)

        'Do not let lower limit drag pointer to go above the upper limit, or 
        'lower than the minimum of the verticle axis value
        If newYValue >= UpperLineSeries.YValues(index) - m_LimitLineDragOffset Then
            LineSeries.YValues(index) = UpperLineSeries.YValues(index) - m_LimitLineDragOffset
        End If

        If newYValue < LineSeries.GetVertAxis.Minimum Then
            LineSeries.YValues(index) = LineSeries.GetVertAxis.Minimum
        End If
    End Sub

    ''' <summary>
    ''' Walks consecutive pairs of X values to find the segment that holds dXValue, so it works
    ''' whether X rises or falls. It returns the nearer end of that segment, the later index on a
    ''' tie, and -1 when dXValue lies outside every segment. For X values 0 and 10, 4 gives index 0
    ''' and 5 gives index 1.
    ''' </summary>
    Private Function XValueToIndex(ByVal dXValue As Double, ByVal TCSeries As Series) As Integer
        Dim x As Single
        Dim xPrevious As Single
        Dim DeltaA As Single
        Dim DeltaB As Single
        Dim index As Integer
        Dim result As Integer = -1
        Dim previousIndex As Integer

        For index = 0 To TCSeries.XValues.Count - 1
            ' On the first pass previousIndex is 0, so point 0 is compared with itself and an
            ' exact hit on the first X returns 0.
            xPrevious = CSng(TCSeries.XValues(previousIndex))
            x = CSng(TCSeries.XValues(index))
            If dXValue >= xPrevious And dXValue <= x Or dXValue <= xPrevious And dXValue >= x Then
                DeltaA = CSng(Math.Abs(dXValue - xPrevious))
                DeltaB = CSng(Math.Abs(x - dXValue))
                If DeltaA < DeltaB Then
                    result = previousIndex
                    Exit For
                End If
                result = index
                Exit For
            End If
            previousIndex = index
        Next

        Return result
    End Function

    '======================================================================================
    '= Procedure: TChart1_MouseUp()
    '=
    '= Abstract: Hides the limit tool tip and restores the cursor
    '=
    '= Inputs: sender as object, e as MouseEventargs
    '=
    '= Outputs: none
    '======================================================================================
    Private Sub tChart1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TChart1.MouseUp
        ' Only the left button ends a drag; other buttons leave the tooltip and cursor as they
        ' are.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' dont process on any other mouse button
            m_LimitToolTip.Hide(TChart1)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    '======================================================================================
    '= Procedure: TChart1_MouseDown()
    '=
    '= Abstract: Selects the limit line point closest to the cursor
    '=
    '= Inputs: sender as object, e as MouseEventargs
    '=
    '= Outputs: none
    '======================================================================================
    Private Sub tChart1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TChart1.MouseDown
        Dim dYLowDistance As Double
        Dim dYHighDistance As Double
        Dim dXValue As Single
        Dim DragPointUpperIndex As Integer
        Dim DragPointLowerIndex As Integer

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' dont process on any other mouse button
            ' Determine which line to drag
            m_eInitialDragLocation = e 'initialize m_eInitialDragLocation so TChart1_MouseMove() drags the point

            dXValue = TCDragPointUpper.Series.XScreenToValue(e.X)
            DragPointUpperIndex = XValueToIndex(dXValue, TCDragPointUpper.Series)
            dXValue = TCDragPointLower.Series.XScreenToValue(e.X)
            DragPointLowerIndex = XValueToIndex(dXValue, TCDragPointLower.Series)

            If DragPointLowerIndex <> -1 And DragPointUpperIndex <> -1 Then
                dYHighDistance = Math.Abs(TCDragPointUpper.Series.YValues(DragPointUpperIndex) - TCDragPointUpper.Series.YScreenToValue(e.Y))
                dYLowDistance = Math.Abs(TCDragPointLower.Series.YValues(DragPointLowerIndex) - TCDragPointLower.Series.YScreenToValue(e.Y))
            Else
                ' A click outside the X range of either line clears the selection and the reticle.
                m_eCurrentDragPointSeries = eCurrentDragPointSeries.None
                m_DragPointXValue = -1
                m_DragPointYValue = -1
                m_PointIndex = -1
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            'Find the closest point to the cursor and allow to drag 
            ' First check if cursor is less than 250 units from closest point
            If dYHighDistance < dYLowDistance And dYHighDistance < m_MAXCLICKDISTANCE Then
                'upper limit point closest
                m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper

                m_DragPointXValue = TCDragPointUpper.Series.CalcXPos(DragPointUpperIndex)
                m_DragPointYValue = TCDragPointUpper.Series.CalcYPos(DragPointUpperIndex)
                m_PointIndex = DragPointUpperIndex

                Me.Cursor = Cursors.SizeNS
            ElseIf dYHighDistance >= dYLowDistance And dYLowDistance < m_MAXCLICKDISTANCE Then
                'Lower limit point closest
                m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower

                m_DragPointXValue = TCDragPointLower.Series.CalcXPos(DragPointLowerIndex)
                m_DragPointYValue = TCDragPointLower.Series.CalcYPos(DragPointLowerIndex)
                m_PointIndex = DragPointLowerIndex

                Me.Cursor = Cursors.SizeNS
            Else
                'Cursor not close enough to either limit line, so reset series to no focus
                m_eCurrentDragPointSeries = eCurrentDragPointSeries.None
                m_DragPointXValue = -1
                m_DragPointYValue = -1
                m_PointIndex = -1

                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    '======================================================================================
    '= Procedure:   TChart1_MouseMove()
    '=
    '= Abstract: Routine is called when mouse moves withing Tchart1's area
    '=
    '= Inputs:  sender as object, e as MouseEventargs
    '=
    '= Outputs: Nothing
    '=
    '= Uses: PiDragPoints()
    '======================================================================================
    Private Sub TChart1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TChart1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And Not m_eInitialDragLocation Is Nothing Then
            ' Screen Y grows downward, so a positive difference means the mouse moved up. The
            ' baseline is reset on every move, so each call applies only the movement since the
            ' previous event.
            PiDragPoints(m_eInitialDragLocation.Y - e.Y)
            m_eInitialDragLocation = e
        End If
    End Sub

    '======================================================================================
    '= Procedure: PiDragPoints()
    '=
    '= Abstract: This routine is the main routine that handles drag lines. Depending if it 
    '=           chart1 is using Lambda or AFR, a different label is displayed. The routine 
    '=           updates the drag point text and moves the selected point of the dragged 
    '=           limit line vertically to its new limited Y position.
    '=
    '= Inputs: dY
    '=
    '= Outputs: none
    '=
    '= Uses: LimitNewYPosition()
    '======================================================================================
    Private Sub PiDragPoints(ByVal dY As Single)
        ' m_DragPointXValue is -1 whenever nothing is selected, so this guard also covers a mouse
        ' down that selected no point.
        If m_PointIndex <> -1 And m_DragPointXValue <> -1 Then
            Dim newY As Single
            Dim ptTextLocation As System.Drawing.Point
            Dim strDragPointValue As String = "0"

            newY = LimitNewYPosition(m_eCurrentDragPointSeries, m_PointIndex, dY)

            If m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper Then
                'Upper Limit Line
                TCDragPointUpper.Series(m_PointIndex).Y = newY
                m_DragPointXValue = TCDragPointUpper.Series.CalcXPos(m_PointIndex)
                m_DragPointYValue = TCDragPointUpper.Series.CalcYPos(m_PointIndex)

                strDragPointValue = TCUpperLimitLine.YValues(m_PointIndex).ToString("N2")
                If m_AFRMode = eAFRMode.AFR Then
                    m_strDragPointText = "Upper AFR Limit: " & strDragPointValue
                ElseIf m_AFRMode = eAFRMode.Lambda Then
                    m_strDragPointText = "Upper Lambda Limit: " & strDragPointValue
                End If
            ElseIf m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower Then
                'Lower Limit Line
                TCDragPointLower.Series(m_PointIndex).Y = newY
                m_DragPointXValue = TCDragPointLower.Series.CalcXPos(m_PointIndex)
                m_DragPointYValue = TCDragPointLower.Series.CalcYPos(m_PointIndex)

                strDragPointValue = TCLowerLimitLine.YValues(m_PointIndex).ToString("N2")

                If m_AFRMode = eAFRMode.AFR Then
                    m_strDragPointText = "Lower AFR Limit: " & strDragPointValue
                ElseIf m_AFRMode = eAFRMode.Lambda Then
                    m_strDragPointText = "Lower Lambda Limit: " & strDragPointValue
                End If
            End If
            'Set text location
            ptTextLocation = New Point(CInt(m_DragPointXValue), CInt(m_DragPointYValue))

            'Draw text
            m_LimitToolTip.Show(m_strDragPointText, Me.TChart1, ptTextLocation)

        End If
        ' The refresh is outside the guard so the reticle is redrawn, or removed, even when
        ' nothing is selected.
        TChart1.Refresh()
    End Sub

    '======================================================================================
    '= Procedure: LimitNewYPosition()
    '=
    '= Abstract: Routine will not let either drag point from crossing the respective line
    '=           The Upper limit line and drag point cannot go below the lower limit line.
    '=           The lower limit line and drag point cannot go above the upper limit line.
    '=
    '= Inputs: eSeries= upper or lower line, index= position of drag point on line,
    '=         dY= difference of pixels between ycoord of mouse and drag point ycoord
    '=
    '= Outputs: Function returns the new y value of the drag point to be
    '=          displayed to user.
    '======================================================================================
    Private Function LimitNewYPosition(ByVal eSeries As eCurrentDragPointSeries, ByVal index As Integer, ByVal dY As Single) As Single
        Dim YUnitsPerPixel As Single

        ' TChart1.Height is the whole control's height in pixels, so this is axis units per pixel.
        ' For an axis from 10 to 20 on a 400 px chart it is 0.025, and an 8 px mouse move shifts
        ' the line by 0.2.
        YUnitsPerPixel = (TChart1.Axes.Left.Maximum - TChart1.Axes.Left.Minimum) / TChart1.Height

        If eSeries = eCurrentDragPointSeries.Upper Then
            Dim UpperLimitLine, LowerLimitLine As Series
            Dim newY As Double

            UpperLimitLine = TCUpperLimitLine
            LowerLimitLine = TCLowerLimitLine
            newY = UpperLimitLine.YValues(index) + (dY * YUnitsPerPixel)

            If newY > UpperLimitLine.GetVertAxis.Maximum Then 'check if new point is greater than maximum boundary of the axis
                newY = UpperLimitLine.GetVertAxis.Maximum
            End If
            ' This gap check runs last, so keeping m_LimitLineDragOffset above the lower line
            ' wins over the axis-maximum clamp.
            If newY <= LowerLimitLine.YValues(index) + m_LimitLineDragOffset Then 'Don't let upper limit line go beneath lower limit line
                newY = LowerLimitLine.YValues(index) + m_LimitLineDragOffset
            End If
            Return CSng(newY)
        Else
            Dim LowerLimitLine, UpperLimitLine As Series
            Dim newY As Double

            LowerLimitLine = TCLowerLimitLine
            UpperLimitLine = TCUpperLimitLine
            newY = LowerLimitLine.YValues(index) + (dY * YUnitsPerPixel)

            ' The axis-minimum clamp runs after this, so for the lower line the axis bound wins
            ' over the gap to the upper line.
            If newY >= UpperLimitLine.YValues(index) - m_LimitLineDragOffset Then  'Don't let the lower limit line go above the upper limit line
                newY = UpperLimitLine.YValues(index) - m_LimitLineDragOffset
            End If
            If newY < LowerLimitLine.GetVertAxis.Minimum Then 'Do not let lower drag point go less than the minimum boundary of the axis
                newY = LowerLimitLine.GetVertAxis.Minimum
            End If

            Return CSng(newY)
        End If

    End Function

    '======================================================================================
    '= Procedure: ProcessDialogKey()
    '=
    '= Abstract: Handles key events
    '=
    '= Inputs: keyData
    '=
    '= Outputs: True if the key was handled
    '======================================================================================
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Handled keys return True, so Tab and the arrows stay with the chart instead of moving
        ' focus.
        Select Case keyData  'keys pressed during chart use
            Case Keys.Tab
                If m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower Then
                    m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper
                ElseIf m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper Then
                    m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower
                Else
                    ' From no selection, Tab starts on the upper line and takes focus so later
                    ' arrow keys reach this control.
                    m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper
                    TChart1.Focus()
                End If
                ' With no point selected, Tab starts at the first point.
                If m_PointIndex = -1 Then
                    m_PointIndex = 0
                End If
                Return True
            Case Keys.Left
                PiShiftSelectedPoint(-1)
                Return True
            Case Keys.Right
                PiShiftSelectedPoint(1)
                Return True
            Case Keys.Down
                ' The step size follows the stored AFRMode, which PiSetDeviceConfigurationValues
                ' writes from m_AFRMode. Up and Down are consumed even when no line is selected.
                If m_WidebandEthanolBoost.DeviceConfigurationData.AFRMode = 0 Then
                    If m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower Then
                        PiIncrementLowerLine(m_PointIndex, -m_MANUALLIMITADJUSTMENT_AFR)
                    ElseIf m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper Then
                        PiIncrementUpperLine(m_PointIndex, -m_MANUALLIMITADJUSTMENT_AFR)
                    End If
                Else
                    If m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower Then
                        PiIncrementLowerLine(m_PointIndex, -m_MANUALLIMITADJUSTMENT_LAMBDA)
                    ElseIf m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper Then
                        PiIncrementUpperLine(m_PointIndex, -m_MANUALLIMITADJUSTMENT_LAMBDA)
                    End If
                End If
                Return True
            Case Keys.Up
                If m_WidebandEthanolBoost.DeviceConfigurationData.AFRMode = 0 Then
                    If m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower Then
                        PiIncrementLowerLine(m_PointIndex, m_MANUALLIMITADJUSTMENT_AFR)
                    ElseIf m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper Then
                        PiIncrementUpperLine(m_PointIndex, m_MANUALLIMITADJUSTMENT_AFR)
                    End If
                Else
                    If m_eCurrentDragPointSeries = eCurrentDragPointSeries.Lower Then
                        PiIncrementLowerLine(m_PointIndex, m_MANUALLIMITADJUSTMENT_LAMBDA)
                    ElseIf m_eCurrentDragPointSeries = eCurrentDragPointSeries.Upper Then
                        PiIncrementUpperLine(m_PointIndex, m_MANUALLIMITADJUSTMENT_LAMBDA)
                    End If
                End If
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    '======================================================================================
    '= Procedure: PiIncrementLowerLine()
    '=
    '= Abstract: Change the LowerLimitline's Y value by the increment
    '=
    '= Inputs: index= index of the point in the LowerLimitLine where the drag point is
    '=         increment= amount to add to the Y value
    '=
    '= Outputs: None
    '======================================================================================
    Private Sub PiIncrementLowerLine(ByVal index As Integer, ByVal increment As Single)
        Dim originalYPosition As Double

        originalYPosition = TCLowerLimitLine.YValues(index)

        ' Unlike the upper line, the axis minimum is never extended; the point is held at it
        ' instead.
        If originalYPosition + increment < TCLowerLimitLine.GetVertAxis.Minimum Then
            TCLowerLimitLine.YValues(index) = TCLowerLimitLine.GetVertAxis.Minimum
        ElseIf originalYPosition + increment > TCUpperLimitLine.YValues(index) - m_LimitLineDragOffset Then
            TCLowerLimitLine.YValues(index) = TCUpperLimitLine.YValues(index) - m_LimitLineDragOffset
        Else
            TCLowerLimitLine.YValues(index) += increment
        End If
    End Sub

    '======================================================================================
    '= Procedure: PiIncrementUpperLine()
    '=
    '= Abstract: Change the UpperLimitline's Y value by the increment
    '=
    '= Inputs: index= index of the point in the UpperLimitLine where the drag point is
    '=         increment= amount to add to the Y value
    '=
    '= Outputs: None
    '======================================================================================
    Private Sub PiIncrementUpperLine(ByVal index As Integer, ByVal increment As Single)
        Dim originalYPosition As Double

        originalYPosition = TCUpperLimitLine.YValues(index)

        ' Past the axis top, the axis maximum and the point rise together by one step. This is
        ' capped at 18.5 for AFR and m_MAXDISPLAYEDLAMBDA for lambda. With a maximum of 18.0 and a
        ' step of 0.1 the axis becomes 18.1; once a step would pass the cap, the key does nothing.
        If originalYPosition + increment > TCUpperLimitLine.GetVertAxis.Maximum Then
            If m_AFRMode = eAFRMode.AFR Then
                If TChart1.Axes.Left.Maximum + increment <= m_MAXDISPLAYEDAFR Then
                    TChart1.Axes.Left.Maximum += increment
                    TCUpperLimitLine.YValues(index) += increment
                End If
            ElseIf m_AFRMode = eAFRMode.Lambda Then
                If TChart1.Axes.Left.Maximum + increment <= m_MAXDISPLAYEDLAMBDA Then
                    TChart1.Axes.Left.Maximum += increment
                    TCUpperLimitLine.YValues(index) += increment
                End If
            End If
        ElseIf originalYPosition + increment < TCLowerLimitLine.YValues(index) + m_LimitLineDragOffset Then
            TCUpperLimitLine.YValues(index) = TCLowerLimitLine.YValues(index) + m_LimitLineDragOffset
        Else
            TCUpperLimitLine.YValues(index) += increment
        End If
    End Sub

    '======================================================================================
    '= Procedure: PiShiftSelectedPoint()
    '=
    '= Abstract: Shift the point on the trim limit areas
    '=
    '= Inputs: index, which is constant that determines whether to increment or deincrement
    '=         the point
    '=
    '= Outputs: None
    '======================================================================================
    Private Sub PiShiftSelectedPoint(ByVal index As Integer)
        ' Left and Right stop at the bounds of m_UpperAFROffsets and do not wrap.
        If m_PointIndex + index >= m_UpperAFROffsets.GetLowerBound(0) And m_PointIndex + index <= m_UpperAFROffsets.GetUpperBound(0) Then
            m_PointIndex += index
        End If
    End Sub

    '======================================================================================
    '= Procedure:  PiUpdateTChartLimitLines()
    '=
    '= Abstract: Clear and set the upper and lower limit lines
    '=
    '= Inputs: None
    '=
    '= Outputs: None
    '=
    '= Uses: CWidebandEthanolBoost model
    '======================================================================================
    Private Sub PiUpdateTChartLimitLines()
        ' Both lines take the same m_BreakPoints X values, so index i is the same pressure on
        ' each line. The crossing checks that read the other line's YValues(index) depend on this.
        TCUpperLimitLine.Clear()
        TCLowerLimitLine.Clear()
        With m_WidebandEthanolBoost
            TCUpperLimitLine.Add(m_BreakPoints, .DeviceConfigurationData.UpperLimit)
            TCLowerLimitLine.Add(m_BreakPoints, .DeviceConfigurationData.LowerLimit)
        End With
    End Sub

End Class
