' Shows time series from a data reader in a WinForms chart (Chart1) and keeps a set of side panels
' in step with it. AnyadirSerie plots one result per call and records, at the same index, which
' result each chart series came from in Serie_Resultado. CrearNuevoGraf later regroups every
' plotted series into accumulated or averaged buckets and stores that grouping state. GuardaTemp
' and CargaTemp write and read a one-tag-per-line template holding series, styles, titles and
' grouping, and the refresh button rebuilds the chart by saving then loading it. Mouse and key
' handlers keep a multi-series selection in two parallel arrays, and zoom runs through axis
' ScaleViews from buttons or the wheel.
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Almost every member addresses the first chart area both as ChartAreas(0) and by the name
''' "ChartArea1", so the chart is expected to have that area first. Most methods also reach
''' LectorDatos without a null check, so it must be assigned before any series is added or loaded.
''' </summary>
Public Class Charter_Grafico
    ''' <summary>
    ''' CambiaTipoGrafico and EditarSerie compare their type argument with SeriesChartType members
    ''' by integer value, not with these members' own numbers.
    ''' </summary>
    Public Enum TipoGrafico
        Punto = 0
        Linea
        Spline
        Barras
        Columnas

    End Enum
    ''' <summary>
    ''' CambiaTipoLinea compares its argument with ChartDashStyle members by integer value, not with
    ''' the numbers declared here.
    ''' </summary>
    Public Enum TipoLinea
        Continua = 0
        Rayas
        RayaPunto
        RayaPuntoPunto
        Punto

    End Enum

    ''' <summary>
    ''' CambiaTipoPunto compares its argument with MarkerStyle members by integer value, not with
    ''' the numbers declared here.
    ''' </summary>
    Public Enum TipoPuntos
        Circulo = 0
        Cruz
        Diamante
        Cuadradro
        Estrella10
        Estrella4
        Estrella5
        Estrella6
        Triangulo
    End Enum
    ''' <summary>
    ''' The values match the series kind reported by LectorDatos.TipoSerie.
    ''' </summary>
    Public Enum TipoSeries As Integer

        ''' <summary>
        ''' AnyadirSerie, AjustarDisenyo and CrearNuevoGraf pick the X value type, label format and
        ''' grid interval from these values, and CrearNuevoGraf may switch TipoDeSerie to another
        ''' member after grouping.
        ''' </summary>
        SerieDiaria = 1
        SerieMensual = 2
        SerieAnual = 3
        SerieHoraria = 4
        SerieString = 5

    End Enum
    ''' <summary>
    ''' True while no ZoomIn step is in effect; ZoomIn seeds the view sizes from the axis range only
    ''' while this is True, and ZoomOut does nothing while it is True.
    ''' </summary>
    Private inicio As Boolean = True
    ''' <summary>
    ''' Counts the copy windows opened by double-clicking, used only to number their titles.
    ''' </summary>
    Private secondChart As Integer = 0

    ''' <summary>
    ''' Template reader; CargaTemp and the template menu each create a fresh one before reading a
    ''' file.
    ''' </summary>
    Private XML1 As GestorDeDatos.LectorXML

    ''' <summary>
    ''' Ruta Archivo observado 1
    ''' </summary>
    ''' <remarks></remarks>
    Public Arch1 As String

    ''' <summary>
    ''' Ruta archivo observado2
    ''' </summary>
    ''' <remarks></remarks>
    Public Arch2 As String

    ''' <summary>
    ''' Suffix counter for duplicate series names. The suffix is appended to the already suffixed
    ''' name, so a third "Q" that collides with "Q(1)" becomes "Q(1)(2)". LimpiarGrafico resets it
    ''' to 1.
    ''' </summary>
    Private NameSerie As Integer = 1
    ''' <summary>
    ''' Series kind used to format the X axis; it comes from LectorDatos.TipoSerie, or from
    ''' CrearNuevoGraf after grouping, and CopiarSeries passes it on to the copy.
    ''' </summary>
    Private TipoDeSerie As Integer
    ''' <summary>
    ''' When True, results beyond the data matrix are drawn with the base line type instead of
    ''' square markers (see AnyadirSerie).
    ''' </summary>
    Private mSinPuntos As Boolean = False

    ''' <summary>
    ''' TipoAcum (0 accumulate, 1 average), PeriodAcum (which range row of DameLeySeparX to group
    ''' by) and MesHidrol (first month for the average reorder) describe the active grouping. Both
    ''' TipoAcum and PeriodAcum being 0 means raw data. They are written to templates, and
    ''' AnyadirSerie, BT_Table and CargaTemp replay them through CrearNuevoGraf.
    ''' </summary>
    Private TipoAcum As Integer = 0
    Private PeriodAcum As Integer = 0
    Private MesHidrol As Integer = 0

    ''' <summary>
    ''' Vector que relaciona cada serie con el resultado calculado
    ''' </summary>
    ''' <remarks></remarks>
    Public Serie_Resultado() As Integer
    ''' <summary>
    ''' Names of the selected series. A one-element array whose element is "" or Nothing is the
    ''' empty selection. PuntoSSeleccionada (below) runs in parallel and holds each selected series'
    ''' marker style from before it was highlighted, so it can be restored.
    ''' </summary>
    Private SerieSeleccionada() As String
    ''' <summary>
    ''' Set by MouseDown when a click removed a series from the selection or opened the legend menu;
    ''' the following MouseUp then skips highlighting once and clears it.
    ''' </summary>
    Private desseleccionad As Boolean = False
    ''' <summary>
    ''' Latest hit test from MouseDown or MouseMove; the context-menu handlers act on result.Series.
    ''' </summary>
    Private result As System.Windows.Forms.DataVisualization.Charting.HitTestResult
    ''' <summary>
    ''' Position of the most recently added custom legend item for a hidden series.
    ''' </summary>
    Private oculto As Integer

    Private PuntoSSeleccionada() As Integer

    ''' <summary>
    ''' Window-title prefix built by AjustarDisenyo; CrearNuevoGraf and CargaTemp apply it to the
    ''' parent form.
    ''' </summary>
    Private TituloParentForm As String

    'PROPIEDADES DE CLASE
    Private mbLeyendaSeries As Boolean
    Private mbFondoTrans As Boolean

    Private msLeyendaX() As String
    Private mdValoresY(,) As Double
    Private msNomSeries() As String
    Private miTipoResult() As Integer
    Private mcColorSeries() As System.Drawing.Color
    Private miEjeY() As Integer
    Private miTipoGraf() As Integer
    Private miTipoLinPunt() As Integer

    '-----------------
    'Modulos derivados    
    Private ModuleAdd As Charter_Add
    ''' <summary>
    ''' Panels start as Nothing except ModuleResumenes, so most calls into them are wrapped in Try
    ''' blocks that ignore a missing panel. DeshabilitarModulos has no such guard and needs all six
    ''' assigned.
    ''' </summary>
    Private ModuleObservados As Charter_Observados
    Public ModuleEdicion As Charter_Edicion
    Private ModuleDisenyo As Charter_Opciones
    Private ModuleAnalisis As Charter_Analisis
    Private ModuleResumenes As New Charter_Resumenes

    ''' <summary>
    ''' Asigna objeto de tipo Charter_Add
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarAdd() As Charter_Add
        Set(ByVal value As Charter_Add)
            ModuleAdd = value
        End Set
    End Property

    ''' <summary>
    ''' Asigna objeto de tipo Charter_Observados
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarObservados() As Charter_Observados
        Set(ByVal value As Charter_Observados)
            ModuleObservados = value
        End Set
    End Property

    ''' <summary>
    ''' Asigna objeto de tipo Charter_Edicion
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarEdicion() As Charter_Edicion
        Set(ByVal value As Charter_Edicion)
            ModuleEdicion = value
        End Set
    End Property

    ''' <summary>
    ''' Asigna objeto de tipo Charter_Opciones
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarDisenyo() As Charter_Opciones
        Set(ByVal value As Charter_Opciones)
            ModuleDisenyo = value
        End Set
    End Property

    ''' <summary>
    ''' Asigna objeto de tipo Charter_Analisis
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarAnalisis() As Charter_Analisis
        Set(ByVal value As Charter_Analisis)
            ModuleAnalisis = value
        End Set
    End Property

    ''' <summary>
    ''' Asigna objeto de tipo Charter_Resumenes
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarResumenes() As Charter_Resumenes
        Set(ByVal value As Charter_Resumenes)
            ModuleResumenes = value
        End Set
    End Property

    ''' <summary>
    ''' Source of series values, X legends, range labels and date codes; it must be set before
    ''' AnyadirSerie, CrearNuevoGraf, CargaTemp or AjustarDisenyo run.
    ''' </summary>
    Private LectorDatos As GestorDeDatos.ControlDatosLib

    ''' <summary>
    ''' Asigna el lector de datos asociado al grafico
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AsignarDatos() As GestorDeDatos.ControlDatosLib
        Set(ByVal value As GestorDeDatos.ControlDatosLib)
            LectorDatos = value
        End Set
    End Property

    ''' <summary>
    ''' Used only by MouseDown to shift the context-menu position right by SplitWith + 12 pixels
    ''' when the split panel is open.
    ''' </summary>
    Private SplitCollapsed As Boolean = True
    Private SplitWith As Integer = 260

    ''' <summary>
    ''' Asigna el estado de colapso del Split superior de la ventana
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property SplitCollap() As Boolean
        Set(ByVal value As Boolean)
            SplitCollapsed = value
        End Set
    End Property

    ''' <summary>
    ''' Asigna el ancho del Split de la ventana
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property SplitWittth() As Integer
        Set(ByVal value As Integer)
            SplitWith = value
        End Set
    End Property

    ''' <summary>
    ''' Only changes the vertical offset of context menus in MouseDown: 55 pixels with the bar on
    ''' top, 30 without.
    ''' </summary>
    Private barraSup As Boolean = True
    ''' <summary>
    ''' Asigna si la barra de herramientas esta por encima o no
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property BarraSuperior As Integer
        Set(value As Integer)
            ' Any nonzero value counts as a top bar.
            If value = 0 Then
                barraSup = False
            Else
                barraSup = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gates only mouse-wheel zoom; the button zooms and scroll-bar reset still work when False.
    ''' </summary>
    Private Zoomable As Boolean = True
    ''' <summary>
    ''' Asigna si el grafico permite o no Zoom
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property PermitirZoom() As Boolean
        Set(ByVal value As Boolean)
            Zoomable = value
        End Set
    End Property

    ''' <summary>
    ''' MouseUp switches this form's TB_Menus control to the "TP_Edition" tab after a series is
    ''' highlighted.
    ''' </summary>
    Private myform1 As Form1

    ''' <summary>
    ''' Asigna el formulario principal
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property MiFormulario() As Form1
        Set(ByVal value As Form1)
            myform1 = value
        End Set
    End Property

    ''' <summary>
    ''' Define si se representan con simbolos las series
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property SinPuntos() As Boolean
        Set(ByVal value As Boolean)
            mSinPuntos = value
        End Set
    End Property

    ''' <summary>
    ''' Cambia el mensaje de la barra de estado
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property CambiarMensaje() As String
        Set(ByVal value As String)
            ' Writes straight to the status label; empty text clears it.
            LB_Message.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Anyade una nueva serie al grafico ya existente del Result indicado
    ''' </summary>
    ''' <param name="nameSer">nombre de la serie</param>
    ''' <param name="Result">Resutado al que hace referencia</param>
    ''' <remarks></remarks>
    Public Sub AnyadirSerie(ByVal nameSer As String, ByVal Result As Integer)
        ' Adding a name that already exists raises, which starts the renaming loop.
        Try
            Chart1.Series.Add(nameSer)
        Catch ex As Exception
            ' The loop only ends once Add succeeds. Each try appends the counter to the name from
            ' the previous try, so the name grows until it is unique.
            Do
                Try
                    nameSer = nameSer & "(" & NameSerie & ")"
                    NameSerie += 1
                    Chart1.Series.Add(nameSer)
                    Exit Do
                Catch ex2 As Exception

                End Try

            Loop
        End Try
        Dim longitud As Integer
        ' Serie_Resultado is Nothing on an empty chart, so Length raises and the size is taken as
        ' 0.
        Try
            longitud = Serie_Resultado.Length
        Catch ex As Exception
            longitud = 0
        End Try

        ' Grows the array by one slot. With 2 entries, ReDim Preserve (2) gives 3 slots, and the
        ' new series, at index 2, fills the last one as long as the array and the series count
        ' were in step.
        ReDim Preserve Serie_Resultado(longitud)
        Serie_Resultado(Chart1.Series.IndexOf(nameSer)) = Result
        TipoDeSerie = LectorDatos.TipoSerie
        ' Each date kind gets a DateTime X value type and a matching label format; text series use
        ' automatic X typing.
        Select Case TipoDeSerie
            Case TipoSeries.SerieDiaria
                Chart1.Series(nameSer).XValueType = DataVisualization.Charting.ChartValueType.DateTime
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "dd/MM/yyyy"
            Case TipoSeries.SerieMensual
                Chart1.Series(nameSer).XValueType = DataVisualization.Charting.ChartValueType.DateTime
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM yyyy"
            Case TipoSeries.SerieAnual
                Chart1.Series(nameSer).XValueType = DataVisualization.Charting.ChartValueType.DateTime
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
            Case TipoSeries.SerieHoraria
                Chart1.Series(nameSer).XValueType = DataVisualization.Charting.ChartValueType.DateTime
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "HH:00" & vbCrLf & "dd/MM/yyyy"
            Case TipoSeries.SerieString
                Chart1.Series(nameSer).XValueType = DataVisualization.Charting.ChartValueType.Auto
        End Select

        ' Legenda supplies the X values and vectorX the Y values of the same result; the two are
        ' indexed together.
        Dim Legenda = LectorDatos.DameLeyendaX(Result)
        Dim vectorX = LectorDatos.DameSerie(Result)
        For i = 0 To Legenda.length - 1


            ' For date kinds, a legend entry whose year is below 1000 is added as text formatted
            ' with the current axis label format, so it becomes a category label instead of a
            ' DateTime X value. Text series and later years are added as they are.
            If TipoDeSerie <> TipoSeries.SerieString AndAlso Year(Legenda(i)) < 1000 Then
                Chart1.Series(nameSer).Points.AddXY(Convert.ToDateTime(Legenda(i)).ToString(Chart1.ChartAreas(0).AxisX.LabelStyle.Format), vectorX(i))

            Else
                Chart1.Series(nameSer).Points.AddXY((Legenda(i)), vectorX(i))
            End If
        Next

        Chart1.Series(nameSer).BorderWidth = 2
        ' A new series copies Bar from the first series and is otherwise a Line. The first series
        ' exists here because one was just added.
        Dim typeSerieGAT As SeriesChartType = SeriesChartType.Line
        Try
            If Chart1.Series(0).ChartType = SeriesChartType.Bar Then
                typeSerieGAT = SeriesChartType.Bar
            End If
        Catch ex As Exception

        End Try
        ' A result number within the row count of MatrixValores gets the base type. With 5 rows,
        ' result 4 gives 5 <= 5 and is drawn as a line, while result 5 is drawn as square points
        ' unless the base is Bar or mSinPuntos is set.
        If Result + 1 <= LectorDatos.MatrixValores.GetLength(0) Then
            Chart1.Series(nameSer).ChartType = typeSerieGAT

        Else
            If typeSerieGAT = SeriesChartType.Bar Then
                Chart1.Series(nameSer).ChartType = typeSerieGAT
            Else
                If mSinPuntos = False Then
                    Chart1.Series(nameSer).ChartType = DataVisualization.Charting.SeriesChartType.Point
                    Chart1.Series(nameSer).MarkerStyle = DataVisualization.Charting.MarkerStyle.Square
                Else
                    Chart1.Series(nameSer).ChartType = typeSerieGAT
                End If
            End If
        End If
        ' Keyword tooltip; for data points Chart1_GetToolTipText replaces it with text built from
        ' LectorDatos.CodFecha.
        Chart1.Series(nameSer).ToolTip = "#VALX - #VALY"
        Chart1.Series(nameSer).ChartArea = "ChartArea1"
        ' Only the first series switches on rubber-band selection; LimpiarGrafico and BorrarSerie
        ' switch it off again when the chart becomes empty.
        If Chart1.Series.Count = 1 Then
            Chart1.ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = True
            Chart1.ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = True
        End If


        ' The edit panel is refreshed before any regrouping. If a grouping is active, every
        ' series, including this one, is rebuilt with it so the new series matches the others.
        Me.CargarSeriesEdicion(nameSer)
        If Me.PeriodAcum = 0 And Me.TipoAcum = 0 Then

        Else
            CrearNuevoGraf(PeriodAcum, TipoAcum, MesHidrol)
        End If

    End Sub

    ''' <summary>
    ''' Edita una serie ya existente facilitandole nuevas propiedades
    ''' </summary>
    ''' <param name="nomSerie">Nombre de la serie</param>
    ''' <param name="TipoGraf">Tipo de grafico a representar</param>
    ''' <param name="Eje">Eje de la ordenada (principal o secundario) al que es referido</param>
    ''' <param name="collor">Color de la variable a representar</param>
    ''' <param name="NumSerMod">Número de la serie que va a modificarse</param>
    ''' <remarks></remarks>
    Public Sub EditarSerie(ByVal nomSerie As String, ByVal TipoGraf As Integer, ByVal Eje As Integer, ByVal collor As System.Drawing.Color, Optional ByVal TipoLinPunt As Integer = 0, Optional ByVal NumSerMod As Integer = -1)


        ' With the default -1 a new series is added, and a name already in use raises here.
        ' Otherwise the series at NumSerMod is renamed in place, which is how the equality
        ' operator re-styles a series under its own name.
        If NumSerMod = -1 Then
            Chart1.Series.Add(nomSerie)
        Else
            Chart1.Series(NumSerMod).Name = nomSerie
        End If

        ' TipoGraf is compared with SeriesChartType values, so callers pass chart-type integers
        ' such as Series.ChartType.
        Me.CambiaTipoGrafico(nomSerie, TipoGraf)
        ' TipoLinPunt means a dash style for lines and a marker style for points; other types
        ' ignore it.
        If TipoGraf = SeriesChartType.Line Then
            Me.CambiaTipoLinea(nomSerie, TipoLinPunt)
        ElseIf TipoGraf = SeriesChartType.Point Then
            Me.CambiaTipoPunto(nomSerie, TipoLinPunt)
        End If

        ' Every non-point type drops its markers, so a series turned from square points into a
        ' line stops showing squares.
        If TipoGraf <> SeriesChartType.Point Then
            Chart1.Series(nomSerie).MarkerStyle = DataVisualization.Charting.MarkerStyle.None

        End If


        ' Eje is assigned to the AxisType property (0 primary, 1 secondary). The axes are then
        ' rescaled so a series moved to the secondary axis gets a range at once.
        Chart1.Series(nomSerie).YAxisType = Eje
        Chart1.ChartAreas.Item(0).RecalculateAxesScale()
        Chart1.Series(nomSerie).Color = collor
    End Sub

    ''' <summary>
    ''' Borras una serie del grafico a partir de su indice
    ''' </summary>
    ''' <param name="indice">indice de la serie a borrar</param>
    ''' <remarks></remarks>
    Public Sub BorrarSerie(ByVal indice As Integer)

        ' Palette colors are only resolved at draw time; applying them first gives every series an
        ' explicit Color to capture. Without this, the series left after RemoveAt could be
        ' recoloured by palette position.
        Chart1.ApplyPaletteColors()
        Dim Colores(Chart1.Series.Count - 1) As Object
        For i = 0 To Chart1.Series.Count - 1
            Colores(i) = Chart1.Series(i).Color
        Next

        Chart1.Series.RemoveAt(indice)

        ' Reapplies the captured colors, skipping the removed slot. With colors c0, c1, c2 and
        ' index 1 removed, series 0 keeps c0 and the former series 2 gets c2 (cont jumps from 1 to
        ' 2 at i = 1).
        Dim cont As Integer = 0
        For i = 0 To Chart1.Series.Count - 1
            If i = indice Then cont += 1
            Chart1.Series.Item(i).Color = Colores(cont)
            cont += 1
        Next

        ' Shifts result numbers down over the removed slot and then trims to the series count: [3,
        ' 5, 7] with index 1 removed becomes [3, 7, 7] and then [3, 7].
        For i = indice To Chart1.Series.Count - 1
            Serie_Resultado(i) = Serie_Resultado(i + 1)
        Next

        ReDim Preserve Serie_Resultado(Chart1.Series.Count - 1)

        ' When the last series goes, the chart returns to its empty state and the add controls are
        ' re-enabled.
        If Chart1.Series.Count = 0 Then
            Chart1.Titles.Clear()
            Chart1.ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = False
            Chart1.ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = False
            Me.ParentForm.Text = "eGraf"
            Try
                ModuleAdd.BT_Anyadir.Enabled = True
                ModuleAdd.CB_S8.Enabled = True
                ModuleAdd.CB_S7.Enabled = True


            Catch ex As Exception

            End Try
        End If
        Try
            ModuleEdicion.CargaCBSeries()
            ModuleEdicion.PuestaEnBlanco()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copia todas las series de otro grafico incluidas las propiedades y la configuración
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property CopiarSeries() As Charter_Grafico
        Set(ByVal value As Charter_Grafico)
            ' The source's X interval mode is switched to FixedCount only for the save below and
            ' set back to VariableCount at the end.
            Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
            ' The target is cleared and styled with this chart's series kind before loading, so
            ' the loaded content lands on a freshly set-up chart.
            value.LimpiarGrafico()
            value.AjustarDisenyo(TipoDeSerie)
            ' The target serializer's content setting decides which properties Load applies.
            value.Chart1.Serializer.Content = DataVisualization.Charting.SerializationContents.Default
            Dim memstream As New IO.MemoryStream()

            ' Copies by serializing into memory; the stream must be rewound because Save leaves
            ' its position at the end.
            Chart1.Serializer.Save(memstream)

            memstream.Seek(0, IO.SeekOrigin.Begin)

            value.Chart1.Serializer.Load(memstream)
            memstream.Close()

            ' Assigning the array shares the same array object; both charts see the same contents
            ' until one of them resizes it with ReDim Preserve.
            value.Serie_Resultado = Serie_Resultado

            ' Series hidden through the legend menu have Enabled False and their own custom legend
            ' items; the copy shows them all and drops those items.
            For i = 0 To value.Chart1.Series.Count - 1
                value.Chart1.Series.Item(i).Enabled = True
            Next

            value.Chart1.Legends(0).CustomItems.Clear()

            Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount

        End Set
    End Property

    ''' <summary>
    ''' Carga las series en el modulo Edicion
    ''' </summary>
    ''' <param name="namese">Nombre serie a cargar</param>
    ''' <remarks></remarks>
    Public Sub CargarSeriesEdicion(ByVal namese As String)
        ' With LectorDatos.CodFecha equal to -14 the new series is not selected and the panel is
        ' blanked; otherwise the combo selects the series at its chart index. A missing panel is
        ' ignored.
        Try
            ModuleEdicion.CargaCBSeries()
            If LectorDatos.CodFecha <> -14 Then
                ModuleEdicion.CB_Series.SelectedIndex = Chart1.Series.IndexOf(namese)
            Else
                ModuleEdicion.CB_Series.SelectedIndex = -1
                ModuleEdicion.PuestaEnBlanco()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Crea un grafico agrupando resultados a partir de varios tipos
    ''' </summary>
    ''' <param name="aTipoG">Tipo de agrupación de las fechas</param>
    ''' <param name="Agrupacion">Si es acumulacion o promedio</param>
    ''' <param name="mesIni">Mes de inicio del año hidrologico</param>
    ''' <remarks></remarks>
    Public Sub CrearNuevoGraf(ByVal aTipoG As Integer, ByVal Agrupacion As Integer, Optional ByVal mesIni As Integer = 0)

        ' Agrupacion 0 accumulates and 1 averages; any other value only changes the title text and
        ' still runs the average branch. aTipoG selects the row of DameLeySeparX whose labels
        ' define the buckets.
        Dim leyenda = ""
        'TITULO NUEVO PARA EL GRAFICO

        If Agrupacion = 0 Then
            leyenda = TituloParentForm & "- " & My.Resources.titulosSeriesAcumuladas & " " & LectorDatos.DameTitulosAcumula(aTipoG)
        ElseIf Agrupacion = 1 Then
            leyenda = TituloParentForm & "- " & LectorDatos.DameTitulosAcumula(aTipoG) & " " & My.Resources.tituloPromedio
        Else
            leyenda = TituloParentForm

        End If
        '------------------------------
        'CARGA DE ACUMULACIONES ANUALES
        '------------------------------

        TipoAcum = Agrupacion
        ' Stored first so a later AnyadirSerie, BT_Table or GuardaTemp reuses the same grouping;
        ' the -14 branches reset it.
        PeriodAcum = aTipoG
        MesHidrol = mesIni

        Me.ParentForm.Text = leyenda


        ' These work arrays grow with ReDim Preserve as buckets are built, and are erased at the
        ' end of each series.
        Dim ValorY As Double()
        Dim RangoX As Object
        Dim RangoAX() As String
        Dim rangog(,) As String

        Dim Series() As String

        ' Serie_Resultado index i is also the chart series index i filled at RellenarSerie, so the
        ' two must stay aligned.
        For i = 0 To Serie_Resultado.Length - 1
            Dim Result = Serie_Resultado(i)
            ' rangog(aTipoG, k) is the range label of data position k; runs of equal labels form a
            ' bucket.
            rangog = LectorDatos.DameLeySeparX(Result)
            Series = LectorDatos.DameSerie(Result)
            Dim CodFech = LectorDatos.CodFecha

            '---------------------------------------------
            'SERIE ACUMULADA AGRUPADA EN RANGOS DE FECHAS 
            '---------------------------------------------
            If Agrupacion = 0 Then
                ' Row 0 in accumulate mode is no grouping: each value is copied with its own X
                ' legend, and the axis format is restored from LectorDatos.TipoSerie.
                If aTipoG = 0 Then
                    For ein = 0 To Series.Length - 1

                        '----------------------------
                        'CASO DE SERIE DE Valores allv
                        'En este caso no hay rangos 
                        'se añaden uno por uno todos
                        'los valores que hay 
                        ReDim Preserve ValorY(ein)
                        ValorY(ein) = Series(ein)

                        ReDim Preserve RangoX(ein)
                        RangoX(ein) = LectorDatos.DameLeyendaX(Result)(ein)

                        ReDim Preserve RangoAX(ein)
                        RangoAX(ein) = LectorDatos.DameLeyendaX(Result)(ein)
                    Next
                    'DE ACUERDO AL RANGO DE FECHAS SE CAMBIA EL TIPO DE SERIE 
                    TipoDeSerie = LectorDatos.TipoSerie

                    Select Case TipoDeSerie
                        Case TipoSeries.SerieDiaria

                            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "dd/MM/yyyy"
                        Case TipoSeries.SerieMensual

                            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM yyyy"
                        Case TipoSeries.SerieAnual

                            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
                        Case TipoSeries.SerieHoraria

                            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "HH:00" & vbCrLf & "dd/MM/yyyy"
                        Case Else


                    End Select


                Else
                    ' contay is a Double used as an index. Starting with nuevo True makes the
                    ' outer loop build at least one bucket, even for a one-value series.
                    Dim contay = 0R
                    Dim contax = 0
                    Dim nuevo = True
                    Dim StringRango = rangog(aTipoG, 0)

                    Do While (contay < Series.Length - 1) Or nuevo
                        nuevo = False
                        'Añade un nuevo step en los vectores
                        ReDim Preserve ValorY(contax)
                        ReDim Preserve RangoX(contax)
                        ReDim Preserve RangoAX(contax)

                        ' A bucket starts with the value at its first position; the inner loop
                        ' below adds the rest of its run.
                        ValorY(contax) = Series(contay)

                        'En funcion del tipo de rango acumula en ese sumatorio la fecha X
                        Select Case CodFech


                            ' This date code clears the grouping state and leaves the method at
                            ' once. Series already rebuilt earlier in this call stay rebuilt, and
                            ' the form title set above is kept.
                            Case -14

                                TipoAcum = 0
                                PeriodAcum = 0
                                '--------------
                                Return
                                '--------------
                            Case -13
                                ' For -13 and Case Else the X value is the bucket's label text in
                                ' RangoAX; the date codes put a DateTime in RangoX. Combinations
                                ' not listed leave the bucket's X unset.
                                RangoAX(contax) = rangog(aTipoG, contay)
                            Case -12 '////' DIA HIDROLOGICO
                                If aTipoG = 1 Then
                                    ' Row 1 holds a year, turned into 1 January of that year; the
                                    ' parse follows the current culture's date rules.
                                    RangoX(contax) = Convert.ToDateTime("1-1-" & rangog(1, contay))
                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
                                    TipoDeSerie = TipoSeries.SerieAnual
                                End If
                            Case -11 ',//MES HIDROLOGICO
                                If aTipoG = 1 Then
                                    RangoX(contax) = Convert.ToDateTime("1-1-" & rangog(1, contay))
                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
                                    TipoDeSerie = TipoSeries.SerieAnual
                                End If

                            Case -15  ',//DIA opTipoGraf
                                If aTipoG = 1 Then
                                    RangoX(contax) = Convert.ToDateTime("1-1-" & rangog(1, contay))
                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
                                    TipoDeSerie = TipoSeries.SerieAnual
                                End If
                            Case -3
                                Select Case aTipoG
                                    Case 1
                                        ' Row 1 and row 2 are joined with "-" and parsed as a
                                        ' month date; the axis becomes monthly.
                                        RangoX(contax) = Convert.ToDateTime(rangog(1, contay) & "-" & rangog(2, contay))
                                        Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM yyyy"
                                        TipoDeSerie = TipoSeries.SerieMensual
                                    Case 2
                                        RangoX(contax) = Convert.ToDateTime("1-1-" & rangog(2, contay))
                                        Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
                                        TipoDeSerie = TipoSeries.SerieAnual
                                End Select
                            Case -2
                                If aTipoG = 1 Then
                                    RangoX(contax) = Convert.ToDateTime("1-1-" & rangog(1, contay))
                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "yyyy"
                                    TipoDeSerie = TipoSeries.SerieAnual
                                End If
                            Case Else ',//DIA DE SEMANA TipoGraf 
                                RangoAX(contax) = rangog(aTipoG, contay)

                        End Select
                        'Si se produce el cambio o es la última vez datos de otro rang se hace el salto
                        Do While nuevo = False And contay <= Series.Length - 2

                            contay += 1


                            If rangog(aTipoG, contay) = StringRango Then
                                ValorY(contax) += Series(contay)

                            Else
                                StringRango = rangog(aTipoG, contay)
                                contax += 1
                                nuevo = True
                            End If

                        Loop

                    Loop

                End If


            Else
                '---------------------------------
                'MODO PROMEDIO
                'Calcula los promedios en función del tipo de Rango o modo en el que se esta en
                '---------------------------------

                Dim contay = 0
                ' actual (a string holding an index) marks where the next bucket's label first
                ' appears, ultimo keeps the previous one, and conta counts how many separate runs
                ' of the current label were found.
                Dim nuevo = False
                Dim firstloop = True
                Dim actual As String = 0
                Dim ultimo As String = 0
                Dim conta = 0R
                Dim StringRango = rangog(aTipoG, 0)
                Dim StringRangoAnt = StringRango

                Do While nuevo = False

                    'Añade un nuevo step en los vectores
                    ReDim Preserve ValorY(contay)
                    ReDim Preserve RangoX(contay)
                    ReDim Preserve RangoAX(contay)
                    firstloop = True

                    'En funcion del tipo de rango acumula en ese sumatorio la fecha X
                    Select Case CodFech
                        ' Codes 0 and -1 turn the whole series into one text category; 0 gets its
                        ' X text at RellenarSerie.
                        Case 0

                            TipoDeSerie = TipoSeries.SerieString
                        Case -1 '//ANYO
                            RangoX(contay) = My.Resources.tituloAnyo & " " & My.Resources.tituloPromedio
                            TipoDeSerie = TipoSeries.SerieString
                        Case -2 '//DIA OPTIPOGRAF
                            Select Case aTipoG
                                Case 0
                                    ' A fixed year is appended so month and day buckets parse as
                                    ' dates inside one year; the reorder step below sorts them
                                    ' from there.
                                    RangoX(contay) = Convert.ToDateTime(rangog(0, Convert.ToInt32(actual)) & "-2000")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM"
                                    TipoDeSerie = TipoSeries.SerieMensual
                                Case 1 'Agrupadas por años (calculo de promedio si esta en modo ACUMULADO todo el año)
                                    RangoX(contay) = My.Resources.tituloAnyo & " " & My.Resources.tituloPromedio

                                    TipoDeSerie = TipoSeries.SerieString
                            End Select


                        Case -3 '//MES OPTIPOGRAF
                            Select Case aTipoG
                                Case 0
                                    RangoX(contay) = Convert.ToDateTime(rangog(0, Convert.ToInt32(actual)) & "-1-2000")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "dd"
                                    TipoDeSerie = TipoSeries.SerieMensual
                                Case 1
                                    RangoX(contay) = Convert.ToDateTime(rangog(1, Convert.ToInt32(actual)) & "-2000")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM"
                                    TipoDeSerie = TipoSeries.SerieMensual
                                Case 2
                                    RangoX(contay) = My.Resources.tituloAnyo & " " & My.Resources.tituloPromedio

                                    TipoDeSerie = TipoSeries.SerieString
                            End Select

                        Case -8 'HORA OPTIPOGRAF
                            Select Case aTipoG
                                Case 0
                                    RangoX(contay) = Convert.ToDateTime(rangog(0, Convert.ToInt32(actual)) & ":00")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "HH:mm"
                                    TipoDeSerie = TipoSeries.SerieHoraria
                                Case 1
                                    RangoX(contay) = Convert.ToDateTime(rangog(1, Convert.ToInt32(actual)) & "-1-2000")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "dd"
                                    TipoDeSerie = TipoSeries.SerieMensual
                                Case 2
                                    RangoX(contay) = Convert.ToDateTime(rangog(2, Convert.ToInt32(actual)) & "-2000")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM"
                                    TipoDeSerie = TipoSeries.SerieMensual
                                Case 3
                                    RangoX(contay) = My.Resources.tituloAnyo & " " & My.Resources.tituloPromedio

                                    TipoDeSerie = TipoSeries.SerieString
                            End Select

                        Case -15, -12, -11  '//DIA HIDROLOGICO, DIA o MES OPTIPOGRAF
                            Select Case aTipoG
                                Case 0
                                    RangoX(contay) = Convert.ToDateTime(rangog(0, Convert.ToInt32(actual)) & "-2000")

                                    Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "MMMM"
                                    TipoDeSerie = TipoSeries.SerieMensual
                                Case 1
                                    RangoX(contay) = My.Resources.tituloAnyo & " " & My.Resources.tituloPromedio

                                    TipoDeSerie = TipoSeries.SerieString
                            End Select
                        Case -14
                            TipoAcum = 0
                            PeriodAcum = 0
                            '------------------------------
                            Return
                            '---------------------
                        Case -9
                        ' These codes leave the X value unset, so the bucket is plotted with an
                        ' empty X.
                        Case -5
                        Case -4
                        Case Else
                            RangoAX(contay) = rangog(aTipoG, actual)

                    End Select

                    ' The scan sums every value whose label equals the bucket's label over the
                    ' whole series and counts one per run. Labels [1, 1, 2, 2, 1, 1, 2, 2] with
                    ' values 1 to 8 give bucket "1" = (1 + 2 + 5 + 6) / 2 = 7 and bucket "2" = (3
                    ' + 4 + 7 + 8) / 2 = 11.
                    If LectorDatos.DameTitulosAcumula.Length - 1 <> aTipoG Then
                        For ein = Convert.ToInt32(actual) To Series.Length - 1


                            If rangog(aTipoG, ein) = StringRango Then

                                ValorY(contay) += Series(ein)

                                If ein = Series.Length - 1 Then conta += 1


                            Else
                                ' The first foreign label seen marks where the next bucket starts;
                                ' every later foreign label that follows a run of the current
                                ' label closes one more run.
                                If firstloop = True Then
                                    conta += 1
                                    actual = ein


                                    firstloop = False
                                Else
                                    If rangog(aTipoG, ein - 1) = StringRango Then conta += 1
                                End If
                            End If
                        Next
                    Else

                        ' For the last grouping row the whole series is one bucket: all values are
                        ' summed and divided by the number of runs. Labels [X, X, Y] with values
                        ' [1, 2, 4] give 7 / 2 = 3.5.
                        ValorY(contay) += Series(0)

                        For a = 1 To Series.Length - 1

                            If rangog(aTipoG, a) = rangog(aTipoG, a - 1) Then
                                ValorY(contay) += Series(a)

                            Else
                                ValorY(contay) += Series(a)
                                conta += 1

                            End If
                        Next
                        conta += 1

                    End If

                    ' Turns the sum into an average per run, then moves on to the bucket starting
                    ' at actual.
                    ValorY(contay) = ValorY(contay) / conta
                    contay += 1
                    conta = 0
                    StringRango = rangog(aTipoG, actual)
                    ' Stops when the next label wraps back to the first one, or when the start
                    ' position stopped moving, as in the single-bucket branch.
                    If StringRango = StringRangoAnt Or actual = ultimo Then

                        nuevo = True
                    End If
                    ultimo = actual
                Loop

            End If

            '=============================================
            'MODIFICACION DE FECHAS PARA SER ORDENADO 
            'AUNQUE SU PUNTO INICIAL NO SEA 1 EN ENERO
            '=============================================

            Dim MedVal(ValorY.Length - 1) As Double
            Dim MedVal2(RangoX.Length - 1) As Date
            ValorY.CopyTo(MedVal, 0)
            Try
                RangoX.CopyTo(MedVal2, 0)
            Catch ex As Exception
                GoTo RellenarSerie
            End Try

            Dim vFecha As Date
            Dim vIndice As Integer

            ' Finds the earliest date and rotates the arrays so it comes first. Five months Oct,
            ' Nov, Dec, Jan, Feb with the earliest at index 3 become Jan, Feb, Oct, Nov, Dec.
            vFecha = MedVal2(0)
            vIndice = 0
            For fecha = 1 To MedVal2.Length - 1
                If MedVal2(fecha) < vFecha Then
                    vFecha = MedVal2(fecha)
                    vIndice = fecha
                End If
            Next

            For salto = 0 To MedVal2.Length - 1

                If salto < MedVal2.Length - vIndice Then
                    ValorY(salto) = MedVal(vIndice + salto)

                    RangoX(salto) = MedVal2(vIndice + salto)
                Else
                    ValorY(salto) = MedVal(salto - (MedVal2.Length - vIndice))
                    RangoX(salto) = MedVal2(salto - (MedVal2.Length - vIndice))
                End If

            Next
            MedVal = Nothing
            MedVal2 = Nothing

            '-SEGUNDO CASO QUE TAMBIEN NECESITA HACER SALTOS
            '-PARA LOS HISTOGRAMAS ANUALES GENERADOS PARA AÑOS HIDROLÓGICOS

            If Agrupacion = 1 And MesIni > 0 Then

                ReDim MedVal(ValorY.Length - 1)
                ReDim MedVal2(RangoX.Length - 1)
                ValorY.CopyTo(MedVal, 0)
                Try
                    RangoX.CopyTo(MedVal2, 0)
                Catch ex As Exception
                End Try

                For salto = 0 To MedVal2.Length - 1

                    If salto < (12 - (MesIni - 1)) Then
                        ValorY(salto) = MedVal(MesIni - 1 + salto)
                        RangoX(salto) = MedVal2(MesIni - 1 + salto)
                    Else
                        ValorY(salto) = MedVal(salto - (12 - (MesIni - 1)))
                        RangoX(salto) = MedVal2(salto - (12 - (MesIni - 1))).AddYears(1)
                    End If

                Next
            End If

RellenarSerie:
            ' Points are replaced in place: CodFech 0 gives one shared text label, positive codes
            ' use the RangoAX label text, and negative codes use the RangoX values.
            Chart1.Series(i).Points.Clear()
            If CodFech = 0 Then
                For ein = 0 To ValorY.Length - 1

                    Chart1.Series(i).Points.AddXY(My.Resources.tituloValor & " " & My.Resources.tituloPromedio, ValorY(ein))
                Next

            ElseIf CodFech > 0 Then
                For ein = 0 To ValorY.Length - 1

                    Chart1.Series(i).Points.AddXY(RangoAX(ein), ValorY(ein))
                Next

            Else
                For ein = 0 To ValorY.Length - 1

                    Chart1.Series(i).Points.AddXY(RangoX(ein), ValorY(ein))
                Next
            End If
            ' Erasing sets the arrays back to Nothing so the next series' ReDim Preserve starts
            ' empty instead of keeping this series' longer data.
            Erase Series
            Erase rangog
            Erase ValorY
            Erase RangoX
        Next
        ' The axis is styled for the final series kind, and the X range is pinned to the first and
        ' last point of series 0, which must have at least one point.
        AjustarDisenyo(TipoDeSerie)
        Chart1.ChartAreas(0).AxisX.Minimum = Chart1.Series(0).Points(0).XValue
        Chart1.ChartAreas(0).AxisX.Maximum = Chart1.Series(0).Points(Chart1.Series(0).Points.Count - 1).XValue

    End Sub


    ''' <summary>
    '''Guarda el grafico como plantilla(.gat). 
    '''Necesaria para lo formularios de Añadir series, Opciones y Edicion y poder mostrar rapidamente las propiedades del grafico en 
    '''cuestion
    ''' </summary>
    ''' <param name="rutaArchEscr">Ruta destino en la que se va guardar el archivo de plantilla que ser creado</param>
    ''' <remarks></remarks>
    Public Sub GuardaTemp(ByVal rutaArchEscr As String)
        ' Selected series get their original markers back before saving so the template does not
        ' record the square highlight. A missing or empty selection raises and is ignored.
        Dim linea As String = ""
        'Etiqueta de cabecera:

        Try
            For ein = 0 To SerieSeleccionada.Length - 1
                Chart1.Series(SerieSeleccionada(ein)).MarkerStyle = PuntoSSeleccionada(ein)
            Next
            ReDim SerieSeleccionada(0)
            ReDim PuntoSSeleccionada(0)

        Catch ex As Exception

        End Try

        Try
            ' Overwrites the file; tag values are written as they are, without escaping.
            Using writer As New IO.StreamWriter(rutaArchEscr, False)

                writer.WriteLine("<EGRAF>")

                linea = "<ARCHIVO>" & Arch1 & "</ARCHIVO>"
                writer.WriteLine(linea)
                If Arch2 <> "" Then
                    linea = "<ARCHIVO2>" & Arch2 & "</ARCHIVO2>"
                    writer.WriteLine(linea)
                End If
                'escritura de datos
                writer.WriteLine("<SERIES>")

                ' NOMBRE, RESULTADO, TIPO_GRAF, EJE and COLOR are written once per series.
                ' TIPO_LIN appears only for Line series and TIPO_PUNTO only for Point series, so
                ' readers index those two with their own counters.
                linea = "<NUMERO>" & Chart1.Series.Count & "</NUMERO>"
                writer.WriteLine(linea)

                For ein = 0 To Chart1.Series.Count - 1

                    linea = "<NOMBRE>" & Chart1.Series(ein).Name & "</NOMBRE>"
                    writer.WriteLine(linea)
                    linea = "<RESULTADO>" & Serie_Resultado(ein) & "</RESULTADO>"
                    writer.WriteLine(linea)
                    linea = "<TIPO_GRAF>" & CInt(Chart1.Series(ein).ChartType) & "</TIPO_GRAF>"
                    writer.WriteLine(linea)
                    If Chart1.Series(ein).ChartType.ToString = "Line" Then
                        linea = "<TIPO_LIN>" & CInt(Chart1.Series(ein).BorderDashStyle) & "</TIPO_LIN>"
                        writer.WriteLine(linea)
                    End If
                    If Chart1.Series(ein).ChartType.ToString = "Point" Then
                        linea = "<TIPO_PUNTO>" & CInt(Chart1.Series(ein).MarkerStyle) & "</TIPO_PUNTO>"
                        writer.WriteLine(linea)
                    End If


                    linea = "<EJE>" & CInt(Chart1.Series(ein).YAxisType) & "</EJE>"
                    writer.WriteLine(linea)
                    ' Resolving palette colors first makes ToArgb the color actually drawn, not
                    ' that of an empty color.
                    Chart1.ApplyPaletteColors()
                    linea = "<COLOR>" & Chart1.Series(ein).Color.ToArgb & "</COLOR>"
                    writer.WriteLine(linea)


                Next

                writer.WriteLine("</SERIES>")
                ' Axis and chart titles are written only when set; CargaTemp treats a missing tag
                ' as no title.
                If Chart1.ChartAreas("ChartArea1").AxisX.Title <> "" Then
                    linea = "<EJE_X>" & Chart1.ChartAreas("ChartArea1").AxisX.Title & "</EJE_X>"
                    writer.WriteLine(linea)
                End If
                If Chart1.ChartAreas("ChartArea1").AxisY.Title <> "" Then
                    linea = "<EJE_Y>" & Chart1.ChartAreas("ChartArea1").AxisY.Title & "</EJE_Y>"
                    writer.WriteLine(linea)
                End If
                If Chart1.Titles.Count > 0 Then
                    linea = "<TITULO>" & Chart1.Titles(0).Text & "</TITULO>"
                    writer.WriteLine(linea)
                End If
                ' The grouping state is saved so a load can call CrearNuevoGraf with the same
                ' arguments.
                linea = "<PERIOACUM>" & Me.PeriodAcum & "</PERIOACUM>"
                writer.WriteLine(linea)
                linea = "<TIPOACUM>" & Me.TipoAcum & "</TIPOACUM>"
                writer.WriteLine(linea)
                linea = "<MESHIDRO>" & Me.MesHidrol & "</MESHIDRO>"
                writer.WriteLine(linea)

                writer.WriteLine("</EGRAF>")
                writer.Close()
            End Using

        Catch ex As Exception
            ' Write errors show the full exception text and leave the method.
            MsgBox(ex.ToString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Carga un grafico a partir de un archivo de plantilla (.gat)
    ''' </summary>
    ''' <param name="St_rutaArchEscr">Ruta destino de la plantilla a cargar</param>
    ''' <returns>True o False</returns>
    ''' <remarks></remarks>
    Public Function CargaTemp(ByVal St_rutaArchEscr As String) As Boolean
        Dim linea As String = ""
        Dim color As Color
        Dim j As Integer = 0
        Dim i As Integer = 0

        ' Cleared so result numbers are rebuilt from zero while the series are loaded.
        Serie_Resultado = Nothing
        Try
            XML1 = New GestorDeDatos.LectorXML

            If Not XML1.Lee(St_rutaArchEscr) Then
                Return False
            End If
            ' Empty text or "False" from DameValor is treated as no value; without a first file
            ' there is nothing to load.
            linea = XML1.DameValor("ARCHIVO", 0)
            Arch1 = linea
            If Arch1 = "" Or Arch1 = "False" Then

                Return False
            End If
            ' The reader's LecturaCorrecta is checked right after each path is assigned; a bad
            ' read disables every panel.
            LectorDatos.RutaArchivResult(0) = Arch1

            If Not LectorDatos.LecturaCorrecta Then

                CargaTemp = False
                DeshabilitarModulos()
                Exit Function
            End If
            linea = XML1.DameValor("ARCHIVO2", 0)
            Arch2 = linea
            If Arch2 <> "" And Arch2 <> "False" Then


                LectorDatos.RutaArchivResult(1) = Arch2
                If Not LectorDatos.LecturaCorrecta Then
                    MsgBox(My.Resources.ObserIncorr2, , My.Resources.Atencion)
                    CargaTemp = False
                    DeshabilitarModulos()
                    Exit Function
                End If

            End If

            ' Clearing also resets Serie_Resultado, NameSerie and the grouping state before the
            ' template's series are added.
            Me.LimpiarGrafico()
            Me.AjustarDisenyo(LectorDatos.TipoSerie)


            linea = XML1.DameValor("NUMERO", 0)
            ' Series are rebuilt in file order, so series index ein, tag index ein and
            ' Serie_Resultado(ein) all line up.
            For ein = 0 To Convert.ToInt32(linea) - 1

                linea = XML1.DameValor("NOMBRE", ein)
                Chart1.Series.Add(linea)

                linea = XML1.DameValor("RESULTADO", ein)
                'Desplazar todos
                Dim longitud As Integer
                Try
                    longitud = Serie_Resultado.Length
                Catch ex As Exception
                    longitud = 0
                End Try

                ReDim Preserve Serie_Resultado(longitud)
                Serie_Resultado(ein) = Convert.ToInt32(linea)
                'Fin
                '--------------
                Dim Legenda = LectorDatos.DameLeyendaX(Convert.ToInt32(linea))
                Dim vectorX = LectorDatos.DameSerie(Convert.ToInt32(linea))
                For k = 0 To Legenda.length - 1

                    ' Points are added straight from the reader without the per-kind X typing that
                    ' AnyadirSerie applies.
                    Chart1.Series(ein).Points.AddXY(Legenda(k), vectorX(k))
                Next

                '--------------
                Chart1.Series(ein).BorderWidth = 2
                Chart1.Series(ein).ToolTip = "#VALX - #VALY"
                linea = XML1.DameValor("TIPO_GRAF", ein)
                ' The tag text is converted implicitly to the chart-type enum; the dash style and
                ' marker tags likewise go from numeric text to their enums.
                Chart1.Series(ein).ChartType = Convert.ToInt32(linea)
                If Chart1.Series(ein).ChartType = SeriesChartType.Line Then
                    ' j counts TIPO_LIN tags and i counts TIPO_PUNTO tags; with series Line,
                    ' Point, Line, the lines read TIPO_LIN 0 and 1 and the point reads TIPO_PUNTO
                    ' 0.
                    linea = XML1.DameValor("TIPO_LIN", j)
                    j += 1
                    Chart1.Series(ein).BorderDashStyle = linea

                ElseIf Chart1.Series(ein).ChartType = SeriesChartType.Point Then
                    linea = XML1.DameValor("TIPO_PUNTO", i)
                    i += 1

                    Chart1.Series(ein).MarkerStyle = linea
                End If

                linea = XML1.DameValor("EJE", ein)
                Chart1.Series(ein).YAxisType = Convert.ToInt32(linea)

                linea = XML1.DameValor("COLOR", ein)
                ' The saved ARGB integer text is converted back to a Color.
                color = color.FromArgb(linea)
                Chart1.Series(ein).Color = color

            Next

            linea = XML1.DameValor("EJE_X", 0)
            ' In VB a string compared with Nothing is compared with "", so empty titles are
            ' skipped.
            If linea <> Nothing And linea <> "False" Then
                Chart1.ChartAreas("ChartArea1").AxisX.Title = linea

                Dim TamanyoFuente As Font = New Font("Comic Sanz MS", 8, FontStyle.Bold)
                Chart1.ChartAreas("ChartArea1").AxisX.TitleFont = TamanyoFuente

            End If

            linea = XML1.DameValor("EJE_Y", 0)
            If linea <> Nothing And linea <> "False" Then
                Chart1.ChartAreas("ChartArea1").AxisY.Title = linea

                Dim TamanyoFuente As Font = New Font("Comic Sanz MS", 8, FontStyle.Bold)
                Chart1.ChartAreas("ChartArea1").AxisY.TitleFont = TamanyoFuente
                Chart1.ChartAreas("ChartArea1").AxisY.TextOrientation = DataVisualization.Charting.TextOrientation.Rotated270

            End If

            linea = XML1.DameValor("TITULO", 0)
            If linea <> Nothing And linea <> "False" Then

                If Chart1.Titles.Count = 0 Then
                    Chart1.Titles.Add("Grafico")
                End If


                Dim TamanyoFuente2 As Font = New Font("Comic Sanz MS", 12, FontStyle.Bold)
                Chart1.Titles(0).Font = TamanyoFuente2

                Chart1.Titles(0).Text = linea
            End If

            ' Non-zero grouping values regroup all loaded series; otherwise only the window title
            ' is set.
            Dim Tipo_Grafico As Integer = Convert.ToInt32(XML1.DameValor("PERIOACUM", 0))
            Dim Tipo_Acumu As Integer = Convert.ToInt32(XML1.DameValor("TIPOACUM", 0))
            Dim mesHidr As Integer = Convert.ToInt32(XML1.DameValor("MESHIDRO", 0))
            If Tipo_Grafico = 0 And Tipo_Acumu = 0 Then
                Me.ParentForm.Text = TituloParentForm
            Else

                CrearNuevoGraf(Tipo_Grafico, Tipo_Acumu, mesHidr)
            End If

            Chart1.ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = True
            Chart1.ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = True

        Catch ex As Exception
            CargaTemp = False
            DeshabilitarModulos()
            Exit Function
        End Try


        Return True
    End Function

    ''' <summary>
    ''' Deshabilita el MDI de los modulos con botones
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeshabilitarModulos()
        ' Clears the chart and disables all six panels; none of them may be Nothing here.
        Me.LimpiarGrafico()
        ModuleAdd.Enabled = False
        ModuleDisenyo.Enabled = False
        ModuleEdicion.Enabled = False
        ModuleAnalisis.Enabled = False
        ModuleResumenes.Enabled = False
        ModuleObservados.Enabled = False

    End Sub

    Private Sub BT_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Refresh.Click
        ' The form stays disabled while the chart is written to a temporary template beside the
        ' first data file and read back with refrescar set, which rebuilds every series from
        ' freshly read data with the same styles and grouping.
        Me.ParentForm.Enabled = False

        Me.GuardaTemp(IO.Path.GetDirectoryName(Arch1) & "\TempRefresh.gat")
        LectorDatos.refrescar = True

        Try

            If Me.CargaTemp(IO.Path.GetDirectoryName(Arch1) & "\TempRefresh.gat") = True Then

                ' After a good reload each panel's load routine runs again to pick up the new
                ' chart; a failed reload disables the panels and shows a status message.
                ModuleEdicion.Charter_Edicion_Load()
                ModuleAdd.Charter_Add_Load()
                ModuleObservados.Charter_Observados_Load()
                ModuleDisenyo.Charter_Opciones_Load()
                ModuleAnalisis.Charter_Analisis_Load()

            Else
                DeshabilitarModulos()
                Me.CambiarMensaje = My.Resources.ProblemRefreshGraf

            End If


        Catch ex As Exception

        End Try

        Try
            ' The temporary template is always deleted and the form re-enabled, because the steps
            ' above swallow their exceptions.
            IO.File.Delete(IO.Path.GetDirectoryName(Arch1) & "\TempRefresh.gat")

        Catch ex1 As Exception

        End Try
        LectorDatos.refrescar = False
        Me.ParentForm.Enabled = True

    End Sub


    Public Sub LimpiarGrafico()
        Chart1.Series.Clear()
        Chart1.Titles.Clear()

        Chart1.ChartAreas("ChartArea1").AxisX.Title = ""
        Chart1.ChartAreas("ChartArea1").AxisY.Title = ""

        Chart1.ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = False
        Chart1.ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = False

        Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset()
        Chart1.ChartAreas(0).AxisX2.ScaleView.ZoomReset()
        Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset()
        Chart1.ChartAreas(0).AxisY2.ScaleView.ZoomReset()

        ' NaN bounds return the axes to automatic scaling after CrearNuevoGraf pinned the X range.
        Chart1.ChartAreas(0).AxisY.Minimum = Double.NaN
        Chart1.ChartAreas(0).AxisY.Maximum = Double.NaN
        Chart1.ChartAreas(0).AxisY2.Minimum = Double.NaN
        Chart1.ChartAreas(0).AxisY2.Maximum = Double.NaN
        Chart1.ChartAreas(0).AxisX.Minimum = Double.NaN
        Chart1.ChartAreas(0).AxisX.Maximum = Double.NaN

        BT_Refresh.Enabled = True
        BT_Table.Enabled = True

        Try
            ModuleDisenyo.TB_Titulo.Text = LectorDatos.DameTituloVentana
            ModuleDisenyo.TB_X.Text = ""
            ModuleDisenyo.TB_Y.Text = ""
        Catch ex As Exception

        End Try

        PeriodAcum = 0
        TipoAcum = 0
        Serie_Resultado = Nothing
        NameSerie = 1

        ' MouseDown and KeyDown read SerieSeleccionada(0) directly, so this one-element empty
        ' state is what they expect.
        ReDim SerieSeleccionada(0)
        SerieSeleccionada(0) = ""
        ReDim PuntoSSeleccionada(0)
        ' Context menus are shown by hand in MouseDown, so the chart keeps none of its own.
        Chart1.ContextMenuStrip = Nothing
        Try
            ModuleEdicion.CB_Series.Items.Clear()
            ModuleEdicion.PuestaEnBlanco()
        Catch ex As Exception

        End Try

        Me.CambiarMensaje = ""
    End Sub

    Public Sub AjustarDisenyo(ByVal tiposSerie As Integer)

        ' Only stores the title prefix; it reaches the window when CrearNuevoGraf or CargaTemp
        ' applies it.
        TituloParentForm = "Graficos AquaTool -- " & LectorDatos.DameTituloVentana
        ' Sets the X grid interval unit for each series kind; text series use automatic intervals.
        Select Case tiposSerie
            Case TipoSeries.SerieDiaria
                Chart1.ChartAreas(0).AxisX.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Days
            Case TipoSeries.SerieMensual
                Chart1.ChartAreas(0).AxisX.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Months

            Case TipoSeries.SerieAnual
                Chart1.ChartAreas(0).AxisX.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Years
            Case TipoSeries.SerieHoraria
                Chart1.ChartAreas(0).AxisX.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Hours
            Case TipoSeries.SerieString
                Chart1.ChartAreas(0).AxisX.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Auto
        End Select

        Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount

        Chart1.ChartAreas(0).AxisX.MajorGrid.Enabled = True
        Chart1.ChartAreas(0).AxisX.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
        Chart1.ChartAreas(0).AxisX.MajorGrid.LineColor = Color.Black
        Chart1.ChartAreas(0).AxisX.LineColor = Color.Black
        Chart1.ChartAreas(0).AxisY.LineColor = Color.Black
        Chart1.ChartAreas(0).AxisY.MajorGrid.Enabled = True
        Chart1.ChartAreas(0).AxisY.MajorGrid.LineColor = Color.Black

        Chart1.ChartAreas(0).AxisY.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
        Chart1.ChartAreas(0).AxisY2.MajorGrid.LineColor = Color.Black
        Chart1.ChartAreas(0).AxisY2.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
        Chart1.ChartAreas(0).AxisY2.LineColor = Color.Black

        ' Built-in axis zoom is turned off and the cursor selection is drawn transparent, so
        ' zooming is left to the code paths below.
        Chart1.ChartAreas(0).AxisX.LabelStyle.Angle = -45
        Chart1.ChartAreas(0).AxisX.ScaleView.Zoomable = False
        Chart1.ChartAreas(0).AxisY.ScaleView.Zoomable = False
        Chart1.ChartAreas(0).AxisY2.ScaleView.Zoomable = False
        Chart1.ChartAreas(0).CursorX.AutoScroll = True
        Chart1.ChartAreas(0).CursorY.AutoScroll = True

        Chart1.ChartAreas(0).AxisX.IsMarginVisible = False
        Chart1.ChartAreas(0).AxisX2.IsMarginVisible = False
        Chart1.ChartAreas(0).AxisY.IsMarginVisible = True
        Chart1.ChartAreas(0).AxisY2.IsMarginVisible = True

        Chart1.ChartAreas(0).CursorX.SelectionColor = Color.Transparent
        Chart1.ChartAreas(0).CursorY.SelectionColor = Color.Transparent

        Chart1.ChartAreas(0).CursorX.IsUserEnabled = True
        Chart1.ChartAreas(0).CursorX.IntervalOffsetType = DataVisualization.Charting.DateTimeIntervalType.Auto
        Chart1.ChartAreas(0).CursorY.IsUserEnabled = True
        Chart1.ChartAreas(0).CursorX.LineColor = Color.Transparent
        Chart1.ChartAreas(0).CursorY.LineColor = Color.Transparent

        Chart1.ChartAreas(0).AxisX.ScrollBar.Size = 10
        Chart1.ChartAreas(0).AxisX2.ScrollBar.Size = 10
        Chart1.ChartAreas(0).AxisY.ScrollBar.Size = 10
        Chart1.ChartAreas(0).AxisY2.ScrollBar.Size = 10


        Chart1.ChartAreas(0).AxisX.ScrollBar.IsPositionedInside = False
        Chart1.ChartAreas(0).AxisY.ScrollBar.IsPositionedInside = False
        Chart1.ChartAreas(0).AxisX2.ScrollBar.IsPositionedInside = False
        Chart1.ChartAreas(0).AxisY2.ScrollBar.IsPositionedInside = False

        Chart1.ChartAreas(0).AxisY.ScrollBar.ButtonStyle = DataVisualization.Charting.ScrollBarButtonStyles.All
        Chart1.ChartAreas(0).AxisY2.ScrollBar.ButtonStyle = DataVisualization.Charting.ScrollBarButtonStyles.All
        Chart1.ChartAreas(0).AxisX.ScrollBar.ButtonStyle = DataVisualization.Charting.ScrollBarButtonStyles.All
        Chart1.ChartAreas(0).AxisX2.ScrollBar.ButtonStyle = DataVisualization.Charting.ScrollBarButtonStyles.All

        Chart1.ChartAreas(0).AxisX.ScrollBar.ButtonColor = Color.LightGray
        Chart1.ChartAreas(0).AxisX.ScrollBar.BackColor = Color.LightGray
        Chart1.ChartAreas(0).AxisY.ScrollBar.ButtonColor = Color.LightGray
        Chart1.ChartAreas(0).AxisY.ScrollBar.BackColor = Color.LightGray

        Chart1.ChartAreas(0).AxisY2.ScrollBar.ButtonColor = Color.LightGray
        Chart1.ChartAreas(0).AxisY2.ScrollBar.BackColor = Color.LightGray

        ' Adding "Leyenda" raises once a legend of that name exists, and the catch then skips the
        ' legend styling too, so only the first successful add styles Legends(0).
        Try
            Chart1.Legends.Add("Leyenda")
            Chart1.Legends(0).Alignment = StringAlignment.Center
            Chart1.Legends(0).Docking = DataVisualization.Charting.Docking.Bottom
            Chart1.Legends(0).BorderColor = Color.RoyalBlue

            Chart1.Legends(0).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ZoomIn()
        If Chart1.Series.Count = 0 Then
            Exit Sub
        End If

        ' On the first zoom the view size starts at each axis maximum, the X axes' at their range
        ' (a date axis' maximum is a day number). inicio stays False until ZoomOut or
        ' ZoomToExtend reaches full extent.
        If inicio = True Then

            Chart1.ChartAreas(0).AxisX.ScaleView.Size = Chart1.ChartAreas(0).AxisX.Maximum - Chart1.ChartAreas(0).AxisX.Minimum
            Chart1.ChartAreas(0).AxisX2.ScaleView.Size = Chart1.ChartAreas(0).AxisX2.Maximum - Chart1.ChartAreas(0).AxisX2.Minimum
            Chart1.ChartAreas(0).AxisY.ScaleView.Size = Chart1.ChartAreas(0).AxisY.Maximum
            Chart1.ChartAreas(0).AxisY2.ScaleView.Size = Chart1.ChartAreas(0).AxisY2.Maximum

            inicio = False
        End If

        ' Dividing by 1.5 and storing as Integer rounds to a whole number: an X view of 100
        ' becomes 67. The X2 and Y2 views are scaled only when they hold a positive size.
        Dim a As Integer = Chart1.ChartAreas(0).AxisX.ScaleView.Size / 1.5

        Chart1.ChartAreas(0).AxisX.ScaleView.Size = a
        If Chart1.ChartAreas(0).AxisX2.ScaleView.Size > 0 Then
            a = Chart1.ChartAreas(0).AxisX2.ScaleView.Size / 1.5
            Chart1.ChartAreas(0).AxisX2.ScaleView.Size = a
        End If


        ' Y is scaled the same way, so an axis whose view is below 1 rounds to 0.
        Dim b As Integer = Chart1.ChartAreas(0).AxisY.ScaleView.Size / 1.5
        Chart1.ChartAreas(0).AxisY.ScaleView.Size = b
        If Chart1.ChartAreas(0).AxisY2.ScaleView.Size > 0 Then
            b = Chart1.ChartAreas(0).AxisY2.ScaleView.Size / 1.5
            Chart1.ChartAreas(0).AxisY2.ScaleView.Size = b
        End If
    End Sub

    Public Sub ZoomOut()
        If Chart1.Series.Count = 0 Then
            Exit Sub
        End If
        If inicio = True Then Exit Sub


        ' Multiplying by 1.55 grows slightly more than ZoomIn shrank: a view of 67 becomes 104.
        Dim a As Integer = Chart1.ChartAreas(0).AxisX.ScaleView.Size * 1.55
        Chart1.ChartAreas(0).AxisX.ScaleView.Size = a

        If Chart1.ChartAreas(0).AxisX2.ScaleView.Size > 0 Then
            a = Chart1.ChartAreas(0).AxisX2.ScaleView.Size * 1.55
            Chart1.ChartAreas(0).AxisX2.ScaleView.Size = a
        End If

        Dim b As Integer = Chart1.ChartAreas(0).AxisY.ScaleView.Size * 1.55
        Chart1.ChartAreas(0).AxisY.ScaleView.Size = b
        If Chart1.ChartAreas(0).AxisY2.ScaleView.Size > 0 Then
            b = Chart1.ChartAreas(0).AxisY2.ScaleView.Size * 1.55
            Chart1.ChartAreas(0).AxisY2.ScaleView.Size = b
        End If

        ' Once the X view is as wide as the axis, the zoom is reset and the next ZoomIn starts
        ' again from the whole axis.
        If Chart1.ChartAreas(0).AxisX.ScaleView.Size >= Chart1.ChartAreas(0).AxisX.Maximum - Chart1.ChartAreas(0).AxisX.Minimum Then
            Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset()
            inicio = True

        End If
        If Chart1.ChartAreas(0).AxisX2.ScaleView.Size > 0 And Chart1.ChartAreas(0).AxisX2.ScaleView.Size >= Chart1.ChartAreas(0).AxisX2.Maximum - Chart1.ChartAreas(0).AxisX2.Minimum Then
            Chart1.ChartAreas(0).AxisX2.ScaleView.ZoomReset()
            inicio = True

        End If
        ' The Y views are capped at the axis maximum rather than reset.
        If Chart1.ChartAreas(0).AxisY.ScaleView.Size >= Chart1.ChartAreas(0).AxisY.Maximum Then
            Chart1.ChartAreas(0).AxisY.ScaleView.Size = Chart1.ChartAreas(0).AxisY.Maximum


        End If

        If Chart1.ChartAreas(0).AxisY.ScaleView.Size > 0 And Chart1.ChartAreas(0).AxisY2.ScaleView.Size >= Chart1.ChartAreas(0).AxisY2.Maximum Then

            Chart1.ChartAreas(0).AxisY2.ScaleView.Size = Chart1.ChartAreas(0).AxisY2.Maximum

        End If


        ' After each step the view scrolls back to the X minimum and to 0 on both Y axes.
        Chart1.ChartAreas(0).AxisX.ScaleView.Position = Chart1.ChartAreas(0).AxisX.Minimum
        Chart1.ChartAreas(0).AxisY.ScaleView.Position = 0
        Chart1.ChartAreas(0).AxisY2.ScaleView.Position = 0

    End Sub

    Public Sub ZoomToExtend()
        If Chart1.Series.Count = 0 Then Exit Sub

        ' ZoomReset with a large count undoes all stored zoom steps on each axis; the ZoomIn seed
        ' and the wheel counter start over.
        Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset(1000)
        Chart1.ChartAreas(0).AxisX2.ScaleView.ZoomReset(1000)
        Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset(1000)
        Chart1.ChartAreas(0).AxisY2.ScaleView.ZoomReset(1000)
        inicio = True
        contaZoom = 0
    End Sub

#Region "ZOOMS"

    Private Sub Chart1_AxisScrollBarClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ScrollBarEventArgs) Handles Chart1.AxisScrollBarClicked
        ' Only the scroll bar's reset button is handled here; marking it handled replaces the
        ' chart's single-step reset with a full reset.
        If e.ButtonType = DataVisualization.Charting.ScrollBarButtonType.ZoomReset Then
            e.IsHandled = True
            Me.ZoomToExtend()

        End If
    End Sub

    ''' <summary>
    ''' Wheel zoom level, from 0 (no zoom) to 0.8, in steps of 0.05 per notch.
    ''' </summary>
    Private contaZoom As Double = 0.0
    Private Sub Chart1_MouseWhell(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseWheel

        If Zoomable = False Then Exit Sub

        ' Positions under the mouse are stored as Integer, so fractional axis values round to
        ' whole numbers before zooming.
        Dim sentido = Math.Sign(e.Delta)
        Dim valY As Integer = Chart1.ChartAreas(0).AxisY.PixelPositionToValue(e.Y)
        Dim valX As Integer = Chart1.ChartAreas(0).AxisX.PixelPositionToValue(e.X)
        If sentido > 0 Then
            contaZoom += 0.05
            ' Zooming in stops at 0.8; further notches do nothing.
            If contaZoom > 0.8 Then

                contaZoom = 0.8
                Exit Sub

            End If

        ElseIf sentido < 0 Then
            contaZoom -= 0.05
            ' Zooming out to 0 or below resets all axes.
            If contaZoom <= 0 Then
                Me.ZoomToExtend()
                contaZoom = 0

                Exit Sub
            End If
        End If

        ' The window runs from val × (0.05 + c) to val × (1.95 − c), which is always centred on
        ' val. For val 1000 the first notch gives 100 to 1900 and the deepest gives 850 to 1150.
        ' Zero or negative positions skip that axis.
        If valX > 0 Then Chart1.ChartAreas(0).AxisX.ScaleView.Zoom(valX * (0.05 + contaZoom), valX * (1.95 - contaZoom))

        If valY > 0 Then Chart1.ChartAreas(0).AxisY.ScaleView.Zoom(valY * (0.05 + contaZoom), valY * (1.95 - contaZoom))

    End Sub

#End Region


#Region "CambiarTipos"

    Public Sub CambiaTipoGrafico(ByVal serie As String, ByVal tipo As TipoGrafico)
        ' tipo is matched against SeriesChartType members by integer value; a value that matches
        ' none of the six listed leaves the series type unchanged.
        Select Case tipo
            Case DataVisualization.Charting.SeriesChartType.Point
                Chart1.Series.Item(serie).ChartType = DataVisualization.Charting.SeriesChartType.Point
            Case DataVisualization.Charting.SeriesChartType.Line
                Chart1.Series.Item(serie).ChartType = DataVisualization.Charting.SeriesChartType.Line
            Case DataVisualization.Charting.SeriesChartType.Spline
                Chart1.Series.Item(serie).ChartType = DataVisualization.Charting.SeriesChartType.Spline
            Case DataVisualization.Charting.SeriesChartType.Bar
                Chart1.Series.Item(serie).ChartType = DataVisualization.Charting.SeriesChartType.Bar
            Case DataVisualization.Charting.SeriesChartType.Column
                Chart1.Series.Item(serie).ChartType = DataVisualization.Charting.SeriesChartType.Column
            Case DataVisualization.Charting.SeriesChartType.StackedColumn100
                Chart1.Series.Item(serie).ChartType = DataVisualization.Charting.SeriesChartType.StackedColumn100


        End Select
    End Sub

    Public Sub CambiaTipoLinea(ByVal serie As String, ByVal tipo As TipoLinea)

        ' tipo is matched against ChartDashStyle members by integer value; anything else leaves
        ' the dash style unchanged.
        Select Case tipo
            Case DataVisualization.Charting.ChartDashStyle.Solid
                Chart1.Series.Item(serie).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
            Case DataVisualization.Charting.ChartDashStyle.Dash
                Chart1.Series.Item(serie).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
            Case DataVisualization.Charting.ChartDashStyle.DashDot
                Chart1.Series.Item(serie).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.DashDot
            Case DataVisualization.Charting.ChartDashStyle.DashDotDot
                Chart1.Series.Item(serie).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.DashDotDot
            Case DataVisualization.Charting.ChartDashStyle.Dot
                Chart1.Series.Item(serie).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
        End Select
    End Sub

    Public Sub CambiaTipoPunto(ByVal serie As String, ByVal tipo As TipoPuntos)
        ' tipo is matched against MarkerStyle members by integer value; anything else leaves the
        ' marker unchanged.
        Select Case tipo
            Case DataVisualization.Charting.MarkerStyle.Circle
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
            Case DataVisualization.Charting.MarkerStyle.Cross
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Cross
            Case DataVisualization.Charting.MarkerStyle.Diamond
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Diamond
            Case DataVisualization.Charting.MarkerStyle.Square
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Square
            Case DataVisualization.Charting.MarkerStyle.Star10
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Star10
            Case DataVisualization.Charting.MarkerStyle.Star4
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Star4
            Case DataVisualization.Charting.MarkerStyle.Star5
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Star5
            Case DataVisualization.Charting.MarkerStyle.Star6
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Star6
            Case DataVisualization.Charting.MarkerStyle.Triangle
                Chart1.Series.Item(serie).MarkerStyle = DataVisualization.Charting.MarkerStyle.Triangle

        End Select
    End Sub

#End Region

#Region "MenuGeneral"
    Private Sub ImprimirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimirToolStripMenuItem.Click
        ' Passing True opens the print dialog first.
        Chart1.Printing.Print(True)

    End Sub

    Private Sub ExportarImagenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarImagenToolStripMenuItem.Click
        Dim sfdSaveImgDialog As New SaveFileDialog
        With sfdSaveImgDialog
            .Title = My.Resources.NomGuardImagen
            .FileName = "Graph"
            .Filter = "JPG|*.jpg| PNG| *.png| GIF| *.gif| BMP| *.bmp"
        End With
        If sfdSaveImgDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sRuta As String = sfdSaveImgDialog.FileName
            sfdSaveImgDialog = Nothing

            ' The file extension decides the image format; any extension not listed is saved as
            ' PNG.
            Select Case IO.Path.GetExtension(sRuta)
                Case ".jpg"
                    Chart1.SaveImage(sRuta, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case ".png"
                    Chart1.SaveImage(sRuta, System.Drawing.Imaging.ImageFormat.Png)
                Case ".gif"
                    Chart1.SaveImage(sRuta, System.Drawing.Imaging.ImageFormat.Gif)
                Case ".bmp"
                    Chart1.SaveImage(sRuta, System.Drawing.Imaging.ImageFormat.Bmp)
                Case Else
                    Chart1.SaveImage(sRuta, System.Drawing.Imaging.ImageFormat.Png)

            End Select
        End If
    End Sub

    Private Sub CopiarAlPortapapelesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarAlPortapapelesToolStripMenuItem.Click
        If Chart1.Series.Count = 0 Then
            Me.CambiarMensaje = My.Resources.NoSeriesExportar

            Exit Sub
        End If
        Dim Tabla As DataSet
        ' ExportSeriesValues gives one table per series with X and Y columns, so each series takes
        ' two tab-separated columns.
        Tabla = Chart1.DataManipulator.ExportSeriesValues
        Dim datos As String = ""
        For ein As Integer = 0 To Tabla.Tables.Count - 1

            datos = datos & Tabla.Tables.Item(ein).TableName & vbTab & vbTab
        Next
        datos = datos.TrimEnd(vbTab)
        datos = datos & vbCrLf

        For ein As Integer = 0 To Tabla.Tables.Count - 1

            datos = datos & My.Resources.datosFechas & vbTab & Chart1.Series.Item(ein).Name & vbTab
        Next
        datos = datos.TrimEnd(vbTab)
        datos = datos & vbCrLf
        Try
            ' Rows follow the first table's row count. A series with fewer rows raises, and the
            ' catch replaces the copy with a status message.
            For i As Integer = 0 To Tabla.Tables(0).Rows.Count - 1
                For j As Integer = 0 To Tabla.Tables.Count - 1

                    datos = datos & Tabla.Tables(j).Rows(i)(0).ToString & vbTab & Tabla.Tables(j).Rows(i)(1).ToString & vbTab

                Next
                datos = datos.TrimEnd(vbTab)
                datos = datos & vbCrLf
            Next

            Clipboard.Clear()
            Clipboard.SetText(datos)
        Catch ex As Exception
            Me.CambiarMensaje = My.Resources.NoCopiado

        End Try

    End Sub

    Private Sub Chart1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chart1.Click
        ' Focus lets the chart receive the Delete key handled in Chart1_KeyDown.
        Chart1.Focus()
    End Sub

    ''' <summary>
    ''' Cargar plantilla guardada en Disco en el grafico actual
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CargarPlantillaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargarPlantillaToolStripMenuItem.Click

        Dim sRuta As String = ""


        Dim ofd As New OpenFileDialog

        ofd.Title = My.Resources.SeleccionePlantilla
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then

            sRuta = ofd.FileName
            ofd = Nothing

            XML1 = New GestorDeDatos.LectorXML

            ' Applies only the styles of a template to the series already shown, matched by
            ' position; it loads no data and needs at least as many template series as chart
            ' series.
            If XML1.Lee(sRuta) Then
                Dim linea As String = XML1.DameValor("NUMERO", 0)

                If Chart1.Series.Count > Convert.ToInt32(linea) Then
                    Me.CambiarMensaje = My.Resources.PlantIncorr

                    Exit Sub
                End If

                Dim i As Integer = 0
                Dim j As Integer = 0
                Dim color As Color
                For ein As Integer = 0 To Chart1.Series.Count - 1
                    linea = XML1.DameValor("TIPO_GRAF", ein)
                    Chart1.Series(ein).ChartType = Convert.ToInt32(linea)
                    If Chart1.Series(ein).ChartType = SeriesChartType.Line Then
                        ' i counts TIPO_LIN tags and j counts TIPO_PUNTO tags, because those tags
                        ' exist only for line and point series.
                        linea = XML1.DameValor("TIPO_LIN", i)
                        i += 1
                        Chart1.Series(ein).BorderDashStyle = linea
                    ElseIf Chart1.Series(ein).ChartType = SeriesChartType.Point Then
                        linea = XML1.DameValor("TIPO_PUNTO", j)
                        j += 1
                        Chart1.Series(ein).MarkerStyle = linea
                    End If

                    linea = XML1.DameValor("EJE", ein)
                    Chart1.Series(ein).YAxisType = Convert.ToInt32(linea)

                    linea = XML1.DameValor("COLOR", ein)
                    color = color.FromArgb(linea)
                    Chart1.Series(ein).Color = color

                Next


            End If


        End If
    End Sub

    Private Sub GuardarPlantillaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarPlantillaToolStripMenuItem.Click
        Dim sRuta As String
        Dim sfd As New SaveFileDialog
        sfd.Title = My.Resources.NomGuardPlantilla
        sfd.Filter = My.Resources.FilterProyect
        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            sRuta = sfd.FileName
            sfd = Nothing

            ' Saving a template uses the same writer as the refresh path.
            GuardaTemp(sRuta)
        End If

    End Sub

    Private Sub RestablecerZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestablecerZoomToolStripMenuItem.Click
        ZoomToExtend()


    End Sub

    Public Sub Chart1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chart1.DoubleClick
        ' Only the chart on the first open form spawns copies. The copy gets its data reader, the
        ' file paths and a serialized copy of the series, but no module objects.
        If Me.ParentForm Is Application.OpenForms(0) Then

            ' The copy gets the data reader, both file paths and a serialized copy of the series
            ' through CopiarSeries, then opens as a separate 700 × 565 window.
            secondChart += 1

            Dim formulario As New Form
            Dim grafico As New Charter_Grafico
            grafico.Parent = formulario
            grafico.Dock = DockStyle.Fill
            grafico.AsignarDatos = LectorDatos
            grafico.Arch1 = Arch1
            grafico.Arch2 = Arch2
            Me.CopiarSeries = grafico
            formulario.Text = "Second_eGraf " & secondChart
            formulario.Icon = Me.ParentForm.Icon
            formulario.Height = 565
            formulario.Width = 700

            formulario.Show()

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Obtiene o asigna el titulo del eje X
    ''' </summary>
    ''' <value></value>
    ''' <returns>Titulo del eje X</returns>
    ''' <remarks></remarks>
    Public Property TituloEjeX() As String
        Get
            Return (Chart1.ChartAreas("ChartArea1").AxisX.Title)

        End Get
        Set(ByVal value As String)
            ' The title is applied only when series exist, but the design panel's box is updated
            ' either way.
            If Chart1.Series.Count > 0 Then
                Chart1.ChartAreas("ChartArea1").AxisX.Title = value

                Dim TamanyoFuente As Font = New Font("Times New Roman", 8, FontStyle.Bold)
                Chart1.ChartAreas("ChartArea1").AxisX.TitleFont = TamanyoFuente
            End If
            Try
                ModuleDisenyo.TB_X.Text = value
            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Obtiene o asigna el titulo del eje Y
    ''' </summary>
    ''' <value></value>
    ''' <returns>titulo del eje Y</returns>
    ''' <remarks></remarks>
    Public Property TituloEjeY() As String
        Get
            Return (Chart1.ChartAreas("ChartArea1").AxisY.Title)

        End Get
        Set(ByVal value As String)
            If Chart1.Series.Count > 0 Then
                Chart1.ChartAreas("ChartArea1").AxisY.Title = value

                Dim TamanyoFuente As Font = New Font("Times New Roman", 8, FontStyle.Bold)
                Chart1.ChartAreas("ChartArea1").AxisY.TitleFont = TamanyoFuente
                Chart1.ChartAreas("ChartArea1").AxisY.TextOrientation = DataVisualization.Charting.TextOrientation.Rotated270
            End If
            Try
                ModuleDisenyo.TB_Y.Text = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o asigna el Titulo Principal del grafico
    ''' </summary>
    ''' <value></value>
    ''' <returns>Titulo Principal Series</returns>
    ''' <remarks></remarks>
    Public Property TítuloPrincipal() As String
        Get
            If Chart1.Titles.Count > 0 Then
                Return Chart1.Titles(0).Text
            Else
                Return ""
            End If


        End Get
        Set(ByVal value As String)
            If Chart1.Series.Count > 0 Then
                ' An empty value removes all titles and leaves the panel's box as it was;
                ' otherwise title 0 is created if needed and set.
                If value = "" Then
                    Try
                        Chart1.Titles.Clear()

                    Catch ex As Exception

                    End Try

                Else
                    If Chart1.Titles.Count = 0 Then
                        Chart1.Titles.Add("Grafico")

                    End If
                    Chart1.Titles(0).Text = value

                    Dim TamanyoFuente2 As Font = New Font("Times New Roman", 12, FontStyle.Bold)
                    Chart1.Titles(0).Font = TamanyoFuente2

                    Try
                        ModuleDisenyo.TB_Titulo.Text = value
                    Catch ex As Exception

                    End Try
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o asigna si se quiere representar en la leyenda las Series
    ''' </summary>
    ''' <value></value>
    ''' <returns>Booleano:Leyenda con Nombres</returns>
    ''' <remarks></remarks>
    Public Property LeyendaSeries() As Boolean
        Get
            Return mbLeyendaSeries
        End Get
        Set(ByVal value As Boolean)
            ' Applies only to series present now; series added later keep the chart's default.
            mbLeyendaSeries = value
            For ein = 0 To Chart1.Series.Count - 1

                Chart1.Series(ein).IsVisibleInLegend = value
            Next

        End Set
    End Property

    ''' <summary>
    ''' Obtiene o asigna si queremos obtener grafico con Fondo Blanco o transparente
    ''' </summary>
    ''' <value></value>
    ''' <returns>Booleano: Grafico con Fondo</returns>
    ''' <remarks></remarks>
    Public Property FondoTransaparent() As Boolean
        Get
            Return mbFondoTrans
        End Get
        Set(ByVal value As Boolean)
            mbFondoTrans = value
            ' False makes the chart and its area transparent; True paints them white.
            If value = False Then

                Chart1.BackColor = Color.Transparent
                Chart1.ChartAreas(0).BackColor = Color.Transparent
            Else
                Chart1.BackColor = Color.White
                Chart1.ChartAreas(0).BackColor = Color.White

            End If
        End Set
    End Property


    Private Sub Chart1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseUp
        ' While X is zoomed, a mouse-up hides the zoom buttons and clears the selection arrays
        ' without highlighting.
        If Chart1.ChartAreas(0).AxisX.ScaleView.IsZoomed = True Then
            Try
                ModuleDisenyo.BT_ZoomIn.Visible = False
                ModuleDisenyo.BT_ZoomOut.Visible = False
            Catch ex As Exception

            End Try

            ReDim SerieSeleccionada(0)
            ReDim PuntoSSeleccionada(0)

            Exit Sub
        Else
            If e.Button <> MouseButtons.Right Then

                Try
                    ' Highlights the last series added by MouseDown: its marker is saved in the
                    ' parallel slot, it is drawn as black-bordered squares and selected in the
                    ' edit panel, and the main form switches to TP_Edition. An empty selection
                    ' name raises and is ignored.
                    If desseleccionad = False Then

                        PuntoSSeleccionada(SerieSeleccionada.Length - 1) = Chart1.Series(SerieSeleccionada(SerieSeleccionada.Length - 1)).MarkerStyle

                        Chart1.Series(SerieSeleccionada(SerieSeleccionada.Length - 1)).MarkerStyle = DataVisualization.Charting.MarkerStyle.Square
                        Chart1.Series(SerieSeleccionada(SerieSeleccionada.Length - 1)).MarkerBorderColor = Color.Black
                        ModuleEdicion.CB_Series.SelectedIndex = Chart1.Series.IndexOf(SerieSeleccionada(SerieSeleccionada.Length - 1))
                        myform1.TB_Menus.SelectedTab = myform1.TB_Menus.TabPages("TP_Edition")
                    End If
                    desseleccionad = False

                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub Chart1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseDown
        ' Stored so the context-menu handlers act on the element under this click.
        result = Chart1.HitTest(e.X, e.Y)
        Dim posic As Point
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Me.ParentForm Is Application.OpenForms(0) Then
                If barraSup = False Then


                    If SplitCollapsed Then
                        ' Turns the chart-relative click into a screen point: form position +
                        ' click + border offsets. With the form at (100, 50), a click at (200,
                        ' 150), the split collapsed and the bar on top, the menu opens at (308,
                        ' 255).
                        posic.X = Me.ParentForm.Location.X + e.X + 8
                        posic.Y = Me.ParentForm.Location.Y + e.Y + 30
                    Else
                        posic.X = Me.ParentForm.Location.X + e.X + SplitWith + 12
                        posic.Y = Me.ParentForm.Location.Y + e.Y + 30
                    End If
                Else

                    If SplitCollapsed Then
                        posic.X = Me.ParentForm.Location.X + e.X + 8
                        posic.Y = Me.ParentForm.Location.Y + e.Y + 55
                    Else
                        posic.X = Me.ParentForm.Location.X + e.X + SplitWith + 12
                        posic.Y = Me.ParentForm.Location.Y + e.Y + 55
                    End If

                End If
            Else

                posic.X = Me.ParentForm.Location.X + e.X + 8
                posic.Y = Me.ParentForm.Location.Y + e.Y + 30

            End If
            ' A legend item opens the legend menu and sets desseleccionad, so the following
            ' MouseUp does not highlight.
            If result.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.LegendItem Then

                desseleccionad = True
                CMS_Leyenda.Show(posic)

            ElseIf Chart1.Series.Count > 0 Then


                ContextMenuStrip1.Show(posic)

            End If

        Else

            If result.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.DataPoint Or result.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.LegendItem Then
                ' The first pick fills slot 0. Element 0 left as Nothing by a ReDim also counts as
                ' empty, because VB compares Nothing as "".
                If SerieSeleccionada(0) = "" Then

                    SerieSeleccionada(0) = result.Series.Name.ToString
                Else

                    ' Clicking a selected series restores its border color and marker and shifts
                    ' the later entries down. [A, B, C] minus B becomes [A, C, C] and then [A, C];
                    ' a single entry resets to the empty state.
                    If CompruebaSeleccion(result.Series.Name.ToString) > -1 Then

                        Chart1.Series(result.Series.Name.ToString).MarkerBorderColor = Chart1.Series(result.Series.Name.ToString).Color
                        Chart1.Series(result.Series.Name.ToString).MarkerStyle = PuntoSSeleccionada(CompruebaSeleccion(result.Series.Name.ToString))

                        For k = CompruebaSeleccion(result.Series.Name.ToString) To SerieSeleccionada.Length - 2

                            SerieSeleccionada(k) = SerieSeleccionada(k + 1)
                            PuntoSSeleccionada(k) = PuntoSSeleccionada(k + 1)
                        Next
                        If SerieSeleccionada.Length = 1 Then
                            ReDim SerieSeleccionada(0)
                            ReDim PuntoSSeleccionada(0)
                        Else
                            ReDim Preserve SerieSeleccionada(SerieSeleccionada.Length - 2)
                            ReDim Preserve PuntoSSeleccionada(PuntoSSeleccionada.Length - 2)
                        End If

                        desseleccionad = True

                    Else
                        ' A new series is appended to both arrays; its original marker is filled
                        ' in by MouseUp.
                        ReDim Preserve SerieSeleccionada(SerieSeleccionada.Length)
                        ReDim Preserve PuntoSSeleccionada(PuntoSSeleccionada.Length)
                        SerieSeleccionada(SerieSeleccionada.Length - 1) = result.Series.Name.ToString

                    End If
                End If
            Else
                Try
                    ' Clicking anything else restores every selected series and empties the
                    ' selection.
                    For p = 0 To SerieSeleccionada.Length - 1
                        Chart1.Series(SerieSeleccionada(p)).MarkerBorderColor = Chart1.Series(SerieSeleccionada(p)).Color
                        Chart1.Series(SerieSeleccionada(p)).MarkerStyle = PuntoSSeleccionada(p)
                    Next
                    ReDim SerieSeleccionada(0)
                    ReDim PuntoSSeleccionada(0)
                Catch ex As Exception

                End Try

            End If
        End If
    End Sub

    Public Function CompruebaSeleccion(ByVal seri As String) As Integer
        ' Linear search by name; -1 when the series is not selected.
        For ein = 0 To SerieSeleccionada.Length - 1
            If SerieSeleccionada(ein) = seri Then
                Return ein
            End If
        Next
        Return -1

    End Function

    Private Sub Chart1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseMove
        ' Also refreshes result, so it holds the latest hit test from either this handler or
        ' MouseDown.
        result = Chart1.HitTest(e.X, e.Y)
        If result.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.DataPoint Or result.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.LegendItem Then

            Me.Cursor = Cursors.Hand

        Else
            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub Chart1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Chart1.KeyDown

        If e.KeyCode = Keys.Delete Then

            If SerieSeleccionada(0) <> "" Then
                If SerieSeleccionada.Length = 1 Then
                    If MsgBox(My.Resources.BorrarSerie, MsgBoxStyle.YesNo, My.Resources.Atencion) = MsgBoxResult.Yes Then

                        ' Each series is found by name at deletion time, because indices shift as
                        ' earlier series are removed.
                        BorrarSerie(Chart1.Series.IndexOf(SerieSeleccionada(0)))
                        ReDim SerieSeleccionada(0)
                        ReDim PuntoSSeleccionada(0)
                    End If
                Else
                    If MsgBox(My.Resources.DeseaBorrar & SerieSeleccionada.Length & My.Resources.DeseaBorrar2, MsgBoxStyle.YesNo, My.Resources.Atencion) = MsgBoxResult.Yes Then
                        For t = 0 To SerieSeleccionada.Length - 1
                            BorrarSerie(Chart1.Series.IndexOf(SerieSeleccionada(t)))

                        Next
                        ReDim SerieSeleccionada(0)
                        ReDim PuntoSSeleccionada(0)
                    End If
                End If


            End If



        End If

    End Sub

    Private Sub Chart1_GetToolTipText(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ToolTipEventArgs) Handles Chart1.GetToolTipText
        Select Case e.HitTestResult.ChartElementType
            Case DataVisualization.Charting.ChartElementType.DataPoint

                Dim idx As Integer = e.HitTestResult.PointIndex
                Dim dp As DataVisualization.Charting.DataPoint = e.HitTestResult.Series.Points(idx)
                Dim code_date = 0

                code_date = LectorDatos.CodFecha
                ' For negative date codes the X value is shown as a date converted from its OLE
                ' number; under -14, an X whose text is shorter than 4 characters is shown raw.
                ' Other codes show the point's axis label.
                Select Case code_date

                    Case Is < 0
                        If code_date = -14 Then


                            If dp.XValue.ToString.Length < 4 Then

                                e.Text = e.HitTestResult.Series.Name.ToString & ": " & (dp.XValue) & " - " & (dp.YValues(0)).ToString
                            Else
                                e.Text = e.HitTestResult.Series.Name.ToString & ": " & (DateTime.FromOADate(dp.XValue)) & " - " & (dp.YValues(0)).ToString

                            End If
                        Else
                            e.Text = e.HitTestResult.Series.Name.ToString & ": " & (DateTime.FromOADate(dp.XValue)) & " - " & (dp.YValues(0)).ToString

                        End If
                    Case Else
                        e.Text = e.HitTestResult.Series.Name.ToString & ": " & dp.AxisLabel & " - " & (dp.YValues(0)).ToString
                End Select


        End Select

    End Sub


    Private Sub BorrarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BorrarToolStripMenuItem.Click
        Try
            ' Restores the markers of all selected series before the series under the menu is
            ' deleted.
            For p = 0 To SerieSeleccionada.Length - 1
                Chart1.Series(SerieSeleccionada(p)).MarkerBorderColor = Chart1.Series(SerieSeleccionada(p)).Color
                Chart1.Series(SerieSeleccionada(p)).MarkerStyle = PuntoSSeleccionada(p)
            Next
        Catch ex As Exception

        End Try
        BorrarSerie(Chart1.Series.IndexOf(result.Series.Name.ToString))

        ' A series hidden earlier also owns a custom legend item, which is removed with it.
        Dim numero As Integer = buscanomoculto(result.Series.Name.ToString)
        If numero > -1 Then
            Chart1.Legends(0).CustomItems.RemoveAt(numero)
        End If

        ReDim SerieSeleccionada(0)
        ReDim PuntoSSeleccionada(0)


    End Sub

    Private Sub OcultarMostrarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OcultarMostrarToolStripMenuItem.Click
        ' Hiding disables the series and adds a transparent custom legend item under its name so
        ' it stays listed; showing removes that item by name and enables the series again.
        If Chart1.Series.Item(result.Series.Name.ToString).Enabled = True Then

            Chart1.Series.Item(result.Series.Name.ToString).Enabled = False
            Dim new_item = New DataVisualization.Charting.LegendItem()
            new_item.Name = result.Series.Name.ToString

            new_item.ImageStyle = DataVisualization.Charting.LegendImageStyle.Rectangle
            new_item.ShadowOffset = 1
            new_item.Color = Color.Transparent
            new_item.MarkerStyle = DataVisualization.Charting.MarkerStyle.None
            Chart1.Legends(0).CustomItems.Add(new_item)
            oculto = Chart1.Legends(0).CustomItems.Count - 1
            Chart1.Legends(0).CustomItems(oculto).SeriesName = result.Series.Name.ToString

        Else
            Dim posiCN As Integer = buscanomoculto(result.Series.Name.ToString)
            Chart1.Legends(0).CustomItems.RemoveAt(posiCN)
            Chart1.Series.Item(result.Series.Name.ToString).Enabled = True

        End If
    End Sub

    Private Sub EditarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditarToolStripMenuItem.Click
        Try
            ' Brings forward the tab page that hosts the edit panel and selects the clicked
            ' series; a failure shows a message instead.
            Dim tabper As TabPage = ModuleEdicion.Parent
            CType(tabper.Parent, TabControl).SelectedTab = tabper
            ModuleEdicion.CB_Series.SelectedIndex = Chart1.Series.IndexOf(result.Series.Name.ToString)

        Catch ex As Exception
            MsgBox(My.Resources.MostrarEdicionDesdeVer)
        End Try
    End Sub
    Private Sub CopiarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarToolStripMenuItem.Click
        Dim Tabla As DataSet
        Tabla = Chart1.DataManipulator.ExportSeriesValues
        Dim datos As String = ""

        datos = datos & My.Resources.datosFechas & vbTab & result.Series.Name.ToString
        datos = datos & vbCrLf


        ' The series' table is picked by its chart index, relying on the exported tables following
        ' the series order.
        For i As Integer = 0 To Tabla.Tables(Chart1.Series.IndexOf(result.Series.Name.ToString)).Rows.Count - 1


            datos = datos & Tabla.Tables(Chart1.Series.IndexOf(result.Series.Name.ToString)).Rows(i)(0).ToString & vbTab & Tabla.Tables(Chart1.Series.IndexOf(result.Series.Name.ToString)).Rows(i)(1).ToString
            datos = datos & vbCrLf

        Next

        Clipboard.Clear()
        Clipboard.SetText(datos)

    End Sub
    Public Function buscanomoculto(ByVal nombreoculto As String) As Integer
        ' Index of the custom legend item with that name, or -1 when none exists.
        For ein As Integer = 0 To Chart1.Legends(0).CustomItems.Count() - 1
            If Chart1.Legends(0).CustomItems(ein).Name = nombreoculto Then
                Return ein
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Despite its form this operator rebuilds copia from origen and reports success. Each source
    ''' series is re-added from its result number, so its data is read again; line and point series
    ''' are then re-styled by renaming index i to its own name. Any exception gives False.
    ''' </summary>
    Public Shared Operator =(ByVal copia As Charter_Grafico, ByVal origen As Charter_Grafico) As Boolean
        Try

            copia.LimpiarGrafico()
            copia.AjustarDisenyo(TipoSeries.SerieDiaria)

            For i = 0 To origen.Chart1.Series.Count - 1


                copia.AnyadirSerie(origen.Chart1.Series(i).Name, origen.Serie_Resultado(i))

                If origen.Chart1.Series.Item(i).ChartType = SeriesChartType.Line Then
                    copia.EditarSerie(origen.Chart1.Series.Item(i).Name, origen.Chart1.Series.Item(i).ChartType, origen.Chart1.Series.Item(i).YAxisType, origen.Chart1.Series.Item(i).Color, origen.Chart1.Series.Item(i).BorderDashStyle, i)
                ElseIf origen.Chart1.Series.Item(i).ChartType = SeriesChartType.Point Then
                    copia.EditarSerie(origen.Chart1.Series.Item(i).Name, origen.Chart1.Series.Item(i).ChartType, origen.Chart1.Series.Item(i).YAxisType, origen.Chart1.Series.Item(i).Color, origen.Chart1.Series.Item(i).MarkerStyle, i)

                End If

            Next

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Operator
    ''' <summary>
    ''' VB requires = and &lt;&gt; to be declared together; this one compares nothing and always
    ''' returns False.
    ''' </summary>
    Public Shared Operator <>(ByVal origen As Charter_Grafico, ByVal copia As Charter_Grafico) As Boolean

        Return False
    End Operator

    Private Sub LimpiarGráficoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimpiarGráficoToolStripMenuItem.Click
        Me.LimpiarGrafico()
    End Sub

    Private Sub BT_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Table.Click
        If Chart1.Series.Count = 0 Then
            Me.CambiarMensaje = My.Resources.NoSeriesRepres
            Exit Sub
        End If
        ' The current grouping is reapplied before the table reads the chart. The table then gets
        ' LectorDatos.CodFecha for raw data and 0 for grouped data.
        Me.CrearNuevoGraf(PeriodAcum, TipoAcum, MesHidrol)
        Dim formulario As New Form

        Dim tablita As New TablaResumen

        tablita.AsignarGrafico = Me

        tablita.AsignarLectorDatos = LectorDatos


        If Me.PeriodAcum = 0 And Me.TipoAcum = 0 Then
            tablita.CodigoFecha = LectorDatos.CodFecha
        Else
            tablita.CodigoFecha = 0

        End If

        tablita.Parent = formulario
        tablita.Dock = DockStyle.Fill
        formulario.Icon = Me.ParentForm.Icon
        formulario.Width = 935
        formulario.Height = 535

        formulario.Text = My.Resources.tituloTablaValores
        formulario.Show()

    End Sub


    Private Sub CopiarImagenEnPortapapelesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarImagenEnPortapapelesToolStripMenuItem.Click
        ' The image is written as EMF to a fixed temporary file, overwritten on each copy, and
        ' placed on the clipboard as a file-drop list rather than as image data.
        Dim filename = "TempName.emf"
        Dim path = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, filename)


        Chart1.SaveImage(path, System.Drawing.Imaging.ImageFormat.Emf)

        Dim list As New System.Collections.Specialized.StringCollection()
        list.Add(path)

        Clipboard.SetFileDropList(list)
    End Sub
End Class
