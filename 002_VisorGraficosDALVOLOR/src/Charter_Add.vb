' Builds a cascade of up to eight filter drop-downs from the tables a ControlDatosLib supplies,
' and turns a complete selection into a series on the linked Charter_Grafico. Charter_Add_Load
' reads the level captions and content, joins the code columns onto the display columns, and binds
' the top combo CB_S8. Each SelectedIndexChanged handler then filters the shared DT_Contenido by
' the codes chosen above it and binds the next combo down, from CB_S8 to CB_S7 and onward to
' CB_S1. anyadirSerie matches the chosen codes to a row and passes its CodOrden to the chart, with
' a separate path that plots a group of series when CodFecha is -14. Setting FromAquatool before
' loading fills lookup tables that ElegirElemetosAQUATOOL uses to preselect an element, and the
' flag cargaDatos keeps all handlers quiet while a combo is being rebound.
Imports System.Data.DataTableExtensions
Imports GestorDeDatos
Imports System.Windows.Forms.DataVisualization

Public Class Charter_Add

    ''' <summary>
    ''' Chart that receives the series and the status messages; it is assigned through
    ''' AsignarGrafico and must be set before Charter_Add_Load or any add action runs.
    ''' </summary>
    Dim GrafPrincipal As Charter_Grafico
    ''' <summary>
    ''' Source of captions, drop-down content, codes and series values; it must be assigned through
    ''' AsignarDatos before Charter_Add_Load.
    ''' </summary>
    Dim LectorDatos As ControlDatosLib

    ''' <summary>
    ''' The setter also hands this panel back to the chart through AsignarAdd, so after assignment
    ''' the two objects reference each other.
    ''' </summary>
    Public WriteOnly Property AsignarGrafico() As Charter_Grafico
        Set(value As Charter_Grafico)
            GrafPrincipal = value
            GrafPrincipal.AsignarAdd = Me
        End Set
    End Property
    Public WriteOnly Property AsignarDatos() As ControlDatosLib
        Set(value As ControlDatosLib)
            LectorDatos = value
        End Set
    End Property

    ''' <summary>
    ''' When True, Charter_Add_Load sorts the content by type and name and leaves CB_S8 unselected,
    ''' and then, unless the reader is refreshing, preselects the element given to FromAquatool
    ''' instead of picking the first entry.
    ''' </summary>
    Public FromDALVOLOR As Boolean = False
    ''' <summary>
    ''' Element type number used as the column index into CodResult and ElemTipoDALVOLOR, so it must
    ''' lie between 0 and 150.
    ''' </summary>
    Dim TipoElement As Integer
    Dim NomElement As String
    ''' <summary>
    ''' Model name matched against fixed strings to choose the table row; a name that matches none
    ''' leaves the row at 0.
    ''' </summary>
    Dim Modelo As String
    ''' <summary>
    ''' Assigning this parameterised property stores the element context and builds the lookup
    ''' tables. The assigned value becomes FromDALVOLOR.
    ''' </summary>
    Public WriteOnly Property FromAquatool(Tipo As Integer, nom As String, codig As String, model As String) As Boolean
        Set(value As Boolean)
            FromDALVOLOR = value
            TipoElement = Tipo
            NomElement = nom
            CodDALVOLOR = codig
            Modelo = model
            ' CodDALVOLOR must already be assigned here, because CreaVectorAquaTool branches on it.
            CreaVectorAquaTool()
        End Set
    End Property

    ''' <summary>
    ''' Set True while a combo's DataSource is replaced, so the SelectedIndexChanged handlers return
    ''' at once instead of cascading on half-bound data; each block that sets it True sets it back
    ''' to False after binding.
    ''' </summary>
    Private cargaDatos As Boolean = False
    ''' <summary>
    ''' Shared lookup table: the first n columns hold the display text of the n levels, the next n
    ''' hold the matching codes, and a final CodOrden column holds the row's original position. With
    ''' n = 3, columns 0 to 2 are shown, columns 3 to 5 are filtered on, and column 6 is CodOrden.
    ''' </summary>
    Private DT_Contenido As New DataTable
    ''' <summary>
    ''' Code columns from the reader, row-aligned with the content table; it may be Nothing.
    ''' </summary>
    Private DT_Codigos As DataTable

    ''' <summary>
    ''' Runs only when called, since it handles no event; it rebuilds the whole panel from
    ''' LectorDatos, so calling it again resets every combo and rebinds CB_S8.
    ''' </summary>
    Public Sub Charter_Add_Load()

        DT_Contenido = New DataTable
        Me.ToolTip1.SetToolTip(Me.BT_Anyadir, My.Resources.tooltip_add)
        Me.ToolTip1.SetToolTip(Me.BT_Sustituir, My.Resources.tooltip_sustituir)

        'Nos cargamos visible las cajas necesarias: 
        ' 1- Desabilitamos todo
        For Each ctl As Control In Me.GroupBox1.Controls
            ' Hides every combo and label in the group and re-enables the combos, which undoes the
            ' disabling of CB_S6 done by the monthly check box.
            If TypeOf ctl Is ComboBox Then
                DirectCast(ctl, ComboBox).Visible = False
                DirectCast(ctl, ComboBox).Enabled = True
            End If
            If TypeOf ctl Is Label Then
                DirectCast(ctl, Label).Visible = False
            End If
        Next
        ' Clearing the selection before unbinding empties each combo before new data is bound.
        For Each ctl As Control In Me.GroupBox1.Controls
            If TypeOf ctl Is ComboBox Then
                DirectCast(ctl, ComboBox).SelectedIndex = -1
                DirectCast(ctl, ComboBox).DataSource = Nothing
            End If
        Next
        ' 2- Habilitamos solo las necesarias
        ' Obetemos las etiquetas de los desplegagles
        Dim EtiquetasDespleg = (LectorDatos.DameEtiquetasDespleg())

        ' n, the number of levels; it is also the offset from a display column to its code column.
        Dim iMaxEtiquetas = EtiquetasDespleg.Length
        Dim iComboBox = 1, iLabel = 1
        ' Walks GroupBox1.Controls in collection order and shows the first n combos and the first
        ' n labels, so the order of that collection decides which combos become active.
        For Each ctl As Control In Me.GroupBox1.Controls
            If iComboBox <= iMaxEtiquetas Then
                If TypeOf ctl Is ComboBox Then
                    DirectCast(ctl, ComboBox).Visible = True
                    iComboBox = iComboBox + 1
                End If
            End If
            If iLabel <= iMaxEtiquetas Then
                If TypeOf ctl Is Label Then
                    DirectCast(ctl, Label).Visible = True
                    iLabel = iLabel + 1
                End If
            End If

        Next
        Dim iEtiq = 0
        ' Captions go to the visible labels in the same collection order, pairing caption i with
        ' the i-th visible label.
        For Each ctl As Control In Me.GroupBox1.Controls
            If iEtiq <= EtiquetasDespleg.Length - 1 Then
                If TypeOf ctl Is Label Then
                    If DirectCast(ctl, Label).Visible Then
                        DirectCast(ctl, Label).Text = EtiquetasDespleg(iEtiq)
                        iEtiq = iEtiq + 1
                    End If
                End If
            End If
        Next

        ' Obtenemos contendio de los desplegables
        DT_Contenido = LectorDatos.DameContenidoDespleg.Copy()
        DT_Codigos = LectorDatos.DameContenidoCodigos()
        ' Number of display columns; the code columns appended below start at this index.
        Dim NumColDespleg As Integer = DT_Contenido.Columns.Count

        'Si hay codigos les unimos a la tabla
        If DT_Codigos IsNot Nothing Then
            ' A DataColumn can belong to only one table, so each column is taken out of a
            ' throwaway copy before it is added to DT_Contenido.
            Dim DT_CodigosFuturo As DataTable = DT_Codigos.Copy
            Dim limit As Integer = DT_Codigos.Columns.Count - 1
            For icol As Integer = 0 To limit
                ' Index 0 is read on every pass because the previous column was just removed from
                ' the copy.
                Dim dc As DataColumn = DT_CodigosFuturo.Columns(0)
                DT_CodigosFuturo.Columns.RemoveAt(0)
                DT_Contenido.Columns.Add(dc)
                Dim limit2 As Integer = DT_Codigos.Rows.Count - 1
                ' The added column starts empty, so its values are copied row by row by position;
                ' this requires both tables to list the same rows in the same order.
                For indexRow As Integer = 0 To limit2
                    DT_Contenido.Rows(indexRow).Item(NumColDespleg + icol) = DT_Codigos.Rows(indexRow).Item(icol)
                Next
            Next
        End If

        'Añadimos un index a DT_contenido
        Dim dataColOrden = New DataColumn("CodOrden", Type.GetType("System.Int32"))
        ' CodOrden records the original row position, which anyadirSerie passes to the chart and
        ' to the reader as the series index, so it must be set before any sorting reorders the
        ' rows.
        DT_Contenido.Columns.Add(dataColOrden)
        For indexRow = 0 To DT_Codigos.Rows.Count - 1
            DT_Contenido.Rows(indexRow).Item("CodOrden") = indexRow
        Next

        If FromDALVOLOR Then

            ' The view wraps DT_Contenido itself, so the renames apply to that table; ToTable then
            ' returns a new sorted copy in which CodOrden still holds each row's original
            ' position.
            Dim dv = New DataView(DT_Contenido)

            dv.Table.Columns(0).ColumnName = "TipoDALVOLOR123"
            dv.Table.Columns(1).ColumnName = "NomDALVOLOR123"
            dv.Sort = "TipoDALVOLOR123  ASC, NomDALVOLOR123 ASC"
            DT_Contenido = dv.ToTable

        End If
        'Obtenemos el maximo número columns de los desplegables escalados
        If 0 < iMaxEtiquetas Then
            'Limpiamos
            CB_S8.DataSource = Nothing
            'Obtenemos lista sin repetidos
            Dim DT_Aux As New DataTable
            cargaDatos = True
            ' Distinct pairs of the first display column and its code column become CB_S8's items;
            ' with n = 3 these are columns 0 and 3.
            DT_Aux = DT_Contenido.Select().CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(0).ColumnName, DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName)
            CB_S8.DataSource = DT_Aux
            CB_S8.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S8.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False
            ' Resetting to -1 and then to 0 raises SelectedIndexChanged with cargaDatos False,
            ' which starts the cascade through the lower combos; for a DALVOLOR call the selection
            ' stays empty for ElegirElemetosAQUATOOL to set.
            CB_S8.SelectedIndex = -1
            If Not FromDALVOLOR Then
                CB_S8.SelectedIndex = 0
            End If

            FindWidthForDropDown(CB_S8)


        End If

        ' With CodFecha -14 the month list is loaded but kept hidden and disabled;
        ' CB_S6_SelectedIndexChanged shows it again for matching selections.
        If LectorDatos.CodFecha = -14 Then
            Me.CB_SR_Mensual.Visible = False
            Me.CB_SR_Meses.Visible = False
            Me.CB_SR_Meses.Enabled = False

            Dim vetorMeses = LectorDatos.DameVetorMeses
            Me.CB_SR_Meses.Items.Clear()
            For index As Integer = 0 To vetorMeses.Length - 1

                Me.CB_SR_Meses.Items.Add(vetorMeses(index))

            Next index
        Else
            Me.CB_SR_Mensual.Visible = False
            Me.CB_SR_Meses.Visible = False

        End If

        ' The automatic preselection is skipped while the reader is refreshing.
        If FromDALVOLOR And Not LectorDatos.refrescar Then
            ElegirElemetosAQUATOOL()
        End If


    End Sub

    ''' <summary>
    ''' Lookup tables indexed by model row and element type: the two text tables are used when no
    ''' code is given, and CodResult holds result codes used when one is.
    ''' </summary>
    Dim ElemResultDALVOLOR(3, 150) As String
    Dim ElemTipoDALVOLOR(3, 150) As String
    Dim CodResult(3, 150) As Integer
    ''' <summary>
    ''' A value of -1 means no code was supplied, so elements are matched by displayed text instead
    ''' of by value.
    ''' </summary>
    Dim CodDALVOLOR As Integer
    ''' <summary>
    ''' Fills one set of tables depending on CodDALVOLOR: codes when it is not -1, display texts
    ''' otherwise; entries that are not written stay 0 or Nothing.
    ''' </summary>
    Public Sub CreaVectorAquaTool()

        ' Montar vector Codigos
        If CodDALVOLOR <> -1 Then
            ' Only row 0 of CodResult is filled, so code lookups for other rows return 0.
            CodResult(0, 12) = 322
            CodResult(0, 20) = 310
            CodResult(0, 30) = 303
            CodResult(0, 40) = 302
            CodResult(0, 50) = 330
            CodResult(0, 51) = 340
            CodResult(0, 52) = 350
            CodResult(0, 53) = 360
            CodResult(0, 54) = 370
            CodResult(0, 60) = 400
            CodResult(0, 70) = 410
            CodResult(0, 80) = 391
            CodResult(0, 90) = 380
            CodResult(0, 100) = 430
            CodResult(0, 110) = 420

            ' Types 111 to 117 share the result code of 110.
            CodResult(0, 111) = 420
            CodResult(0, 112) = 420
            CodResult(0, 113) = 420
            CodResult(0, 114) = 420
            CodResult(0, 115) = 420
            CodResult(0, 116) = 420
            CodResult(0, 117) = 420

            CodResult(0, 120) = 422

            ' Folds types 111 to 117 onto 110, so later lookups by TipoElement, including the
            ' CB_S8 value set from it, use the single 110 entry; this happens only on the code
            ' path.
            If TipoElement > 110 And TipoElement < 118 Then
                TipoElement = 110
            End If

        Else

            ' Montar vector Cabeceras
            ElemTipoDALVOLOR(0, 12) = "Embalse"
            ' Row 0 carries both a type text and a result text for each element type listed here.
            ElemResultDALVOLOR(0, 12) = "Volumen"

            ElemTipoDALVOLOR(0, 20) = "Aportación"
            ElemResultDALVOLOR(0, 20) = "Aportación"

            ElemTipoDALVOLOR(0, 30) = "Demanda"
            ElemResultDALVOLOR(0, 30) = "Déficit"

            ElemTipoDALVOLOR(0, 40) = "Toma Demanda"
            ElemResultDALVOLOR(0, 40) = "?????"

            ElemTipoDALVOLOR(0, 50) = "Río t1"
            ElemResultDALVOLOR(0, 50) = "Caudal"

            ElemTipoDALVOLOR(0, 51) = "Río t2"
            ElemResultDALVOLOR(0, 51) = "Caudal"

            ElemTipoDALVOLOR(0, 52) = "Río T3"
            ElemResultDALVOLOR(0, 52) = "Caudal"

            ElemTipoDALVOLOR(0, 53) = "Río t4"
            ElemResultDALVOLOR(0, 53) = "Caudal"

            ElemTipoDALVOLOR(0, 54) = "Río t5"
            ElemResultDALVOLOR(0, 54) = "Caudal"


            ElemTipoDALVOLOR(0, 60) = "Bombeo adicional"
            ElemResultDALVOLOR(0, 60) = "Bombeo"

            ElemTipoDALVOLOR(0, 70) = "Recarga Artificial"
            ElemResultDALVOLOR(0, 70) = "Recarga Artificial"

            ElemTipoDALVOLOR(0, 80) = "Hidroeléctrica"
            ElemResultDALVOLOR(0, 80) = "Q Turbinado"

            ElemTipoDALVOLOR(0, 90) = "Retorno"
            ElemResultDALVOLOR(0, 90) = "Caudal"

            ElemTipoDALVOLOR(0, 100) = "Alarma-restr"
            ElemResultDALVOLOR(0, 100) = "Restricción"

            ElemTipoDALVOLOR(0, 110) = "Acuífero"
            ElemResultDALVOLOR(0, 110) = "Recarga neta"

            ElemTipoDALVOLOR(0, 111) = "Acuífero"
            ElemResultDALVOLOR(0, 111) = "Recarga neta"

            ElemTipoDALVOLOR(0, 112) = "Acuífero"
            ElemResultDALVOLOR(0, 112) = "Recarga neta"

            ElemTipoDALVOLOR(0, 113) = "Acuífero"
            ElemResultDALVOLOR(0, 113) = "Recarga neta"

            ElemTipoDALVOLOR(0, 114) = "Acuífero"
            ElemResultDALVOLOR(0, 114) = "Recarga neta"

            ElemTipoDALVOLOR(0, 115) = "Acuífero"
            ElemResultDALVOLOR(0, 115) = "Recarga neta"

            ElemTipoDALVOLOR(0, 116) = "Acuífero"
            ElemResultDALVOLOR(0, 116) = "Recarga neta"

            ElemTipoDALVOLOR(0, 117) = "Acuífero"
            ElemResultDALVOLOR(0, 117) = "Recarga neta"

            'Parámetro Control
            ElemTipoDALVOLOR(0, 120) = "Parámetro Control"
            ElemResultDALVOLOR(0, 120) = "Valor"


            ' Rows 1 and 3 hold only type texts for a few element types; lookups for any other
            ' type return Nothing.
            ElemTipoDALVOLOR(1, 12) = "Embalse"

            ElemTipoDALVOLOR(1, 50) = "Rio_T1"
            ElemTipoDALVOLOR(1, 51) = "Rio_T2"
            ElemTipoDALVOLOR(1, 52) = "Rio_T3"
            ElemTipoDALVOLOR(1, 53) = "Rio_T4"
            ElemTipoDALVOLOR(1, 54) = "Rio_T5"


            ElemTipoDALVOLOR(3, 12) = "Embalse"
            ElemTipoDALVOLOR(3, 30) = "Demanda"
            ElemTipoDALVOLOR(3, 110) = "Parametro control Acuifero"

        End If


    End Sub
    ''' <summary>
    ''' Preselects the element given to FromAquatool by setting the combos in cascade order, letting
    ''' each SelectedIndexChanged rebind the next combo, and finally adds the series.
    ''' </summary>
    Public Sub ElegirElemetosAQUATOOL()

        Dim modNum As Integer
        Dim PosCorrecta As Boolean = False
        ' OPTIGES shares row 0 with SIMGES, and a model not listed leaves modNum at 0.
        Select Case Modelo
            Case "SIMGES"
                modNum = 0
            Case "GESCAL"
                modNum = 1
            Case "OPTIGES"
                modNum = 0
            Case "SIMRISK"
                modNum = 3
            Case "EVALHID"
                modNum = 2
        End Select

        ' Type 10 has no results, so a message is shown and nothing is selected.
        If TipoElement = 10 Then
            GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadosNudo
            Exit Sub
        End If

        ' Elegimos Tipo
        If CodDALVOLOR <> -1 Then
            ' Setting the value raises CB_S8_SelectedIndexChanged, which rebinds CB_S7 before
            ' CB_S7 is set below.
            CB_S8.SelectedValue = TipoElement
        Else
            CB_S8.Text = ElemTipoDALVOLOR(modNum, TipoElement)
        End If


        If modNum = 0 Then

            ' For types 40 and 120 the target is searched among the CB_S6 items under every CB_S7
            ' entry, since its parent is not known; each CB_S7 change rebinds CB_S6, so the inner
            ' bound is read again on each pass.
            If TipoElement = 40 Or TipoElement = 120 Then

                For index1 = 0 To CB_S7.Items.Count - 1
                    CB_S7.SelectedIndex = index1
                    For index2 = 0 To CB_S6.Items.Count - 1
                        CB_S6.SelectedIndex = index2

                        If CodDALVOLOR <> -1 Then
                            ' Simges, nombre toma demanda NO REPETIDO

                            If CB_S6.SelectedValue = CodDALVOLOR Then
                                PosCorrecta = True
                                Exit For
                            End If
                        Else
                            If CB_S6.Text = NomElement Then
                                ' Simges, nombre toma demanda NO REPETIDO
                                PosCorrecta = True
                                Exit For
                            End If
                        End If
                    Next
                    If PosCorrecta Then
                        Exit For
                    End If
                Next

                ' With no match, CB_S7 is left unselected and no series is added.
                If Not PosCorrecta Then
                    CB_S7.SelectedIndex = -1
                    Exit Sub
                End If

            Else

                If CodDALVOLOR <> -1 Then
                    CB_S7.SelectedValue = CodDALVOLOR
                    ' CodResult is indexed with the already folded TipoElement, so types 111 to
                    ' 117 resolve through entry 110.
                    CB_S6.SelectedValue = CodResult(modNum, TipoElement)
                Else
                    CB_S7.Text = NomElement
                    CB_S6.Text = ElemResultDALVOLOR(modNum, TipoElement)
                End If

            End If
        Else


            ' Any exception while setting the combos ends the method quietly without adding a
            ' series.
            Try


                If CodDALVOLOR <> -1 Then
                    CB_S7.SelectedValue = CodDALVOLOR
                    ' A value that is not in the list leaves SelectedValue as Nothing, which is
                    ' reported as no results for the type.
                    If CB_S7.SelectedValue Is Nothing Then
                        GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadosTipo
                        Exit Sub
                    End If

                    CB_S6.SelectedIndex = 0

                Else
                    CB_S7.Text = NomElement
                    CB_S6.SelectedIndex = 0
                End If

            Catch ex As Exception
                Exit Sub
            End Try

        End If

        ' Adds whatever the cascade selected; anyadirSerie itself reports a combo left without a
        ' selection.
        anyadirSerie()

    End Sub

    ''' <summary>
    ''' Rebinds CB_S7 from the rows whose level-0 code equals CB_S8's value and then selects its
    ''' first item, which cascades further down.
    ''' </summary>
    Private Sub CB_S8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S8.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If

        If CB_S8.SelectedIndex = -1 Then
            Exit Sub
        End If


        ' INICIO - limpiamos todos los desplegables posteriores
        CB_S1.SelectedIndex = -1
        ' Every combo below CB_S8 is unbound first, so none keeps items that belong to the
        ' previous choice.
        CB_S1.DataSource = Nothing
        CB_S2.SelectedIndex = -1
        CB_S2.DataSource = Nothing
        CB_S3.SelectedIndex = -1
        CB_S3.DataSource = Nothing
        CB_S4.SelectedIndex = -1
        CB_S4.DataSource = Nothing
        CB_S5.SelectedIndex = -1
        CB_S5.DataSource = Nothing
        CB_S6.SelectedIndex = -1
        CB_S6.DataSource = Nothing
        CB_S7.DataSource = Nothing

        ' FIN - limpiamos todos los desplegables posteriores

        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        ' Only levels that exist are filled: CB_S7 needs at least two levels.
        If 1 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos
            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]=" & Me.CB_S8.SelectedValue & ""
            cargaDatos = True
            ' This level-0 filter puts the value in unquoted, while the deeper filters quote every
            ' value; with n = 3 and a CB_S8 value of 12 it reads as the name of column 3 in
            ' brackets, then =12.
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            ' Distinct display and code pairs of level 1 become CB_S7's items; CopyToDataTable
            ' throws when no rows match.
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(1).ColumnName, DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName)
            CB_S7.DataSource = DT_Aux
            CB_S7.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S7.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If
        FindWidthForDropDown(CB_S7)

        ' Resetting to -1 before choosing 0 makes SelectedIndexChanged fire even when the index
        ' was already 0.
        CB_S7.SelectedIndex = -1
        If CB_S7.Items.Count > 0 Then
            CB_S7.SelectedIndex = 0
        End If
        ' For CodFecha -11 the two captions below CB_S8 are replaced for two element types and
        ' otherwise restored from the reader's captions.
        If LectorDatos.CodFecha = -11 Then              ' EVALHID

            If CB_S8.Text.ToString = My.Resources.simTE_Toma_Demanda Then
                LB_S7.Text = My.Resources.etiq_Nombre_de_la_Demanda
                LB_S6.Text = My.Resources.etiq_Nombre_de_la_Toma
            ElseIf CB_S8.Text.ToString = My.Resources.simTE_Parámetro_Control Then
                LB_S7.Text = My.Resources.etiq_Nombre_del_Acuífero
                LB_S6.Text = My.Resources.etiq_Nombre_del_Parámetro
            Else
                Dim Etiq = LectorDatos.DameEtiquetasDespleg()
                LB_S7.Text = Etiq(1)
                LB_S6.Text = Etiq(2)

            End If
        End If

        ' Any change of type hides and unchecks the monthly option; CB_S6_SelectedIndexChanged
        ' decides whether to show it again.
        If LectorDatos.CodFecha = -14 Then
            Me.CB_SR_Mensual.Visible = False
            Me.CB_SR_Mensual.Checked = False
            Me.CB_SR_Meses.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Same pattern one level lower: filters on the codes of CB_S8 and CB_S7 and binds CB_S6 with
    ''' display column 2 and code column 2 + n.
    ''' </summary>
    Private Sub CB_S7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S7.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If
        If CB_S7.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' INICIO - limpiamos todos los desplegables posteriores
        CB_S1.SelectedIndex = -1
        CB_S1.DataSource = Nothing
        CB_S2.SelectedIndex = -1
        CB_S2.DataSource = Nothing
        CB_S3.SelectedIndex = -1
        CB_S3.DataSource = Nothing
        CB_S4.SelectedIndex = -1
        CB_S4.DataSource = Nothing
        CB_S5.SelectedIndex = -1
        CB_S5.DataSource = Nothing
        ' CB_S6 keeps its index here and is only unbound, since the rebinding below replaces its
        ' items.
        CB_S6.DataSource = Nothing


        ' FIN - limpiamos todos los desplegables posteriores


        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        If 2 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos
            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S7.SelectedValue & "'"

            cargaDatos = True
            ' With n = 3 the filter requires column 3 to equal CB_S8's value and column 4 to equal
            ' CB_S7's, both compared as quoted text.
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(2).ColumnName, DT_Contenido.Columns(2 + iMaxEtiquetas).ColumnName)
            CB_S6.DataSource = DT_Aux
            CB_S6.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S6.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If

        FindWidthForDropDown(CB_S6)
        CB_S6.SelectedIndex = -1
        If CB_S6.Items.Count > 0 Then
            ' On the DALVOLOR path the result combo is preselected from CodResult instead of
            ' taking the first entry.
            If FromDALVOLOR Then

                Dim modNum As Integer

                ' EVALHID and unlisted models are not named here, so they use row 0.
                Select Case Modelo
                    Case "SIMGES"
                        modNum = 0
                    Case "GESCAL"
                        modNum = 1
                    Case "OPTIGES"
                        modNum = 0
                    Case "SIMRISK"
                        modNum = 3
                End Select

                ' Elegir el codigo

                If modNum = 0 Then
                    ' CB_S8.SelectedValue is used as the column index into CodResult, so it must
                    ' lie between 0 and 150. CodResult is filled only in row 0 and only when
                    ' CodDALVOLOR <> -1; a lookup that selects nothing falls back to the first item.
                    CB_S6.SelectedValue = CodResult(modNum, CB_S8.SelectedValue)
                    If CB_S6.SelectedIndex = -1 Then CB_S6.SelectedIndex = 0
                Else
                    CB_S6.SelectedIndex = 0
                End If
            Else
                CB_S6.SelectedIndex = 0
            End If
        End If
        If LectorDatos.CodFecha = -14 Then
            Me.CB_SR_Mensual.Visible = False
            Me.CB_SR_Mensual.Checked = False
            Me.CB_SR_Meses.Visible = False

        End If


    End Sub
    ''' <summary>
    ''' Binds CB_S5 from the three codes above it, and for CodFecha -14 also decides whether the
    ''' monthly controls appear.
    ''' </summary>
    Private Sub CB_S6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S6.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If

        If CB_S6.SelectedIndex = -1 Then
            Exit Sub
        End If


        CB_S1.SelectedIndex = -1
        CB_S1.DataSource = Nothing
        CB_S2.SelectedIndex = -1
        CB_S2.DataSource = Nothing
        CB_S3.SelectedIndex = -1
        CB_S3.DataSource = Nothing
        CB_S4.SelectedIndex = -1
        CB_S4.DataSource = Nothing
        CB_S5.DataSource = Nothing

        ' FIN - limpiamos todos los desplegables posteriores


        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        If 3 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos
            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S6.SelectedValue & "'"

            cargaDatos = True
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(3).ColumnName, DT_Contenido.Columns(3 + iMaxEtiquetas).ColumnName)
            CB_S5.DataSource = DT_Aux
            CB_S5.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S5.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If

        FindWidthForDropDown(CB_S5)
        CB_S5.SelectedIndex = -1
        If CB_S5.Items.Count > 0 Then
            CB_S5.SelectedIndex = 0
        End If


        If LectorDatos.CodFecha = -14 Then
            Me.CB_SR_Mensual.Visible = False
            Me.CB_SR_Mensual.Checked = False
            Me.CB_SR_Meses.Visible = False

            ' The monthly controls appear only for these CB_S8 values combined with a CB_S6 value
            ' of 715.
            If CB_S8.SelectedValue = 12 Or CB_S8.SelectedValue = 100 Then
                If CB_S6.SelectedValue = 715 Then

                    Me.CB_SR_Mensual.Visible = True
                    Me.CB_SR_Meses.Visible = True

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Binds CB_S4 when there are at least five levels, filtering on the four codes above it.
    ''' </summary>
    Private Sub CB_S5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S5.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If

        If CB_S5.SelectedIndex = -1 Then
            Exit Sub
        End If


        CB_S1.SelectedIndex = -1
        CB_S1.DataSource = Nothing
        CB_S2.SelectedIndex = -1
        CB_S2.DataSource = Nothing
        CB_S3.SelectedIndex = -1
        CB_S3.DataSource = Nothing
        CB_S4.DataSource = Nothing

        ' FIN - limpiamos todos los desplegables posteriores


        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        If 4 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos
            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + iMaxEtiquetas).ColumnName & "]='" & CB_S5.SelectedValue & "'"

            cargaDatos = True
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(4).ColumnName, DT_Contenido.Columns(4 + iMaxEtiquetas).ColumnName)
            CB_S4.DataSource = DT_Aux
            CB_S4.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S4.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If

        FindWidthForDropDown(CB_S4)
        CB_S4.SelectedIndex = -1
        If CB_S4.Items.Count > 0 Then
            CB_S4.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Binds CB_S3 when there are at least six levels, filtering on the five codes above it.
    ''' </summary>
    Private Sub CB_S4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S4.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If

        If CB_S4.SelectedIndex = -1 Then
            Exit Sub
        End If


        CB_S1.SelectedIndex = -1
        CB_S1.DataSource = Nothing
        CB_S2.SelectedIndex = -1
        CB_S2.DataSource = Nothing
        CB_S3.DataSource = Nothing

        ' FIN - limpiamos todos los desplegables posteriores


        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        If 5 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos
            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + iMaxEtiquetas).ColumnName & "]='" & CB_S5.SelectedValue & "' AND [" & DT_Contenido.Columns(4 + iMaxEtiquetas).ColumnName & "]='" & CB_S4.SelectedValue & "'"

            cargaDatos = True
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(5).ColumnName, DT_Contenido.Columns(5 + iMaxEtiquetas).ColumnName)
            CB_S3.DataSource = DT_Aux
            CB_S3.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S3.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If

        FindWidthForDropDown(CB_S3)
        CB_S3.SelectedIndex = -1
        If CB_S3.Items.Count > 0 Then
            CB_S3.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Binds CB_S2 when there are at least seven levels, filtering on the six codes above it.
    ''' </summary>
    Private Sub CB_S3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S3.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If

        If CB_S3.SelectedIndex = -1 Then
            Exit Sub
        End If


        CB_S1.SelectedIndex = -1
        CB_S1.DataSource = Nothing
        CB_S2.DataSource = Nothing
        ' FIN - limpiamos todos los desplegables posteriores


        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        If 6 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos

            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + iMaxEtiquetas).ColumnName & "]='" & CB_S5.SelectedValue & "' AND [" & DT_Contenido.Columns(4 + iMaxEtiquetas).ColumnName & "]='" & CB_S4.SelectedValue & "' AND [" & DT_Contenido.Columns(5 + iMaxEtiquetas).ColumnName & "]='" & CB_S3.SelectedValue & "'"
            cargaDatos = True
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(6).ColumnName, DT_Contenido.Columns(6 + iMaxEtiquetas).ColumnName)
            CB_S2.DataSource = DT_Aux
            CB_S2.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S2.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If

        FindWidthForDropDown(CB_S2)
        CB_S2.SelectedIndex = -1
        If CB_S2.Items.Count > 0 Then
            CB_S2.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Deepest step: binds CB_S1 when there are eight or more levels, filtering on all seven codes
    ''' above it.
    ''' </summary>
    Private Sub CB_S2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_S2.SelectedIndexChanged
        If cargaDatos = True Then
            Exit Sub
        End If
        If CB_S2.SelectedIndex = -1 Then
            Exit Sub
        End If


        CB_S1.DataSource = Nothing

        ' FIN - limpiamos todos los desplegables posteriores


        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        If 7 < iMaxEtiquetas Then
            Dim DT_Aux As DataTable
            Dim Filtro As String
            'Carga datos

            Filtro = "[" & DT_Contenido.Columns(0 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S8.SelectedValue & "' AND [" & DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S7.SelectedValue & "' AND [" & DT_Contenido.Columns(2 + iMaxEtiquetas).ColumnName & "]='" & Me.CB_S6.SelectedValue & "' AND [" & DT_Contenido.Columns(3 + iMaxEtiquetas).ColumnName & "]='" & CB_S5.SelectedValue & "' AND [" & DT_Contenido.Columns(4 + iMaxEtiquetas).ColumnName & "]='" & CB_S4.SelectedValue & "' AND [" & DT_Contenido.Columns(5 + iMaxEtiquetas).ColumnName & "]='" & CB_S3.SelectedValue & "' AND [" & DT_Contenido.Columns(6 + iMaxEtiquetas).ColumnName & "]='" & CB_S2.SelectedValue & "'"
            cargaDatos = True
            Dim filtrados() As DataRow = DT_Contenido.Select(Filtro)
            DT_Aux = filtrados.CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(7).ColumnName, DT_Contenido.Columns(7 + iMaxEtiquetas).ColumnName)
            CB_S1.DataSource = DT_Aux
            CB_S1.DisplayMember = DT_Aux.Columns(0).ColumnName
            CB_S1.ValueMember = DT_Aux.Columns(1).ColumnName
            cargaDatos = False

        End If

        FindWidthForDropDown(CB_S1)
        CB_S1.SelectedIndex = -1
        If CB_S1.Items.Count > 0 Then
            CB_S1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Monthly mode disables CB_S6 and clears the chart, so the month curves start from an empty
    ''' chart; unchecking restores CB_S6.
    ''' </summary>
    Private Sub CB_SR_Mensual_CheckedChanged(sender As Object, e As EventArgs) Handles CB_SR_Mensual.CheckedChanged
        If CB_SR_Mensual.Checked = True Then
            Me.CB_SR_Meses.Enabled = True
            Me.CB_S6.Enabled = False
            GrafPrincipal.LimpiarGrafico()
        Else
            Me.CB_SR_Meses.Enabled = False
            Me.CB_S6.Enabled = True
        End If
    End Sub


    Private Sub BT_Anyadir_Click(sender As Object, e As EventArgs) Handles BT_Anyadir.Click
        anyadirSerie()
    End Sub

    ''' <summary>
    ''' Replace differs from add only in clearing the chart first.
    ''' </summary>
    Private Sub BT_Sustituir_Click(sender As Object, e As EventArgs) Handles BT_Sustituir.Click
        GrafPrincipal.LimpiarGrafico()
        anyadirSerie()
    End Sub

    ''' <summary>
    ''' Reads the visible selections, finds the matching content row and sends its CodOrden to the
    ''' chart, or, when CodFecha is -14, plots a group of rows at once.
    ''' </summary>
    Sub anyadirSerie()

        ' Buscamos el IdestificadorRegistro
        Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
        ' Sized n and filled in control-collection order, which matches level order only when the
        ' visible combos sit in that order in GroupBox1.
        Dim ContSeleccionado(iMaxEtiquetas - 1) As String
        Dim codSeleccionado(iMaxEtiquetas - 1) As Integer
        Dim iSelect As Integer = 0

        For Each ctl In GroupBox1.Controls
            If iSelect < iMaxEtiquetas Then
                If TypeOf ctl Is ComboBox Then
                    If DirectCast(ctl, ComboBox).Visible Then
                        If DirectCast(ctl, ComboBox).SelectedIndex = -1 Then
                            GrafPrincipal.CambiarMensaje = My.Resources.msgDesplegableSinDatos
                            Exit Sub
                        Else
                            ContSeleccionado(iSelect) = DirectCast(ctl, ComboBox).Text.ToString
                            ' SelectedValue is converted to Integer, so the code values must be
                            ' numeric.
                            codSeleccionado(iSelect) = DirectCast(ctl, ComboBox).SelectedValue
                            iSelect = iSelect + 1
                        End If
                    End If
                End If
            End If
        Next

        Dim encontrado As Boolean = False
        Dim idReg As Integer = -1

        ' Codes are compared from the deepest level upward, and the inner loop stops at the first
        ' level that differs; the first row matching all n codes wins.
        For i As Integer = 0 To DT_Contenido.Rows.Count - 1
            ''VAMOS A COMPARAR TODAS LAS COLUMNAS ANTES DE ENTRAR EN BUCLE
            For n As Integer = iMaxEtiquetas - 1 To 0 Step -1
                If DT_Contenido.Rows(i).Item(n + iMaxEtiquetas) = codSeleccionado(n) Then
                    encontrado = True
                Else
                    encontrado = False
                    Exit For
                End If
            Next
            If encontrado Then
                ' idReg is the CodOrden value, the row's original position, not its index in the
                ' possibly sorted DT_Contenido.
                idReg = DT_Contenido.Rows(i).Item("CodOrden")
                Exit For
            End If
        Next

        If Not encontrado Then
            GrafPrincipal.CambiarMensaje = My.Resources.msgNoResultadosCombinacion
            Exit Sub
        End If

        ' Duplicate check: counts the rows whose codes all match; more than one posts a warning
        ' with the count, and the first match is still plotted.
        If LectorDatos.CodFecha <> -14 Then
            ' Hacemos una comprobación de si la serie a añadir esta repetida (solo por nombre y usando la primera columna de la tabla)
            Dim Filtro As String = ""
            For i As Integer = 0 To iMaxEtiquetas - 1
                Filtro = Filtro + "[" & DT_Contenido.Columns(i + iMaxEtiquetas).ColumnName & "] = " & codSeleccionado(i) & " AND "
            Next
            ' Removes the trailing " AND "; with n = 2 and codes 3 and 7 the filter ends as the
            ' column 2 name = 3 AND the column 3 name = 7.
            Filtro = Filtro.Remove(Filtro.Length - 5, 5)
            Dim dv = New DataView(DT_Contenido)
            dv.Sort = "CodOrden"
            Dim filterede() As DataRow = dv.ToTable.Select(Filtro)

            ' Only the number of rows found is used, so the sorting before Select has no effect on
            ' the result.
            Dim DT_Aux = filterede.CopyToDataTable().DefaultView.ToTable(False, DT_Contenido.Columns(0).ColumnName, DT_Contenido.Columns(1).ColumnName, DT_Contenido.Columns(1 + iMaxEtiquetas).ColumnName)
            If DT_Aux.Rows.Count > 1 Then
                GrafPrincipal.CambiarMensaje = String.Format(My.Resources.msgSeriesConMismoNombre, DT_Aux.Rows.Count)
            End If

        End If
        ' Construimos el nombre de la serie
        Dim NombreSerie As String = ""

        For i As Integer = 0 To iMaxEtiquetas - 1
            NombreSerie = NombreSerie & ContSeleccionado(i) & " - "
        Next i
        ' Trims the trailing separator: texts A and B give "A - B - ", which becomes "A - B"; a
        ' last text that itself ends in spaces or hyphens loses them too.
        NombreSerie = NombreSerie.TrimEnd(" ")
        NombreSerie = NombreSerie.TrimEnd("-")
        NombreSerie = NombreSerie.TrimEnd(" ")

        ''
        '' INICIO -  Introducir Bucle, si quieres sumar series secuuencialmente en CCummulativo
        ''
        If LectorDatos.CodFecha = -14 Then


            ' Sorting by CodOrden makes each row's index equal its CodOrden, so idReg can index
            ' this table directly.
            Dim DTO_DT_Contenido = New DataView(DT_Contenido)
            DTO_DT_Contenido.Sort = "CodOrden"
            Dim DT_DT_Contenido As DataTable = DTO_DT_Contenido.ToTable()

            ' Outside monthly mode the chart is cleared, because the series are addressed below by
            ' position starting at 0.
            If Me.CB_SR_Mensual.Checked = False Then
                GrafPrincipal.LimpiarGrafico()
            End If

            Dim numColGraf As Integer = 0

            ' Counts the rows after idReg that share the first three display texts, stopping at
            ' the first row with the same first two texts but a different third and passing over
            ' rows that differ in the first two; the rows plotted are idReg to idReg + numColGraf,
            ' so the matching rows must follow idReg directly.
            For i As Integer = idReg + 1 To DT_DT_Contenido.Rows.Count - 1
                If DT_DT_Contenido.Rows(i).Item(0) = DT_DT_Contenido.Rows(idReg).Item(0) Then
                    If DT_DT_Contenido.Rows(i).Item(1) = DT_DT_Contenido.Rows(idReg).Item(1) Then
                        If Not DT_DT_Contenido.Rows(i).Item(2) = DT_DT_Contenido.Rows(idReg).Item(2) Then
                            Exit For
                        Else
                            numColGraf = numColGraf + 1
                        End If
                    End If
                End If
            Next

            ' Without month selection each row of the group becomes its own series, colored along
            ' the gradient from vectorColor.
            If Not Me.CB_SR_Meses.Enabled Then

                ' vtColores gets numColGraf + 1 entries, one for each series added below.
                vectorColor(numColGraf)
                For index = 0 To numColGraf
                    ' The series name comes from the reader's X-value vector at the row's original
                    ' position.
                    GrafPrincipal.AnyadirSerie(LectorDatos.DameVetorValoresX()(idReg + index), idReg + index)
                    GrafPrincipal.Chart1.Series(index).Color = vtColores(index)

                Next

                Dim Unidades As Integer = 0
                ' Finds the first row whose type text and CB_S6 text match and reads column 5 by
                ' fixed position as the unit code that chooses the chart type and axis title.
                For indUd As Integer = 0 To DT_DT_Contenido.Rows.Count - 1
                    If DT_DT_Contenido.Rows(indUd).Item(0) = CB_S8.Text Then
                        If DT_DT_Contenido.Rows(indUd).Item(2) = CB_S6.Text Then
                            Unidades = DT_DT_Contenido.Rows(indUd).Item(5)
                            Exit For
                        End If
                    End If
                Next


                ' The first group of codes stacks the series as areas with the legend reversed; a
                ' code that is not listed leaves the Y title unchanged.
                Select Case Unidades

                    Case 422, 712, 714, 716, 718
                        For index = 0 To GrafPrincipal.Chart1.Series.Count - 1
                            GrafPrincipal.Chart1.Series(index).ChartType = DataVisualization.Charting.SeriesChartType.StackedArea
                        Next
                        GrafPrincipal.Chart1.Legends.Item(0).LegendItemOrder = DataVisualization.Charting.LegendItemOrder.ReversedSeriesOrder
                        GrafPrincipal.ModuleEdicion.CB_Series.SelectedIndex = 0

                        GrafPrincipal.TituloEjeY = My.Resources.tituloProbabilidad

                    Case 711, 715
                        GrafPrincipal.TituloEjeY = My.Resources.tituloVolumen
                    Case 713, 717
                        GrafPrincipal.TituloEjeY = My.Resources.tituloDeficit
                End Select


                GrafPrincipal.TítuloPrincipal = NombreSerie

            Else
                ' Month mode: one line series per chosen month, built from the value at
                ' CB_SR_Meses.SelectedIndex of each row in the group.
                Dim idxSerie As Integer
                Try
                    ' A failure to add the series, such as a month already plotted under that
                    ' name, is reported and nothing is added.
                    GrafPrincipal.Chart1.Series.Add(Me.CB_SR_Meses.SelectedItem)
                Catch ex As Exception
                    GrafPrincipal.CambiarMensaje = My.Resources.msgYaSerieAnyadida
                    Exit Sub
                End Try
                idxSerie = GrafPrincipal.Chart1.Series.Count - 1

                LectorDatos.TipoSerie = ControlDatosLib.TipoSeries.SerieString

                GrafPrincipal.Chart1.Series(idxSerie).XValueType = DataVisualization.Charting.ChartValueType.Auto
                GrafPrincipal.Chart1.ChartAreas(0).AxisX.LabelStyle.Format = ""

                For index = 0 To numColGraf
                    Dim dato = LectorDatos.DameSerie(idReg + index)
                    ' X is 100 minus the reader's X value, so an X value of 25 is drawn at 75; Y
                    ' is the value for the selected month.
                    GrafPrincipal.Chart1.Series(idxSerie).Points.AddXY(100 - (LectorDatos.DameVetorValoresX(idReg + index)), dato(Me.CB_SR_Meses.SelectedIndex))
                Next

                GrafPrincipal.CargarSeriesEdicion("")


                GrafPrincipal.Chart1.ChartAreas(0).AxisX.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Number

                GrafPrincipal.TítuloPrincipal = String.Format(My.Resources.tituloNoExcedencia, CB_S7.Text)
                GrafPrincipal.TituloEjeX = My.Resources.tituloProbabilidad
                GrafPrincipal.TituloEjeY = My.Resources.tituloVolumen

                GrafPrincipal.Chart1.Series(idxSerie).BorderWidth = 2
                GrafPrincipal.Chart1.Series(idxSerie).ChartType = DataVisualization.Charting.SeriesChartType.Line
                GrafPrincipal.Chart1.Series(idxSerie).ToolTip = "#VALX - #VALY"
                GrafPrincipal.Chart1.Series(idxSerie).ChartArea = "ChartArea1"

                ' Refresh and table view are disabled while month curves are shown.
                GrafPrincipal.BT_Refresh.Enabled = False
                GrafPrincipal.BT_Table.Enabled = False

            End If

            ' The -14 path ends here, so the general add below never runs for it.
            Exit Sub
        End If
        ''
        '' FIN - Introducir Bucle, si quieres sumar series secuuencialmente en CCummulativo
        ''

        If idReg <> -1 Then   ' Anyadimos la serie al gráfico
            GrafPrincipal.AnyadirSerie(NombreSerie, idReg)
            GrafPrincipal.CambiarMensaje = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Widens the drop-down list, not the box, to fit the longest item text; the list is never
    ''' narrower than the combo itself.
    ''' </summary>
    Private Sub FindWidthForDropDown(ComboBox As ComboBox)
        Dim graphics As Graphics = ComboBox.CreateGraphics()
        ' Bound combos expose DataRowView items read through DisplayMember; all other items are
        ' cast to String.
        Dim isDatatable As Boolean = (ComboBox.DataSource IsNot Nothing AndAlso ComboBox.DisplayMember <> "")
        Dim width As Integer = ComboBox.Width
        Dim curString As String
        Dim curSize As Integer

        For i As Integer = 0 To ComboBox.Items.Count - 1
            If isDatatable Then
                curString = DirectCast(DirectCast(ComboBox.Items(i), DataRowView)(ComboBox.DisplayMember), String)
            Else
                curString = DirectCast(ComboBox.Items(i), String)
            End If
            curSize = CInt(graphics.MeasureString(curString, ComboBox.Font).Width)
            If curSize > width Then
                width = curSize
            End If
        Next

        ComboBox.DropDownWidth = width
        graphics.Dispose()
    End Sub

    ''' <summary>
    ''' One color per series on the -14 path, rebuilt by vectorColor on each call.
    ''' </summary>
    Dim vtColores() As System.Drawing.Color
    ''' <summary>
    ''' Spreads numSri + 1 colors along red, yellow, green, cyan and blue; 1020 is four ramps of
    ''' 255, and paso is the step between series. With numSri = 4, paso is 255 and the colors are
    ''' (200,0,0), (255,255,0), (0,255,0), (0,255,255) and (0,0,255).
    ''' </summary>
    Public Sub vectorColor(numSri As Integer)

        ReDim vtColores(numSri)
        Dim paso As Double
        Dim RojoValor As Integer = 255
        Dim VerdeValor As Integer = 0
        Dim AzulValor As Integer = 0
        vtColores(0) = Color.FromArgb(200, VerdeValor, AzulValor)

        ' A single series keeps the dark red of index 0, and the blue end below is not set.
        If numSri = 0 Then Exit Sub
        paso = 1020 / numSri

        ' Counts how many steps fit in each ramp; each remainder carries the unused part of one
        ' ramp into the start of the next, so the spacing stays even across the joins.
        Dim RV255 As Long = Fix(255 / paso)
        Dim restoRV255 As Long = 255 - (RV255 * paso)
        Dim VA255 As Long = Fix((255 + restoRV255) / paso)
        Dim restoVA255 As Long = 255 + restoRV255 - (VA255 * paso)
        Dim AR255 As Long = Fix((255 + restoVA255) / paso)
        Dim restoAR255 As Long = 255 + restoVA255 - (AR255 * paso)
        Dim RA0 As Long = Fix((255 + restoAR255) / paso)
        Dim restoRA0 As Long = 255 + restoAR255 - (RA0 * paso)

        ' Red to yellow: green rises while red stays at 255.
        For index = 1 To RV255
            VerdeValor = paso * index
            vtColores(index) = Color.FromArgb(Fix(RojoValor), Fix(VerdeValor), Fix(AzulValor))
        Next

        VerdeValor = 255
        ' Yellow to green: red falls, offset by what the previous ramp left over.
        For index = 0 To VA255 - 1
            RojoValor = 255 - (paso - restoRV255) - (paso * index)
            vtColores(index + RV255 + 1) = Color.FromArgb(Fix(RojoValor), Fix(VerdeValor), Fix(AzulValor))
        Next

        RojoValor = 0
        ' Green to cyan: blue rises, starting from the previous ramp's leftover.
        For index = 0 To AR255 - 1
            AzulValor = (paso * (index) + paso - restoVA255)
            vtColores(index + RV255 + VA255 + 1) = Color.FromArgb(Fix(RojoValor), Fix(VerdeValor), Fix(AzulValor))
        Next

        AzulValor = 255
        ' Cyan to blue: green falls, stopping one step early because the last index is set
        ' separately.
        For index = 0 To RA0 - 2
            VerdeValor = 255 - (paso * index) - (paso - restoAR255)
            vtColores(index + RV255 + VA255 + AR255 + 1) = Color.FromArgb(Fix(RojoValor), Fix(VerdeValor), Fix(AzulValor))
        Next

        ' The last entry is fixed to pure blue, whatever the rounding of the ramps left there.
        vtColores(numSri) = Color.FromArgb(0, 0, 255)


    End Sub

#Region "cosas para la nueva imagen "
    ''' <summary>
    ''' Alternative to CB_S8_SelectedIndexChanged that fills CB_S7 with plain item strings filtered
    ''' by CB_S8's displayed text rather than its code, after BuscarRepetidos has checked for
    ''' duplicate rows.
    ''' </summary>
    Public Sub seleccionarCB()
        'Carga datos según cm8 actual
        If CB_S8.SelectedIndex <> -1 Then
            BuscarRepetidos(CB_S8.SelectedItem.ToString())

            'Cargo variables
            Dim iMaxEtiquetas = LectorDatos.DameEtiquetasDespleg.Length
            If 1 < iMaxEtiquetas Then
                Me.CB_S7.Items.Clear()
                ' Display column 0 is matched against the selected item's text, so this expects
                ' CB_S8 to hold plain strings, not bound rows.
                Dim Filtro = "[" & DT_Contenido.Columns(0).ColumnName & "]='" & CB_S8.SelectedItem & "'"
                Dim DT_Aux As DataTable = DT_Contenido.Select(Filtro).CopyToDataTable().DefaultView.ToTable(True, DT_Contenido.Columns(0).ColumnName, DT_Contenido.Columns(1).ColumnName)

                For index = 0 To DT_Aux.Rows.Count - 1
                    Me.CB_S7.Items.Add(DT_Aux.Rows(index).Item(1).ToString)
                Next
            End If


            'Limpio o reajusto indexs resto de combos
            CB_S7.SelectedIndex = -1
            CB_S6.SelectedIndex = -1
            CB_S6.Items.Clear()
            CB_S5.SelectedIndex = -1
            CB_S5.Items.Clear()
            CB_S4.SelectedIndex = -1
            CB_S4.Items.Clear()
            CB_S3.SelectedIndex = -1
            CB_S3.Items.Clear()
            CB_S2.SelectedIndex = -1
            CB_S2.Items.Clear()
            CB_S1.SelectedIndex = -1
            CB_S1.Items.Clear()

            ' Same -11 caption change as CB_S8_SelectedIndexChanged, here with literal texts
            ' instead of resources.
            If LectorDatos.CodFecha = -11 Then              ' EVALHID
                If CB_S8.Text.ToString = "Toma Demanda" Then
                    LB_S7.Text = "Nombre de la Demanda"
                    LB_S6.Text = "Nombre de la Toma"
                ElseIf CB_S8.Text.ToString = "Parametro Control" Then
                    LB_S7.Text = "Nombre del Acuífero"
                    LB_S6.Text = "Nombre del Parámetro"
                Else
                    Dim Etiq = LectorDatos.DameEtiquetasDespleg()
                    LB_S7.Text = Etiq(1)
                    LB_S6.Text = Etiq(2)

                End If
            End If

            If LectorDatos.CodFecha = -14 Then
                Me.CB_SR_Mensual.Visible = False
                Me.CB_SR_Mensual.Checked = False
                Me.CB_SR_Meses.Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Posts a warning and stops at the first pair of rows that both have nam1Colum in display
    ''' column 0 and share all remaining display texts; with CodFecha -14 matches are found but no
    ''' message is shown.
    ''' </summary>
    Public Sub BuscarRepetidos(nam1Colum As String)
        Dim MaxTamañoColDiferentes = LectorDatos.DameEtiquetasDespleg.Length
        ' Holds display columns 1 to n-1 of the reference row being compared.
        Dim vt_nomCol(MaxTamañoColDiferentes - 2) As String
        Dim trobatAnterior As Boolean = False


        'Obtengo los valores de la primera fila
        For desc As Integer = 0 To DT_Contenido.Rows.Count - 1
            ' si el primero es diferente a nam1Colum el bucle pasa al siguiente else, para que pueda sacar los valores main
            If DT_Contenido.Rows(desc).Item(0).ToString = nam1Colum Then
                For index As Integer = 0 To MaxTamañoColDiferentes - 2
                    vt_nomCol(index) = DT_Contenido.Rows(desc).Item(index + 1).ToString
                Next index

                'Busco si otras filas son similares
                For flB As Integer = desc + 1 To DT_Contenido.Rows.Count - 1
                    ' Each later row of the same type is compared column by column with the
                    ' reference row, and the first column that differs ends that comparison.
                    If DT_Contenido.Rows(flB).Item(0).ToString = nam1Colum Then
                        For indx As Integer = 0 To MaxTamañoColDiferentes - 2
                            If DT_Contenido.Rows(flB).Item(indx + 1).ToString = vt_nomCol(indx) Then
                                trobatAnterior = True
                            Else
                                trobatAnterior = False
                                Exit For
                            End If

                        Next indx
                        If trobatAnterior Then
                            If LectorDatos.CodFecha <> -14 Then
                                GrafPrincipal.CambiarMensaje = My.Resources.msgSeriesConMismoNombre2
                                Exit Sub
                            End If

                        End If

                    End If
                Next flB
            End If

        Next desc

    End Sub

#End Region

End Class
