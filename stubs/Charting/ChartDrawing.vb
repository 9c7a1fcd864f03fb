' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's is a non-working shell): how
' the Chart is laid out and painted. Titles at the top, the legend at the bottom, then the first
' chart area: each enabled series by its chart type (points, lines, splines drawn as lines, bars,
' columns, stacked areas, 100% stacked columns) with its colour, dash style and markers, scaled to
' the axes' Minimum/Maximum (or the data's range) and to their scale views; grids, axis labels and
' titles, and a scroll bar beside each zoomed axis. Bars turn the area: X runs up the left side.

Partial Public Class Chart

    Private Enum Side
        Bottom
        Left
        Right
        Top
    End Enum

    ''' <summary>A pixel position kept in doubles until it is clipped.</summary>
    Private Structure PD
        Public X, Y As Double

        Public Sub New(ByVal px As Double, ByVal py As Double)
            X = px
            Y = py
        End Sub

        Public Function F() As PointF
            Return New PointF(CSng(Math.Max(-100000.0, Math.Min(100000.0, X))), CSng(Math.Max(-100000.0, Math.Min(100000.0, Y))))
        End Function
    End Structure

    ''' <summary>One drawn axis: its full and shown ranges, where it lies and its ticks.</summary>
    Private NotInheritable Class AxisGeom
        Public Axis As Axis
        Public Vertical As Boolean
        Public Side As Side
        Public Shown As Boolean
        Public FullLo, FullHi, Lo, Hi As Double
        Public Zoomed As Boolean
        Public Plot As RectangleF
        Public Ticks As New List(Of Double)
        Public Labels As New List(Of String)
        Public LabelExtent, TitleExtent, BarSize, LeadOver, TrailOver As Single
        Public Track, ResetButton As RectangleF

        Public Function ToPixel(ByVal v As Double) As Double
            Dim t = (v - Lo) / (Hi - Lo)
            If Vertical Then Return Plot.Bottom - t * Plot.Height
            Return Plot.Left + t * Plot.Width
        End Function

        Public Function ToValue(ByVal p As Double) As Double
            Dim t = If(Vertical, (Plot.Bottom - p) / Plot.Height, (p - Plot.Left) / Plot.Width)
            Return Lo + t * (Hi - Lo)
        End Function

        Public Function ThumbArea() As RectangleF
            If Vertical Then Return New RectangleF(Track.X, Track.Y, Track.Width, Track.Height - BarSize)
            Return New RectangleF(Track.X + BarSize, Track.Y, Track.Width - BarSize, Track.Height)
        End Function
    End Class

    Private NotInheritable Class LegendEntry
        Public Text As String
        Public Series As Series
        Public Item As LegendItem
        Public Rect As RectangleF
    End Class

    ''' <summary>The chart laid out at one size.</summary>
    Private NotInheritable Class Frame
        Public Area As ChartArea
        Public Plot As RectangleF
        Public X, Y, Y2 As AxisGeom
        Public Swapped As Boolean
        Public Shown As New List(Of Series)
        Public Stacks As Dictionary(Of Series, Double()())
        Public Slot As Double
        Public Titles As New List(Of KeyValuePair(Of Title, RectangleF))
        Public LegendBox As RectangleF
        Public Entries As New List(Of LegendEntry)

        Public Function ValueGeom(ByVal s As Series) As AxisGeom
            Return If(s.YAxisType = AxisType.Secondary, Y2, Y)
        End Function

        Public Function GeomOf(ByVal a As Axis) As AxisGeom
            For Each g In {X, Y, Y2}
                If g IsNot Nothing AndAlso g.Axis Is a Then Return g
            Next
            Return Nothing
        End Function

        Public Function Map(ByVal s As Series, ByVal xv As Double, ByVal yv As Double) As PD
            Dim a = X.ToPixel(xv), b = ValueGeom(s).ToPixel(yv)
            Return If(Swapped, New PD(b, a), New PD(a, b))
        End Function
    End Class

    Private mTitleFont As Font

    Private Shared Function IsColumnLike(ByVal t As SeriesChartType) As Boolean
        Return t = SeriesChartType.Column OrElse t = SeriesChartType.Bar OrElse t = SeriesChartType.StackedColumn100
    End Function

    ''' <summary>The enabled series drawn in an area (an empty ChartArea name means the first area).</summary>
    Private Function AreaSeries(ByVal area As ChartArea) As List(Of Series)
        Dim first = mAreas.Count > 0 AndAlso mAreas(0) Is area
        Return mSeries.Where(Function(s) s.Enabled AndAlso (s.ChartArea = area.Name OrElse (s.ChartArea = "" AndAlso first))).ToList()
    End Function

    ''' <summary>Lower and upper values per point of the stacked series, per value axis in series order.</summary>
    Private Shared Function Stacks(ByVal list As List(Of Series)) As Dictionary(Of Series, Double()())
        Dim result As New Dictionary(Of Series, Double()())
        For Each secondary In {False, True}
            Dim onAxis = list.Where(Function(s) (s.YAxisType = AxisType.Secondary) = secondary).ToList()
            Dim run As Double() = Nothing
            For Each s In onAxis.Where(Function(t) t.ChartType = SeriesChartType.StackedArea)
                Dim n = s.Points.Count
                If run Is Nothing OrElse run.Length < n Then ReDim Preserve run(n - 1)
                Dim lower(n - 1), upper(n - 1) As Double
                For i = 0 To n - 1
                    Dim y = s.Points(i).YValues(0)
                    lower(i) = run(i)
                    upper(i) = run(i) + If(Double.IsNaN(y), 0, y)
                    run(i) = upper(i)
                Next
                result(s) = {lower, upper}
            Next
            Dim pct = onAxis.Where(Function(t) t.ChartType = SeriesChartType.StackedColumn100).ToList()
            Dim totals(-1) As Double
            For Each s In pct
                If totals.Length < s.Points.Count Then ReDim Preserve totals(s.Points.Count - 1)
                For i = 0 To s.Points.Count - 1
                    If Not Double.IsNaN(s.Points(i).YValues(0)) Then totals(i) += Math.Abs(s.Points(i).YValues(0))
                Next
            Next
            Dim sums(totals.Length - 1) As Double
            For Each s In pct
                Dim n = s.Points.Count
                Dim lower(n - 1), upper(n - 1) As Double
                For i = 0 To n - 1
                    Dim y = s.Points(i).YValues(0)
                    lower(i) = sums(i)
                    If totals(i) > 0 AndAlso Not Double.IsNaN(y) Then sums(i) += Math.Abs(y) / totals(i) * 100
                    upper(i) = sums(i)
                Next
                result(s) = {lower, upper}
            Next
        Next
        Return result
    End Function

    ''' <summary>The smallest gap between neighbouring X values of the first series with two points or more (1 when none).</summary>
    Private Shared Function MinSpacing(ByVal list As List(Of Series)) As Double
        For Each s In list
            If s.Points.Count < 2 Then Continue For
            Dim xs = s.Points.Select(Function(p) p.XValue).OrderBy(Function(v) v).ToArray()
            Dim best = Double.MaxValue
            For i = 1 To xs.Length - 1
                If xs(i) - xs(i - 1) > 0 Then best = Math.Min(best, xs(i) - xs(i - 1))
            Next
            If best < Double.MaxValue Then Return best
        Next
        Return 1
    End Function

    Private Shared Function Nice(ByVal x As Double) As Double
        If x <= 0 OrElse Double.IsNaN(x) OrElse Double.IsInfinity(x) Then Return 1
        Dim e = Math.Pow(10, Math.Floor(Math.Log10(x)))
        Dim f = x / e
        Return If(f <= 1.000001, 1, If(f <= 2.000001, 2, If(f <= 5.000001, 5, 10))) * e
    End Function

    ''' <summary>An axis' automatic range from the data of its area: {min, max}, NaN when it has none.</summary>
    Friend Function AutoRange(ByVal axis As Axis) As Double()
        Dim none = {Double.NaN, Double.NaN}
        If axis.Area Is Nothing OrElse Not mAreas.Contains(axis.Area) Then Return none
        Dim list = AreaSeries(axis.Area)
        Dim lo = Double.MaxValue, hi = Double.MinValue
        If Not axis.IsValueAxis Then
            If axis.IsSecondary Then Return none
            For Each s In list
                For Each p In s.Points
                    lo = Math.Min(lo, p.XValue)
                    hi = Math.Max(hi, p.XValue)
                Next
            Next
            If lo > hi Then Return none
            If axis.IsMarginVisible OrElse list.Any(Function(s) IsColumnLike(s.ChartType)) Then
                Dim half = MinSpacing(list) / 2
                lo -= half
                hi += half
            End If
        Else
            Dim stacked = Stacks(list)
            For Each s In list.Where(Function(t) (t.YAxisType = AxisType.Secondary) = axis.IsSecondary)
                If stacked.ContainsKey(s) Then
                    For Each v In stacked(s)(0).Concat(stacked(s)(1))
                        lo = Math.Min(lo, v)
                        hi = Math.Max(hi, v)
                    Next
                Else
                    For Each p In s.Points
                        Dim v = p.YValues(0)
                        If Double.IsNaN(v) Then Continue For
                        lo = Math.Min(lo, v)
                        hi = Math.Max(hi, v)
                    Next
                End If
                If IsColumnLike(s.ChartType) OrElse s.ChartType = SeriesChartType.StackedArea Then
                    lo = Math.Min(lo, 0)
                    hi = Math.Max(hi, 0)
                End If
            Next
            If lo > hi Then Return none
            If hi = lo Then
                Dim pad = If(lo = 0, 1, Math.Abs(lo) / 10)
                lo -= pad
                hi += pad
            End If
            If axis.IsMarginVisible Then
                Dim stepV = Nice((hi - lo) / 5)
                lo = Math.Floor(lo / stepV + 0.000001) * stepV
                hi = Math.Ceiling(hi / stepV - 0.000001) * stepV
            End If
        End If
        If hi = lo Then
            lo -= 0.5
            hi += 0.5
        End If
        Return {lo, hi}
    End Function

    Private Function NewGeom(ByVal axis As Axis, ByVal vertical As Boolean, ByVal sideOf As Side) As AxisGeom
        Dim g As New AxisGeom With {.Axis = axis, .Vertical = vertical, .Side = sideOf}
        Dim lo = axis.Minimum, hi = axis.Maximum
        If Double.IsNaN(lo) AndAlso Double.IsNaN(hi) Then
            lo = 0
            hi = 100
        ElseIf Double.IsNaN(lo) Then
            lo = hi - 100
        ElseIf Double.IsNaN(hi) Then
            hi = lo + 100
        End If
        If hi <= lo Then hi = lo + 1
        g.FullLo = lo
        g.FullHi = hi
        Dim size = axis.ScaleView.Size
        If Double.IsNaN(size) OrElse size <= 0 OrElse size >= hi - lo Then
            g.Lo = lo
            g.Hi = hi
        Else
            Dim start = If(Double.IsNaN(axis.ScaleView.Position), lo, axis.ScaleView.Position)
            start = Math.Max(lo, Math.Min(start, hi - size))
            g.Lo = start
            g.Hi = start + size
            g.Zoomed = True
        End If
        g.BarSize = If(g.Zoomed, CSng(axis.ScrollBar.Size), 0)
        Return g
    End Function

    Private Function AxisFont(ByVal a As Axis) As Font
        Return If(a.TitleFont, Font)
    End Function

    Private Function TitleFont(ByVal t As Title) As Font
        If t.Font IsNot Nothing Then Return t.Font
        If mTitleFont Is Nothing Then mTitleFont = New Font(Font.FontFamily, 11, FontStyle.Bold)
        Return mTitleFont
    End Function

    Private Function LabelAngle(ByVal f As Frame, ByVal g As AxisGeom) As Integer
        Return If(g Is f.X AndAlso Not g.Vertical, g.Axis.LabelStyle.Angle, 0)
    End Function

    ''' <summary>Ticks and their labels for the shown range: positions of text labels, month or day steps for dates, round numbers otherwise.</summary>
    Private Sub MakeTicks(ByVal gr As Graphics, ByVal f As Frame, ByVal g As AxisGeom)
        g.Ticks.Clear()
        g.Labels.Clear()
        Dim fmt = g.Axis.LabelStyle.Format
        Dim pixels = If(g.Vertical, g.Plot.Height, g.Plot.Width)
        Dim textLabels As New Dictionary(Of Integer, String)
        Dim dates = False
        If g Is f.X Then
            For Each s In f.Shown
                If s.XValueType = ChartValueType.DateTime Then dates = True
                For Each p In s.Points
                    If p.AxisLabel <> "" AndAlso Not textLabels.ContainsKey(CInt(p.XValue)) Then textLabels(CInt(p.XValue)) = p.AxisLabel
                Next
            Next
        End If
        Dim format = Function(v As Double) As String
                         If dates Then Return DateText(v, fmt)
                         If Math.Abs(v) < (g.Hi - g.Lo) * 0.000000001 Then v = 0
                         Return If(fmt <> "", v.ToString(fmt), Math.Round(v, 10).ToString())
                     End Function
        Dim spacing As Single
        If g.Vertical Then
            spacing = Font.Height * 2.5F
        ElseIf LabelAngle(f, g) <> 0 Then
            spacing = Font.Height * 1.8F
        Else
            Dim sample = If(textLabels.Count > 0, textLabels.Values.OrderByDescending(Function(t) t.Length).First(), format(g.Hi))
            spacing = gr.MeasureString(sample, Font).Width + 12
        End If
        Dim maxTicks = Math.Max(2, CInt(Math.Floor(pixels / spacing)))
        If textLabels.Count > 0 Then
            Dim first = CInt(Math.Ceiling(g.Lo)), last = CInt(Math.Floor(g.Hi))
            Dim stepK = Math.Max(1, CInt(Math.Ceiling((last - first + 1) / maxTicks)))
            For k = first To last Step stepK
                If textLabels.ContainsKey(k) Then
                    g.Ticks.Add(k)
                    g.Labels.Add(textLabels(k))
                End If
            Next
        ElseIf dates AndAlso g.Lo > -657434 AndAlso g.Hi < 2958465 Then
            Dim days = g.Hi - g.Lo
            Dim t = g.Axis.IntervalType
            If t = DateTimeIntervalType.Years OrElse t = DateTimeIntervalType.Months OrElse days > 60 Then
                Dim steps = If(t = DateTimeIntervalType.Years, {12, 24, 60, 120, 240, 600, 1200}, {1, 2, 3, 6, 12, 24, 60, 120, 240, 600, 1200})
                Dim stepM = steps.Last()
                For Each c In steps
                    If days / (30.44 * c) <= maxTicks Then
                        stepM = c
                        Exit For
                    End If
                Next
                Dim d0 = DateTime.FromOADate(g.Lo)
                Dim m As New Date(d0.Year, d0.Month, 1)
                If m.ToOADate() < g.Lo - 0.000001 Then m = m.AddMonths(1)
                While ((m.Year * 12 + m.Month - 1) Mod stepM) <> 0
                    m = m.AddMonths(1)
                End While
                While m.ToOADate() <= g.Hi + 0.000001 AndAlso g.Ticks.Count < 1000 AndAlso m.Year < 9800
                    g.Ticks.Add(m.ToOADate())
                    m = m.AddMonths(stepM)
                End While
            Else
                Dim steps = {1 / 24, 2 / 24, 3 / 24, 6 / 24, 12 / 24, 1, 2, 7, 14, 30}
                Dim stepD = steps.Last()
                For Each c In steps
                    If days / c <= maxTicks Then
                        stepD = c
                        Exit For
                    End If
                Next
                Dim v = Math.Ceiling(g.Lo / stepD - 0.000001) * stepD
                While v <= g.Hi + 0.000001 AndAlso g.Ticks.Count < 1000
                    g.Ticks.Add(v)
                    v += stepD
                End While
            End If
            For Each v In g.Ticks
                g.Labels.Add(format(v))
            Next
        Else
            Dim stepV = Nice((g.Hi - g.Lo) / maxTicks)
            Dim v = Math.Ceiling(g.Lo / stepV - 0.000000001) * stepV
            While v <= g.Hi + stepV * 0.000000001 AndAlso g.Ticks.Count < 1000
                g.Ticks.Add(v)
                g.Labels.Add(format(v))
                v += stepV
            End While
        End If
        ' Room the labels take across the axis, and the title's.
        Dim angle = LabelAngle(f, g) * Math.PI / 180
        g.LabelExtent = 0
        g.LeadOver = 0
        g.TrailOver = 0
        For i = 0 To g.Labels.Count - 1
            Dim sz = gr.MeasureString(g.Labels(i), Font)
            Dim extent = If(g.Vertical, sz.Width, CSng(Math.Abs(Math.Sin(angle)) * sz.Width + Math.Abs(Math.Cos(angle)) * sz.Height))
            g.LabelExtent = Math.Max(g.LabelExtent, extent)
            If g.Vertical Then Continue For
            ' How far a label reaches past the plot's left or right end.
            Dim px = CSng(g.ToPixel(g.Ticks(i)))
            Dim along = CSng(Math.Abs(Math.Cos(angle)) * sz.Width + Math.Abs(Math.Sin(angle)) * sz.Height / 2)
            Dim before = If(angle < 0, along, If(angle > 0, 0, sz.Width / 2)), after = If(angle > 0, along, If(angle < 0, 0, sz.Width / 2))
            g.LeadOver = Math.Max(g.LeadOver, before - (px - g.Plot.Left))
            g.TrailOver = Math.Max(g.TrailOver, after - (g.Plot.Right - px))
        Next
        g.LabelExtent += 4
        g.TitleExtent = If(g.Axis.Title <> "", gr.MeasureString(g.Axis.Title, AxisFont(g.Axis)).Height + 4, 0)
    End Sub

    ''' <summary>Lays the chart out in bounds: titles, legend, plot rectangle, axes and their ticks.</summary>
    Private Function BuildFrame(ByVal gr As Graphics, ByVal bounds As Rectangle) As Frame
        Dim f As New Frame
        Dim r As RectangleF = bounds
        r.Inflate(-6, -6)
        ' Every title is stacked at the top in collection order. The library places each title by
        ' its Docking, which is on the top by default.
        For Each t In mTitles
            If String.IsNullOrEmpty(t.Text) Then Continue For
            Dim sz = gr.MeasureString(t.Text, TitleFont(t), CInt(Math.Max(1, r.Width)))
            f.Titles.Add(New KeyValuePair(Of Title, RectangleF)(t, New RectangleF(r.X, r.Y, r.Width, sz.Height)))
            r.Y += sz.Height + 2
            r.Height -= sz.Height + 2
        Next
        If mLegends.Count > 0 Then BuildLegend(gr, f, r)
        If mAreas.Count = 0 Then Return f

        ' Only the first chart area is laid out, drawn and hit-tested here. The library lays out
        ' and draws every chart area in the collection.
        f.Area = mAreas(0)
        f.Shown = AreaSeries(f.Area)
        f.Swapped = f.Shown.Any(Function(s) s.ChartType = SeriesChartType.Bar)
        f.Stacks = Stacks(f.Shown)
        f.Slot = MinSpacing(f.Shown) * 0.8
        f.X = NewGeom(f.Area.AxisX, f.Swapped, If(f.Swapped, Side.Left, Side.Bottom))
        f.Y = NewGeom(f.Area.AxisY, Not f.Swapped, If(f.Swapped, Side.Bottom, Side.Left))
        f.Y2 = NewGeom(f.Area.AxisY2, Not f.Swapped, If(f.Swapped, Side.Top, Side.Right))
        f.X.Shown = True
        f.Y.Shown = True
        f.Y2.Shown = f.Shown.Any(Function(s) s.YAxisType = AxisType.Secondary)

        ' Labels take room that depends on the ticks, which depend on the room: settle it twice.
        Dim plot = r
        For pass = 1 To 3
            For Each g In {f.X, f.Y, f.Y2}
                g.Plot = plot
                If g.Shown Then MakeTicks(gr, f, g)
            Next
            If pass = 3 Then Exit For
            Dim room(3) As Single
            For Each g In {f.X, f.Y, f.Y2}
                If g.Shown Then room(g.Side) += g.BarSize + g.LabelExtent + g.TitleExtent + 4
            Next
            For Each g In {f.X, f.Y, f.Y2}
                If g.Shown AndAlso Not g.Vertical Then
                    room(Side.Left) = Math.Max(room(Side.Left), g.LeadOver)
                    room(Side.Right) = Math.Max(room(Side.Right), g.TrailOver)
                End If
            Next
            room(Side.Right) = Math.Max(room(Side.Right), 16)
            room(Side.Top) = Math.Max(room(Side.Top), 8)
            plot = New RectangleF(r.X + room(Side.Left), r.Y + room(Side.Top),
                                  Math.Max(10, r.Width - room(Side.Left) - room(Side.Right)), Math.Max(10, r.Height - room(Side.Top) - room(Side.Bottom)))
        Next
        f.Plot = plot
        For Each g In {f.X, f.Y, f.Y2}
            If Not g.Zoomed OrElse Not g.Shown Then Continue For
            Dim b = g.BarSize
            Select Case g.Side
                Case Side.Bottom : g.Track = New RectangleF(plot.Left, plot.Bottom, plot.Width, b)
                Case Side.Top : g.Track = New RectangleF(plot.Left, plot.Top - b, plot.Width, b)
                Case Side.Left : g.Track = New RectangleF(plot.Left - b, plot.Top, b, plot.Height)
                Case Side.Right : g.Track = New RectangleF(plot.Right, plot.Top, b, plot.Height)
            End Select
            g.ResetButton = If(g.Vertical, New RectangleF(g.Track.X, g.Track.Bottom - b, b, b), New RectangleF(g.Track.X, g.Track.Y, b, b))
        Next
        Return f
    End Function

    ''' <summary>The first legend's items (series in legend order, then custom items) in centred rows at the bottom.</summary>
    Private Sub BuildLegend(ByVal gr As Graphics, ByVal f As Frame, ByRef r As RectangleF)
        ' Only the first legend is built and drawn. The library draws every legend in the Legends
        ' collection.
        Dim lg = mLegends(0)
        Dim order = mSeries.Where(Function(s) s.Enabled AndAlso s.IsVisibleInLegend).ToList()
        If lg.LegendItemOrder = LegendItemOrder.ReversedSeriesOrder Then order.Reverse()
        For Each s In order
            f.Entries.Add(New LegendEntry With {.Text = s.Name, .Series = s})
        Next
        For Each item In lg.CustomItems
            Dim i = mSeries.IndexOf(item.SeriesName)
            f.Entries.Add(New LegendEntry With {.Text = item.Name, .Item = item, .Series = If(i >= 0, mSeries(i), Nothing)})
        Next
        If f.Entries.Count = 0 Then Exit Sub
        Dim rowH = Font.Height + 4
        Dim rows As New List(Of List(Of LegendEntry)) From {New List(Of LegendEntry)}
        Dim widths As New List(Of Single) From {0}
        Dim maxW = Math.Max(40, r.Width - 8)
        For Each e In f.Entries
            Dim w = 28 + gr.MeasureString(e.Text, Font).Width + 8
            If widths.Last() + w > maxW AndAlso rows.Last().Count > 0 Then
                rows.Add(New List(Of LegendEntry))
                widths.Add(0)
            End If
            e.Rect = New RectangleF(widths.Last(), 0, w, rowH)
            rows.Last().Add(e)
            widths(widths.Count - 1) += w
        Next
        Dim boxW = Math.Min(maxW, widths.Max()) + 8
        Dim boxH = rows.Count * rowH + 6
        Dim boxX = If(lg.Alignment = StringAlignment.Near, r.Left, If(lg.Alignment = StringAlignment.Far, r.Right - boxW, r.Left + (r.Width - boxW) / 2))
        ' The legend box is always placed along the bottom of the remaining space, and only its
        ' horizontal Alignment is read. The library places each legend by its Docking, which is on
        ' the right by default.
        f.LegendBox = New RectangleF(boxX, r.Bottom - boxH, boxW, boxH)
        For i = 0 To rows.Count - 1
            Dim x0 = boxX + (boxW - widths(i)) / 2
            For Each e In rows(i)
                e.Rect = New RectangleF(x0 + e.Rect.X, f.LegendBox.Y + 3 + i * rowH, e.Rect.Width, rowH)
            Next
        Next
        r.Height -= boxH + 4
    End Sub

    Private Shared Function ToDash(ByVal style As ChartDashStyle) As DashStyle
        Select Case style
            Case ChartDashStyle.Dash : Return DashStyle.Dash
            Case ChartDashStyle.DashDot : Return DashStyle.DashDot
            Case ChartDashStyle.DashDotDot : Return DashStyle.DashDotDot
            Case ChartDashStyle.Dot : Return DashStyle.Dot
            Case Else : Return DashStyle.Solid
        End Select
    End Function

    ''' <summary>Paints the whole chart into bounds.</summary>
    Friend Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle)
        Dim f = BuildFrame(g, bounds)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Using center As New StringFormat With {.Alignment = StringAlignment.Center}
            For Each t In f.Titles
                g.DrawString(t.Key.Text, TitleFont(t.Key), Brushes.Black, t.Value, center)
            Next
        End Using
        If f.Area IsNot Nothing Then
            Dim plot = f.Plot
            If f.Area.BackColor.A > 0 Then
                Using b As New SolidBrush(f.Area.BackColor)
                    g.FillRectangle(b, plot)
                End Using
            End If
            For Each ax In {f.X, f.Y, f.Y2}
                If ax.Shown AndAlso ax.Axis.MajorGrid.Enabled Then
                    Using pen As New Pen(ax.Axis.MajorGrid.LineColor) With {.DashStyle = ToDash(ax.Axis.MajorGrid.LineDashStyle)}
                        For Each v In ax.Ticks
                            Dim p = CSng(ax.ToPixel(v))
                            If ax.Vertical Then g.DrawLine(pen, plot.Left, p, plot.Right, p) Else g.DrawLine(pen, p, plot.Top, p, plot.Bottom)
                        Next
                    End Using
                End If
            Next
            Dim state = g.Save()
            g.SetClip(plot)
            For Each s In f.Shown
                DrawSeries(g, f, s)
            Next
            g.Restore(state)
            For Each ax In {f.X, f.Y, f.Y2}
                If ax.Shown Then DrawAxis(g, f, ax)
            Next
        End If
        DrawLegend(g, f)
    End Sub

    Private Sub DrawAxis(ByVal g As Graphics, ByVal f As Frame, ByVal ax As AxisGeom)
        Dim plot = f.Plot
        Dim b = ax.BarSize
        ' Only the axis line, labels, title and scroll bar are drawn, with no tick marks. The
        ' library draws major tick marks on each axis by default.
        Using pen As New Pen(ax.Axis.LineColor)
            Select Case ax.Side
                Case Side.Bottom : g.DrawLine(pen, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
                Case Side.Top : g.DrawLine(pen, plot.Left, plot.Top, plot.Right, plot.Top)
                Case Side.Left : g.DrawLine(pen, plot.Left, plot.Top, plot.Left, plot.Bottom)
                Case Side.Right : g.DrawLine(pen, plot.Right, plot.Top, plot.Right, plot.Bottom)
            End Select
        End Using
        Dim angle = LabelAngle(f, ax)
        For i = 0 To ax.Ticks.Count - 1
            Dim p = CSng(ax.ToPixel(ax.Ticks(i)))
            If p < If(ax.Vertical, plot.Top, plot.Left) - 0.5 OrElse p > If(ax.Vertical, plot.Bottom, plot.Right) + 0.5 Then Continue For
            Dim text = ax.Labels(i)
            Dim sz = g.MeasureString(text, Font)
            Select Case ax.Side
                Case Side.Bottom
                    Dim y0 = plot.Bottom + b + 4
                    If angle = 0 Then
                        g.DrawString(text, Font, Brushes.Black, p - sz.Width / 2, y0)
                    Else
                        Dim state = g.Save()
                        g.TranslateTransform(p, y0)
                        g.RotateTransform(angle)
                        g.DrawString(text, Font, Brushes.Black, If(angle < 0, -sz.Width, 0), -sz.Height / 2)
                        g.Restore(state)
                    End If
                Case Side.Top : g.DrawString(text, Font, Brushes.Black, p - sz.Width / 2, plot.Top - b - 4 - sz.Height)
                Case Side.Left : g.DrawString(text, Font, Brushes.Black, plot.Left - b - 4 - sz.Width, p - sz.Height / 2)
                Case Side.Right : g.DrawString(text, Font, Brushes.Black, plot.Right + b + 4, p - sz.Height / 2)
            End Select
        Next
        If ax.Axis.Title <> "" Then
            Dim tf = AxisFont(ax.Axis)
            Dim sz = g.MeasureString(ax.Axis.Title, tf)
            Dim away = b + ax.LabelExtent + 2
            Select Case ax.Side
                Case Side.Bottom : g.DrawString(ax.Axis.Title, tf, Brushes.Black, plot.Left + (plot.Width - sz.Width) / 2, plot.Bottom + away)
                Case Side.Top : g.DrawString(ax.Axis.Title, tf, Brushes.Black, plot.Left + (plot.Width - sz.Width) / 2, plot.Top - away - sz.Height)
                Case Else
                    ' Titles of vertical axes read upwards.
                    Dim x = If(ax.Side = Side.Left, plot.Left - away - sz.Height, plot.Right + away)
                    Dim state = g.Save()
                    g.TranslateTransform(x, plot.Top + (plot.Height + sz.Width) / 2)
                    g.RotateTransform(-90)
                    g.DrawString(ax.Axis.Title, tf, Brushes.Black, 0, 0)
                    g.Restore(state)
            End Select
        End If
        ' The scroll bar has only a track, a thumb and a zoom-reset button. The library's default
        ' scroll bar also carries small-scroll arrow buttons.
        If ax.Zoomed Then
            Dim sb = ax.Axis.ScrollBar
            Using back As New SolidBrush(sb.BackColor), button As New SolidBrush(sb.ButtonColor)
                g.FillRectangle(back, ax.Track)
                Dim area = ax.ThumbArea()
                Dim f0 = (ax.Lo - ax.FullLo) / (ax.FullHi - ax.FullLo), f1 = (ax.Hi - ax.FullLo) / (ax.FullHi - ax.FullLo)
                Dim thumb = If(ax.Vertical,
                    New RectangleF(area.X, CSng(area.Bottom - f1 * area.Height), area.Width, CSng((f1 - f0) * area.Height)),
                    New RectangleF(CSng(area.X + f0 * area.Width), area.Y, CSng((f1 - f0) * area.Width), area.Height))
                g.FillRectangle(button, thumb)
                g.FillRectangle(button, ax.ResetButton)
                ' The reset button shows a small box: "back to the whole".
                Dim mark = RectangleF.Inflate(ax.ResetButton, -ax.ResetButton.Width / 4, -ax.ResetButton.Height / 4)
                g.DrawRectangle(Pens.Black, mark.X, mark.Y, mark.Width, mark.Height)
            End Using
        End If
    End Sub

    Private Sub DrawSeries(ByVal g As Graphics, ByVal f As Frame, ByVal s As Series)
        Dim c = SeriesColor(s)
        Select Case s.ChartType
            ' A Spline series takes the same straight polyline as a Line series. The library draws
            ' a smoothed curve through the points.
            Case SeriesChartType.Line, SeriesChartType.Spline
                Using pen As New Pen(c, Math.Max(1, s.BorderWidth)) With {.DashStyle = ToDash(s.BorderDashStyle)}
                    DrawPolyline(g, pen, f, s)
                End Using
                If s.MarkerStyle <> MarkerStyle.None Then DrawMarkers(g, f, s, s.MarkerStyle, c)
            Case SeriesChartType.Point
                DrawMarkers(g, f, s, If(s.MarkerStyle = MarkerStyle.None, MarkerStyle.Circle, s.MarkerStyle), c)
            Case SeriesChartType.StackedArea
                Using b As New SolidBrush(c)
                    Dim pts = AreaPolygon(f, s)
                    If pts.Length >= 3 Then g.FillPolygon(b, pts.Select(Function(p) p.F()).ToArray())
                End Using
            Case Else
                Using b As New SolidBrush(c)
                    For i = 0 To s.Points.Count - 1
                        Dim rect = ColumnRect(f, s, i)
                        If rect.Width > 0 AndAlso rect.Height > 0 Then g.FillRectangle(b, rect)
                    Next
                End Using
        End Select
    End Sub

    ''' <summary>The line through the points, each segment clipped to the plot first so that far-off points keep the visible slopes right.</summary>
    Private Shared Sub DrawPolyline(ByVal g As Graphics, ByVal pen As Pen, ByVal f As Frame, ByVal s As Series)
        Dim clip = RectangleF.Inflate(f.Plot, 4, 4)
        Dim run As New List(Of PointF)
        Dim flush = Sub()
                        If run.Count >= 2 Then g.DrawLines(pen, run.ToArray())
                        run.Clear()
                    End Sub
        Dim havePrev = False
        Dim prev As PD
        For Each p In s.Points
            If Double.IsNaN(p.YValues(0)) Then
                flush()
                havePrev = False
                Continue For
            End If
            Dim cur = f.Map(s, p.XValue, p.YValues(0))
            If havePrev Then
                Dim a = prev, b = cur
                If ClipSegment(a, b, clip) Then
                    If run.Count = 0 OrElse a.X <> prev.X OrElse a.Y <> prev.Y Then
                        flush()
                        run.Add(a.F())
                    End If
                    run.Add(b.F())
                    If b.X <> cur.X OrElse b.Y <> cur.Y Then flush()
                Else
                    flush()
                End If
            End If
            prev = cur
            havePrev = True
        Next
        flush()
    End Sub

    ''' <summary>Cuts the segment a-b to the rectangle; False when none of it is inside.</summary>
    Private Shared Function ClipSegment(ByRef a As PD, ByRef b As PD, ByVal r As RectangleF) As Boolean
        Dim t0 = 0.0, t1 = 1.0
        Dim dx = b.X - a.X, dy = b.Y - a.Y
        Dim ps = {-dx, dx, -dy, dy}
        Dim qs = {a.X - r.Left, r.Right - a.X, a.Y - r.Top, r.Bottom - a.Y}
        For i = 0 To 3
            If ps(i) = 0 Then
                If qs(i) < 0 Then Return False
            Else
                Dim t = qs(i) / ps(i)
                If ps(i) < 0 Then
                    If t > t1 Then Return False
                    t0 = Math.Max(t0, t)
                Else
                    If t < t0 Then Return False
                    t1 = Math.Min(t1, t)
                End If
            End If
        Next
        Dim ax = a.X, ay = a.Y
        a = New PD(ax + t0 * dx, ay + t0 * dy)
        b = New PD(ax + t1 * dx, ay + t1 * dy)
        Return True
    End Function

    Private Sub DrawMarkers(ByVal g As Graphics, ByVal f As Frame, ByVal s As Series, ByVal style As MarkerStyle, ByVal c As Color)
        Dim border = If(s.MarkerBorderColor.IsEmpty, c, s.MarkerBorderColor)
        Dim area = RectangleF.Inflate(f.Plot, 4, 4)
        For Each p In s.Points
            If Double.IsNaN(p.YValues(0)) Then Continue For
            Dim pt = f.Map(s, p.XValue, p.YValues(0)).F()
            ' Markers are always drawn 7 pixels across here. The library sizes them by the series'
            ' MarkerSize, which is 5 by default.
            If area.Contains(pt) Then DrawMarker(g, style, pt, 7, c, border)
        Next
    End Sub

    Private Shared Sub DrawMarker(ByVal g As Graphics, ByVal style As MarkerStyle, ByVal pt As PointF, ByVal size As Single, ByVal fill As Color, ByVal border As Color)
        Dim h = size / 2
        Dim shape As PointF()
        Select Case style
            Case MarkerStyle.Circle, MarkerStyle.None
                Using b As New SolidBrush(fill), pen As New Pen(border)
                    g.FillEllipse(b, pt.X - h, pt.Y - h, size, size)
                    g.DrawEllipse(pen, pt.X - h, pt.Y - h, size, size)
                End Using
                Exit Sub
            Case MarkerStyle.Square
                shape = {New PointF(pt.X - h, pt.Y - h), New PointF(pt.X + h, pt.Y - h), New PointF(pt.X + h, pt.Y + h), New PointF(pt.X - h, pt.Y + h)}
            Case MarkerStyle.Diamond
                shape = {New PointF(pt.X, pt.Y - h), New PointF(pt.X + h, pt.Y), New PointF(pt.X, pt.Y + h), New PointF(pt.X - h, pt.Y)}
            Case MarkerStyle.Triangle
                shape = {New PointF(pt.X, pt.Y - h), New PointF(pt.X + h, pt.Y + h), New PointF(pt.X - h, pt.Y + h)}
            Case MarkerStyle.Cross
                Dim q = h / 3
                shape = {New PointF(pt.X - q, pt.Y - h), New PointF(pt.X + q, pt.Y - h), New PointF(pt.X + q, pt.Y - q), New PointF(pt.X + h, pt.Y - q),
                         New PointF(pt.X + h, pt.Y + q), New PointF(pt.X + q, pt.Y + q), New PointF(pt.X + q, pt.Y + h), New PointF(pt.X - q, pt.Y + h),
                         New PointF(pt.X - q, pt.Y + q), New PointF(pt.X - h, pt.Y + q), New PointF(pt.X - h, pt.Y - q), New PointF(pt.X - q, pt.Y - q)}
            Case Else
                ' Stars: 4, 5, 6 or 10 points, inner corners at 40% of the radius.
                Dim n = If(style = MarkerStyle.Star4, 4, If(style = MarkerStyle.Star5, 5, If(style = MarkerStyle.Star6, 6, 10)))
                shape = New PointF(2 * n - 1) {}
                For i = 0 To 2 * n - 1
                    Dim rad = If(i Mod 2 = 0, h + 1, (h + 1) * 0.4)
                    Dim a = -Math.PI / 2 + i * Math.PI / n
                    shape(i) = New PointF(CSng(pt.X + rad * Math.Cos(a)), CSng(pt.Y + rad * Math.Sin(a)))
                Next
        End Select
        Using b As New SolidBrush(fill), pen As New Pen(border)
            g.FillPolygon(b, shape)
            g.DrawPolygon(pen, shape)
        End Using
    End Sub

    ''' <summary>A column (or bar) of one point: side by side with the other series of its type, or stacked to 100%.</summary>
    Private Shared Function ColumnRect(ByVal f As Frame, ByVal s As Series, ByVal i As Integer) As RectangleF
        Dim p = s.Points(i)
        If Double.IsNaN(p.YValues(0)) Then Return RectangleF.Empty
        Dim lo, hi, width, offset As Double
        If f.Stacks.ContainsKey(s) Then
            lo = f.Stacks(s)(0)(i)
            hi = f.Stacks(s)(1)(i)
            width = f.Slot
        Else
            Dim peers = f.Shown.Where(Function(t) t.ChartType = s.ChartType).ToList()
            width = f.Slot / peers.Count
            offset = -f.Slot / 2 + width * (peers.IndexOf(s) + 0.5)
            hi = p.YValues(0)
        End If
        Dim a = f.Map(s, p.XValue + offset - width / 2, lo), b = f.Map(s, p.XValue + offset + width / 2, hi)
        Dim rect = RectangleF.FromLTRB(CSng(Math.Max(-10000, Math.Min(a.X, b.X))), CSng(Math.Max(-10000, Math.Min(a.Y, b.Y))),
                                       CSng(Math.Min(100000, Math.Max(a.X, b.X))), CSng(Math.Min(100000, Math.Max(a.Y, b.Y))))
        Return RectangleF.Intersect(rect, RectangleF.Inflate(f.Plot, 2, 2))
    End Function

    ''' <summary>The band between a stacked area's lower and upper values: upper edge forward, lower edge back.</summary>
    Private Shared Function AreaPolygon(ByVal f As Frame, ByVal s As Series) As PD()
        Dim st = f.Stacks(s)
        Dim pts As New List(Of PD)
        For i = 0 To s.Points.Count - 1
            pts.Add(f.Map(s, s.Points(i).XValue, st(1)(i)))
        Next
        For i = s.Points.Count - 1 To 0 Step -1
            pts.Add(f.Map(s, s.Points(i).XValue, st(0)(i)))
        Next
        Return pts.ToArray()
    End Function

    ''' <summary>The index of the series' point drawn under (x, y), or -1.</summary>
    Private Function HitPoint(ByVal f As Frame, ByVal s As Series, ByVal x As Integer, ByVal y As Integer) As Integer
        Select Case s.ChartType
            Case SeriesChartType.Column, SeriesChartType.Bar, SeriesChartType.StackedColumn100
                For i = 0 To s.Points.Count - 1
                    Dim r = RectangleF.Inflate(ColumnRect(f, s, i), 1, 1)
                    If r.Contains(x, y) Then Return i
                Next
            Case SeriesChartType.StackedArea
                Dim poly = AreaPolygon(f, s)
                Dim n = s.Points.Count
                Dim along = If(f.Swapped, y, x), across = If(f.Swapped, x, y)
                For i = 0 To n - 2
                    Dim u0 = poly(i), u1 = poly(i + 1), l0 = poly(2 * n - 1 - i), l1 = poly(2 * n - 2 - i)
                    Dim a0 = If(f.Swapped, u0.Y, u0.X), a1 = If(f.Swapped, u1.Y, u1.X)
                    If a0 = a1 OrElse along < Math.Min(a0, a1) OrElse along > Math.Max(a0, a1) Then Continue For
                    Dim t = (along - a0) / (a1 - a0)
                    Dim up = If(f.Swapped, u0.X + t * (u1.X - u0.X), u0.Y + t * (u1.Y - u0.Y))
                    Dim low = If(f.Swapped, l0.X + t * (l1.X - l0.X), l0.Y + t * (l1.Y - l0.Y))
                    If across >= Math.Min(up, low) AndAlso across <= Math.Max(up, low) Then Return If(t < 0.5, i, i + 1)
                Next
            Case Else
                Dim best = -1, bestD = 6.0
                Dim pts = s.Points.Select(Function(p) f.Map(s, p.XValue, p.YValues(0))).ToArray()
                For i = 0 To pts.Length - 1
                    Dim d = Math.Sqrt((pts(i).X - x) ^ 2 + (pts(i).Y - y) ^ 2)
                    If d <= bestD Then
                        best = i
                        bestD = d
                    End If
                Next
                If best >= 0 OrElse s.ChartType = SeriesChartType.Point Then Return best
                ' Near the line between two points: the nearer of the two.
                For i = 0 To pts.Length - 2
                    Dim a = pts(i), b = pts(i + 1)
                    Dim len2 = (b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2
                    Dim t = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((x - a.X) * (b.X - a.X) + (y - a.Y) * (b.Y - a.Y)) / len2)))
                    Dim d = Math.Sqrt((a.X + t * (b.X - a.X) - x) ^ 2 + (a.Y + t * (b.Y - a.Y) - y) ^ 2)
                    If d <= 3 + s.BorderWidth / 2 Then Return If(t < 0.5, i, i + 1)
                Next
        End Select
        Return -1
    End Function

    Private Sub DrawLegend(ByVal g As Graphics, ByVal f As Frame)
        If f.Entries.Count = 0 Then Exit Sub
        Dim lg = mLegends(0)
        Dim box = f.LegendBox
        If Not lg.BorderColor.IsEmpty Then
            Using pen As New Pen(lg.BorderColor) With {.DashStyle = ToDash(lg.BorderDashStyle)}
                g.DrawRectangle(pen, box.X, box.Y, box.Width - 1, box.Height - 1)
            End Using
        End If
        For Each e In f.Entries
            Dim sw As New RectangleF(e.Rect.X + 4, e.Rect.Y + (e.Rect.Height - 10) / 2, 20, 10)
            If e.Item IsNot Nothing Then
                If e.Item.ShadowOffset > 0 Then g.FillRectangle(Brushes.LightGray, sw.X + e.Item.ShadowOffset, sw.Y + e.Item.ShadowOffset, sw.Width, sw.Height)
                Using b As New SolidBrush(e.Item.Color)
                    g.FillRectangle(b, sw)
                End Using
                g.DrawRectangle(Pens.Gray, sw.X, sw.Y, sw.Width, sw.Height)
                If e.Item.MarkerStyle <> MarkerStyle.None Then DrawMarker(g, e.Item.MarkerStyle, New PointF(sw.X + 10, sw.Y + 5), 7, e.Item.Color, Color.Gray)
            Else
                Dim s = e.Series
                Dim c = SeriesColor(s)
                Dim mid As New PointF(sw.X + 10, sw.Y + 5)
                Select Case s.ChartType
                    Case SeriesChartType.Line, SeriesChartType.Spline
                        Using pen As New Pen(c, Math.Min(3, Math.Max(1, s.BorderWidth))) With {.DashStyle = ToDash(s.BorderDashStyle)}
                            g.DrawLine(pen, sw.Left, mid.Y, sw.Right, mid.Y)
                        End Using
                        If s.MarkerStyle <> MarkerStyle.None Then DrawMarker(g, s.MarkerStyle, mid, 7, c, If(s.MarkerBorderColor.IsEmpty, c, s.MarkerBorderColor))
                    Case SeriesChartType.Point
                        DrawMarker(g, If(s.MarkerStyle = MarkerStyle.None, MarkerStyle.Circle, s.MarkerStyle), mid, 7, c, If(s.MarkerBorderColor.IsEmpty, c, s.MarkerBorderColor))
                    Case Else
                        Using b As New SolidBrush(c)
                            g.FillRectangle(b, sw)
                        End Using
                End Select
            End If
            g.DrawString(e.Text, Font, Brushes.Black, sw.Right + 4, e.Rect.Y + (e.Rect.Height - Font.Height) / 2)
        Next
    End Sub
End Class
