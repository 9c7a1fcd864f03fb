' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's is a non-working shell):
' the chart's object model (series and points, areas and axes with their scale views, legends,
' titles, hit results, event arguments, enums), written from what 002 calls. Enum values that 002
' stores in .gat files or compares as numbers are the ones 002 uses (Charter_Edicion.CambiaTipoGraf,
' CambiaTipoLinea, CambiaTipoPunto; Charter_Grafico.EditarSerie).

Public Enum SeriesChartType
    Point = 0
    Line = 3
    Spline = 4
    Bar = 7
    Column = 10
    StackedColumn100 = 12
    StackedArea = 15
End Enum

Public Enum ChartDashStyle
    NotSet = 0
    Dash = 1
    DashDot = 2
    DashDotDot = 3
    Dot = 4
    Solid = 5
End Enum

Public Enum MarkerStyle
    None = 0
    Square = 1
    Circle = 2
    Diamond = 3
    Triangle = 4
    Cross = 5
    Star4 = 6
    Star5 = 7
    Star6 = 8
    Star10 = 9
End Enum

''' <summary>0 is the primary Y axis and 1 the secondary (EditarSerie casts its Eje to it).</summary>
Public Enum AxisType
    Primary = 0
    Secondary = 1
End Enum

Public Enum ChartValueType
    Auto
    DateTime
End Enum

Public Enum DateTimeIntervalType
    Auto
    Number
    Years
    Months
    Days
    Hours
End Enum

Public Enum IntervalAutoMode
    FixedCount
    VariableCount
End Enum

Public Enum TextOrientation
    Auto
    Rotated270
End Enum

Public Enum ScrollBarButtonStyles
    All
End Enum

Public Enum ScrollBarButtonType
    ZoomReset
End Enum

Public Enum ChartElementType
    [Nothing]
    DataPoint
    LegendItem
End Enum

Public Enum LegendItemOrder
    Auto
    ReversedSeriesOrder
End Enum

Public Enum LegendImageStyle
    Rectangle
End Enum

Public Enum Docking
    Bottom
End Enum

Public Enum SerializationContents
    [Default]
End Enum

''' <summary>An element found by its name in a collection.</summary>
Public Class ChartNamedElement
    Public Property Name As String = ""
End Class

''' <summary>
''' Elements reached by index or by name. Adding a name already there throws, as AnyadirSerie and
''' AjustarDisenyo expect; an unknown name throws too.
''' </summary>
Public Class NamedCollection(Of T As {ChartNamedElement, New})
    Inherits Collection(Of T)

    Friend Owner As Chart

    Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
        Get
            Dim i = IndexOf(name)
            If i < 0 Then Throw New ArgumentException("No element named '" & name & "'.")
            Return Me(i)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal name As String) As Integer
        For i = 0 To Count - 1
            If Me(i).Name = name Then Return i
        Next
        Return -1
    End Function

    Public Overloads Function Add(ByVal name As String) As T
        Dim element As New T
        element.Name = name
        Add(element)
        Return element
    End Function

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
        If IndexOf(item.Name) >= 0 Then Throw New ArgumentException("An element named '" & item.Name & "' already exists.")
        Dim area = TryCast(item, ChartArea)
        If area IsNot Nothing Then area.Chart = Owner
        MyBase.InsertItem(index, item)
    End Sub
End Class

Public Class TitleCollection
    Inherits Collection(Of Title)

    Public Overloads Function Add(ByVal text As String) As Title
        Dim t As New Title With {.Text = text}
        Add(t)
        Return t
    End Function
End Class

Public Class Title
    Public Property Text As String = ""
    Public Property Font As Font
End Class

Public Class Series
    Inherits ChartNamedElement

    Public Sub New()
        Points = New DataPointCollection(Me)
    End Sub

    Public Property ChartType As SeriesChartType = SeriesChartType.Line
    ''' <summary>Empty means the palette colour of the series' position (see ApplyPaletteColors).</summary>
    Public Property Color As Color = Color.Empty
    Public Property BorderWidth As Integer = 1
    Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
    Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
    Public Property MarkerBorderColor As Color = Color.Empty
    Public Property YAxisType As AxisType = AxisType.Primary
    Public Property XValueType As ChartValueType = ChartValueType.Auto
    ''' <summary>Shown on hover; #VALX and #VALY stand for the point's values.</summary>
    Public Property ToolTip As String = ""
    ''' <summary>Name of the area it is drawn in; empty means the first area.</summary>
    Public Property ChartArea As String = ""
    Public Property Enabled As Boolean = True
    Public Property IsVisibleInLegend As Boolean = True
    Public ReadOnly Property Points As DataPointCollection
End Class

Public Class DataPoint
    ''' <summary>A date is kept as its OLE Automation value; a text X is kept as the point's position (1, 2, …) with the text in AxisLabel.</summary>
    Public Property XValue As Double
    Public Property YValues As Double() = {0.0}
    Public Property AxisLabel As String = ""
End Class

Public Class DataPointCollection
    Inherits Collection(Of DataPoint)

    Private ReadOnly mSeries As Series

    Friend Sub New(ByVal owner As Series)
        mSeries = owner
    End Sub

    ''' <summary>x may be a date, a number or a text label; y a number or a number as text in the current culture.</summary>
    Public Sub AddXY(ByVal xValue As Object, ByVal yValue As Object)
        Dim p As New DataPoint
        If TypeOf xValue Is Date Then
            p.XValue = CDate(xValue).ToOADate()
            If mSeries.XValueType = ChartValueType.Auto Then mSeries.XValueType = ChartValueType.DateTime
        ElseIf TypeOf xValue Is String Then
            p.XValue = Count + 1
            p.AxisLabel = xValue
        ElseIf xValue Is Nothing OrElse IsDBNull(xValue) Then
            p.XValue = Count + 1
        Else
            p.XValue = CDbl(xValue)
        End If
        p.YValues = {CDbl(yValue)}
        Add(p)
    End Sub
End Class

Public Class ChartArea
    Inherits ChartNamedElement

    Friend Chart As Chart

    Public Sub New()
        AxisX = New Axis(Me, False, False)
        AxisX2 = New Axis(Me, False, True)
        AxisY = New Axis(Me, True, False)
        AxisY2 = New Axis(Me, True, True)
    End Sub

    Public ReadOnly Property AxisX As Axis
    Public ReadOnly Property AxisX2 As Axis
    Public ReadOnly Property AxisY As Axis
    Public ReadOnly Property AxisY2 As Axis
    Public ReadOnly Property CursorX As New ChartCursor
    Public ReadOnly Property CursorY As New ChartCursor
    Public Property BackColor As Color = Color.Empty

    ''' <summary>Automatic ranges are worked out from the data whenever they are read; this only repaints.</summary>
    Public Sub RecalculateAxesScale()
        If Chart IsNot Nothing Then Chart.Invalidate()
    End Sub
End Class

Public Class Axis
    Friend ReadOnly Area As ChartArea
    Friend ReadOnly IsValueAxis As Boolean
    Friend ReadOnly IsSecondary As Boolean
    Friend SetMinimum As Double = Double.NaN
    Friend SetMaximum As Double = Double.NaN

    Friend Sub New(ByVal owner As ChartArea, ByVal valueAxis As Boolean, ByVal secondary As Boolean)
        Area = owner
        IsValueAxis = valueAxis
        IsSecondary = secondary
    End Sub

    Public Property Title As String = ""
    Public Property TitleFont As Font
    Public Property TextOrientation As TextOrientation = TextOrientation.Auto
    Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
    Public Property IntervalAutoMode As IntervalAutoMode = IntervalAutoMode.FixedCount
    Public Property IsMarginVisible As Boolean = True
    Public Property LineColor As Color = Color.Black
    Public ReadOnly Property LabelStyle As New LabelStyle
    Public ReadOnly Property MajorGrid As New Grid
    Public ReadOnly Property ScrollBar As New AxisScrollBar
    Public ReadOnly Property ScaleView As New AxisScaleView

    ''' <summary>The value set, or (NaN set) the automatic one from the data; NaN while the axis has no data.</summary>
    Public Property Minimum As Double
        Get
            If Not Double.IsNaN(SetMinimum) OrElse Area.Chart Is Nothing Then Return SetMinimum
            Return Area.Chart.AutoRange(Me)(0)
        End Get
        Set(ByVal value As Double)
            SetMinimum = value
        End Set
    End Property

    Public Property Maximum As Double
        Get
            If Not Double.IsNaN(SetMaximum) OrElse Area.Chart Is Nothing Then Return SetMaximum
            Return Area.Chart.AutoRange(Me)(1)
        End Get
        Set(ByVal value As Double)
            SetMaximum = value
        End Set
    End Property

    ''' <summary>The axis value under a pixel of the chart control, as the chart is laid out now.</summary>
    Public Function PixelPositionToValue(ByVal position As Double) As Double
        If Area.Chart Is Nothing Then Return Double.NaN
        Return Area.Chart.PixelToValue(Me, position)
    End Function
End Class

Public Class LabelStyle
    ''' <summary>A .NET format string for the labels (dates or numbers); empty gives a plain one.</summary>
    Public Property Format As String = ""
    Public Property Angle As Integer = 0
End Class

Public Class Grid
    Public Property Enabled As Boolean = True
    Public Property LineColor As Color = Color.Black
    Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
End Class

''' <summary>The bar shown beside a zoomed axis: a reset button and a track with the view's thumb.</summary>
Public Class AxisScrollBar
    Public Property Size As Double = 14
    Public Property IsPositionedInside As Boolean = True
    Public Property ButtonStyle As ScrollBarButtonStyles = ScrollBarButtonStyles.All
    Public Property ButtonColor As Color = Color.Silver
    Public Property BackColor As Color = Color.WhiteSmoke
End Class

''' <summary>
''' The shown part of an axis: from Position (NaN: the axis minimum), Size wide (NaN: all of it).
''' Zoom keeps the view it replaces so that ZoomReset(n) can go back n steps.
''' </summary>
Public Class AxisScaleView
    Private ReadOnly mHistory As New Stack(Of Double())

    Public Property Position As Double = Double.NaN
    Public Property Size As Double = Double.NaN
    ''' <summary>Whether the user may zoom this axis by dragging a selection.</summary>
    Public Property Zoomable As Boolean = True

    Public ReadOnly Property IsZoomed As Boolean
        Get
            Return Not Double.IsNaN(Size)
        End Get
    End Property

    Public Sub Zoom(ByVal viewStart As Double, ByVal viewEnd As Double)
        If Double.IsNaN(viewStart) OrElse Double.IsNaN(viewEnd) OrElse viewEnd <= viewStart Then Exit Sub
        mHistory.Push({Position, Size})
        Position = viewStart
        Size = viewEnd - viewStart
    End Sub

    Public Sub ZoomReset()
        ZoomReset(1)
    End Sub

    Public Sub ZoomReset(ByVal numberOfViews As Integer)
        For i = 1 To numberOfViews
            If mHistory.Count = 0 Then
                Position = Double.NaN
                Size = Double.NaN
                Exit For
            End If
            Dim previous = mHistory.Pop()
            Position = previous(0)
            Size = previous(1)
        Next
    End Sub
End Class

Public Class ChartCursor
    ''' <summary>Dragging over the plot selects a range on this axis (and zooms to it when the axis is Zoomable).</summary>
    Public Property IsUserSelectionEnabled As Boolean
    Public Property IsUserEnabled As Boolean
    Public Property SelectionColor As Color = Color.LightGray
    Public Property LineColor As Color = Color.Red
    Public Property AutoScroll As Boolean = True
    Public Property IntervalOffsetType As DateTimeIntervalType = DateTimeIntervalType.Auto
End Class

Public Class Legend
    Inherits ChartNamedElement

    Public Property Alignment As StringAlignment = StringAlignment.Near
    Public Property Docking As Docking = Docking.Bottom
    Public Property BorderColor As Color = Color.Empty
    Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
    Public Property LegendItemOrder As LegendItemOrder = LegendItemOrder.Auto
    ''' <summary>Items drawn after the series' own ones.</summary>
    Public ReadOnly Property CustomItems As New Collection(Of LegendItem)
End Class

Public Class LegendItem
    Public Property Name As String = ""
    Public Property ImageStyle As LegendImageStyle = LegendImageStyle.Rectangle
    Public Property ShadowOffset As Integer
    Public Property Color As Color = Color.Empty
    Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
    ''' <summary>The series a hit on this item reports.</summary>
    Public Property SeriesName As String = ""
End Class

Public Class HitTestResult
    Friend Sub New(ByVal type As ChartElementType, ByVal hitSeries As Series, ByVal index As Integer)
        ChartElementType = type
        Series = hitSeries
        PointIndex = index
    End Sub

    Public ReadOnly Property ChartElementType As ChartElementType
    Public ReadOnly Property Series As Series
    Public ReadOnly Property PointIndex As Integer
End Class

Public Class ToolTipEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal hit As HitTestResult, ByVal tipText As String)
        HitTestResult = hit
        Text = tipText
    End Sub

    Public ReadOnly Property HitTestResult As HitTestResult
    ''' <summary>The text shown; empty shows none.</summary>
    Public Property Text As String
End Class

Public Class ScrollBarEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal button As ScrollBarButtonType)
        ButtonType = button
    End Sub

    Public ReadOnly Property ButtonType As ScrollBarButtonType
    ''' <summary>Set by a handler that did the button's work itself.</summary>
    Public Property IsHandled As Boolean
End Class
