' Stand-in for the DevExpress XtraEditors, XtraTab and XtraGauges controls that the page uses: labels, radio groups, range track bars, tab control and circular gauges.
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Win.Gauges.Circular

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
    End Enum

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Structure TrackBarRange
        Public Sub New(minimum As Integer, maximum As Integer)
            Me.Minimum = minimum
            Me.Maximum = maximum
        End Sub
        Public Property Minimum As Integer
        Public Property Maximum As Integer
    End Structure

    Public Class RadioGroupItem
        Public Sub New(value As Object, description As String)
            Me.Value = value
            Me.Description = description
        End Sub
        Public Property Value As Object
        Public Property Description As String
    End Class

    Public Class RadioGroupItemCollection
        Inherits List(Of RadioGroupItem)
    End Class

    Public Class RepositoryItemRadioGroup
        Public ReadOnly Property Items As New RadioGroupItemCollection()
    End Class

    Public Class RepositoryItemRangeTrackBar
        Public Property Minimum As Integer = 0
        Public Property Maximum As Integer = 10
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Class LabelControl
        Inherits Label
        Public Sub New()
            AutoSize = True
        End Sub
    End Class

    Public Class RadioGroup
        Inherits Control

        Private m_Index As Integer = -1

        Public Event SelectedIndexChanged(sender As Object, e As EventArgs)
        Public Event EditValueChanged(sender As Object, e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Properties = New Repository.RepositoryItemRadioGroup()
            Size = New Size(100, 96)
        End Sub

        Public ReadOnly Property Properties As Repository.RepositoryItemRadioGroup

        Public Property SelectedIndex As Integer
            Get
                Return m_Index
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= Properties.Items.Count Then value = -1
                If value = m_Index Then Return
                m_Index = value
                Invalidate()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property EditValue As Object
            Get
                If m_Index < 0 OrElse m_Index >= Properties.Items.Count Then Return Nothing
                Return Properties.Items(m_Index).Value
            End Get
            Set(value As Object)
                Dim found As Integer = -1
                If value IsNot Nothing Then
                    For i As Integer = 0 To Properties.Items.Count - 1
                        If Object.Equals(Properties.Items(i).Value, value) Then found = i : Exit For
                    Next
                End If
                SelectedIndex = found
            End Set
        End Property

        Private Function RowHeight() As Integer
            Return Math.Max(Font.Height + 4, (ClientSize.Height - 4) \ Math.Max(1, Properties.Items.Count))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            Dim textColor As Color = If(Enabled, ForeColor, SystemColors.GrayText)
            Dim rowH As Integer = RowHeight()
            Dim d As Integer = Math.Min(Font.Height, 14)
            For i As Integer = 0 To Properties.Items.Count - 1
                Dim y As Integer = 2 + i * rowH
                Dim circle As New Rectangle(4, y + (rowH - d) \ 2, d - 1, d - 1)
                g.FillEllipse(Brushes.White, circle)
                g.DrawEllipse(SystemPens.ControlDark, circle)
                If i = m_Index Then
                    Using b As New SolidBrush(textColor)
                        g.FillEllipse(b, Rectangle.Inflate(circle, -d \ 4, -d \ 4))
                    End Using
                End If
                Dim textRect As New Rectangle(d + 8, y, ClientSize.Width - d - 10, rowH)
                TextRenderer.DrawText(g, Properties.Items(i).Description, Font, textRect, textColor,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            Next
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        End Sub

        ''' <summary>
        ''' In this stub only left-button clicks change the selection and no keyboard handling
        ''' exists, whereas the DevExpress RadioGroup can also be moved with the arrow keys.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim i As Integer = (e.Y - 2) \ RowHeight()
            If e.Y >= 2 AndAlso i < Properties.Items.Count Then SelectedIndex = i
        End Sub
    End Class

    Public Class RangeTrackBarControl
        Inherits Control

        Private Const Edge As Integer = 8
        Private m_Value As Repository.TrackBarRange
        Private m_Drag As Integer = -1   ' -1 none, 0 undecided, 1 minimum thumb, 2 maximum thumb

        Public Event EditValueChanged(sender As Object, e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Properties = New Repository.RepositoryItemRangeTrackBar()
            Size = New Size(200, 45)
        End Sub

        Public ReadOnly Property Properties As Repository.RepositoryItemRangeTrackBar

        Public Property Value As Repository.TrackBarRange
            Get
                Return m_Value
            End Get
            Set(value As Repository.TrackBarRange)
                EditValue = value
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return m_Value
            End Get
            Set(value As Object)
                If Not TypeOf value Is Repository.TrackBarRange Then Return
                Dim r As Repository.TrackBarRange = CType(value, Repository.TrackBarRange)
                Dim lo As Integer = Clamp(Math.Min(r.Minimum, r.Maximum))
                Dim hi As Integer = Clamp(Math.Max(r.Minimum, r.Maximum))
                If lo = m_Value.Minimum AndAlso hi = m_Value.Maximum Then Return
                m_Value = New Repository.TrackBarRange(lo, hi)
                Invalidate()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Function Clamp(v As Integer) As Integer
            Return Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, v))
        End Function

        Private Function TrackY() As Integer
            Return Math.Min(ClientSize.Height \ 2, 14)
        End Function

        Private Function XOf(v As Integer) As Integer
            Dim span As Integer = Math.Max(1, Properties.Maximum - Properties.Minimum)
            Return Edge + CInt((Clamp(v) - Properties.Minimum) * (ClientSize.Width - 2 * Edge) / span)
        End Function

        Private Function ValueAt(x As Integer) As Integer
            Dim w As Integer = Math.Max(1, ClientSize.Width - 2 * Edge)
            Return Clamp(Properties.Minimum + CInt(Math.Round((x - Edge) * (Properties.Maximum - Properties.Minimum) / w)))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim y As Integer = TrackY()
            Dim x0 As Integer = XOf(m_Value.Minimum), x1 As Integer = XOf(m_Value.Maximum)
            g.FillRectangle(SystemBrushes.ControlDark, Edge, y - 2, ClientSize.Width - 2 * Edge, 4)
            g.FillRectangle(If(Enabled, SystemBrushes.Highlight, SystemBrushes.GrayText), x0, y - 3, x1 - x0, 6)
            Dim span As Integer = Properties.Maximum - Properties.Minimum
            If span > 0 AndAlso span <= 100 Then
                For v As Integer = Properties.Minimum To Properties.Maximum
                    Dim x As Integer = XOf(v)
                    g.DrawLine(SystemPens.ControlDark, x, y + 10, x, y + If(v = Properties.Minimum OrElse v = Properties.Maximum, 16, 13))
                Next
            End If
            For Each x As Integer In New Integer() {x0, x1}
                Dim thumb As New Rectangle(x - 5, y - 8, 10, 16)
                g.FillRectangle(SystemBrushes.ControlLightLight, thumb)
                g.DrawRectangle(SystemPens.ControlDarkDark, thumb)
            Next
        End Sub

        ''' <summary>
        ''' In this stub the thumbs move only by left-button mouse dragging and no keyboard handling
        ''' exists, whereas DevExpress track bars also respond to the arrow keys.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim x0 As Integer = XOf(m_Value.Minimum), x1 As Integer = XOf(m_Value.Maximum)
            If x0 = x1 Then
                m_Drag = If(e.X < x0 - 2, 1, If(e.X > x1 + 2, 2, 0))
            Else
                m_Drag = If(Math.Abs(e.X - x0) <= Math.Abs(e.X - x1), 1, 2)
            End If
            DragTo(e.X)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_Drag >= 0 AndAlso (e.Button And MouseButtons.Left) = MouseButtons.Left Then DragTo(e.X)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            m_Drag = -1
            MyBase.OnMouseUp(e)
        End Sub

        Private Sub DragTo(x As Integer)
            Dim v As Integer = ValueAt(x)
            If m_Drag = 0 Then
                If v < m_Value.Minimum Then
                    m_Drag = 1
                ElseIf v > m_Value.Maximum Then
                    m_Drag = 2
                Else
                    Return
                End If
            End If
            If m_Drag = 1 Then
                EditValue = New Repository.TrackBarRange(Math.Min(v, m_Value.Maximum), m_Value.Maximum)
            ElseIf m_Drag = 2 Then
                EditValue = New Repository.TrackBarRange(m_Value.Minimum, Math.Max(v, m_Value.Minimum))
            End If
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTab

    Public Class TabPageChangedEventArgs
        Inherits EventArgs
        Public Sub New(prevPage As XtraTabPage, page As XtraTabPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub
        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
    End Class

    Public Class XtraTabPage
        Inherits Panel
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Sub
    End Class

    Public Class XtraTabPageCollection
        Private ReadOnly m_Owner As XtraTabControl
        Private ReadOnly m_Pages As New List(Of XtraTabPage)

        Friend Sub New(owner As XtraTabControl)
            m_Owner = owner
        End Sub

        Public Sub Add(page As XtraTabPage)
            If page Is Nothing OrElse m_Pages.Contains(page) Then Return
            m_Pages.Add(page)
            m_Owner.PageAdded(page)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As XtraTabPage
            Get
                Return m_Pages(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_Pages.Count
            End Get
        End Property

        Friend Function IndexOf(page As XtraTabPage) As Integer
            Return m_Pages.IndexOf(page)
        End Function
    End Class

    Public Class XtraTabControl
        Inherits Control

        Private m_Selected As Integer = -1

        Public Event SelectedPageChanged(sender As Object, e As TabPageChangedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            TabPages = New XtraTabPageCollection(Me)
            Size = New Size(300, 200)
        End Sub

        Public ReadOnly Property TabPages As XtraTabPageCollection

        Public Property SelectedTabPageIndex As Integer
            Get
                Return m_Selected
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= TabPages.Count OrElse value = m_Selected Then Return
                Dim prev As XtraTabPage = SelectedTabPage
                m_Selected = value
                ShowSelected()
                RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs(prev, SelectedTabPage))
            End Set
        End Property

        Public Property SelectedTabPage As XtraTabPage
            Get
                If m_Selected < 0 Then Return Nothing
                Return TabPages(m_Selected)
            End Get
            Set(value As XtraTabPage)
                SelectedTabPageIndex = TabPages.IndexOf(value)
            End Set
        End Property

        Friend Sub PageAdded(page As XtraTabPage)
            Controls.Add(page)
            ' The first page becomes the selected one without an event, as nothing was selected before.
            If m_Selected < 0 Then m_Selected = 0
            ShowSelected()
        End Sub

        Private Function HeaderHeight() As Integer
            Return Font.Height + 8
        End Function

        Private Function HeaderRect(index As Integer) As Rectangle
            Dim x As Integer = 2
            For i As Integer = 0 To index
                Dim w As Integer = TextRenderer.MeasureText(If(TabPages(i).Text, ""), Font).Width + 16
                If i = index Then Return New Rectangle(x, 2, w, HeaderHeight() - 2)
                x += w
            Next
            Return Rectangle.Empty
        End Function

        Private Sub ShowSelected()
            For i As Integer = 0 To TabPages.Count - 1
                TabPages(i).SetBounds(0, HeaderHeight(), ClientSize.Width, Math.Max(0, ClientSize.Height - HeaderHeight()))
                TabPages(i).Visible = (i = m_Selected)
            Next
            Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            ShowSelected()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim h As Integer = HeaderHeight()
            g.DrawLine(SystemPens.ControlDark, 0, h - 1, ClientSize.Width, h - 1)
            For i As Integer = 0 To TabPages.Count - 1
                Dim r As Rectangle = HeaderRect(i)
                If i = m_Selected Then
                    r = New Rectangle(r.X, r.Y - 2, r.Width, r.Height + 2)
                    Using b As New SolidBrush(TabPages(i).BackColor)
                        g.FillRectangle(b, r)
                    End Using
                Else
                    g.FillRectangle(SystemBrushes.ControlLight, r)
                End If
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width, r.Height - 1)
                TextRenderer.DrawText(g, TabPages(i).Text, Font, r, If(Enabled, ForeColor, SystemColors.GrayText),
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse e.Y >= HeaderHeight() Then Return
            For i As Integer = 0 To TabPages.Count - 1
                If HeaderRect(i).Contains(e.Location) Then SelectedTabPageIndex = i : Return
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGauges.Core.Drawing

    Public MustInherit Class BaseShader
        ' The text inside the brackets: "Opacity[0]" gives "0".
        Protected Shared Function Inner(text As String) As String
            If text Is Nothing Then Return ""
            Dim a As Integer = text.IndexOf("["c), b As Integer = text.LastIndexOf("]"c)
            If a < 0 OrElse b <= a Then Return ""
            Return text.Substring(a + 1, b - a - 1)
        End Function
    End Class

    Public Class OpacityShader
        Inherits BaseShader
        Friend ReadOnly Opacity As Single = 1

        Public Sub New(text As String)
            Dim v As Double
            If Double.TryParse(Inner(text).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                Opacity = CSng(Math.Max(0, Math.Min(1, v)))
            End If
        End Sub
    End Class

    Public Class StyleShader
        Inherits BaseShader
        Friend ReadOnly Color1 As Color = Color.Empty
        Friend ReadOnly Color2 As Color = Color.Empty

        ' "Colors[Style1:Red;Style2:White]": each part is name:colour, the colour a name or #RRGGBB.
        Public Sub New(text As String)
            Dim parts As String() = Inner(text).Split(";"c)
            For i As Integer = 0 To Math.Min(parts.Length, 2) - 1
                Dim c As Color = Color.Empty
                Try
                    c = ColorTranslator.FromHtml(parts(i).Substring(parts(i).IndexOf(":"c) + 1).Trim())
                Catch ex As Exception
                End Try
                If i = 0 Then Color1 = c Else Color2 = c
            Next
        End Sub
    End Class

    Public MustInherit Class BrushObject
    End Class

    Public Class SolidBrushObject
        Inherits BrushObject
        Public Sub New(color As Color)
            Me.Color = color
        End Sub
        Public Property Color As Color
    End Class

End Namespace

Namespace DevExpress.XtraGauges.Core.Model

    Public Interface IRange
    End Interface

    Public Enum NeedleShapeType
        Simple = 0
        Thin = 1
        Tapered = 2
        Arrow = 3
        Wide = 4
        Pointed = 5
        Bar = 6
        Spear = 7
        Diamond = 8
        Triangle = 9
        Rounded = 10
    End Enum

    Public Class RangeAppearance
        Public Property ContentBrush As BrushObject = New SolidBrushObject(Color.Transparent)
    End Class

    Public Class ArcScaleRange
        Implements IRange
        Public Property Name As String
        Public Property StartValue As Single
        Public Property EndValue As Single
        Public ReadOnly Property AppearanceRange As New RangeAppearance()
    End Class

    Public Class RangeCollection
        Inherits List(Of IRange)

        Public Shadows Sub AddRange(items As IRange())
            If items Is Nothing Then Return
            For Each r As IRange In items
                If r IsNot Nothing AndAlso Not Contains(r) Then Add(r)
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGauges.Win.Gauges.Circular

    Public Class ArcScaleComponent
        Private m_Value As Single
        Private m_Updating As Integer

        Public Property Name As String
        Public Property MinValue As Single = 0
        Public Property MaxValue As Single = 100
        Public Property StartAngle As Single = -225
        Public Property EndAngle As Single = 45
        Public ReadOnly Property Ranges As New RangeCollection()
        Public Property Shader As BaseShader

        Public Property Value As Single
            Get
                Return m_Value
            End Get
            Set(value As Single)
                If value = m_Value Then Return
                m_Value = value
                If m_Updating = 0 Then Win.GaugeControl.RepaintFor(Me)
            End Set
        End Property

        Public Sub BeginUpdate()
            m_Updating += 1
        End Sub

        Public Sub EndUpdate()
            If m_Updating > 0 Then m_Updating -= 1
            If m_Updating = 0 Then Win.GaugeControl.RepaintFor(Me)
        End Sub

        ' Screen angle in degrees of a value, clamped to the scale.
        Friend Function AngleOf(v As Single) As Single
            Dim span As Single = MaxValue - MinValue
            If span = 0 Then Return StartAngle
            Dim t As Single = Math.Max(0, Math.Min(1, (v - MinValue) / span))
            Return StartAngle + t * (EndAngle - StartAngle)
        End Function
    End Class

    Public Class ArcScaleBackgroundLayerComponent
        Public Property Name As String
        Public Property ArcScale As ArcScaleComponent
        Public Property Shader As BaseShader
    End Class

    Public Class ArcScaleNeedleComponent
        Public Property Name As String
        Public Property ArcScale As ArcScaleComponent
        ''' <summary>
        ''' ShapeType is stored but never read when painting: this stub draws every needle as the
        ''' same four-point polygon in PaintNeedle, whereas DevExpress draws the needle in the
        ''' chosen shape.
        ''' </summary>
        Public Property ShapeType As NeedleShapeType
        Public Property Shader As BaseShader
    End Class

    ''' <summary>
    ''' This stub's GaugeControl never paints range bars; they only count in Uses, so a change to
    ''' their scale still repaints the control, whereas DevExpress draws them along the arc.
    ''' </summary>
    Public Class ArcScaleRangeBarComponent
        Public Property Name As String
        Public Property ArcScale As ArcScaleComponent
        Public Property Shader As BaseShader
    End Class

    Public Class CircularGauge
        Public Property Name As String
        Public ReadOnly Property Scales As New List(Of ArcScaleComponent)
        Public ReadOnly Property BackgroundLayers As New List(Of ArcScaleBackgroundLayerComponent)
        Public ReadOnly Property Needles As New List(Of ArcScaleNeedleComponent)
        Public ReadOnly Property RangeBars As New List(Of ArcScaleRangeBarComponent)

        Friend Function Uses(scale As ArcScaleComponent) As Boolean
            Return Scales.Contains(scale) OrElse Needles.Exists(Function(n) n.ArcScale Is scale) OrElse
                   BackgroundLayers.Exists(Function(b) b.ArcScale Is scale) OrElse RangeBars.Exists(Function(r) r.ArcScale Is scale)
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraGauges.Win

    Public Class GaugeControl
        Inherits Control

        ' Scales do not know their control, so a change is announced to every live GaugeControl.
        Private Shared Event ScaleChanged(scale As ArcScaleComponent)

        Public Property BorderStyle As XtraEditors.Controls.BorderStyles
        Public ReadOnly Property Gauges As New List(Of CircularGauge)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            AddHandler ScaleChanged, AddressOf OnScaleChanged
            Size = New Size(250, 250)
        End Sub

        Friend Shared Sub RepaintFor(scale As ArcScaleComponent)
            RaiseEvent ScaleChanged(scale)
        End Sub

        Private Sub OnScaleChanged(scale As ArcScaleComponent)
            If Gauges.Exists(Function(g) g.Uses(scale)) Then Invalidate()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler ScaleChanged, AddressOf OnScaleChanged
            MyBase.Dispose(disposing)
        End Sub

        ' A colour as the shader shows it: faded by an OpacityShader, or the default.
        Private Shared Function Shade(shader As BaseShader, c As Color) As Color
            Dim o As OpacityShader = TryCast(shader, OpacityShader)
            If o Is Nothing Then Return c
            Return Color.FromArgb(CInt(c.A * o.Opacity), c)
        End Function

        Private Shared Function PointAt(cx As Single, cy As Single, r As Single, angle As Single) As PointF
            Dim a As Double = angle * Math.PI / 180
            Return New PointF(CSng(cx + r * Math.Cos(a)), CSng(cy + r * Math.Sin(a)))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            Dim side As Single = Math.Min(ClientSize.Width, ClientSize.Height)
            Dim cx As Single = ClientSize.Width / 2.0F, cy As Single = ClientSize.Height / 2.0F
            Dim radius As Single = side / 2 * 0.9F
            If radius >= 4 Then
                For Each gauge As CircularGauge In Gauges
                    For Each layer As ArcScaleBackgroundLayerComponent In gauge.BackgroundLayers
                        Using p As New Pen(Shade(layer.Shader, SystemColors.ControlDark), 2)
                            If p.Color.A > 0 Then g.DrawEllipse(p, cx - radius, cy - radius, 2 * radius, 2 * radius)
                        End Using
                    Next
                    For Each scale As ArcScaleComponent In gauge.Scales
                        PaintScale(g, scale, cx, cy, radius * 0.85F)
                    Next
                    For Each needle As ArcScaleNeedleComponent In gauge.Needles
                        PaintNeedle(g, needle, cx, cy, radius * 0.8F)
                    Next
                Next
            End If
            If BorderStyle <> XtraEditors.Controls.BorderStyles.NoBorder Then
                g.DrawRectangle(SystemPens.ControlDark, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            End If
        End Sub

        Private Sub PaintScale(g As Graphics, scale As ArcScaleComponent, cx As Single, cy As Single, r As Single)
            Dim sweep As Single = scale.EndAngle - scale.StartAngle
            Dim c As Color = Shade(scale.Shader, ForeColor)
            If c.A > 0 AndAlso sweep <> 0 Then
                Using p As New Pen(c, 2)
                    g.DrawArc(p, cx - r, cy - r, 2 * r, 2 * r, scale.StartAngle, sweep)
                    For i As Integer = 0 To 50
                        Dim a As Single = scale.StartAngle + sweep * i / 50
                        Dim len As Single = If(i Mod 5 = 0, r * 0.1F, r * 0.05F)
                        g.DrawLine(p, PointAt(cx, cy, r, a), PointAt(cx, cy, r - len, a))
                    Next
                End Using
            End If
            For Each range As ArcScaleRange In scale.Ranges.OfType(Of ArcScaleRange)()
                Dim brush As SolidBrushObject = TryCast(range.AppearanceRange.ContentBrush, SolidBrushObject)
                If brush Is Nothing OrElse brush.Color.A = 0 Then Continue For
                Dim a1 As Single = scale.AngleOf(range.StartValue), a2 As Single = scale.AngleOf(range.EndValue)
                If Math.Abs(a2 - a1) < 0.01 Then Continue For
                Dim rr As Single = r * 0.85F
                Using p As New Pen(brush.Color, r * 0.12F)
                    g.DrawArc(p, cx - rr, cy - rr, 2 * rr, 2 * rr, a1, a2 - a1)
                End Using
            Next
        End Sub

        Private Sub PaintNeedle(g As Graphics, needle As ArcScaleNeedleComponent, cx As Single, cy As Single, r As Single)
            If needle.ArcScale Is Nothing Then Return
            Dim style As StyleShader = TryCast(needle.Shader, StyleShader)
            Dim c As Color = Color.OrangeRed, hub As Color = Color.DimGray
            If style IsNot Nothing AndAlso Not style.Color1.IsEmpty Then c = style.Color1
            If style IsNot Nothing AndAlso Not style.Color2.IsEmpty Then hub = style.Color2
            c = Shade(needle.Shader, c)
            If c.A = 0 Then Return
            Dim a As Single = needle.ArcScale.AngleOf(needle.ArcScale.Value)
            Dim w As Single = Math.Max(2, r * 0.05F)
            Dim pts As PointF() = {PointAt(cx, cy, r, a), PointAt(cx, cy, w, a + 90), PointAt(cx, cy, r * 0.15F, a + 180), PointAt(cx, cy, w, a - 90)}
            Using b As New SolidBrush(c), hb As New SolidBrush(hub)
                g.FillPolygon(b, pts)
                g.FillEllipse(hb, cx - w, cy - w, 2 * w, 2 * w)
            End Using
        End Sub
    End Class

End Namespace
