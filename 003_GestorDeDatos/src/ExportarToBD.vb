''' <summary>
''' The host sets the initial selection, shows this control on a form, and then reads
''' DialogResultOk, CodigosResultados and BDfromProyecto.
''' </summary>
Public Class ExportarToBD
    'variables privadas
    Private mCodigoResultados As List(Of Integer)
    Private mBDfromProyecto As Boolean = True
    ''' <summary>
    ''' Stays False until Export is clicked, and nothing resets it afterwards.
    ''' </summary>
    Private mDialogResultOk As Boolean
    
    'Propiedades Publícas
    ''' <summary>
    ''' Código de los resultados a exportar.
    ''' </summary>
    ''' <remarks>El codigo se debe asignar a través de una colección que se pasa por referencia.
    '''<example><code>
    ''' 'me creo una colección con tres códigos de resultados que quiero exportar
    '''  Dim codigos As New List(Of Integer)
    '''   codigos.Add(CodigoRes.Central)
    '''   codigos.Add(CodigoRes.Embalse)
    '''   codigos.Add(CodigoRes.Demanda)
    '''   EToBD.CodigosResultados = codigos
    '''</code></example></remarks>
    Public Property CodigosResultados() As List(Of Integer)
        Get
            Return mCodigoResultados
        End Get
        Set(ByVal value As List(Of Integer))
            ' The caller's list is kept by reference and must not be Nothing, since the loop below
            ' walks it.
            mCodigoResultados = value

            ' Clear every box first so that only the codes in the new list end up ticked.
            ' Duplicate codes are harmless.
            Call UnCheckResults()

            'si le paso una colección, se marcan todos los resultados que estén en la colección
            For Each res In mCodigoResultados
                Call CheckResults(res)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Determina si la BD de destino es de DALVOLOR o externa (por el momento sólo DALVOLOR)
    ''' </summary>
    ''' <value>True=DALVOLOR, False=Externa</value>
    Public Property BDfromProyecto() As Boolean
        Get
            Return mBDfromProyecto
        End Get
        Set(ByVal value As Boolean)
            mBDfromProyecto = value
            ' Only False changes the radio selection. Checking RB_Externa also raises
            ' CheckedChanged, which shows LB_BD.
            If value = False Then
                Me.RB_Externa.Checked = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' DialogResult del formulario
    ''' </summary>
    Public ReadOnly Property DialogResultOk() As Boolean
        Get
            Return mDialogResultOk
        End Get
    End Property
    ''' <summary>
    ''' Formulario para que el usuario elija que resultados se quieren exportar
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'inialmente me creo esta colección porque es la que aparece por defecto
        Dim codigos As New List(Of Integer)

        With codigos
            .Add(CodigoRes.Arcos)
            .Add(CodigoRes.Embalse)
            .Add(CodigoRes.Demanda)
            .Add(CodigoRes.Toma)
            .Add(CodigoRes.Central)
            .Add(CodigoRes.Rio1)
            .Add(CodigoRes.Rio2)
            .Add(CodigoRes.Rio3)
            .Add(CodigoRes.Retorno)
            .Add(CodigoRes.Aporta)
            .Add(CodigoRes.Bombeo)
            .Add(CodigoRes.Recarga)
            .Add(CodigoRes.Acuifero)
            .Add(CodigoRes.ParametrosControl)
        End With

        ' Going through the property ticks all fourteen boxes, so the list and the checkboxes
        ' agree from the start.
        Me.CodigosResultados = codigos
    End Sub
    Private Sub BT_Exportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Exportar.Click
        ' A new list is built, so the list the caller passed in is left untouched. After export
        ' the getter returns this list, in checkbox order rather than the caller's order.
        mCodigoResultados = New List(Of Integer)

        'los añito a la collección desde los checkbox
        If Me.CB_Sucuencas.Checked = True Then mCodigoResultados.Add(CodigoRes.Arcos)
        If Me.CB_Embalses.Checked = True Then mCodigoResultados.Add(CodigoRes.Embalse)
        If Me.CB_Demandas.Checked = True Then mCodigoResultados.Add(CodigoRes.Demanda)
        If Me.CB_Tomas.Checked = True Then mCodigoResultados.Add(CodigoRes.Toma)
        If Me.CB_Centrales.Checked = True Then mCodigoResultados.Add(CodigoRes.Central)
        If Me.CB_rio1.Checked = True Then mCodigoResultados.Add(CodigoRes.Rio1)
        If Me.CB_rio2.Checked = True Then mCodigoResultados.Add(CodigoRes.Rio2)
        If Me.CB_rio3.Checked = True Then mCodigoResultados.Add(CodigoRes.Rio3)
        If Me.CB_Retorno.Checked = True Then mCodigoResultados.Add(CodigoRes.Retorno)
        If Me.CB_Aporta.Checked = True Then mCodigoResultados.Add(CodigoRes.Aporta)
        If Me.CB_Bombeos.Checked = True Then mCodigoResultados.Add(CodigoRes.Bombeo)
        If Me.CB_Recargas.Checked = True Then mCodigoResultados.Add(CodigoRes.Recarga)
        If Me.CB_Acuiferos.Checked = True Then mCodigoResultados.Add(CodigoRes.Acuifero)
        If Me.CB_ParamControl.Checked = True Then mCodigoResultados.Add(CodigoRes.ParametrosControl)


        'marco si es estanda o extenra
        If Me.RB_DALVOLOR.Checked = True Then
            mBDfromProyecto = True
        Else
            mBDfromProyecto = False
        End If


        'devuelvo el dialogo con OK
        mDialogResultOk = True
        ' The control must sit on a form, or ParentForm is Nothing here.
        Me.ParentForm.Close()
    End Sub
    'marco si es estanda o extenra
    Private Sub RB_Externa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Externa.CheckedChanged
        If Me.RB_Externa.Checked = True Then
            Me.LB_BD.Visible = True
        Else
            Me.LB_BD.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Codes with no matching case are ignored. This only ticks boxes and never unticks them.
    ''' </summary>
    Private Sub CheckResults(ByVal code As Integer)
        Select Case code
            Case CodigoRes.Arcos
                Me.CB_Sucuencas.Checked = True
            Case CodigoRes.Embalse
                Me.CB_Embalses.Checked = True
            Case CodigoRes.Demanda
                Me.CB_Demandas.Checked = True
            Case CodigoRes.Toma
                Me.CB_Tomas.Checked = True
            Case CodigoRes.Central
                Me.CB_Centrales.Checked = True
            Case CodigoRes.Rio1
                Me.CB_rio1.Checked = True
            Case CodigoRes.Rio2
                Me.CB_rio2.Checked = True
            Case CodigoRes.Rio3
                Me.CB_rio3.Checked = True
            Case CodigoRes.Retorno
                Me.CB_Retorno.Checked = True
            Case CodigoRes.Aporta
                Me.CB_Aporta.Checked = True
            Case CodigoRes.Bombeo
                Me.CB_Bombeos.Checked = True
            Case CodigoRes.Recarga
                Me.CB_Recargas.Checked = True
            Case CodigoRes.Acuifero
                Me.CB_Acuiferos.Checked = True
            Case CodigoRes.ParametrosControl
                Me.CB_ParamControl.Checked = True
        End Select
    End Sub
    Private Sub UnCheckResults()
        Me.CB_Sucuencas.Checked = False
        Me.CB_Embalses.Checked = False
        Me.CB_Demandas.Checked = False
        Me.CB_Tomas.Checked = False
        Me.CB_Centrales.Checked = False
        Me.CB_rio1.Checked = False
        Me.CB_rio2.Checked = False
        Me.CB_rio3.Checked = False
        Me.CB_Retorno.Checked = False
        Me.CB_Aporta.Checked = False
        Me.CB_Bombeos.Checked = False
        Me.CB_Recargas.Checked = False
        Me.CB_Acuiferos.Checked = False
        Me.CB_ParamControl.Checked = False
    End Sub
End Class
