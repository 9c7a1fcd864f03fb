' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's is a non-working shell): the
' chart's helpers that 002 calls: DataManipulator.ExportSeriesValues (a DataSet with one table per
' series), Serializer.Save/Load (the chart's settings and data as XML) and Printing.Print (through
' a PrintDocument).

Public Class DataManipulator
    Private ReadOnly mChart As Chart

    Friend Sub New(ByVal owner As Chart)
        mChart = owner
    End Sub

    ''' <summary>
    ''' One table per series, in series order and named after it, with columns X and Y: X holds the
    ''' point's text label when it has one, a date for date series, the number otherwise.
    ''' </summary>
    Public Function ExportSeriesValues() As DataSet
        Dim ds As New DataSet
        For Each s In mChart.Series
            Dim labels = s.Points.Any(Function(p) p.AxisLabel <> "")
            Dim table As New DataTable(s.Name)
            table.Columns.Add("X", If(labels, GetType(String), If(s.XValueType = ChartValueType.DateTime, GetType(Date), GetType(Double))))
            table.Columns.Add("Y", GetType(Double))
            For Each p In s.Points
                Dim x As Object = p.XValue
                If labels Then
                    x = p.AxisLabel
                ElseIf s.XValueType = ChartValueType.DateTime Then
                    x = DateTime.FromOADate(p.XValue)
                End If
                table.Rows.Add(x, p.YValues(0))
            Next
            ds.Tables.Add(table)
        Next
        Return ds
    End Function
End Class

''' <summary>
''' Writes the chart to XML and reads it back: the chart's back colour, then each area (its axes,
''' scale views, cursors), series with their points, legends with their custom items and titles.
''' Each element's settable properties are written as attributes, their parts as child elements.
''' Loading replaces the series and titles, and updates areas and legends of the same name.
''' </summary>
Public Class ChartSerializer
    Private ReadOnly mChart As Chart

    Friend Sub New(ByVal owner As Chart)
        mChart = owner
    End Sub

    Public Property Content As SerializationContents = SerializationContents.Default

    Public Sub Save(ByVal stream As Stream)
        Dim root As New XElement("Chart", New XAttribute("BackColor", Text(mChart.BackColor)))
        For Each area In mChart.ChartAreas
            root.Add(Props(area, "ChartArea"))
        Next
        For Each s In mChart.Series
            Dim el = Props(s, "Series")
            For Each p In s.Points
                el.Add(New XElement("P", New XAttribute("X", p.XValue.ToString("R", Globalization.CultureInfo.InvariantCulture)),
                                    New XAttribute("Y", p.YValues(0).ToString("R", Globalization.CultureInfo.InvariantCulture)),
                                    New XAttribute("L", p.AxisLabel)))
            Next
            root.Add(el)
        Next
        For Each lg In mChart.Legends
            Dim el = Props(lg, "Legend")
            For Each item In lg.CustomItems
                el.Add(Props(item, "LegendItem"))
            Next
            root.Add(el)
        Next
        For Each t In mChart.Titles
            root.Add(Props(t, "Title"))
        Next
        Call New XDocument(root).Save(stream)
    End Sub

    Public Sub Load(ByVal stream As Stream)
        Dim root = XDocument.Load(stream).Root
        If root.Attribute("BackColor") IsNot Nothing Then mChart.BackColor = Value(GetType(Color), root.Attribute("BackColor").Value)
        For Each el In root.Elements("ChartArea")
            Dim name = el.Attribute("Name").Value
            Dim i = mChart.ChartAreas.IndexOf(name)
            ReadProps(If(i >= 0, mChart.ChartAreas(i), mChart.ChartAreas.Add(name)), el)
        Next
        mChart.Series.Clear()
        For Each el In root.Elements("Series")
            Dim s As New Series
            ReadProps(s, el)
            For Each p In el.Elements("P")
                s.Points.Add(New DataPoint With {
                    .XValue = Double.Parse(p.Attribute("X").Value, Globalization.CultureInfo.InvariantCulture),
                    .YValues = {Double.Parse(p.Attribute("Y").Value, Globalization.CultureInfo.InvariantCulture)},
                    .AxisLabel = p.Attribute("L").Value})
            Next
            mChart.Series.Add(s)
        Next
        For Each el In root.Elements("Legend")
            Dim name = el.Attribute("Name").Value
            Dim i = mChart.Legends.IndexOf(name)
            Dim lg = If(i >= 0, mChart.Legends(i), mChart.Legends.Add(name))
            ReadProps(lg, el)
            lg.CustomItems.Clear()
            For Each itemEl In el.Elements("LegendItem")
                Dim item As New LegendItem
                ReadProps(item, itemEl)
                lg.CustomItems.Add(item)
            Next
        Next
        mChart.Titles.Clear()
        For Each el In root.Elements("Title")
            Dim t As New Title
            ReadProps(t, el)
            mChart.Titles.Add(t)
        Next
    End Sub

    Private Shared Function IsPlain(ByVal t As Type) As Boolean
        Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Color) OrElse t Is GetType(Font)
    End Function

    Private Shared Function Text(ByVal v As Object) As String
        Return TypeDescriptor.GetConverter(v.GetType()).ConvertToInvariantString(v)
    End Function

    Private Shared Function Value(ByVal t As Type, ByVal s As String) As Object
        Return TypeDescriptor.GetConverter(t).ConvertFromInvariantString(s)
    End Function

    Private Shared Function Props(ByVal obj As Object, ByVal name As String) As XElement
        Dim el As New XElement(name)
        For Each p In obj.GetType().GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If p.GetIndexParameters().Length > 0 Then Continue For
            Dim v = p.GetValue(obj)
            If v Is Nothing Then Continue For
            If IsPlain(p.PropertyType) Then
                If Not p.CanWrite Then Continue For
                ' An axis' Minimum and Maximum are written as set (NaN: automatic), not as worked out.
                If TypeOf obj Is Axis AndAlso p.Name = "Minimum" Then v = DirectCast(obj, Axis).SetMinimum
                If TypeOf obj Is Axis AndAlso p.Name = "Maximum" Then v = DirectCast(obj, Axis).SetMaximum
                el.SetAttributeValue(p.Name, Text(v))
            ElseIf p.PropertyType.Namespace = GetType(Chart).Namespace AndAlso Not TypeOf v Is Collections.ICollection Then
                el.Add(Props(v, p.Name))
            End If
        Next
        Return el
    End Function

    Private Shared Sub ReadProps(ByVal obj As Object, ByVal el As XElement)
        For Each a In el.Attributes()
            Dim p = obj.GetType().GetProperty(a.Name.LocalName)
            If p IsNot Nothing AndAlso p.CanWrite Then p.SetValue(obj, Value(p.PropertyType, a.Value))
        Next
        For Each child In el.Elements()
            Dim p = obj.GetType().GetProperty(child.Name.LocalName)
            If p IsNot Nothing AndAlso Not IsPlain(p.PropertyType) Then ReadProps(p.GetValue(obj), child)
        Next
    End Sub
End Class

''' <summary>Prints the chart, scaled to the page's margins, through PrintDocument.</summary>
Public Class PrintingManager
    Private ReadOnly mChart As Chart

    Friend Sub New(ByVal owner As Chart)
        mChart = owner
        PrintDocument = New PrintDocument
        AddHandler PrintDocument.PrintPage, AddressOf PrintPage
    End Sub

    Public Property PrintDocument As PrintDocument

    ''' <summary>Prints on the document's printer, after the print dialog when asked (cancelling it prints nothing).</summary>
    Public Sub Print(ByVal showPrintDialog As Boolean)
        If showPrintDialog Then
            Using dialog As New PrintDialog With {.Document = PrintDocument, .UseEXDialog = True}
                If dialog.ShowDialog(mChart.FindForm()) <> DialogResult.OK Then Exit Sub
            End Using
        End If
        PrintDocument.Print()
    End Sub

    ''' <summary>Draws the chart's image scaled into the page's margins (Mono's printing graphics
    ''' leave text out of a scale transform, so the chart is not drawn on them directly).</summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Using image = mChart.RenderImage()
            Dim page = e.MarginBounds
            Dim scale = Math.Min(page.Width / image.Width, page.Height / image.Height)
            e.Graphics.DrawImage(image, New RectangleF(page.X, page.Y, CSng(image.Width * scale), CSng(image.Height * scale)))
        End Using
        e.HasMorePages = False
    End Sub
End Class
