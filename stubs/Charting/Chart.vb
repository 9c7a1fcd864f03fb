' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's is a non-working shell): the
' Chart control with what 002 calls: its collections, palette colours, HitTest, SaveImage, the
' serializer, data export and printing, the tooltip and scroll-bar events, and zoom by dragging a
' selection or by the scroll bar's reset button. Painting and layout are in ChartDrawing.vb.

Public Class Chart
    Inherits Control
    Implements ISupportInitialize

    ''' <summary>Colours given, by position, to series whose Color is empty.</summary>
    Friend Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.DarkOrange,
        Color.MediumPurple, Color.Teal, Color.Crimson, Color.SaddleBrown, Color.DeepPink, Color.SlateGray, Color.Olive, Color.Navy}

    Private ReadOnly mSeries As New NamedCollection(Of Series)
    Private ReadOnly mAreas As New NamedCollection(Of ChartArea)
    Private ReadOnly mLegends As New NamedCollection(Of Legend)
    Private ReadOnly mTitles As New TitleCollection
    Private ReadOnly mTip As New ToolTip
    Private mTipHit As HitTestResult
    Private mSelecting As Boolean
    Private mSelStart, mSelEnd As Point

    Public Event AxisScrollBarClicked As EventHandler(Of ScrollBarEventArgs)
    Public Event GetToolTipText As EventHandler(Of ToolTipEventArgs)

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
        BackColor = Color.White
        mAreas.Owner = Me
        Serializer = New ChartSerializer(Me)
        Printing = New PrintingManager(Me)
        DataManipulator = New DataManipulator(Me)
    End Sub

    ' The collections are handed out for reading and changing alike, so handing one out asks for a
    ' repaint; it happens once the caller is done and the message loop is idle.
    Public ReadOnly Property Series As NamedCollection(Of Series)
        Get
            Invalidate()
            Return mSeries
        End Get
    End Property

    Public ReadOnly Property ChartAreas As NamedCollection(Of ChartArea)
        Get
            Invalidate()
            Return mAreas
        End Get
    End Property

    Public ReadOnly Property Legends As NamedCollection(Of Legend)
        Get
            Invalidate()
            Return mLegends
        End Get
    End Property

    Public ReadOnly Property Titles As TitleCollection
        Get
            Invalidate()
            Return mTitles
        End Get
    End Property

    Public ReadOnly Property Serializer As ChartSerializer
    Public ReadOnly Property Printing As PrintingManager
    Public ReadOnly Property DataManipulator As DataManipulator

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        Invalidate()
    End Sub

    ''' <summary>Gives every series whose colour is empty the palette colour it is drawn with.</summary>
    Public Sub ApplyPaletteColors()
        For i = 0 To mSeries.Count - 1
            If mSeries(i).Color.IsEmpty Then mSeries(i).Color = Palette(i Mod Palette.Length)
        Next
        Invalidate()
    End Sub

    Friend Function SeriesColor(ByVal s As Series) As Color
        If Not s.Color.IsEmpty Then Return s.Color
        Return Palette(Math.Max(0, mSeries.IndexOf(s)) Mod Palette.Length)
    End Function

    ''' <summary>What lies under a pixel of the control: a legend item, a data point (with its series and index) or nothing.</summary>
    Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
        Dim f = BuildFrame(MeasureGraphics(), ClientRectangle)
        For Each entry In f.Entries
            If entry.Rect.Contains(x, y) Then Return New HitTestResult(ChartElementType.LegendItem, entry.Series, -1)
        Next
        If f.Area IsNot Nothing AndAlso f.Plot.Contains(x, y) Then
            For i = f.Shown.Count - 1 To 0 Step -1
                Dim index = HitPoint(f, f.Shown(i), x, y)
                If index >= 0 Then Return New HitTestResult(ChartElementType.DataPoint, f.Shown(i), index)
            Next
        End If
        Return New HitTestResult(ChartElementType.[Nothing], Nothing, -1)
    End Function

    ''' <summary>Writes the chart as drawn now, at the control's size, in the given format (EMF holds the picture as a bitmap).</summary>
    Public Sub SaveImage(ByVal imageFileName As String, ByVal format As ImageFormat)
        Using bmp = RenderImage()
            If format.Equals(ImageFormat.Emf) Then
                WriteEmf(imageFileName, bmp)
            Else
                bmp.Save(imageFileName, format)
            End If
        End Using
    End Sub

    ''' <summary>The chart as drawn now, at the control's size.</summary>
    Friend Function RenderImage() As Bitmap
        Dim bmp As New Bitmap(If(Width > 10, Width, 800), If(Height > 10, Height, 500))
        Using g = Graphics.FromImage(bmp)
            g.Clear(If(BackColor.A = 0, Color.White, BackColor))
            Render(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
        End Using
        Return bmp
    End Function

    Friend Function PixelToValue(ByVal axis As Axis, ByVal position As Double) As Double
        Dim f = BuildFrame(MeasureGraphics(), ClientRectangle)
        Dim geom = f.GeomOf(axis)
        If geom Is Nothing Then Return Double.NaN
        Return geom.ToValue(position)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Render(e.Graphics, ClientRectangle)
        If mSelecting AndAlso mAreas.Count > 0 Then
            Dim f = BuildFrame(e.Graphics, ClientRectangle)
            Dim r = SelectionRect(f)
            Using b As New SolidBrush(mAreas(0).CursorX.SelectionColor)
                e.Graphics.FillRectangle(b, r)
            End Using
        End If
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>The dragged range: across the plot on each axis whose cursor selects.</summary>
    Private Function SelectionRect(ByVal f As Frame) As RectangleF
        Dim r = f.Plot
        Dim selX = mAreas(0).CursorX.IsUserSelectionEnabled, selY = mAreas(0).CursorY.IsUserSelectionEnabled
        Dim horizontalSel = If(f.Swapped, selY, selX), verticalSel = If(f.Swapped, selX, selY)
        If horizontalSel Then
            r.X = Math.Min(mSelStart.X, mSelEnd.X)
            r.Width = Math.Abs(mSelEnd.X - mSelStart.X)
        End If
        If verticalSel Then
            r.Y = Math.Min(mSelStart.Y, mSelEnd.Y)
            r.Height = Math.Abs(mSelEnd.Y - mSelStart.Y)
        End If
        Return RectangleF.Intersect(r, f.Plot)
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim f = BuildFrame(MeasureGraphics(), ClientRectangle)
        If e.Button = MouseButtons.Left AndAlso f.Area IsNot Nothing Then
            For Each geom In {f.X, f.Y, f.Y2}
                If Not geom.Zoomed Then Continue For
                If geom.ResetButton.Contains(e.Location) Then
                    Dim args As New ScrollBarEventArgs(ScrollBarButtonType.ZoomReset)
                    RaiseEvent AxisScrollBarClicked(Me, args)
                    If Not args.IsHandled Then geom.Axis.ScaleView.ZoomReset()
                    Invalidate()
                    MyBase.OnMouseDown(e)
                    Exit Sub
                ElseIf geom.Track.Contains(e.Location) Then
                    ' A click on the track centres the view there.
                    Dim thumbArea = geom.ThumbArea()
                    Dim frac = If(geom.Vertical, (thumbArea.Bottom - e.Y) / thumbArea.Height, (e.X - thumbArea.Left) / thumbArea.Width)
                    Dim size = geom.Hi - geom.Lo
                    Dim start = geom.FullLo + frac * (geom.FullHi - geom.FullLo) - size / 2
                    geom.Axis.ScaleView.Position = Math.Max(geom.FullLo, Math.Min(start, geom.FullHi - size))
                    Invalidate()
                    MyBase.OnMouseDown(e)
                    Exit Sub
                End If
            Next
            If f.Plot.Contains(e.Location) AndAlso (f.Area.CursorX.IsUserSelectionEnabled OrElse f.Area.CursorY.IsUserSelectionEnabled) Then
                mSelecting = True
                mSelStart = e.Location
                mSelEnd = e.Location
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        If mSelecting Then
            mSelEnd = e.Location
            Invalidate()
        Else
            ShowTip(e.Location)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>A selection dragged wider than a few pixels zooms each selecting, zoomable axis to it.</summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If mSelecting Then
            mSelecting = False
            mSelEnd = e.Location
            Dim f = BuildFrame(MeasureGraphics(), ClientRectangle)
            ZoomToSelection(f.X, f.Area.CursorX)
            ZoomToSelection(f.Y, f.Area.CursorY)
            Invalidate()
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub ZoomToSelection(ByVal geom As AxisGeom, ByVal cursor As ChartCursor)
        Dim a = If(geom.Vertical, mSelStart.Y, mSelStart.X), b = If(geom.Vertical, mSelEnd.Y, mSelEnd.X)
        If cursor.IsUserSelectionEnabled AndAlso geom.Axis.ScaleView.Zoomable AndAlso Math.Abs(b - a) > 4 Then
            Dim v1 = geom.ToValue(a), v2 = geom.ToValue(b)
            geom.Axis.ScaleView.Zoom(Math.Max(geom.FullLo, Math.Min(v1, v2)), Math.Min(geom.FullHi, Math.Max(v1, v2)))
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        mTip.Hide(Me)
        mTipHit = Nothing
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>Over a data point, shows its series' ToolTip (keywords replaced) as GetToolTipText leaves it.</summary>
    Private Sub ShowTip(ByVal location As Point)
        Dim hit = HitTest(location.X, location.Y)
        If hit.ChartElementType <> ChartElementType.DataPoint Then
            If mTipHit IsNot Nothing Then mTip.Hide(Me)
            mTipHit = Nothing
            Exit Sub
        End If
        If mTipHit IsNot Nothing AndAlso mTipHit.Series Is hit.Series AndAlso mTipHit.PointIndex = hit.PointIndex Then Exit Sub
        mTipHit = hit
        Dim p = hit.Series.Points(hit.PointIndex)
        Dim text = hit.Series.ToolTip.Replace("#VALX", XText(hit.Series, p)).Replace("#VALY", p.YValues(0).ToString())
        Dim args As New ToolTipEventArgs(hit, text)
        RaiseEvent GetToolTipText(Me, args)
        If String.IsNullOrEmpty(args.Text) Then
            mTip.Hide(Me)
        Else
            mTip.Show(args.Text, Me, location.X + 12, location.Y + 16)
        End If
    End Sub

    Friend Function XText(ByVal s As Series, ByVal p As DataPoint) As String
        If p.AxisLabel <> "" Then Return p.AxisLabel
        If s.XValueType = ChartValueType.DateTime Then
            Dim fmt = If(mAreas.Count > 0, mAreas(0).AxisX.LabelStyle.Format, "")
            Return DateText(p.XValue, fmt)
        End If
        Return p.XValue.ToString()
    End Function

    Friend Shared Function DateText(ByVal oaDate As Double, ByVal format As String) As String
        If oaDate < -657434 OrElse oaDate > 2958465 Then Return oaDate.ToString()
        Return DateTime.FromOADate(oaDate).ToString(If(String.IsNullOrEmpty(format), "d", format))
    End Function

    Private mMeasure As Graphics

    ''' <summary>Text is measured for layout outside painting on a one-pixel bitmap's graphics.</summary>
    Private Function MeasureGraphics() As Graphics
        If mMeasure Is Nothing Then mMeasure = Graphics.FromImage(New Bitmap(1, 1))
        Return mMeasure
    End Function

    ''' <summary>An EMF file holding the bitmap: a header, one stretch-DIB record and the end record.</summary>
    Private Shared Sub WriteEmf(ByVal path As String, ByVal bmp As Bitmap)
        Dim w = bmp.Width, h = bmp.Height
        Dim bitsSize = w * h * 4
        Dim dibRecord = 80 + 40 + bitsSize
        Dim total = 108 + dibRecord + 20
        Using out As New BinaryWriter(File.Create(path))
            ' EMR_HEADER: type, size, bounds (pixels), frame (0.01 mm), signature, version, bytes,
            ' records, handles, reserved, description, palette, reference device in pixels and mm,
            ' pixel format, OpenGL flag, device size in micrometres.
            For Each v In New Integer() {1, 108, 0, 0, w - 1, h - 1, 0, 0, CInt(w * 2540 / 96) - 1, CInt(h * 2540 / 96) - 1,
                                         &H464D4520, &H10000, total, 3}
                out.Write(v)
            Next
            out.Write(CShort(1))
            out.Write(CShort(0))
            For Each v In New Integer() {0, 0, 0, 1920, 1080, 508, 286, 0, 0, 0, 508000, 285750}
                out.Write(v)
            Next
            ' EMR_STRETCHDIBITS: bounds, destination, source, bitmap info and bits offsets/sizes,
            ' RGB colours, SRCCOPY, destination size; then the bitmap header and bottom-up rows.
            For Each v In New Integer() {81, dibRecord, 0, 0, w - 1, h - 1, 0, 0, 0, 0, w, h, 80, 40, 120, bitsSize, 0, &HCC0020, w, h}
                out.Write(v)
            Next
            For Each v In New Integer() {40, w, h}
                out.Write(v)
            Next
            out.Write(CShort(1))
            out.Write(CShort(32))
            For Each v In New Integer() {0, bitsSize, 3780, 3780, 0, 0}
                out.Write(v)
            Next
            Dim data = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim row(w * 4 - 1) As Byte
            For y = h - 1 To 0 Step -1
                Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length)
                out.Write(row)
            Next
            bmp.UnlockBits(data)
            ' EMR_EOF: no palette entries.
            For Each v In New Integer() {14, 20, 0, 16, 20}
                out.Write(v)
            Next
        End Using
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            mTip.Dispose()
            If mMeasure IsNot Nothing Then mMeasure.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
