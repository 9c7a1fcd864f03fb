' A panel that lets the user pick an observed series through a cascade of up to eight combo boxes
' and add it to a chart. Charter_Observados_Load builds DT_Contenido from the data reader: the
' level display columns, then the matching code columns, then CodOrden. It then fills the first
' combo, CB_S8. Each SelectedIndexChanged handler filters DT_Contenido by the codes chosen above
' it and refills the next combo, from CB_S8 down to CB_S1, while cargaDatos mutes the handlers
' during binding. anyadir matches the chosen codes to a row and passes that row's CodOrden to the
' chart. AsignarGrafico and AsignarDatos must be set before Load, and FromAquatool stores an
' element that ElegirElemetosAQUATOOL selects at the end of Load.
Partial Public Class Charter_Observados
#Region "Variables miembro"
    ''' <summary>
    ''' Chart that receives the series; set through AsignarGrafico.
    ''' </summary>
    Private GrafPrincipal As Charter_Grafico
    ''' <summary>
    ''' Supplies the level labels, the combo content, the code table and the MatrixValores offset;
    ''' every method here dereferences it, so it must be assigned before Load.
    ''' </summary>
    Private LectorDatos As GestorDeDatos.ControlDatosLib
    ''' <summary>
    ''' Code table whose columns Load appends after the display columns, row t of the codes going
    ''' into row t of the content.
    ''' </summary>
    Private DT_Codigos As DataTable
    ''' <summary>
    ''' Result texts indexed by (model row, element type), so both indexes must stay within 0..3 and
    ''' 0..150; filled only in text mode.
    ''' </summary>
    Private ElemResultDALVOLOR(3, 150) As String
    Private ElemTipoDALVOLOR(3, 150) As String
    ''' <summary>
    ''' Result codes by (model row, element type); filled only in code mode and only in row 0, so
    ''' any other lookup yields 0.
    ''' </summary>
    Private CodResult(3, 150) As Integer
    ''' <summary>
    ''' -1 switches every lookup and selection to matching by display text instead of by code value.
    ''' </summary>
    Private CodDALVOLOR As Integer
    ''' <summary>
    ''' When True, Load sorts the content by its first two columns and preselects the stored
    ''' element, and the CB_S7 handler preselects the result level through CodResult.
    ''' </summary>
    Public FromDALVOLOR As Boolean = False
    ''' <summary>
    ''' Used as the second index of the lookup arrays, so it must lie in 0..150.
    ''' </summary>
    Private TipoElement As Integer
    Private NomElement As String
    Private Modelo As String
    ''' <summary>
    ''' True while a combo's DataSource is being bound, so the SelectedIndexChanged handlers ignore
    ''' the binding events; it is reset before the explicit selection so that selection does
    ''' cascade.
    ''' </summary>
    Private cargaDatos As Boolean = False
    ''' <summary>
    ''' With N labels: columns 0..N-1 hold display texts, N..2N-1 hold the matching codes, and the
    ''' last column is CodOrden.
    ''' </summary>
    Private DT_Contenido As New DataTable
#End Region


#Region "Propiedades publicas"
    Public WriteOnly Property AsignarGrafico() As Charter_Grafico
        Set(ByVal value As Charter_Grafico)
            GrafPrincipal = value
            ' Also registers this panel on the chart, so each side holds a reference to the other.
            GrafPrincipal.AsignarObservados = Me
        End Set
    End Property

    Public WriteOnly Property AsignarDatos() As GestorDeDatos.ControlDatosLib
        Set(ByVal value As GestorDeDatos.ControlDatosLib)
            LectorDatos = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this stores every argument and rebuilds the lookups at once. CInt throws on a
    ''' non-numeric codig, and codig "-1" selects text mode.
    ''' </summary>
    Public WriteOnly Property FromAquatool(ByVal Tipo As Integer, ByVal nom As String, ByVal codig As String, ByVal model As String) As Boolean
        Set(ByVal value As Boolean)
            FromDALVOLOR = value
            TipoElement = Tipo
            NomElement = nom
            CodDALVOLOR = CInt(codig)
            Modelo = model
            CreaVectorAquaTool()
        End Set
    End Property
#End Region

#Region "Métodos"
    Public Sub Charter_Observados_Load()
        ' cuando se modifica el tipo Q lo primero es borrar todos los datos de los controles
        DT_Contenido = New DataTable
        ' Everything is hidden first so that a previous load with more levels leaves no extra
        ' combo or label showing.
        For Each ctr As Control In GB_Observados.Controls
            If TypeOf ctr Is ComboBox Then
                CType(ctr, ComboBox).Visible = False
            End If
            If TypeOf ctr Is Label Then
                CType(ctr, Label).Visible = False
            End If
        Next

        ' Unbinding every combo before any refill keeps the old bindings from feeding the
        ' handlers.
        For Each ctr As Control In GB_Observados.Controls
            If TypeOf ctr Is ComboBox Then
                CType(ctr, ComboBox).DataSource = Nothing
                CType(ctr, ComboBox).SelectedIndex = -1
            End If
        Next

        ' The length N of this array sets how many levels are shown and how far each code column
        ' sits from its display column.
        Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
        Dim EtiquetasLoaded As Integer

        ' A Nothing array makes reading Length throw; the catch then shows only the link for
        ' loading an observed file and leaves the method.
        Try
            EtiquetasLoaded = EtiquetasDespleg.Length
        Catch ex As Exception
            LL_Observados.Visible = True
            BT_Add.Visible = False
            BT_Sustituir.Visible = False
            Exit Sub
        End Try

        If EtiquetasLoaded > 0 Then
            BT_Add.Visible = True
            BT_Sustituir.Visible = True
        End If

        Dim i, w As Integer
        w = 1 : i = 1
        ' The first N combos and the first N labels other than LL_Observados are shown, in the
        ' order the Controls collection yields them. anyadir reads the visible combos in that same
        ' order and pairs the k-th combo with code column N+k.
        For Each ctr As Control In GB_Observados.Controls
            If w <= EtiquetasLoaded AndAlso TypeOf ctr Is ComboBox Then
                CType(ctr, ComboBox).Visible = True
                w += 1
            End If
            If i <= EtiquetasLoaded AndAlso TypeOf ctr Is Label AndAlso CType(ctr, Label).Name <> "LL_Observados" Then
                CType(ctr, Label).Visible = True
                i += 1
            End If
        Next

        ' configurar los labels segun el tipo de gráfico
        Dim j As Integer = 0
        For Each ControlDesple As Control In GB_Observados.Controls
            ' Only visible labels get texts, so the label texts line up with the levels just
            ' shown.
            If j <= EtiquetasDespleg.Length - 1 AndAlso TypeOf ControlDesple Is Label AndAlso CType(ControlDesple, Label).Visible AndAlso CType(ControlDesple, Label).Name <> "LL_Observados" Then
                CType(ControlDesple, Label).Text = EtiquetasDespleg(j)
                j += 1
            End If
        Next

        ' el multitab tiene que tener a su disposición las distintas combinaciones entre estaciones
        DT_Contenido = LectorDatos.DameContenidoDespleg_obs.Copy
        DT_Codigos = LectorDatos.DameContenidoCodigosObs
        ' Code columns start right after the content columns. With 3 content columns, the codes go
        ' to columns 3, 4 and 5.
        Dim IndexColumnCodigo As Integer = DT_Contenido.Columns.Count
        ' añadimos los codigos a la tabla
        If Not DT_Codigos Is Nothing Then
            ' A DataColumn can belong to only one table, so each pass takes column 0 off a copy
            ' and adds it here. Values are then copied row by row, which needs DT_Contenido to
            ' have at least as many rows as DT_Codigos.
            Dim Codigos As DataTable = DT_Codigos.Copy
            For co As Integer = 0 To DT_Codigos.Columns.Count - 1
                Dim COL As DataColumn = Codigos.Columns.Item(0)
                Codigos.Columns.RemoveAt(0)
                DT_Contenido.Columns.Add(COL)
                For t As Integer = 0 To DT_Codigos.Rows.Count - 1
                    DT_Contenido.Rows(t)(IndexColumnCodigo + co) = DT_Codigos.Rows(t)(co)
                Next
            Next
        End If

        ' Añadimos una columna con el valor del CodOrden propio del charter
        Dim codigoOrden As New DataColumn("CodOrden", Type.GetType("System.Int32"))
        ' CodOrden keeps each row's position from before the sort below, so anyadir can report the
        ' original row even after DT_Contenido is re-sorted.
        DT_Contenido.Columns.Add(codigoOrden)
        For t As Integer = 0 To DT_Contenido.Rows.Count - 1
            DT_Contenido.Rows(t).Item("CodOrden") = t
        Next

        If FromDALVOLOR Then
            Dim aux As New DataView(DT_Contenido)
            ' aux.Table is DT_Contenido itself, so the first two columns are renamed in place
            ' before ToTable returns the sorted copy.
            aux.Table.Columns(0).ColumnName = "TipoDALVOLOR123"
            aux.Table.Columns(1).ColumnName = "NomDALVOLOR123"

            aux.Sort = "TipoDALVOLOR123  ASC, NomDALVOLOR123 ASC"
            DT_Contenido = aux.ToTable
        End If


        ' los dos primeros combos se rellenan a partir de las 3 primeras columnas del multitab. el primer combo tiene los los valores de la columna 1 el segundo depende de 1 y 2 y el tercero depende de los anteriores
        If 0 < EtiquetasLoaded Then
            ' Rellenamos el combo1: usamos CopyToDataTable para crear un DataTable y luego llamamos a DefaultView.ToTable con el parámetro distinct a true para eliminar las filas repetidas:
            CB_S8.DataSource = Nothing
            Dim AuxDt As New DataTable

            ' The flag stops the binding from firing the CB_S8 handler with a half-set data
            ' source.
            cargaDatos = True
            ' Distinct pairs of display column 0 and code column N. With N = 3 that is column 0
            ' with column 3. CopyToDataTable throws when there are no rows.
            AuxDt = DT_Contenido.Select().CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(0).ColumnName, DT_Contenido.Columns(0 + EtiquetasLoaded).ColumnName)

            CB_S8.DataSource = AuxDt

            CB_S8.DisplayMember = AuxDt.Columns(0).ColumnName
            CB_S8.ValueMember = AuxDt.Columns(1).ColumnName

            cargaDatos = False
            ' Moving to -1 and then to 0 forces a change event, so the CB_S8 handler fills CB_S7
            ' even if the index was already 0.
            CB_S8.SelectedIndex = -1
            CB_S8.SelectedIndex = 0
            FindWidthForDropDown(CB_S8)
        End If

        ' si se cargan los datos desde DALVOLOR se seleccionan los elementos en función de la opción de aquatool
        If FromDALVOLOR Then
            ' This runs last, when every combo level has already been rebuilt for the new content.
            ElegirElemetosAQUATOOL()
        End If

    End Sub

    ''' <summary>
    ''' Builds one of two lookups indexed by (model row, element type). Result codes go into
    ''' CodResult when a code is given; display texts go into ElemTipoDALVOLOR/ElemResultDALVOLOR otherwise.
    ''' Model rows are 0 for SIMGES and OPTIGES, 1 for GESCAL and 3 for SIMRISK. Only row 0 gets
    ''' result codes or result texts.
    ''' </summary>
    Public Sub CreaVectorAquaTool()
        If CodDALVOLOR <> -1 Then
            CodResult(0, 12) = 322
            CodResult(0, 20) = 310
            CodResult(0, 30) = 303
            CodResult(0, 40) = 302
            CodResult(0, 50) = 330   ' primer tramo de río
            CodResult(0, 51) = 340   ' segundo tramo de río
            CodResult(0, 52) = 350   ' tercer tramo de río
            CodResult(0, 53) = 360   ' cuarto tramo de río
            CodResult(0, 54) = 370   ' quinto tramo de río
            CodResult(0, 60) = 400
            CodResult(0, 70) = 410
            CodResult(0, 80) = 391
            CodResult(0, 90) = 380
            CodResult(0, 100) = 430
            'Acuifero
            CodResult(0, 110) = 420   'recarga en el elemento
            CodResult(0, 111) = 420
            CodResult(0, 112) = 420
            CodResult(0, 113) = 420
            CodResult(0, 114) = 420
            CodResult(0, 115) = 420
            CodResult(0, 116) = 420
            CodResult(0, 117) = 420
            '     Parametros de Control en SIMGES Tipo 120 
            CodResult(0, 120) = 422
            ' In code mode, aquifer types 111 to 117 fold to 110, so later lookups and the CB_S8
            ' selection use the single aquifer type.
            If TipoElement > 110 And TipoElement < 118 Then TipoElement = 110
        Else
            ElemTipoDALVOLOR(0, 12) = "Embalse" : ElemResultDALVOLOR(0, 12) = "Volumen"
            ElemTipoDALVOLOR(0, 20) = "Aportación" : ElemResultDALVOLOR(0, 20) = "Aportación"
            ElemTipoDALVOLOR(0, 30) = "Demanda" : ElemResultDALVOLOR(0, 30) = "Déficit"
            ElemTipoDALVOLOR(0, 40) = "Toma Demanda" : ElemResultDALVOLOR(0, 40) = "?????"
            ElemTipoDALVOLOR(0, 50) = "Río t1" : ElemResultDALVOLOR(0, 50) = "Caudal"   ' primer tramo de río
            ElemTipoDALVOLOR(0, 51) = "Río t2" : ElemResultDALVOLOR(0, 51) = "Caudal"   ' segundo tramo de río
            ElemTipoDALVOLOR(0, 52) = "Río T3" : ElemResultDALVOLOR(0, 52) = "Caudal"   ' tercer tramo de río
            ElemTipoDALVOLOR(0, 53) = "Río t4" : ElemResultDALVOLOR(0, 53) = "Caudal"   ' cuarto tramo de río
            ElemTipoDALVOLOR(0, 54) = "Río t5" : ElemResultDALVOLOR(0, 54) = "Caudal"   ' quinto tramo de río
            ElemTipoDALVOLOR(0, 60) = "Bombeo adicional" : ElemResultDALVOLOR(0, 60) = "Bombeo"
            ElemTipoDALVOLOR(0, 70) = "Recarga Artificial" : ElemResultDALVOLOR(0, 70) = "Recarga Artificial"
            ElemTipoDALVOLOR(0, 80) = "Hidroeléctrica" : ElemResultDALVOLOR(0, 80) = "Q Turbinado"
            ElemTipoDALVOLOR(0, 90) = "Retorno" : ElemResultDALVOLOR(0, 90) = "Caudal"
            ElemTipoDALVOLOR(0, 100) = "Alarma-restr" : ElemResultDALVOLOR(0, 100) = "Restricción"
            'Acuifero
            ElemTipoDALVOLOR(0, 110) = "Acuífero" : ElemResultDALVOLOR(0, 110) = "Recarga neta"   'recarga en el elemento
            ElemTipoDALVOLOR(0, 111) = "Acuífero" : ElemResultDALVOLOR(0, 111) = "Recarga neta"
            ElemTipoDALVOLOR(0, 112) = "Acuífero" : ElemResultDALVOLOR(0, 112) = "Recarga neta"
            ElemTipoDALVOLOR(0, 113) = "Acuífero" : ElemResultDALVOLOR(0, 113) = "Recarga neta"
            ElemTipoDALVOLOR(0, 114) = "Acuífero" : ElemResultDALVOLOR(0, 114) = "Recarga neta"
            ElemTipoDALVOLOR(0, 115) = "Acuífero" : ElemResultDALVOLOR(0, 115) = "Recarga neta"
            ElemTipoDALVOLOR(0, 116) = "Acuífero" : ElemResultDALVOLOR(0, 116) = "Recarga neta"
            ElemTipoDALVOLOR(0, 117) = "Acuífero" : ElemResultDALVOLOR(0, 117) = "Recarga neta"
            '     Parametros de Control en SIMGES
            ElemTipoDALVOLOR(0, 120) = "Parámetro Control" : ElemResultDALVOLOR(0, 120) = "Valor"
            ' Caso GESCAL
            ElemTipoDALVOLOR(1, 12) = "Embalse"
            ElemTipoDALVOLOR(1, 50) = "Rio_T1" : ElemTipoDALVOLOR(1, 51) = "Rio_T2" : ElemTipoDALVOLOR(1, 52) = "Rio_T3"
            ElemTipoDALVOLOR(1, 53) = "Rio_T4" : ElemTipoDALVOLOR(1, 54) = "Rio_T5"
            ' Caso SIMRISK
            ElemTipoDALVOLOR(3, 12) = "Embalse"
            ElemTipoDALVOLOR(3, 30) = "Demanda"
            ElemTipoDALVOLOR(3, 110) = "Parametro control Acuifero"
        End If
    End Sub

    ''' <summary>
    ''' Drives the combos to the element passed in through FromAquatool: by codes when CodDALVOLOR is not
    ''' -1, by display text otherwise. Each assignment raises that combo's handler, so the lower
    ''' combos are already refilled when the next line runs.
    ''' </summary>
    Public Sub ElegirElemetosAQUATOOL()

        Dim Model As Integer
        ' A model name not listed leaves Model at 0, so it uses the SIMGES row.
        Select Case Modelo
            Case "SIMGES"
                Model = 0
            Case "GESCAL"
                Model = 1
            Case "OPTIGES"
                Model = 0
            Case "SIMRISK"
                Model = 3
        End Select

        Dim MustLoadData As Boolean = False
        ' Type 10 only sets a message, before any combo is touched.
        If TipoElement = 10 Then
            GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadosNudo
            Exit Sub
        End If

        If CodDALVOLOR <> -1 Then
            CB_S8.SelectedValue = TipoElement
        Else
            ' Rows 1 and 3 hold only a few types, so other types give Nothing here and no type is
            ' selected.
            CB_S8.Text = ElemTipoDALVOLOR(Model, TipoElement)
        End If

        If Model = 0 Then
            ' SIMGES
            If TipoElement = 40 Or TipoElement = 120 Then ' tipo 40 TOMA DEMANDA y tipo 120: Parámetro de Control van valor, demanda
                ' primero hay que buscar la demanda sin importar la toma
                For i As Integer = 0 To CB_S7.Items.Count - 1
                    CB_S7.SelectedIndex = i
                    For j As Integer = 0 To CB_S6.Items.Count - 1
                        CB_S6.SelectedIndex = j
                        If CodDALVOLOR <> -1 Then
                            If CB_S6.SelectedValue = CodDALVOLOR Then
                                MustLoadData = True
                                Exit For
                            End If
                        ElseIf CB_S6.Text = NomElement Then
                            MustLoadData = True
                            Exit For
                        End If
                    Next

                    If MustLoadData Then Exit For
                Next

                If Not MustLoadData Then
                    CB_S7.SelectedIndex = -1
                    Exit Sub
                End If
            Else
                If CodDALVOLOR <> -1 Then
                    CB_S7.SelectedValue = CodDALVOLOR
                    ' The result comes from the type. For example, type 50 in code mode selects
                    ' value 330 in CB_S6.
                    CB_S6.SelectedValue = CodResult(Model, TipoElement)
                Else
                    CB_S7.Text = NomElement
                    CB_S6.Text = ElemResultDALVOLOR(Model, TipoElement)
                End If
            End If

        ElseIf Model = 1 Or Model = 3 Then
            ' GESCAL
            Try
                ' If no CB_S7 entry has the code, SelectedValue stays Nothing and only a message
                ' is set. Any exception, such as an empty CB_S6 rejecting index 0, ends the method
                ' quietly.
                If CodDALVOLOR <> -1 Then
                    CB_S7.SelectedValue = CodDALVOLOR
                    If CB_S7.SelectedValue Is Nothing Then
                        GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadosTipo
                        Exit Sub
                    Else
                        CB_S6.SelectedIndex = 0
                    End If
                Else
                    CB_S7.Text = NomElement
                    CB_S6.SelectedIndex = 0
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        End If


        ' Every path that did not leave early reaches here, and a series is added only while the
        ' chart has none.
        If GrafPrincipal.Chart1.Series.Count = 0 Then
            anyadir()
            GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadoTipoGescal
        End If
    End Sub

    Private Sub CB_S8_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S8.SelectedIndexChanged
        ' Binding events and the -1 reset are both ignored, so only a real selection cascades.
        If Not cargaDatos AndAlso CB_S8.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.SelectedIndex = -1 : CB_S1.DataSource = Nothing
            CB_S2.SelectedIndex = -1 : CB_S2.DataSource = Nothing
            CB_S3.SelectedIndex = -1 : CB_S3.DataSource = Nothing
            CB_S4.SelectedIndex = -1 : CB_S4.DataSource = Nothing
            CB_S5.SelectedIndex = -1 : CB_S5.DataSource = Nothing
            CB_S6.SelectedIndex = -1 : CB_S6.DataSource = Nothing
            CB_S7.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            If 1 < EtiquetasDespleg.Length Then
                ' The filter compares code column N with CB_S8's value written without quotes.
                ' With N = 3 and value 12 it reads [name of column 3]=12.
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]=" & CB_S8.SelectedValue & ""
                Dim AuxDt As DataTable
                cargaDatos = True
                ' Rows for the chosen type give distinct pairs of display column 1 and code column
                ' N+1.
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(1).ColumnName, DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName)

                CB_S7.DataSource = AuxDt
                CB_S7.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S7.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S7)
            ' The -1 then 0 sequence forces the CB_S7 handler to run for the first entry.
            CB_S7.SelectedIndex = -1

            If CB_S7.Items.Count > 0 Then CB_S7.SelectedIndex = 0

            ' Only when CodFecha_Obs is -11 are the second and third level labels renamed by the
            ' chosen type's text. The fallback reads entries 1 and 2 of DameEtiquetasDespleg, so
            ' that array needs at least three entries.
            If LectorDatos.CodFecha_Obs = -11 Then
                If CB_S8.Text.ToString = My.Resources.simTE_Toma_Demanda Then
                    LB_S7.Text = My.Resources.etiq_Nombre_de_la_Demanda
                    LB_S6.Text = My.Resources.etiq_Nombre_de_la_Toma
                ElseIf CB_S8.Text.ToString = My.Resources.simTE_Parámetro_Control Then
                    LB_S7.Text = My.Resources.etiq_Nombre_del_Acuífero
                    LB_S6.Text = My.Resources.etiq_Nombre_del_Parámetro
                Else
                    Dim Etiquetas() As String = LectorDatos.DameEtiquetasDespleg()
                    LB_S7.Text = Etiquetas(1)
                    LB_S6.Text = Etiquetas(2)
                End If
            End If
        End If
    End Sub

    Private Sub CB_S7_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S7.SelectedIndexChanged
        ' This level follows the same pattern as the CB_S8 handler one step deeper, clearing every
        ' level below CB_S7.
        If Not cargaDatos AndAlso CB_S7.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.SelectedIndex = -1 : CB_S1.DataSource = Nothing
            CB_S2.SelectedIndex = -1 : CB_S2.DataSource = Nothing
            CB_S3.SelectedIndex = -1 : CB_S3.DataSource = Nothing
            CB_S4.SelectedIndex = -1 : CB_S4.DataSource = Nothing
            CB_S5.SelectedIndex = -1 : CB_S5.DataSource = Nothing
            CB_S6.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            ' A third level exists only with more than two labels. The filter matches the first
            ' two code columns against the chosen values, here written as quoted literals.
            If 2 < EtiquetasDespleg.Length Then
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]='" &
                CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S7.SelectedValue & "'"
                Dim AuxDt As DataTable
                cargaDatos = True
                ' Distinct pairs of display column 2 and code column N+2 for the matching rows.
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(2).ColumnName, DT_Contenido.Columns(2 + EtiquetasDespleg.Length).ColumnName)

                CB_S6.DataSource = AuxDt
                CB_S6.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S6.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S6)
            CB_S6.SelectedIndex = -1

            If CB_S6.Items.Count > 0 Then
                If FromDALVOLOR Then
                    Dim Model As Integer
                    Select Case Modelo
                        Case "SIMGES"
                            Model = 0
                        Case "GESCAL"
                            Model = 1
                        Case "OPTIGES"
                            Model = 0
                        Case "SIMRISK"
                            Model = 3
                    End Select
                    ' While FromDALVOLOR is set, this level is preselected by the result code mapped
                    ' from the chosen type instead of by position. The type value must be an
                    ' integer from 0 to 150. Only row 0 of CodResult is filled, and only in code
                    ' mode, so a lookup that selects nothing falls back to the first item.
                    CB_S6.SelectedValue = CodResult(Model, CInt(CB_S8.SelectedValue))
                    If CB_S6.SelectedIndex = -1 Then CB_S6.SelectedIndex = 0
                Else
                    CB_S6.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' At depth k, a handler filters on code columns N to N+k-1 and lists display column k with
    ''' code column N+k. Here k is 3, and the result fills CB_S5.
    ''' </summary>
    Private Sub CB_S6_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S6.SelectedIndexChanged
        If Not cargaDatos AndAlso CB_S6.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.SelectedIndex = -1 : CB_S1.DataSource = Nothing
            CB_S2.SelectedIndex = -1 : CB_S2.DataSource = Nothing
            CB_S3.SelectedIndex = -1 : CB_S3.DataSource = Nothing
            CB_S4.SelectedIndex = -1 : CB_S4.DataSource = Nothing
            CB_S5.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            ' A fourth level needs more than three labels; with fewer, CB_S5 stays unbound and
            ' empty.
            If 3 < EtiquetasDespleg.Length Then
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName & "]='" &
                CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S6.SelectedValue & "'"
                Dim AuxDt As DataTable
                cargaDatos = True
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(3).ColumnName, DT_Contenido.Columns(3 + EtiquetasDespleg.Length).ColumnName)

                CB_S5.DataSource = AuxDt
                CB_S5.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S5.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S5)
            CB_S5.SelectedIndex = -1

            ' Only a non-empty CB_S5 gets a selection, so the cascade stops at the first empty
            ' level.
            If CB_S5.Items.Count > 0 Then CB_S5.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Depth 4: three levels below are cleared and the four chosen codes fill CB_S4 from display
    ''' column 4 and code column N+4.
    ''' </summary>
    Private Sub CB_S5_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S5.SelectedIndexChanged
        If Not cargaDatos AndAlso CB_S5.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.SelectedIndex = -1 : CB_S1.DataSource = Nothing
            CB_S2.SelectedIndex = -1 : CB_S2.DataSource = Nothing
            CB_S3.SelectedIndex = -1 : CB_S3.DataSource = Nothing
            CB_S4.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            ' A fifth level needs more than four labels.
            If 4 < EtiquetasDespleg.Length Then
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName & "]='" &
                CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S5.SelectedValue & "'"
                Dim AuxDt As DataTable
                cargaDatos = True
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(4).ColumnName, DT_Contenido.Columns(4 + EtiquetasDespleg.Length).ColumnName)

                CB_S4.DataSource = AuxDt
                CB_S4.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S4.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S4)
            CB_S4.SelectedIndex = -1

            If CB_S4.Items.Count > 0 Then CB_S4.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Depth 5: filters on five code columns and fills CB_S3 from display column 5 and code column
    ''' N+5.
    ''' </summary>
    Private Sub CB_S4_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S4.SelectedIndexChanged
        If Not cargaDatos AndAlso CB_S4.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.SelectedIndex = -1 : CB_S1.DataSource = Nothing
            CB_S2.SelectedIndex = -1 : CB_S2.DataSource = Nothing
            CB_S3.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            If 5 < EtiquetasDespleg.Length Then
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName & "]='" &
                CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S5.SelectedValue & "' AND [" & DT_Contenido.Columns(4 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S4.SelectedValue & "'"
                Dim AuxDt As DataTable
                cargaDatos = True
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(5).ColumnName, DT_Contenido.Columns(5 + EtiquetasDespleg.Length).ColumnName)

                CB_S3.DataSource = AuxDt
                CB_S3.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S3.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S3)
            CB_S3.SelectedIndex = -1

            If CB_S3.Items.Count > 0 Then CB_S3.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Depth 6: filters on six code columns and fills CB_S2 from display column 6 and code column
    ''' N+6.
    ''' </summary>
    Private Sub CB_S3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S3.SelectedIndexChanged
        If Not cargaDatos AndAlso CB_S3.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.SelectedIndex = -1 : CB_S1.DataSource = Nothing
            CB_S2.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            If 6 < EtiquetasDespleg.Length Then
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName & "]='" &
                CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S5.SelectedValue & "' AND [" &
                DT_Contenido.Columns(4 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S4.SelectedValue & "' AND [" & DT_Contenido.Columns(5 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S3.SelectedValue & "'"
                Dim AuxDt As DataTable
                cargaDatos = True
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(6).ColumnName, DT_Contenido.Columns(6 + EtiquetasDespleg.Length).ColumnName)

                CB_S2.DataSource = AuxDt
                CB_S2.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S2.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S2)
            CB_S2.SelectedIndex = -1

            If CB_S2.Items.Count > 0 Then CB_S2.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Depth 7: the deepest handler, needing eight labels. It fills CB_S1, which has no handler of
    ''' its own, so the cascade ends there.
    ''' </summary>
    Private Sub CB_S2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_S2.SelectedIndexChanged
        If Not cargaDatos AndAlso CB_S2.SelectedIndex <> -1 Then
            ' si el tipo Q cambiamos lo primero es borrar todos los datos de los controles
            CB_S1.DataSource = Nothing

            Dim EtiquetasDespleg() As String = LectorDatos.DameEtiquetasDespleg_Obs()
            If 7 < EtiquetasDespleg.Length Then
                Dim Filtro As String = "[" & DT_Contenido.Columns(0 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + EtiquetasDespleg.Length).ColumnName & "]='" &
                CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S5.SelectedValue & "' AND [" &
                DT_Contenido.Columns(4 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S4.SelectedValue & "' AND [" & DT_Contenido.Columns(5 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S3.SelectedValue & "' AND [" &
                DT_Contenido.Columns(6 + EtiquetasDespleg.Length).ColumnName & "]='" & CB_S2.SelectedValue & "'"
                Dim AuxDt As DataTable
                cargaDatos = True
                AuxDt = DT_Contenido.Select(Filtro).CopyToDataTable.DefaultView.ToTable(True, DT_Contenido.Columns(7).ColumnName, DT_Contenido.Columns(7 + EtiquetasDespleg.Length).ColumnName)

                CB_S1.DataSource = AuxDt
                CB_S1.DisplayMember = AuxDt.Columns(0).ColumnName
                CB_S1.ValueMember = AuxDt.Columns(1).ColumnName
                cargaDatos = False
            End If

            FindWidthForDropDown(CB_S1)
            CB_S1.SelectedIndex = -1

            If CB_S1.Items.Count > 0 Then CB_S1.SelectedIndex = 0
        End If
    End Sub

    Private Sub BT_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BT_Add.Click
        ' Appends the current selection to the series already on the chart.
        anyadir()
    End Sub

    ''' <summary>
    ''' Clearing first makes the selected series replace the whole chart.
    ''' </summary>
    Private Sub BT_Sustituir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BT_Sustituir.Click
        ' primero se limpia el gráfico
        GrafPrincipal.LimpiarGrafico()
        anyadir()
    End Sub

    Public Sub anyadir()
        ' Both arrays get one slot per level. With zero labels they are empty and no row can
        ' match.
        Dim NumeroEtiquetas As Integer = LectorDatos.DameEtiquetasDespleg_Obs().Length
        Dim NameStationSeries(NumeroEtiquetas - 1) As String
        Dim CodeStationSeries(NumeroEtiquetas - 1) As Integer
        Dim Indexado As Integer = 0
        For Each ControlDesple As Object In GB_Observados.Controls
            ' Visible combos are read in Controls order, and any visible level without a selection
            ' stops with a message.
            If Indexado < NumeroEtiquetas AndAlso TypeOf ControlDesple Is ComboBox AndAlso CType(ControlDesple, ComboBox).Visible Then
                If CType(ControlDesple, ComboBox).SelectedIndex = -1 Then
                    GrafPrincipal.CambiarMensaje = My.Resources.msgDesplegableSinDatos
                    Exit Sub
                End If
                NameStationSeries(Indexado) = CType(ControlDesple, ComboBox).Text.ToString
                CodeStationSeries(Indexado) = CInt(CType(ControlDesple, ComboBox).SelectedValue)
                Indexado += 1
            End If
        Next
        Dim FilaEncontrada As Boolean = False, posCodigoSerieObservados As Integer = -1
        ' A linear search in which each row's code columns are checked from the last level to the
        ' first, and the first mismatch rejects the row. With N = 2 and codes (12, 330), a row
        ' matches when column 2 is 12 and column 3 is 330. The first full match supplies CodOrden.
        For i As Integer = 0 To DT_Contenido.Rows.Count - 1
            For j As Integer = NumeroEtiquetas - 1 To 0 Step -1
                If DT_Contenido.Rows(i).Item(j + NumeroEtiquetas) = CodeStationSeries(j) Then FilaEncontrada = True Else FilaEncontrada = False : Exit For
            Next

            If FilaEncontrada Then
                posCodigoSerieObservados = CInt(DT_Contenido.Rows(i).Item("CodOrden")) : Exit For
            End If
        Next

        If Not FilaEncontrada Then
            GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadosCombinacion
            Exit Sub
        End If

        'comprobamos si se da que para un nombre hay mas de un código
        If LectorDatos.CodFecha <> -14 Then 'excepto para los resultados de las reglas en gescal
            ' montamos el filtro y recuperamos los datos que coinciden
            Dim filtro As String = ""
            For j As Integer = 0 To NumeroEtiquetas - 1
                filtro = filtro & "[" & DT_Contenido.Columns(j + NumeroEtiquetas).ColumnName & "] = " & CodeStationSeries(j) & " AND "
            Next
            ' This removes the trailing " AND ", which is five characters.
            filtro = filtro.Remove(filtro.Length - 5, 5)
            Dim res As DataTable = DT_Contenido.Select(filtro).CopyToDataTable()
            ' With distinct set to False, every matching row is kept, so the count equals the
            ' number of rows sharing those codes.
            Dim Datos As DataTable = res.DefaultView.ToTable(False, DT_Contenido.Columns(0).ColumnName)
            If Datos.Rows.Count > 1 Then
                GrafPrincipal.CambiarMensaje = String.Format(My.Resources.msgSeriesConMismoNombre, Datos.Rows.Count)
            End If
        End If

        ' ahora hay que crear el nombre combinado de las series
        Dim NombreSerie As String = ""
        For Serie As Integer = 0 To NumeroEtiquetas - 1
            NombreSerie &= NameStationSeries(Serie) & " - "
        Next
        ' Three trims remove the final " - ". For example, "Embalse - X - " becomes "Embalse - X".
        ' Spaces or hyphens that end the last text are stripped as well.
        NombreSerie = NombreSerie.TrimEnd(" "c)
        NombreSerie = NombreSerie.TrimEnd("-"c)
        NombreSerie = NombreSerie.TrimEnd(" "c)
        If posCodigoSerieObservados <> -1 Then
            ' CodOrden is shifted by the first-dimension length of MatrixValores. For example, 40
            ' rows and CodOrden 5 give 45.
            posCodigoSerieObservados += LectorDatos.MatrixValores.GetLength(0)
            GrafPrincipal.AnyadirSerie(NombreSerie, posCodigoSerieObservados)
            GrafPrincipal.CambiarMensaje = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets the drop-down width to the larger of the combo's own width and its widest item text, so
    ''' the list is never narrower than the combo.
    ''' </summary>
    Private Sub FindWidthForDropDown(ByVal ComboBox As ComboBox)
        Dim g As Graphics = ComboBox.CreateGraphics
        Dim displayProp As Boolean = (Not ComboBox.DataSource Is Nothing) AndAlso ComboBox.DisplayMember <> ""
        Dim maxWidth As Integer = ComboBox.Width
        Dim item As String
        Dim newWidth As Integer
        For i As Integer = 0 To ComboBox.Items.Count - 1
            If displayProp Then
                ' Bound items are DataRowViews whose display field is cast straight to String,
                ' which needs that column to hold strings.
                item = DirectCast(CType(ComboBox.Items(i), DataRowView)(ComboBox.DisplayMember), String)
            Else
                item = DirectCast(ComboBox.Items(i), String)
            End If
            newWidth = CInt(g.MeasureString(item, ComboBox.Font).Width)
            If newWidth > maxWidth Then
                maxWidth = newWidth
            End If
        Next
        ComboBox.DropDownWidth = maxWidth
        ' The Graphics object from CreateGraphics is released once every item is measured.
        g.Dispose()
    End Sub

    Private Sub LL_Observados_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LL_Observados.LinkClicked
        CargarObservados()
    End Sub

    Public Sub CargarObservados()
        Dim Open As New OpenFileDialog()
        Open.Title = My.Resources.AbrirArchiv
        ' Opens browse dialog to select file
        If Open.ShowDialog() = DialogResult.OK Then

            GrafPrincipal.Arch2 = Open.FileName : Open = Nothing

            ' The path goes to both the chart and the reader, and LecturaCorrecta is checked
            ' afterwards. A failed read shows a message and leaves the link visible.
            LectorDatos.RutaArchivResult(1) = GrafPrincipal.Arch2
            If Not LectorDatos.LecturaCorrecta Then
                MsgBox(My.Resources.ObserIncorr, MsgBoxStyle.Information, My.Resources.Atencion) : Exit Sub
            End If
            ' Reloading rebuilds every level from the newly read file before the buttons are
            ' shown.
            Charter_Observados_Load()
            LL_Observados.Visible = False
            BT_Add.Visible = True : BT_Sustituir.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Persists between calls and starts at 0, so the first call returns entry 1.
    ''' </summary>
    Dim colornumber As Integer = 0
    ''' <summary>
    ''' Returns colours in a fixed cycle of ten: BlueViolet through Yellow, then BlueViolet again.
    ''' Entry 0 is never returned. The reset happens before the increment, so the index always lands
    ''' in 1..10.
    ''' </summary>
    Public Function RandomColor()
        Dim colorList(0 To 10) As Color
        If colornumber = 10 Then colornumber = 0
        colorList(1) = Color.BlueViolet
        colorList(2) = Color.HotPink
        colorList(3) = Color.Magenta
        colorList(4) = Color.Orange
        colorList(5) = Color.Purple
        colorList(6) = Color.RoyalBlue
        colorList(7) = Color.SeaGreen
        colorList(8) = Color.Turquoise
        colorList(9) = Color.Violet
        colorList(10) = Color.Yellow
        colornumber += 1
        RandomColor = colorList(colornumber)
    End Function

#End Region


End Class
