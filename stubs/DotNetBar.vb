' Stand-in for the DevComponents DotNetBar Slider control that the page uses: a captioned horizontal slider.
Namespace DevComponents.DotNetBar.Controls

    Public Class Slider
        Inherits Control

        Private m_Min As Integer = 0
        Private m_Max As Integer = 100
        Private m_Value As Integer = 0
        Private m_Dragging As Boolean

        Public Event ValueChanged(sender As Object, e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            Size = New Size(200, 23)
            TabStop = True
        End Sub

        Public Property Minimum As Integer
            Get
                Return m_Min
            End Get
            Set(value As Integer)
                m_Min = value
                If m_Max < m_Min Then m_Max = m_Min
                Me.Value = m_Value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return m_Max
            End Get
            Set(value As Integer)
                m_Max = value
                If m_Min > m_Max Then m_Min = m_Max
                Me.Value = m_Value
                Invalidate()
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return m_Value
            End Get
            Set(value As Integer)
                value = Math.Max(m_Min, Math.Min(m_Max, value))
                If value = m_Value Then Return
                m_Value = value
                Invalidate()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' The track: right of the caption, inset by half a thumb at each end.
        Private Function Track() As Rectangle
            Dim left As Integer = If(String.IsNullOrEmpty(Text), 0, TextRenderer.MeasureText(Text, Font).Width + 4) + 5
            Return New Rectangle(left, ClientSize.Height \ 2 - 2, Math.Max(1, ClientSize.Width - left - 5), 4)
        End Function

        Private Function ThumbX() As Integer
            Dim t As Rectangle = Track()
            Return t.Left + CInt((m_Value - m_Min) * t.Width / Math.Max(1, m_Max - m_Min))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim t As Rectangle = Track()
            TextRenderer.DrawText(g, Text, Font, New Rectangle(0, 0, t.Left - 4, ClientSize.Height),
                                  If(Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            g.FillRectangle(SystemBrushes.ControlDark, t)
            g.FillRectangle(If(Enabled, SystemBrushes.Highlight, SystemBrushes.GrayText), t.Left, t.Top, ThumbX() - t.Left, t.Height)
            Dim thumb As New Rectangle(ThumbX() - 4, 2, 8, ClientSize.Height - 5)
            g.FillRectangle(SystemBrushes.ControlLightLight, thumb)
            g.DrawRectangle(SystemPens.ControlDarkDark, thumb)
        End Sub

        Private Sub SetFromX(x As Integer)
            Dim t As Rectangle = Track()
            Value = m_Min + CInt(Math.Round((x - t.Left) * (m_Max - m_Min) / t.Width))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            m_Dragging = e.Button = MouseButtons.Left AndAlso e.X >= Track().Left - 5
            If m_Dragging Then SetFromX(e.X)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_Dragging Then SetFromX(e.X)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            m_Dragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return keyData = Keys.Left OrElse keyData = Keys.Right OrElse keyData = Keys.Up OrElse keyData = Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Select Case e.KeyCode
                Case Keys.Left, Keys.Down : Value -= 1 : e.Handled = True
                Case Keys.Right, Keys.Up : Value += 1 : e.Handled = True
            End Select
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
    End Class

End Namespace
