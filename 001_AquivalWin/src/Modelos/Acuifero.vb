Namespace Modelos
''' <summary>
''' The aquifer model: a grid of Filas × Columnas cells in Capas layers, one matrix per property
''' (cell type, hydraulic properties, boundary conditions, recharge distribution), the elementary
''' actions (pumping matrices), the control parameters and the recharge series. Everything it
''' reports goes out through MostrarMensaje, with the text as sender.
''' </summary>
Public Class Acuifero
    Inherits Utilidades.Propiedades

    Public Event MostrarMensaje As EventHandler

    ' Size of the defined matrices; Filas, Columnas and Capas are the inputs for the next
    ' definition or update.
    Private _nFilas, _nColumnas, _nCapas As Integer
    Private _caracterizacionIsEnabled As Boolean
    ' Messages gathered for validacion.log while ValidarModelo runs.
    Private _log As List(Of String)

    Public Sub New()
        RutaGuardar = String.Empty
        MatrizTipoCelda = New InfoMatrix(Texto("Enum_TipoCelda"), InfoMatrix.TipoMatrix.TipoCelda, "1")
        MatrizPermeabilidad = New InfoMatrix(Texto("Enum_Permeabilidad"), InfoMatrix.TipoMatrix.Permeabilidad, "")
        MatrizAlmacenamiento = New InfoMatrix(Texto("Enum_Almacenamiento"), InfoMatrix.TipoMatrix.Almacenamiento, "")
        MatrizCondicionContorno = New InfoMatrix(Texto("Enum_CondicionContornoTipo"), InfoMatrix.TipoMatrix.CondicionContornoTipo, "0")
        MatrizDirichlet = New InfoMatrix(Texto("Enum_CondicionDirichlet"), InfoMatrix.TipoMatrix.CondicionDirichlet, "")
        MatrizAgotamiento = New InfoMatrix(Texto("Enum_SuperficieAgotamiento"), InfoMatrix.TipoMatrix.SuperficieAgotamiento, "")
        MatrizRecarga = New InfoMatrix(Texto("Enum_Recarga"), InfoMatrix.TipoMatrix.Recarga, "0")
        SeriesRecarga = New DataTable("SeriesRecarga")
        SeriesRecarga.Columns.Add("Periodo", GetType(String))
        SeriesRecarga.Columns.Add("Recarga", GetType(String))
    End Sub

#Region "Datos"
    ''' <summary>
    ''' Path of the .aqv file; empty until the model is saved or opened.
    ''' </summary>
    Public Property RutaGuardar As String

    Public Property Filas As Integer
    Public Property Columnas As Integer
    Public Property Capas As Integer

    ''' <summary>
    ''' True once the matrices are defined; the sections after the geometry open then.
    ''' </summary>
    Public Property CaracterizacionIsEnabled As Boolean
        Get
            Return _caracterizacionIsEnabled
        End Get
        Set(value As Boolean)
            _caracterizacionIsEnabled = value
            RaisePropertyChanged("CaracterizacionIsEnabled")
        End Set
    End Property

    ' Cell type: 0 inactive, 1 confined, 2 unconfined.
    Public Property MatrizTipoCelda As InfoMatrix
    Public Property MatrizPermeabilidad As InfoMatrix
    Public Property MatrizAlmacenamiento As InfoMatrix
    ' Boundary condition: 0 none, 1 fixed level, 2 spring, 3 river. The level of 1 and 3 is in
    ' MatrizDirichlet, the outflow level of 2 in MatrizAgotamiento.
    Public Property MatrizCondicionContorno As InfoMatrix
    Public Property MatrizDirichlet As InfoMatrix
    Public Property MatrizAgotamiento As InfoMatrix
    ' Share of the recharge series that each cell receives.
    Public Property MatrizRecarga As InfoMatrix

    Public ReadOnly Property AccionElementalList As New ObjectModel.ObservableCollection(Of InfoMatrix)

    Public ReadOnly Property ParamControllList As New ObjectModel.ObservableCollection(Of ParamControl)

    ''' <summary>
    ''' One row per period: Periodo (a label) and Recarga (the recharge of that period).
    ''' </summary>
    Public Property SeriesRecarga As DataTable

    Private Function MatricesFijas() As InfoMatrix()
        Return {MatrizTipoCelda, MatrizPermeabilidad, MatrizAlmacenamiento, MatrizCondicionContorno, MatrizDirichlet, MatrizAgotamiento, MatrizRecarga}
    End Function

    Private Function TodasLasMatrices() As List(Of InfoMatrix)
        Return MatricesFijas().Concat(AccionElementalList).Concat(ParamControllList).ToList()
    End Function
#End Region

#Region "Utilidades"
    Private Shared Function Texto(clave As String) As String
        Return My.Resources.Resources.ResourceManager.GetString(clave, My.Resources.Resources.Culture)
    End Function

    Private Sub Informar(mensaje As String)
        RaiseEvent MostrarMensaje(mensaje, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Reads a number written with a point or a comma as decimal mark.
    ''' </summary>
    Private Shared Function EsNumero(texto As String) As Boolean
        Return Double.TryParse(texto.Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing)
    End Function

    ''' <summary>
    ''' The number of a cell, 0 when it is empty or not a number.
    ''' </summary>
    Private Shared Function Numero(texto As String) As Double
        Dim valor As Double
        Double.TryParse(texto.Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, valor)
        Return valor
    End Function

    ''' <summary>
    ''' A cell as the engine reads it.
    ''' </summary>
    Private Shared Function NumeroDatos(texto As String) As String
        Return Numero(texto).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "Geometría"
    ''' <summary>
    ''' Builds all matrices anew for the entered geometry and empties the action and parameter
    ''' lists. Reports only a failure.
    ''' </summary>
    Public Sub DefinirMatrices()
        If Filas <= 0 OrElse Columnas <= 0 OrElse Capas <= 0 Then
            Informar(My.Resources.Resources.msg_GeometriaNoValida)
            Return
        End If
        AccionElementalList.Clear()
        ParamControllList.Clear()
        For Each m As InfoMatrix In MatricesFijas()
            m.Tablas.Clear()
        Next
        Dimensionar()
    End Sub

    ''' <summary>
    ''' Resizes every matrix to the entered geometry, keeping the values that still fit. Reports
    ''' only a failure.
    ''' </summary>
    Public Sub ActualizarGeometria()
        If Not CaracterizacionIsEnabled Then
            Informar(My.Resources.Resources.msg_DebeDefinirModelo)
        ElseIf Filas <= 0 OrElse Columnas <= 0 OrElse Capas <= 0 Then
            Informar(My.Resources.Resources.msg_GeometriaNoValida)
        Else
            Dimensionar()
        End If
    End Sub

    Private Sub Dimensionar()
        _nFilas = Filas
        _nColumnas = Columnas
        _nCapas = Capas
        For Each m As InfoMatrix In TodasLasMatrices()
            m.Dimensionar(_nFilas, _nColumnas, _nCapas)
        Next
        CaracterizacionIsEnabled = True
    End Sub
#End Region

#Region "Acciones elementales y parámetros de control"
    Public Sub AnyadirAccionElemental(nombre As String)
        Dim m As New InfoMatrix(nombre, InfoMatrix.TipoMatrix.Bombeo, "0")
        m.Dimensionar(_nFilas, _nColumnas, _nCapas)
        AccionElementalList.Add(m)
    End Sub

    Public Sub BorrarAccionElemental(accion As InfoMatrix)
        AccionElementalList.Remove(accion)
    End Sub

    Public Sub AnyadirParamControl(nombre As String, tipo As TipoParamControl)
        Dim p As New ParamControl(nombre, tipo)
        p.Dimensionar(_nFilas, _nColumnas, _nCapas)
        ParamControllList.Add(p)
    End Sub

    Public Sub BorrarParamControl(param As ParamControl)
        ParamControllList.Remove(param)
    End Sub
#End Region

#Region "Validación"
    ''' <summary>
    ''' The first cell of m (layers 1-based, rows and columns 0-based) for which falla is True, as
    ''' the message clave with the matrix name, layer, row and column (both 1-based); otherwise
    ''' Nothing, so Is Nothing also tells that no cell meets falla.
    ''' </summary>
    Private Function PrimeraCelda(m As InfoMatrix, clave As String, falla As Func(Of Integer, Integer, Integer, Boolean)) As String
        For c As Integer = 1 To m.Tablas.Count
            For f As Integer = 0 To m.Tablas(CStr(c)).Rows.Count - 1
                For k As Integer = 0 To m.Tablas(CStr(c)).Columns.Count - 1
                    If falla(c, f, k) Then Return String.Format(Texto(clave), m.Nombre, c, f + 1, k + 1)
                Next
            Next
        Next
        Return Nothing
    End Function

    Private Function Activa(c As Integer, f As Integer, k As Integer) As Boolean
        Return MatrizTipoCelda.Celda(c, f, k) <> "0"
    End Function

    ''' <summary>
    ''' With aLog the messages are kept for validacion.log; otherwise they are shown (or, with none,
    ''' that the data are right). True when there is none.
    ''' </summary>
    Private Function Resultado(mensajes As IEnumerable(Of String), aLog As Boolean) As Boolean
        Dim errores As List(Of String) = mensajes.Where(Function(m) m IsNot Nothing).ToList()
        If aLog Then
            _log.AddRange(errores)
        Else
            Informar(If(errores.Count = 0, My.Resources.Resources.msg_ValidacionCorrecta, String.Join(vbNewLine, errores)))
        End If
        Return errores.Count = 0
    End Function

    ''' <summary>
    ''' The matrices must be defined, and for the entered geometry.
    ''' </summary>
    Public Function ValidarGeometriaCalculo(aLog As Boolean) As Boolean
        If Not CaracterizacionIsEnabled Then Return Resultado({My.Resources.Resources.msg_DebeDefinirModelo}, aLog)
        If Filas <> _nFilas OrElse Columnas <> _nColumnas OrElse Capas <> _nCapas Then Return Resultado({My.Resources.Resources.msg_GeometriaNoActualizada}, aLog)
        Return Resultado({}, aLog)
    End Function

    ''' <summary>
    ''' Cell types are 0, 1 or 2, and at least one cell is active.
    ''' </summary>
    Public Function ValidarCaracterizacion(aLog As Boolean) As Boolean
        Return Resultado({PrimeraCelda(MatrizTipoCelda, "msg_ValorNoValido", Function(c, f, k) Not {"0", "1", "2"}.Contains(MatrizTipoCelda.Celda(c, f, k))),
                          If(PrimeraCelda(MatrizTipoCelda, "msg_ValorNoValido", AddressOf Activa) Is Nothing, My.Resources.Resources.msg_SinCeldasActivas, Nothing)}, aLog)
    End Function

    ''' <summary>
    ''' Every active cell has a positive permeability and storage coefficient.
    ''' </summary>
    Public Function ValidarPropHidraulicas(aLog As Boolean) As Boolean
        Return Resultado({MatrizPermeabilidad, MatrizAlmacenamiento}.Select(Function(m) PrimeraCelda(m, "msg_ValorNoValido", Function(c, f, k) Activa(c, f, k) AndAlso Not Numero(m.Celda(c, f, k)) > 0)), aLog)
    End Function

    ''' <summary>
    ''' Boundary types are 0 to 3 and only on active cells; types 1 and 3 need a level in
    ''' MatrizDirichlet, type 2 one in MatrizAgotamiento.
    ''' </summary>
    Public Function ValidarCondicionesControno(aLog As Boolean) As Boolean
        Dim cc As InfoMatrix = MatrizCondicionContorno
        Return Resultado({PrimeraCelda(cc, "msg_ValorNoValido", Function(c, f, k) Not {"0", "1", "2", "3"}.Contains(cc.Celda(c, f, k))),
                          PrimeraCelda(cc, "msg_CeldaInactiva", Function(c, f, k) cc.Celda(c, f, k) <> "0" AndAlso Not Activa(c, f, k)),
                          PrimeraCelda(MatrizDirichlet, "msg_ValorNoValido", Function(c, f, k) {"1", "3"}.Contains(cc.Celda(c, f, k)) AndAlso Not EsNumero(MatrizDirichlet.Celda(c, f, k))),
                          PrimeraCelda(MatrizAgotamiento, "msg_ValorNoValido", Function(c, f, k) cc.Celda(c, f, k) = "2" AndAlso Not EsNumero(MatrizAgotamiento.Celda(c, f, k)))}, aLog)
    End Function

    ''' <summary>
    ''' The messages for a list of matrices whose cells are numbers in valores (any number when
    ''' Nothing), not 0 only on active cells, and not all 0.
    ''' </summary>
    Private Function ValidarLista(lista As IEnumerable(Of InfoMatrix), vacia As String, valores As String()) As IEnumerable(Of String)
        If Not lista.Any() Then Return {vacia}
        Return lista.SelectMany(Function(m) {
            PrimeraCelda(m, "msg_ValorNoValido", Function(c, f, k) Not EsNumero(m.Celda(c, f, k)) OrElse (valores IsNot Nothing AndAlso Not valores.Contains(m.Celda(c, f, k)))),
            PrimeraCelda(m, "msg_CeldaInactiva", Function(c, f, k) Numero(m.Celda(c, f, k)) <> 0 AndAlso Not Activa(c, f, k)),
            If(PrimeraCelda(m, "msg_ValorNoValido", Function(c, f, k) Numero(m.Celda(c, f, k)) <> 0) Is Nothing, String.Format(My.Resources.Resources.msg_MatrizVacia, m.Nombre), Nothing)})
    End Function

    Public Function ValidarAccionesElementales(aLog As Boolean) As Boolean
        Return Resultado(ValidarLista(AccionElementalList, My.Resources.Resources.msg_SinAccionesElementales, Nothing), aLog)
    End Function

    Public Function ValidarParametrosControl(aLog As Boolean) As Boolean
        Return Resultado(ValidarLista(ParamControllList, My.Resources.Resources.msg_SinParamControl, {"0", "1"}), aLog)
    End Function

    ''' <summary>
    ''' The recharge series has periods, all with a number, and the recharge matrix holds numbers
    ''' on the active cells.
    ''' </summary>
    Public Function ValidarSimulacion(aLog As Boolean) As Boolean
        Dim mal As DataRow = SeriesRecarga.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) Not EsNumero(Convert.ToString(r("Recarga")).Trim()))
        Return Resultado({If(SeriesRecarga.Rows.Count = 0, My.Resources.Resources.msg_SinSerieRecarga, Nothing),
                          If(mal Is Nothing, Nothing, String.Format(My.Resources.Resources.msg_SerieNoValida, SeriesRecarga.Rows.IndexOf(mal) + 1)),
                          PrimeraCelda(MatrizRecarga, "msg_ValorNoValido", Function(c, f, k) Activa(c, f, k) AndAlso Not EsNumero(MatrizRecarga.Celda(c, f, k)))}, aLog)
    End Function

    ''' <summary>
    ''' Runs every validation and writes what is wrong to validacion.log in the model's folder.
    ''' </summary>
    Public Sub ValidarModelo()
        _log = New List(Of String)
        ValidarGeometriaCalculo(True)
        ValidarCaracterizacion(True)
        ValidarPropHidraulicas(True)
        ValidarCondicionesControno(True)
        ValidarAccionesElementales(True)
        ValidarParametrosControl(True)
        ValidarSimulacion(True)
        If _log.Count = 0 Then _log.Add(My.Resources.Resources.msg_ModeloCorrecto)
        Dim ruta As String = IO.Path.Combine(IO.Path.GetDirectoryName(RutaGuardar), "validacion.log")
        IO.File.WriteAllLines(ruta, _log)
        Informar(String.Format(My.Resources.Resources.msg_ValidacionEscrita, ruta))
    End Sub
#End Region

#Region "Colorear"
    ''' <summary>
    ''' Boundary, hydraulic and other matrices are coloured by the cell types; springs' outflow
    ''' levels, recharge and pumping by the boundary types.
    ''' </summary>
    Public Sub ColorearTablas()
        For Each m As InfoMatrix In TodasLasMatrices()
            Select Case m.Tipo
                Case InfoMatrix.TipoMatrix.SuperficieAgotamiento, InfoMatrix.TipoMatrix.Recarga, InfoMatrix.TipoMatrix.Bombeo
                    m.Repinta(MatrizCondicionContorno.Tablas)
                Case Else
                    m.Repinta(MatrizTipoCelda.Tablas)
            End Select
        Next
    End Sub
#End Region

#Region "Archivos"
    ''' <summary>
    ''' Saves the model as XML: AQUIVAL holds FILAS, COLUMNAS, CAPAS, one MATRIZ per matrix (NOMBRE,
    ''' TIPO, PARAMETRO for a control parameter, one CAPA per layer as tab/line text) and SERIE.
    ''' </summary>
    Public Sub GuardarModelo(ruta As String)
        Dim raiz As New XElement("AQUIVAL", New XElement("FILAS", _nFilas), New XElement("COLUMNAS", _nColumnas), New XElement("CAPAS", _nCapas))
        For Each m As InfoMatrix In TodasLasMatrices()
            Dim x As New XElement("MATRIZ", New XElement("NOMBRE", m.Nombre), New XElement("TIPO", m.Tipo.ToString()))
            If TypeOf m Is ParamControl Then x.Add(New XElement("PARAMETRO", CType(m, ParamControl).TipoParametro.ToString()))
            For c As Integer = 1 To _nCapas
                x.Add(New XElement("CAPA", InfoMatrix.TextoTabla(m.Tablas(CStr(c)))))
            Next
            raiz.Add(x)
        Next
        raiz.Add(New XElement("SERIE", InfoMatrix.TextoTabla(SeriesRecarga)))

        Dim lector As New Utilidades.LectorXml
        If lector.Lee(raiz.ToString()) AndAlso lector.Guardar(ruta) Then
            RutaGuardar = ruta
            Informar(String.Format(My.Resources.Resources.msg_Guardado, ruta))
        Else
            Informar(String.Format(My.Resources.Resources.msg_ErrorGuardar, ruta))
        End If
    End Sub

    Public Sub AbrirModelo(ruta As String)
        Dim lector As New Utilidades.LectorXml
        If Not lector.Lee(ruta) OrElse Not IsNumeric(lector.DameValor("FILAS")) Then
            Informar(String.Format(My.Resources.Resources.msg_ErrorAbrir, ruta))
            Return
        End If
        Dim leer = Function(etiqueta As String, i As Integer) Net.WebUtility.HtmlDecode(lector.DameValor(etiqueta, i))

        Filas = CInt(lector.DameValor("FILAS"))
        Columnas = CInt(lector.DameValor("COLUMNAS"))
        Capas = CInt(lector.DameValor("CAPAS"))
        DefinirMatrices()
        If Not CaracterizacionIsEnabled Then Return

        Dim numParam As Integer = 0
        For i As Integer = 0 To lector.DameNumeroNodos("MATRIZ") - 1
            Dim tipo As InfoMatrix.TipoMatrix = CType([Enum].Parse(GetType(InfoMatrix.TipoMatrix), leer("TIPO", i)), InfoMatrix.TipoMatrix)
            Dim m As InfoMatrix
            If tipo = InfoMatrix.TipoMatrix.Bombeo Then
                AnyadirAccionElemental(leer("NOMBRE", i))
                m = AccionElementalList.Last()
            ElseIf tipo = InfoMatrix.TipoMatrix.ParamControl Then
                AnyadirParamControl(leer("NOMBRE", i), CType([Enum].Parse(GetType(TipoParamControl), leer("PARAMETRO", numParam)), TipoParamControl))
                numParam += 1
                m = ParamControllList.Last()
            Else
                m = MatricesFijas().First(Function(x) x.Tipo = tipo)
            End If
            For c As Integer = 1 To _nCapas
                Utilidades.StaticMethods.RellenaValores(m.Tablas(CStr(c)), leer("CAPA", i * _nCapas + c - 1), 0, 0, False)
            Next
        Next
        Dim serie As String = leer("SERIE", 0)
        If serie <> String.Empty Then Utilidades.StaticMethods.RellenaValores(SeriesRecarga, serie, 0, 0, True)
        RutaGuardar = ruta
    End Sub

    ''' <summary>
    ''' Writes the engine's data file nombre in the model's folder. Plain text, CRLF line ends, TAB
    ''' between fields, numbers with a point as decimal mark (an empty or non-numeric cell is 0):
    '''   AQUIVAL  filas  columnas  capas
    '''   MATRICES  n
    '''   then n blocks, each a header line "tipo  nombre" ("tipo  nombre  NivelMedio" for a
    '''   control parameter) and capas × filas lines of columnas numbers, layer 1's rows first.
    '''   tipo is the InfoMatrix.TipoMatrix name. The blocks come in this order: TipoCelda
    '''   (0 inactive, 1 confined, 2 unconfined), Permeabilidad, Almacenamiento,
    '''   CondicionContornoTipo (0 none, 1 fixed level, 2 spring, 3 river), CondicionDirichlet
    '''   (level of types 1 and 3), SuperficieAgotamiento (outflow level of type 2), Recarga (share
    '''   of the series each cell gets), one Bombeo per elementary action (pumping per cell), one
    '''   ParamControl per control parameter (1 = the cell is in it).
    '''   SERIE  p
    '''   then p lines "periodo  recarga" (the period's label, then its recharge).
    ''' A mode 2 or 3 run puts the lines of avParam.txt before the AQUIVAL line.
    ''' </summary>
    Public Sub GuardarArchivoDatos(nombre As String)
        Dim lineas As New List(Of String)
        Dim matrices As List(Of InfoMatrix) = TodasLasMatrices()
        lineas.Add(String.Join(vbTab, "AQUIVAL", _nFilas, _nColumnas, _nCapas))
        lineas.Add("MATRICES" & vbTab & matrices.Count)
        For Each m As InfoMatrix In matrices
            lineas.Add(m.Tipo.ToString() & vbTab & m.Nombre & If(TypeOf m Is ParamControl, vbTab & CType(m, ParamControl).TipoParametro.ToString(), ""))
            For c As Integer = 1 To _nCapas
                For Each fila As DataRow In m.Tablas(CStr(c)).Rows
                    lineas.Add(String.Join(vbTab, fila.ItemArray.Select(Function(v) NumeroDatos(Convert.ToString(v).Trim()))))
                Next
            Next
        Next
        lineas.Add("SERIE" & vbTab & SeriesRecarga.Rows.Count)
        For Each fila As DataRow In SeriesRecarga.Rows
            lineas.Add(Convert.ToString(fila("Periodo")) & vbTab & NumeroDatos(Convert.ToString(fila("Recarga")).Trim()))
        Next
        IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetDirectoryName(RutaGuardar), nombre), String.Join(vbCrLf, lineas) & vbCrLf)
    End Sub
#End Region

End Class
End Namespace
