' Stand-in for the C1.Win.C1Chart.C1Chart control, a commercial WinForms chart that cannot be
' had here. It does a chart's work plainly: paints the plot area, axes, value labels, time labels
' and each visible series as a line (broken at the Hole value, with the pen the DrawDataSeries
' handler leaves), and does the configured mouse actions (Scale, Translate), updating the axes
' before it raises MouseUp. Only the members 005_Trend calls.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace C1.Win.C1Chart

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private mRepaint As Boolean = True
        Private mDrag As Action, mDragScale As Boolean, mDragPt As Point, mDragPlot As RectangleF
        Private mDragFrom(2, 1) As Double   ' X, Y, Y2 × min, max at the press

        Public ReadOnly Property ChartGroups As New ChartGroupsCollection
        Public ReadOnly Property ChartArea As Area
        Public ReadOnly Property Interaction As New Interaction
        ''' <summary>Saved designer settings of the real control; kept, not read.</summary>
        Public Property PropBag As String
        Public Event DrawDataSeries As DrawDataSeriesEventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            ChartArea = New Area(Me)
            For g = 0 To ChartGroups.Count - 1
                ChartGroups(g).ChartData.SeriesList.Chart = Me
            Next
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>While False, changes do not redraw; setting True redraws.</summary>
        Public Property Repaint As Boolean
            Get
                Return mRepaint
            End Get
            Set(value As Boolean)
                mRepaint = value
                If value Then Invalidate()
            End Set
        End Property

        Friend Sub Changed()
            If mRepaint AndAlso IsHandleCreated Then Invalidate()
        End Sub

        Private Function TitleBand(ax As Axis) As Integer
            Return If(ax.Text <> "", Font.Height, 0)
        End Function

        Private Shared Function LabelWidth(ax As Axis) As Integer
            Dim w = 0
            For Each vl In ax.ValueLabels
                w = Math.Max(w, vl.Rectangle.Width)
            Next
            Return w
        End Function

        ''' <summary>The plot rectangle: the area less margins, the Y/Y2 label widths and title bands,
        ''' the time labels and the X title below.</summary>
        Friend Function PlotRect() As RectangleF
            Dim a = ChartArea, fh = Font.Height
            Dim l = a.Location.X + a.Margins.Left + LabelWidth(a.AxisY) + TitleBand(a.AxisY) + 2
            Dim r = a.Location.X + a.Size.Width - a.Margins.Right - LabelWidth(a.AxisY2) - TitleBand(a.AxisY2) - 2
            Dim t = a.Location.Y + fh \ 2 + 1
            Dim xLines = If(a.AxisX.Text <> "", 1 + a.AxisX.Text.Split(ControlChars.Lf).Length, 1)
            Dim b = a.Location.Y + a.Size.Height - xLines * fh - 4
            Return New RectangleF(l, t, Math.Max(1, r - l), Math.Max(1, b - t))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim gr = e.Graphics, a = ChartArea, p = PlotRect(), fh = Font.Height
            a.AxisX.TakeRange() : a.AxisY.TakeRange() : a.AxisY2.TakeRange()
            gr.Clear(BackColor)
            Using br As New SolidBrush(a.PlotArea.BackColor)
                gr.FillRectangle(br, p)
            End Using
            DrawYAxis(gr, a.AxisY, p, True)
            DrawYAxis(gr, a.AxisY2, p, False)
            DrawTimeAxis(gr, a.AxisX, p)
            Dim st = gr.Save()
            gr.SetClip(p)
            For g = 0 To 1
                Dim ax = If(g = 0, a.AxisY, a.AxisY2)
                Dim cd = ChartGroups(g).ChartData
                For s = 0 To cd.SeriesList.Count - 1
                    DrawSeries(gr, g, s, cd, a.AxisX, ax, p)
                Next
            Next
            gr.Restore(st)
            If a.PlotArea.Boxed Then gr.DrawRectangle(Pens.Black, p.X, p.Y, p.Width, p.Height)
        End Sub

        Private Sub DrawYAxis(gr As Graphics, ax As Axis, p As RectangleF, left As Boolean)
            Dim x = If(left, p.Left, p.Right)
            Using pen As New Pen(ax.ForeColor, Math.Max(1, ax.Thickness)), br As New SolidBrush(ax.ForeColor)
                gr.DrawLine(pen, x, p.Top, x, p.Bottom)
                ' In this stub the Y axes show only the entries of ValueLabels, whatever
                ' AnnoMethod holds; C1Chart draws automatic numeric annotations when AnnoMethod is
                ' Values.
                For Each vl In ax.ValueLabels
                    Dim v = Convert.ToDouble(vl.Value)
                    If v < ax.PaintMin OrElse v > ax.PaintMax Then Continue For
                    Dim y = ax.ToPixel(v, p.Bottom, p.Top)
                    Dim w = vl.Rectangle.Width
                    gr.DrawString(vl.Text, Font, br, If(left, x - w - 1, x + 2), y - Font.Height / 2.0F)
                Next
                If ax.Text.Trim <> "" Then
                    Dim w = LabelWidth(ax)
                    Dim cx = If(left, x - w - Font.Height / 2.0F - 2, x + w + Font.Height / 2.0F + 2)
                    Dim st = gr.Save()
                    gr.TranslateTransform(cx, p.Top + p.Height / 2)
                    gr.RotateTransform(If(left, -90, 90))
                    Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        gr.DrawString(ax.Text, Font, br, 0, 0, sf)
                    End Using
                    gr.Restore(st)
                End If
            End Using
        End Sub

        Private Shared ReadOnly Steps As Double() = {1, 2, 5, 10, 15, 30, 60, 120, 300, 600, 900, 1800,
            3600, 7200, 10800, 21600, 43200, 86400, 172800, 604800, 2592000}

        ''' <summary>Time labels (X values are OLE dates) at a round step that leaves room between them, and the title below.</summary>
        Private Sub DrawTimeAxis(gr As Graphics, ax As Axis, p As RectangleF)
            ' In this stub the X labels are always formatted as dates from OLE values, with
            ' "H:mm:ss" when no format string is set, and AnnoFormat is not read; in C1Chart, a
            ' numeric AnnoFormat prints the axis values as numbers.
            Dim fmt = If(ax.AnnoFormatString <> "", ax.AnnoFormatString, "H:mm:ss")
            Using pen As New Pen(ax.ForeColor, Math.Max(1, ax.Thickness)), br As New SolidBrush(ax.ForeColor)
                gr.DrawLine(pen, p.Left, p.Bottom, p.Right, p.Bottom)
                Dim mn = ax.PaintMin, mx = ax.PaintMax
                If mx > mn AndAlso mx - mn < 3650 Then
                    Dim lw = TextRenderer.MeasureText(fmt & "00", Font).Width
                    Dim perPx = (mx - mn) * 86400 / p.Width
                    Dim stp = Steps(Steps.Length - 1)
                    For Each s In Steps
                        If s / perPx >= lw Then stp = s : Exit For
                    Next
                    Dim t0 = Math.Ceiling((mn * 86400 - 0.001) / stp) * stp
                    Dim t = t0
                    Do While t <= mx * 86400 + 0.001
                        Dim xv = t / 86400
                        Dim px = ax.ToPixel(xv, p.Left, p.Right)
                        Dim txt = Date.FromOADate(xv).ToString(fmt)
                        Dim w = gr.MeasureString(txt, Font).Width
                        gr.DrawLine(pen, px, p.Bottom, px, p.Bottom + 3)
                        gr.DrawString(txt, Font, br, px - w / 2, p.Bottom + 3)
                        t += stp
                    Loop
                End If
                If ax.Text.Trim <> "" Then
                    Using sf As New StringFormat With {.Alignment = ax.Alignment}
                        gr.DrawString(ax.Text, Font, br, New RectangleF(p.Left, p.Bottom + 3 + Font.Height, p.Width, Height - p.Bottom), sf)
                    End Using
                End If
            End Using
        End Sub

        ''' <summary>Draws one series as a polyline, broken at holes, cut to the visible X range and
        ''' thinned to one min/max pair per pixel column.</summary>
        Private Sub DrawSeries(gr As Graphics, g As Integer, s As Integer, cd As ChartData, ax As Axis, ay As Axis, p As RectangleF)
            Dim sr = cd.SeriesList(s)
            ' In this stub only Hide skips a series, so Exclude draws like Show, and SymbolStyle
            ' is never drawn; C1Chart leaves out Excluded series and draws symbols whose shape is
            ' not None.
            If sr.Display = SeriesDisplayEnum.Hide OrElse sr.LineStyle.Pattern = LinePatternEnum.None Then Return
            Dim xs = sr.X.Data, ys = sr.Y.Data
            Dim n = Math.Min(xs.Length, ys.Length)
            If n = 0 Then Return
            Dim penDefault As New Pen(sr.LineStyle.Color, Math.Max(1, sr.LineStyle.Thickness))
            Dim e As New DrawDataSeriesEventArgs(s, penDefault)
            RaiseEvent DrawDataSeries(Me, e)
            Dim pen = If(e.Pen, penDefault)
            If pen IsNot penDefault Then penDefault.Dispose()
            Dim x0 = ax.PaintMin, x1 = ax.PaintMax
            Dim pts As New List(Of PointF)
            For i = 0 To n - 1
                Dim hole = cd.IsHole(ys(i))
                Dim segIn = i > 0 AndAlso Not cd.IsHole(ys(i - 1)) AndAlso Not hole AndAlso
                    Not (xs(i - 1) < x0 AndAlso xs(i) < x0) AndAlso Not (xs(i - 1) > x1 AndAlso xs(i) > x1)
                If Not segIn Then
                    Flush(gr, pen, pts)
                    If hole OrElse xs(i) < x0 OrElse xs(i) > x1 Then Continue For
                End If
                AddPoint(pts, New PointF(ax.ToPixel(xs(i), p.Left, p.Right), ay.ToPixel(ys(i), p.Bottom, p.Top)))
            Next
            Flush(gr, pen, pts)
            pen.Dispose()
        End Sub

        ''' <summary>Adds a point, keeping at most first/min/max/last per pixel column.</summary>
        Private Shared Sub AddPoint(pts As List(Of PointF), pt As PointF)
            Dim c = pts.Count, col = CInt(pt.X)
            If c >= 4 AndAlso CInt(pts(c - 4).X) = col AndAlso CInt(pts(c - 1).X) = col Then
                Dim lo = Math.Min(Math.Min(pts(c - 3).Y, pts(c - 2).Y), pts(c - 1).Y)
                Dim hi = Math.Max(Math.Max(pts(c - 3).Y, pts(c - 2).Y), pts(c - 1).Y)
                pts(c - 3) = New PointF(pt.X, lo) : pts(c - 2) = New PointF(pt.X, hi) : pts(c - 1) = pt
                Return
            End If
            pts.Add(pt)
        End Sub

        Private Shared Sub Flush(gr As Graphics, pen As Pen, pts As List(Of PointF))
            If pts.Count >= 2 Then gr.DrawLines(pen, pts.ToArray())
            If pts.Count = 1 Then gr.DrawLine(pen, pts(0).X, pts(0).Y, pts(0).X + 1, pts(0).Y)
            pts.Clear()
        End Sub

        ' ---- Mouse actions: Scale (zoom around the press point) and Translate (pan) ----

        Private Function Match(name As String, e As MouseEventArgs) As Action
            Dim a = Interaction.Actions.Find(name)
            If a Is Nothing OrElse a.MouseButton <> e.Button Then Return Nothing
            If (ModifierKeys And (Keys.Alt Or Keys.Shift Or Keys.Control)) <> a.Modifier Then Return Nothing
            Return a
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            mDrag = Nothing
            If Interaction.Enabled Then
                mDrag = Match("Scale", e)
                If mDrag IsNot Nothing Then mDragScale = True Else mDrag = Match("Translate", e) : mDragScale = False
            End If
            If mDrag IsNot Nothing Then
                mDragPt = e.Location : mDragPlot = PlotRect()
                Dim axes = {ChartArea.AxisX, ChartArea.AxisY, ChartArea.AxisY2}
                For i = 0 To 2
                    mDragFrom(i, 0) = axes(i).Min : mDragFrom(i, 1) = axes(i).Max
                Next
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If mDrag IsNot Nothing Then DragTo(e.Location)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If mDrag IsNot Nothing Then DragTo(e.Location) : mDrag = Nothing
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>Sets the dragged axes from their ranges at the press and the pixel offset since.</summary>
        Private Sub DragTo(pt As Point)
            Dim p = mDragPlot
            Dim dx = pt.X - mDragPt.X, dy = pt.Y - mDragPt.Y
            Dim axes = {ChartArea.AxisX, ChartArea.AxisY, ChartArea.AxisY2}
            Dim flags = {AxisFlagEnum.AxisX, AxisFlagEnum.AxisY, AxisFlagEnum.AxisY2}
            For i = 0 To 2
                If (mDrag.Axis And flags(i)) = 0 Then Continue For
                Dim mn = mDragFrom(i, 0), mx = mDragFrom(i, 1), span = mx - mn
                Dim d = If(i = 0, dx / p.Width, -dy / p.Height)   ' fraction of the plot, right/up positive
                If mDragScale Then
                    ' right/up zooms in: to a quarter of the range per plot size dragged, around the press point
                    Dim f = Math.Pow(2, -2 * d)
                    Dim c = If(i = 0, mn + (mDragPt.X - p.Left) / p.Width * span, mn + (p.Bottom - mDragPt.Y) / p.Height * span)
                    If span * f > 0 Then axes(i).SetMinMax(c - (c - mn) * f, c + (mx - c) * f)
                Else
                    axes(i).SetMinMax(mn - d * span, mx - d * span)
                End If
            Next
        End Sub

    End Class

End Namespace
