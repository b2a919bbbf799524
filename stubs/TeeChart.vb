' Stand-in for the Steema TeeChart chart control: TChart (axes, panel margins, header, legend), Points/Line series, the DragPoint/NearestPoint/MarksTip/Annotation tools and Graphics3D drawing.

Namespace Steema.TeeChart

    ''' <summary>
    ''' Paints a chart control with a dark default background, one left axis and one bottom axis,
    ''' its series and its tools, all in OnPaint. Most setters that change what is shown call
    ''' TChart.Redraw, which invalidates the owning chart. A series or tool therefore repaints only
    ''' once it is attached, either through the chart's collections or through its own Chart
    ''' property. Painting and the CalcPos conversions both work through an AxisMap built on
    ''' PlotRect, which subtracts the margins, header, titles and the widest left-axis label.
    ''' Because of that, screen positions and values stay exact inverses of each other. Mouse events
    ''' on the chart drive the tools: DragPoint sets the Y of the point within 8 px, NearestPoint
    ''' circles the nearest point, and MarksTip shows a tooltip after MouseDelay ms over a point
    ''' within 4 px. After drawing, AfterDraw receives a Graphics3D wrapping the same Graphics.
    ''' </summary>
    Public Class AxisTitle
        Public Property Caption As String = ""
    End Class

    Public Class ChartTitle
        Public Property Text As String = ""
    End Class

    Public Class Legend
        Public Property Visible As Boolean = True
    End Class

    ''' <summary>Outer margins of the chart in pixels; the plot rectangle lies inside them, after room for labels and titles.</summary>
    Public Class ChartPanel
        Friend Chart As TChart
        Private m_L As Integer = 10, m_T As Integer = 10, m_R As Integer = 15, m_B As Integer = 10
        Public Property MarginLeft As Integer
            Get
                Return m_L
            End Get
            Set(value As Integer)
                m_L = value : TChart.Redraw(Chart)
            End Set
        End Property
        Public Property MarginTop As Integer
            Get
                Return m_T
            End Get
            Set(value As Integer)
                m_T = value : TChart.Redraw(Chart)
            End Set
        End Property
        Public Property MarginRight As Integer
            Get
                Return m_R
            End Get
            Set(value As Integer)
                m_R = value : TChart.Redraw(Chart)
            End Set
        End Property
        Public Property MarginBottom As Integer
            Get
                Return m_B
            End Get
            Set(value As Integer)
                m_B = value : TChart.Redraw(Chart)
            End Set
        End Property
    End Class

    ''' <summary>Value/pixel mapping of one axis over one plot rectangle (used by painting and by the Calc functions alike).</summary>
    Friend Structure AxisMap
        Public Lo As Double, Hi As Double, P0 As Double, Len As Double, Horizontal As Boolean
        Public Function ToPixel(v As Double) As Integer
            Dim f As Double = (v - Lo) / (Hi - Lo) * Len
            Dim p As Double = If(Horizontal, P0 + f, P0 - f)
            If Double.IsNaN(p) Then p = P0
            Return CInt(Math.Round(Math.Max(-1000000.0, Math.Min(1000000.0, p))))
        End Function
        Public Function ToValue(p As Double) As Double
            Dim f As Double = If(Horizontal, p - P0, P0 - p)
            Return Lo + f / Len * (Hi - Lo)
        End Function
    End Structure

    Public Class Axis
        Friend Chart As TChart
        Friend ReadOnly Horizontal As Boolean
        Private m_Min As Double = 0, m_Max As Double = 10, m_Inc As Double = 0
        Private m_Auto As Boolean = False, m_Visible As Boolean = True

        Friend Sub New(chart As TChart, horizontal As Boolean)
            Me.Chart = chart : Me.Horizontal = horizontal
        End Sub

        Public Property Minimum As Double
            Get
                Return m_Min
            End Get
            Set(value As Double)
                m_Min = value : TChart.Redraw(Chart)
            End Set
        End Property
        Public Property Maximum As Double
            Get
                Return m_Max
            End Get
            Set(value As Double)
                m_Max = value : TChart.Redraw(Chart)
            End Set
        End Property
        ''' <summary>Distance between ticks/labels; 0 (or too fine for the axis) means choose a round step.</summary>
        Public Property Increment As Double
            Get
                Return m_Inc
            End Get
            Set(value As Double)
                m_Inc = value : TChart.Redraw(Chart)
            End Set
        End Property
        ''' <summary>When True the range is taken from the visible series' values instead of Minimum/Maximum.</summary>
        Public Property Automatic As Boolean
            Get
                Return m_Auto
            End Get
            Set(value As Boolean)
                m_Auto = value : TChart.Redraw(Chart)
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                m_Visible = value : TChart.Redraw(Chart)
            End Set
        End Property
        Public ReadOnly Property Title As New AxisTitle()

        ''' <summary>Pixel (chart client coordinates) of an axis value.</summary>
        Public Function CalcPosValue(value As Double) As Integer
            If Chart Is Nothing Then Return 0
            Return GetMap(Chart.PlotRect()).ToPixel(value)
        End Function

        ''' <summary>Axis value at a pixel (chart client coordinates); exact inverse of CalcPosValue.</summary>
        Public Function CalcPosPoint(pixel As Integer) As Double
            If Chart Is Nothing Then Return 0
            Return GetMap(Chart.PlotRect()).ToValue(pixel)
        End Function

        Friend Sub GetRange(ByRef lo As Double, ByRef hi As Double)
            lo = m_Min : hi = m_Max
            If m_Auto AndAlso Chart IsNot Nothing Then
                Dim found As Boolean = False
                For Each s As Styles.Series In Chart.Series
                    If Not s.Visible Then Continue For
                    Dim vl As Styles.ValueList = If(Horizontal, s.XValues, s.YValues)
                    For i As Integer = 0 To vl.Count - 1
                        Dim v As Double = vl(i)
                        If Not found Then lo = v : hi = v : found = True
                        lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
                    Next
                Next
            End If
            If hi = lo OrElse Double.IsNaN(hi - lo) Then hi = lo + 1
        End Sub

        Friend Function GetMap(r As Rectangle) As AxisMap
            Dim m As New AxisMap()
            GetRange(m.Lo, m.Hi)
            m.Horizontal = Horizontal
            If Horizontal Then
                m.P0 = r.Left : m.Len = Math.Max(1, r.Width)
            Else
                m.P0 = r.Bottom : m.Len = Math.Max(1, r.Height)
            End If
            Return m
        End Function

        ''' <summary>Step between labels: Increment, or a round value when Increment is unset or would give too many ticks.</summary>
        Friend Function StepFor(lo As Double, hi As Double, pixels As Double) As Double
            Dim span As Double = Math.Abs(hi - lo)
            If m_Inc > 0 AndAlso span / m_Inc <= 200 Then Return m_Inc
            Dim raw As Double = span / Math.Max(2, pixels / 50)
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            For Each k As Double In New Double() {1, 2, 5, 10}
                If k * mag >= raw Then Return k * mag
            Next
            Return 10 * mag
        End Function

        Friend Function TickValues(m As AxisMap) As List(Of Double)
            Dim res As New List(Of Double)
            Dim lo As Double = Math.Min(m.Lo, m.Hi), hi As Double = Math.Max(m.Lo, m.Hi)
            Dim st As Double = StepFor(lo, hi, m.Len)
            If Not (st > 0) Then Return res
            Dim k As Double = Math.Ceiling(lo / st - 0.000001)
            Do
                Dim v As Double = Math.Round(k * st, 10)
                If v > hi + st * 0.000001 OrElse res.Count > 400 Then Exit Do
                res.Add(If(v = 0, 0.0, v))
                k += 1
            Loop
            Return res
        End Function

        Friend Function LabelText(v As Double, m As AxisMap) As String
            Dim st As Double = StepFor(Math.Min(m.Lo, m.Hi), Math.Max(m.Lo, m.Hi), m.Len)
            Dim cap As Integer = Math.Max(0, CInt(Math.Ceiling(-Math.Log10(st))) + 1)
            Dim d As Integer = 0
            Do While d < Math.Min(cap, 6) AndAlso Math.Abs(Math.Round(st, d) - st) > st * 0.000001
                d += 1
            Loop
            Return v.ToString("F" & d)
        End Function
    End Class

    Public Class Axes
        Friend Sub New(chart As TChart)
            Left = New Axis(chart, False) : Bottom = New Axis(chart, True)
        End Sub
        Public ReadOnly Property Left As Axis
        Public ReadOnly Property Bottom As Axis
    End Class

    Public Class SeriesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Styles.Series)
        Private ReadOnly m_Chart As TChart
        Friend Sub New(chart As TChart)
            m_Chart = chart
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Styles.Series)
            If item Is Nothing OrElse Contains(item) Then Return
            If item.Chart IsNot Nothing Then item.Chart.Series.Remove(item)
            MyBase.InsertItem(index, item)
            item.Attach(m_Chart, Count - 1)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim s As Styles.Series = Me(index)
            MyBase.RemoveItem(index)
            s.Attach(Nothing, 0)
            TChart.Redraw(m_Chart)
        End Sub
        Protected Overrides Sub ClearItems()
            For Each s As Styles.Series In Me
                s.Attach(Nothing, 0)
            Next
            MyBase.ClearItems()
            TChart.Redraw(m_Chart)
        End Sub
    End Class

    Public Class ToolsCollection
        Inherits System.Collections.ObjectModel.Collection(Of Tools.Tool)
        Private ReadOnly m_Chart As TChart
        Friend Sub New(chart As TChart)
            m_Chart = chart
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Tools.Tool)
            If item Is Nothing OrElse Contains(item) Then Return
            If item.Chart IsNot Nothing Then item.Chart.Tools.Remove(item)
            MyBase.InsertItem(index, item)
            item.Attach(m_Chart)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim t As Tools.Tool = Me(index)
            MyBase.RemoveItem(index)
            t.Attach(Nothing)
        End Sub
        Protected Overrides Sub ClearItems()
            For Each t As Tools.Tool In Me
                t.Attach(Nothing)
            Next
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class TChart
        Inherits Control

        Private ReadOnly m_Tip As New ToolTip()
        Private ReadOnly m_TipTimer As New System.Windows.Forms.Timer()
        Private m_TipSeries As Styles.Series, m_TipIndex As Integer = -1
        Private m_Mouse As Point, m_MouseIn As Boolean
        Private m_DragTool As Steema.TeeChart.Tools.DragPoint, m_DragIndex As Integer = -1

        Public Event AfterDraw(sender As Object, g As Drawing.Graphics3D)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Axes = New Axes(Me)
            Series = New SeriesCollection(Me)
            Tools = New ToolsCollection(Me)
            Panel.Chart = Me
            BackColor = Color.FromArgb(36, 36, 40)
            ForeColor = Color.Gainsboro
            Size = New Size(400, 250)
            AddHandler m_TipTimer.Tick, AddressOf TipTimer_Tick
        End Sub

        Public ReadOnly Property Axes As Axes
        Public ReadOnly Property Panel As New ChartPanel()
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Header As New ChartTitle()
        Public ReadOnly Property Legend As New Legend()

        Friend Shared Sub Redraw(c As TChart)
            If c IsNot Nothing Then c.Invalidate()
        End Sub

        ''' <summary>The plot rectangle: client area minus Panel margins, header line, axis labels and titles.</summary>
        Friend Function PlotRect() As Rectangle
            Dim fh As Integer = Font.Height
            Dim l As Integer = Panel.MarginLeft, t As Integer = Panel.MarginTop
            Dim r As Integer = ClientSize.Width - Panel.MarginRight, b As Integer = ClientSize.Height - Panel.MarginBottom
            If Header.Text <> "" Then t += fh + 4
            t += fh \ 2
            If Axes.Bottom.Visible Then b -= fh + 6
            If Axes.Bottom.Title.Caption <> "" Then b -= fh + 2
            If Axes.Left.Title.Caption <> "" Then l += fh + 4
            If Axes.Left.Visible Then
                Dim vm As AxisMap = Axes.Left.GetMap(New Rectangle(0, t, 10, Math.Max(1, b - t)))
                Dim w As Integer = 0
                For Each v As Double In Axes.Left.TickValues(vm)
                    w = Math.Max(w, TextRenderer.MeasureText(Axes.Left.LabelText(v, vm), Font).Width)
                Next
                l += w + 8
            End If
            Return New Rectangle(l, t, Math.Max(1, r - l), Math.Max(1, b - t))
        End Function

        Private Function Mix(a As Color, b As Color, wa As Integer) As Color
            Return Color.FromArgb((a.R * wa + b.R * (4 - wa)) \ 4, (a.G * wa + b.G * (4 - wa)) \ 4, (a.B * wa + b.B * (4 - wa)) \ 4)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim pr As Rectangle = PlotRect()
            Dim hm As AxisMap = Axes.Bottom.GetMap(pr), vm As AxisMap = Axes.Left.GetMap(pr)
            Using fg As New SolidBrush(ForeColor), axPen As New Pen(ForeColor), grid As New Pen(Mix(BackColor, ForeColor, 3))
                If Header.Text <> "" Then
                    Dim sz As Size = TextRenderer.MeasureText(Header.Text, Font)
                    g.DrawString(Header.Text, Font, fg, CSng(pr.Left + (pr.Width - sz.Width) / 2), CSng(Panel.MarginTop))
                End If
                DrawAxis(g, Axes.Bottom, hm, pr, fg, axPen, grid)
                DrawAxis(g, Axes.Left, vm, pr, fg, axPen, grid)
                g.DrawRectangle(axPen, pr)

                Dim st As System.Drawing.Drawing2D.GraphicsState = g.Save()
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                g.SetClip(Rectangle.Inflate(pr, 10, 10))
                For Each s As Styles.Series In Series
                    If s.Visible Then s.Draw(g, hm, vm)
                Next
                For Each t As Steema.TeeChart.Tools.Tool In Tools
                    Dim np As Steema.TeeChart.Tools.NearestPoint = TryCast(t, Steema.TeeChart.Tools.NearestPoint)
                    If np IsNot Nothing AndAlso np.Active AndAlso m_MouseIn Then
                        Dim idx As Integer = Nearest(np.Series, m_Mouse, hm, vm, Integer.MaxValue)
                        If idx >= 0 Then
                            Dim x As Integer = hm.ToPixel(np.Series.XValues(idx)), y As Integer = vm.ToPixel(np.Series.YValues(idx))
                            Using p As New Pen(ForeColor, 2)
                                g.DrawEllipse(p, x - 7, y - 7, 14, 14)
                            End Using
                        End If
                    End If
                Next
                g.Restore(st)
                If Legend.Visible Then DrawLegend(g, pr, fg, axPen)
                For Each t As Steema.TeeChart.Tools.Tool In Tools
                    Dim an As Steema.TeeChart.Tools.Annotation = TryCast(t, Steema.TeeChart.Tools.Annotation)
                    If an IsNot Nothing AndAlso an.Active AndAlso an.Text <> "" Then
                        Dim sz As SizeF = g.MeasureString(an.Text, Font)
                        Dim box As New Rectangle(an.Left, an.Top, CInt(sz.Width) + 8, CInt(sz.Height) + 6)
                        g.FillRectangle(Brushes.White, box)
                        g.DrawRectangle(Pens.Black, box)
                        g.DrawString(an.Text, Font, Brushes.Black, an.Left + 4, an.Top + 3)
                    End If
                Next
            End Using
            RaiseEvent AfterDraw(Me, New Drawing.Graphics3D(g))
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawAxis(g As Graphics, ax As Axis, m As AxisMap, pr As Rectangle, fg As Brush, axPen As Pen, grid As Pen)
            Dim fh As Integer = Font.Height
            If ax.Visible Then
                For Each v As Double In ax.TickValues(m)
                    Dim p As Integer = m.ToPixel(v)
                    Dim txt As String = ax.LabelText(v, m)
                    Dim sz As Size = TextRenderer.MeasureText(txt, Font)
                    If ax.Horizontal Then
                        g.DrawLine(grid, p, pr.Top, p, pr.Bottom)
                        g.DrawLine(axPen, p, pr.Bottom, p, pr.Bottom + 4)
                        g.DrawString(txt, Font, fg, CSng(p - sz.Width / 2), CSng(pr.Bottom + 5))
                    Else
                        g.DrawLine(grid, pr.Left, p, pr.Right, p)
                        g.DrawLine(axPen, pr.Left - 4, p, pr.Left, p)
                        g.DrawString(txt, Font, fg, CSng(pr.Left - 6 - sz.Width), CSng(p - fh / 2))
                    End If
                Next
            End If
            Dim cap As String = ax.Title.Caption
            If cap = "" Then Return
            Dim w As Integer = TextRenderer.MeasureText(cap, Font).Width
            If ax.Horizontal Then
                Dim y As Integer = pr.Bottom + If(ax.Visible, fh + 6, 2)
                g.DrawString(cap, Font, fg, CSng(pr.Left + (pr.Width - w) / 2), CSng(y))
            Else
                Dim st As System.Drawing.Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(Panel.MarginLeft, CSng(pr.Top + (pr.Height + w) / 2))
                g.RotateTransform(-90)
                g.DrawString(cap, Font, fg, 0, 0)
                g.Restore(st)
            End If
        End Sub

        Private Sub DrawLegend(g As Graphics, pr As Rectangle, fg As Brush, axPen As Pen)
            Dim items As New List(Of Styles.Series)
            Dim w As Integer = 0
            For Each s As Styles.Series In Series
                If s.Visible AndAlso s.Title <> "" Then items.Add(s) : w = Math.Max(w, TextRenderer.MeasureText(s.Title, Font).Width)
            Next
            If items.Count = 0 Then Return
            Dim fh As Integer = Font.Height
            Dim box As New Rectangle(pr.Right - w - 30, pr.Top + 4, w + 26, items.Count * (fh + 2) + 4)
            Using bg As New SolidBrush(BackColor)
                g.FillRectangle(bg, box)
            End Using
            g.DrawRectangle(axPen, box)
            For i As Integer = 0 To items.Count - 1
                Dim y As Integer = box.Top + 3 + i * (fh + 2)
                Using br As New SolidBrush(items(i).Color)
                    g.FillRectangle(br, box.Left + 4, y + 3, 12, fh - 6)
                End Using
                g.DrawString(items(i).Title, Font, fg, box.Left + 20, y)
            Next
        End Sub

        ''' <summary>Index of the point of s nearest to pt on screen, within maxDist pixels, or -1.</summary>
        Private Function Nearest(s As Styles.Series, pt As Point, hm As AxisMap, vm As AxisMap, maxDist As Integer) As Integer
            If s Is Nothing OrElse Not s.Visible Then Return -1
            Dim best As Integer = -1, bestD As Double = CDbl(maxDist) * maxDist
            For i As Integer = 0 To s.Count - 1
                Dim dx As Double = hm.ToPixel(s.XValues(i)) - pt.X, dy As Double = vm.ToPixel(s.YValues(i)) - pt.Y
                Dim d As Double = dx * dx + dy * dy
                If d <= bestD Then bestD = d : best = i
            Next
            Return best
        End Function

        Private Function ActiveMarksTip() As Steema.TeeChart.Tools.MarksTip
            For Each t As Steema.TeeChart.Tools.Tool In Tools
                If TypeOf t Is Steema.TeeChart.Tools.MarksTip AndAlso t.Active Then Return DirectCast(t, Steema.TeeChart.Tools.MarksTip)
            Next
            Return Nothing
        End Function

        ''' <summary>The point under pt for a MarksTip: its own series, or else every visible Points series.</summary>
        Private Function TipHit(tip As Steema.TeeChart.Tools.MarksTip, pt As Point, ByRef index As Integer) As Styles.Series
            Dim pr As Rectangle = PlotRect()
            Dim hm As AxisMap = Axes.Bottom.GetMap(pr), vm As AxisMap = Axes.Left.GetMap(pr)
            index = -1
            For Each s As Styles.Series In Series
                If tip.Series IsNot Nothing AndAlso s IsNot tip.Series Then Continue For
                If tip.Series Is Nothing AndAlso Not TypeOf s Is Styles.Points Then Continue For
                Dim i As Integer = Nearest(s, pt, hm, vm, 4)
                If i >= 0 Then index = i : Return s
            Next
            Return Nothing
        End Function

        Private Sub HideTip()
            m_TipTimer.Stop()
            If m_TipIndex >= 0 Then m_Tip.Hide(Me)
            m_TipSeries = Nothing : m_TipIndex = -1
        End Sub

        Private Sub TipTimer_Tick(sender As Object, e As EventArgs)
            m_TipTimer.Stop()
            Dim tip As Steema.TeeChart.Tools.MarksTip = ActiveMarksTip()
            If tip Is Nothing OrElse Not m_MouseIn Then Return
            Dim idx As Integer
            Dim s As Styles.Series = TipHit(tip, m_Mouse, idx)
            If s Is Nothing Then Return
            Dim args As New Steema.TeeChart.Tools.MarksTipGetTextEventArgs(tip.MakeText(s, idx))
            tip.RaiseGetText(args)
            m_TipSeries = s : m_TipIndex = idx
            m_Tip.Show(args.Text, Me, m_Mouse.X + 12, m_Mouse.Y + 16)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim pr As Rectangle = PlotRect()
            Dim hm As AxisMap = Axes.Bottom.GetMap(pr), vm As AxisMap = Axes.Left.GetMap(pr)
            For Each t As Steema.TeeChart.Tools.Tool In Tools
                Dim dp As Steema.TeeChart.Tools.DragPoint = TryCast(t, Steema.TeeChart.Tools.DragPoint)
                If dp Is Nothing OrElse Not dp.Active Then Continue For
                Dim i As Integer = Nearest(dp.Series, e.Location, hm, vm, 8)
                If i >= 0 Then m_DragTool = dp : m_DragIndex = i : Return
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            m_Mouse = e.Location : m_MouseIn = True
            If m_DragTool IsNot Nothing AndAlso (e.Button And MouseButtons.Left) = MouseButtons.Left Then
                If m_DragTool.Series IsNot Nothing AndAlso m_DragIndex < m_DragTool.Series.Count Then
                    m_DragTool.Series(m_DragIndex).Y = m_DragTool.Series.YScreenToValue(e.Y)
                    m_DragTool.RaiseDrag(m_DragIndex)
                    Invalidate()
                End If
            End If
            For Each t As Steema.TeeChart.Tools.Tool In Tools
                If TypeOf t Is Steema.TeeChart.Tools.NearestPoint AndAlso t.Active Then Invalidate() : Exit For
            Next
            Dim tip As Steema.TeeChart.Tools.MarksTip = ActiveMarksTip()
            If tip Is Nothing Then Return
            Dim idx As Integer
            Dim s As Styles.Series = TipHit(tip, e.Location, idx)
            If s IsNot Nothing AndAlso s Is m_TipSeries AndAlso idx = m_TipIndex Then Return
            HideTip()
            If s IsNot Nothing Then
                m_TipTimer.Interval = Math.Max(1, tip.MouseDelay)
                m_TipTimer.Start()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left Then m_DragTool = Nothing : m_DragIndex = -1
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            m_MouseIn = False
            HideTip()
            Invalidate()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                m_TipTimer.Dispose()
                m_Tip.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace Steema.TeeChart.Styles

    Public Enum PointerStyles
        Rectangle
        Circle
        Triangle
        DownTriangle
        Cross
        DiagCross
        Star
        Diamond
        SmallDot
        [Nothing]
        LeftTriangle
        RightTriangle
    End Enum

    Public Enum MarksStyles
        Value
        Percent
        Label
        XY
    End Enum

    Public Class SeriesPointer
        Public Property Style As PointerStyles = PointerStyles.Rectangle
        Public Property HorizSize As Integer = 4
        Public Property VertSize As Integer = 4
        ''' <summary>Outline; Color.Empty means black for filled shapes and the fill colour for the line shapes (Cross, DiagCross, Star).</summary>
        Public Property Pen As New Drawing.ChartPen()
        ''' <summary>Fill; Color.Empty means the series colour.</summary>
        Public Property Color As Color = Color.Empty
        Public Property Visible As Boolean = True

        Friend Function FillColor(seriesColor As Color) As Color
            Return If(Color.IsEmpty, seriesColor, Color)
        End Function

        Friend Function OutlineColor(seriesColor As Color) As Color
            Dim lineShape As Boolean = (Style = PointerStyles.Cross OrElse Style = PointerStyles.DiagCross OrElse Style = PointerStyles.Star)
            If Not Pen.Visible OrElse Pen.Color.IsEmpty Then Return If(lineShape, FillColor(seriesColor), System.Drawing.Color.Black)
            Return Pen.Color
        End Function

        Friend Sub DrawAt(g As Graphics, x As Integer, y As Integer, br As Brush, pn As System.Drawing.Pen)
            Dim h As Integer = HorizSize, v As Integer = VertSize
            Dim outline As Boolean = Pen.Visible
            Dim pts As System.Drawing.Point() = Nothing
            Select Case Style
                Case PointerStyles.Nothing
                    Return
                Case PointerStyles.Rectangle
                    g.FillRectangle(br, x - h, y - v, 2 * h, 2 * v)
                    If outline Then g.DrawRectangle(pn, x - h, y - v, 2 * h, 2 * v)
                Case PointerStyles.Circle
                    g.FillEllipse(br, x - h, y - v, 2 * h, 2 * v)
                    If outline Then g.DrawEllipse(pn, x - h, y - v, 2 * h, 2 * v)
                Case PointerStyles.SmallDot
                    g.FillRectangle(br, x - 1, y - 1, 2, 2)
                Case PointerStyles.Cross, PointerStyles.DiagCross, PointerStyles.Star
                    If Style <> PointerStyles.DiagCross Then
                        g.DrawLine(pn, x - h, y, x + h, y) : g.DrawLine(pn, x, y - v, x, y + v)
                    End If
                    If Style <> PointerStyles.Cross Then
                        g.DrawLine(pn, x - h, y - v, x + h, y + v) : g.DrawLine(pn, x - h, y + v, x + h, y - v)
                    End If
                Case PointerStyles.Triangle
                    pts = {New Point(x, y - v), New Point(x + h, y + v), New Point(x - h, y + v)}
                Case PointerStyles.DownTriangle
                    pts = {New Point(x, y + v), New Point(x + h, y - v), New Point(x - h, y - v)}
                Case PointerStyles.LeftTriangle
                    pts = {New Point(x - h, y), New Point(x + h, y - v), New Point(x + h, y + v)}
                Case PointerStyles.RightTriangle
                    pts = {New Point(x + h, y), New Point(x - h, y - v), New Point(x - h, y + v)}
                Case PointerStyles.Diamond
                    pts = {New Point(x, y - v), New Point(x + h, y), New Point(x, y + v), New Point(x - h, y)}
            End Select
            If pts IsNot Nothing Then
                g.FillPolygon(br, pts)
                If outline Then g.DrawPolygon(pn, pts)
            End If
        End Sub
    End Class

    Public Class ValueList
        Friend ReadOnly Items As New List(Of Double)
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        ''' <summary>One value; setting it does not repaint the chart by itself.</summary>
        Default Public Property Item(index As Integer) As Double
            Get
                Return Items(index)
            End Get
            Set(value As Double)
                Items(index) = value
            End Set
        End Property
        ''' <summary>A copy of the values, length Count.</summary>
        Public ReadOnly Property Value As Double()
            Get
                Return Items.ToArray()
            End Get
        End Property
    End Class

    Public Class SeriesPoint
        Private ReadOnly m_Series As Series, m_Index As Integer
        Friend Sub New(series As Series, index As Integer)
            m_Series = series : m_Index = index
        End Sub
        Public Property X As Double
            Get
                Return m_Series.XValues(m_Index)
            End Get
            Set(value As Double)
                m_Series.XValues(m_Index) = value : m_Series.Changed()
            End Set
        End Property
        Public Property Y As Double
            Get
                Return m_Series.YValues(m_Index)
            End Get
            Set(value As Double)
                m_Series.YValues(m_Index) = value : m_Series.Changed()
            End Set
        End Property
    End Class

    Public MustInherit Class Series
        Private Shared ReadOnly Palette As Color() = {Color.Red, Color.LimeGreen, Color.Gold, Color.DodgerBlue, Color.White, Color.Orange, Color.Violet, Color.Cyan}
        Private m_Chart As TChart
        Private m_Color As Color = Color.Empty
        Private m_Visible As Boolean = True

        Public Property Title As String = ""

        ''' <summary>The owning chart; setting it adds the series to that chart's Series list.</summary>
        Public Property Chart As TChart
            Get
                Return m_Chart
            End Get
            Set(value As TChart)
                If value Is m_Chart Then Return
                If value IsNot Nothing Then
                    value.Series.Add(Me)
                Else
                    m_Chart.Series.Remove(Me)
                End If
            End Set
        End Property

        Friend Sub Attach(chart As TChart, position As Integer)
            m_Chart = chart
            If chart IsNot Nothing AndAlso m_Color.IsEmpty Then m_Color = Palette(position Mod Palette.Length)
            Changed()
        End Sub

        Friend Sub Changed()
            TChart.Redraw(m_Chart)
        End Sub

        ''' <summary>Series colour; left unset, the chart gives it a palette colour when the series is added.</summary>
        Public Property Color As Color
            Get
                Return If(m_Color.IsEmpty, System.Drawing.Color.Red, m_Color)
            End Get
            Set(value As Color)
                m_Color = value : Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                If value <> m_Visible Then m_Visible = value : Changed()
            End Set
        End Property

        Public ReadOnly Property XValues As New ValueList()
        Public ReadOnly Property YValues As New ValueList()
        Public ReadOnly Property Count As Integer
            Get
                Return YValues.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As SeriesPoint
            Get
                If index < 0 OrElse index >= Count Then Throw New ArgumentOutOfRangeException("index")
                Return New SeriesPoint(Me, index)
            End Get
        End Property

        ''' <summary>Appends one point (no sorting) and returns its index.</summary>
        Public Function Add(x As Double, y As Double) As Integer
            XValues.Items.Add(x) : YValues.Items.Add(y)
            Changed()
            Return Count - 1
        End Function

        ''' <summary>Appends the pairs (xs(i), ys(i)) up to the shorter length, each converted with CDbl.</summary>
        Public Sub Add(xs As Array, ys As Array)
            If xs Is Nothing OrElse ys Is Nothing Then Return
            Dim n As Integer = Math.Min(xs.Length, ys.Length)
            Dim xl As Integer = xs.GetLowerBound(0), yl As Integer = ys.GetLowerBound(0)
            For i As Integer = 0 To n - 1
                XValues.Items.Add(CDbl(xs.GetValue(xl + i))) : YValues.Items.Add(CDbl(ys.GetValue(yl + i)))
            Next
            Changed()
        End Sub

        Public Sub Delete(index As Integer)
            XValues.Items.RemoveAt(index) : YValues.Items.RemoveAt(index)
            Changed()
        End Sub

        Public Sub Clear()
            XValues.Items.Clear() : YValues.Items.Clear()
            Changed()
        End Sub

        Public Function GetVertAxis() As Axis
            Return If(m_Chart Is Nothing, Nothing, m_Chart.Axes.Left)
        End Function
        Public Function GetHorizAxis() As Axis
            Return If(m_Chart Is Nothing, Nothing, m_Chart.Axes.Bottom)
        End Function

        Public Function CalcXPos(index As Integer) As Integer
            If m_Chart Is Nothing Then Return 0
            Return m_Chart.Axes.Bottom.CalcPosValue(XValues(index))
        End Function
        Public Function CalcYPos(index As Integer) As Integer
            If m_Chart Is Nothing Then Return 0
            Return m_Chart.Axes.Left.CalcPosValue(YValues(index))
        End Function
        Public Function XScreenToValue(x As Integer) As Double
            If m_Chart Is Nothing Then Return 0
            Return m_Chart.Axes.Bottom.CalcPosPoint(x)
        End Function
        Public Function YScreenToValue(y As Integer) As Double
            If m_Chart Is Nothing Then Return 0
            Return m_Chart.Axes.Left.CalcPosPoint(y)
        End Function

        Friend MustOverride Sub Draw(g As Graphics, hm As AxisMap, vm As AxisMap)

        Friend Sub DrawPointers(g As Graphics, p As SeriesPointer, hm As AxisMap, vm As AxisMap)
            If Not p.Visible OrElse p.Style = PointerStyles.Nothing Then Return
            ' Many pointers: skip anti-aliasing so a few thousand points still paint quickly.
            If Count > 500 Then g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
            Using br As New SolidBrush(p.FillColor(Color)), pn As New System.Drawing.Pen(p.OutlineColor(Color), Math.Max(1, p.Pen.Width))
                For i As Integer = 0 To Count - 1
                    p.DrawAt(g, hm.ToPixel(XValues(i)), vm.ToPixel(YValues(i)), br, pn)
                Next
            End Using
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        End Sub
    End Class

    Public Class Points
        Inherits Series
        Public Property Pointer As New SeriesPointer()
        Friend Overrides Sub Draw(g As Graphics, hm As AxisMap, vm As AxisMap)
            DrawPointers(g, Pointer, hm, vm)
        End Sub
    End Class

    Public Class Line
        Inherits Series
        Public Property Pointer As New SeriesPointer()
        ''' <summary>The joining line; Color.Empty means the series colour. Width 2 by default.</summary>
        Public Property LinePen As New Drawing.ChartPen() With {.Width = 2}
        Friend Overrides Sub Draw(g As Graphics, hm As AxisMap, vm As AxisMap)
            If LinePen.Visible AndAlso Count >= 2 Then
                Dim pts(Count - 1) As System.Drawing.Point
                For i As Integer = 0 To Count - 1
                    pts(i) = New System.Drawing.Point(hm.ToPixel(XValues(i)), vm.ToPixel(YValues(i)))
                Next
                Using pn As New System.Drawing.Pen(If(LinePen.Color.IsEmpty, Color, LinePen.Color), Math.Max(1, LinePen.Width))
                    g.DrawLines(pn, pts)
                End Using
            End If
            DrawPointers(g, Pointer, hm, vm)
        End Sub
    End Class

End Namespace

Namespace Steema.TeeChart.Tools

    Public MustInherit Class Tool
        Private m_Chart As TChart
        Private m_Active As Boolean = True

        ''' <summary>The owning chart; setting it adds the tool to that chart's Tools list.</summary>
        Public Property Chart As TChart
            Get
                Return m_Chart
            End Get
            Set(value As TChart)
                If value Is m_Chart Then Return
                If value IsNot Nothing Then
                    value.Tools.Add(Me)
                Else
                    m_Chart.Tools.Remove(Me)
                End If
            End Set
        End Property

        Friend Sub Attach(chart As TChart)
            Dim old As TChart = m_Chart
            m_Chart = chart
            TChart.Redraw(old) : TChart.Redraw(chart)
        End Sub

        Public Property Active As Boolean
            Get
                Return m_Active
            End Get
            Set(value As Boolean)
                m_Active = value : TChart.Redraw(m_Chart)
            End Set
        End Property
    End Class

    ''' <summary>When Active, a left press within 8 px of a point of Series drags it vertically, raising Drag.</summary>
    Public Class DragPoint
        Inherits Tool
        Public Property Series As Styles.Series
        Public Event Drag(sender As DragPoint, index As Integer)
        Friend Sub RaiseDrag(index As Integer)
            RaiseEvent Drag(Me, index)
        End Sub
    End Class

    ''' <summary>When Active, circles the point of Series nearest the mouse.</summary>
    Public Class NearestPoint
        Inherits Tool
        Public Property Series As Styles.Series
    End Class

    Public Class MarksTipGetTextEventArgs
        Inherits EventArgs
        Public Property Text As String
        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    ''' <summary>Shows a tooltip for the point under a resting mouse (Series, or all Points series when Nothing).</summary>
    Public Class MarksTip
        Inherits Tool
        Public Property Series As Styles.Series
        Public Property MouseDelay As Integer = 500
        Public Property Style As Styles.MarksStyles = Styles.MarksStyles.Value
        Public Event GetText(sender As MarksTip, e As MarksTipGetTextEventArgs)

        Friend Sub RaiseGetText(e As MarksTipGetTextEventArgs)
            RaiseEvent GetText(Me, e)
        End Sub

        Friend Function MakeText(s As Styles.Series, index As Integer) As String
            Dim x As Double = s.XValues(index), y As Double = s.YValues(index)
            Select Case Style
                Case Styles.MarksStyles.XY
                    Return x.ToString("0.00") & " " & y.ToString("0.00")
                Case Styles.MarksStyles.Percent
                    Dim sum As Double = s.YValues.Value.Sum()
                    Return If(sum = 0, 0.0, y / sum * 100).ToString("0.00") & " %"
                Case Else
                    Return y.ToString("0.00")
            End Select
        End Function
    End Class

    ''' <summary>A text box drawn at Left/Top (chart pixels) while Active.</summary>
    Public Class Annotation
        Inherits Tool
        Private m_Text As String = ""
        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                m_Text = If(value, "") : TChart.Redraw(Chart)
            End Set
        End Property
        Public Property Left As Integer = 10
        Public Property Top As Integer = 10
    End Class

End Namespace

Namespace Steema.TeeChart.Drawing

    Public Class ChartPen
        Public Property Color As Color = Color.Empty
        Public Property Width As Integer = 1
        Public Property Visible As Boolean = True
    End Class

    Public Class ChartBrush
        Public Property Color As Color = Color.White
    End Class

    ''' <summary>Drawing surface handed to AfterDraw; wraps the Graphics the chart paints with.</summary>
    Public Class Graphics3D
        Private ReadOnly m_G As Graphics
        Public Property Brush As New ChartBrush()
        Public Property Pen As New ChartPen() With {.Color = System.Drawing.Color.Black}

        Friend Sub New(g As Graphics)
            m_G = g
        End Sub

        ''' <summary>Fills r with Brush (unless transparent) and outlines it with Pen (when visible).</summary>
        Public Sub Ellipse(r As Rectangle)
            If Brush.Color.A <> 0 Then
                Using br As New SolidBrush(Brush.Color)
                    m_G.FillEllipse(br, r)
                End Using
            End If
            If Pen.Visible Then
                Using pn As New System.Drawing.Pen(If(Pen.Color.IsEmpty, System.Drawing.Color.Black, Pen.Color), Math.Max(1, Pen.Width))
                    m_G.DrawEllipse(pn, r)
                End Using
            End If
        End Sub
    End Class

End Namespace
