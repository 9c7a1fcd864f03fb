Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Public Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("AquivalWin.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Enum_Almacenamiento() As String
            Get
                Return ResourceManager.GetString("Enum_Almacenamiento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_Bombeo() As String
            Get
                Return ResourceManager.GetString("Enum_Bombeo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_CondicionContornoTipo() As String
            Get
                Return ResourceManager.GetString("Enum_CondicionContornoTipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_CondicionDirichlet() As String
            Get
                Return ResourceManager.GetString("Enum_CondicionDirichlet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_NivelMedio() As String
            Get
                Return ResourceManager.GetString("Enum_NivelMedio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_ParamControl() As String
            Get
                Return ResourceManager.GetString("Enum_ParamControl", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_Permeabilidad() As String
            Get
                Return ResourceManager.GetString("Enum_Permeabilidad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_PropHidraulica() As String
            Get
                Return ResourceManager.GetString("Enum_PropHidraulica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_Recarga() As String
            Get
                Return ResourceManager.GetString("Enum_Recarga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_SuperficieAgotamiento() As String
            Get
                Return ResourceManager.GetString("Enum_SuperficieAgotamiento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enum_TipoCelda() As String
            Get
                Return ResourceManager.GetString("Enum_TipoCelda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help1() As String
            Get
                Return ResourceManager.GetString("Help1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help2() As String
            Get
                Return ResourceManager.GetString("Help2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help3() As String
            Get
                Return ResourceManager.GetString("Help3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help4() As String
            Get
                Return ResourceManager.GetString("Help4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help5() As String
            Get
                Return ResourceManager.GetString("Help5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help6() As String
            Get
                Return ResourceManager.GetString("Help6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help7() As String
            Get
                Return ResourceManager.GetString("Help7", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Aquival() As String
            Get
                Return ResourceManager.GetString("Label_Aquival", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_Abierto() As String
            Get
                Return ResourceManager.GetString("msg_Abierto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_Calculando() As String
            Get
                Return ResourceManager.GetString("msg_Calculando", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_CalculoAutovalores() As String
            Get
                Return ResourceManager.GetString("msg_CalculoAutovalores", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_CalculoMatrices() As String
            Get
                Return ResourceManager.GetString("msg_CalculoMatrices", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_CalculoMatricesAutovalores() As String
            Get
                Return ResourceManager.GetString("msg_CalculoMatricesAutovalores", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_CalculoRealizado() As String
            Get
                Return ResourceManager.GetString("msg_CalculoRealizado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_Cancelado() As String
            Get
                Return ResourceManager.GetString("msg_Cancelado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_CeldaInactiva() As String
            Get
                Return ResourceManager.GetString("msg_CeldaInactiva", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_DebeDefinirModelo() As String
            Get
                Return ResourceManager.GetString("msg_DebeDefinirModelo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_DebeGuardar() As String
            Get
                Return ResourceManager.GetString("msg_DebeGuardar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_ErrorAbrir() As String
            Get
                Return ResourceManager.GetString("msg_ErrorAbrir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_ErrorGuardar() As String
            Get
                Return ResourceManager.GetString("msg_ErrorGuardar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_GeometriaNoActualizada() As String
            Get
                Return ResourceManager.GetString("msg_GeometriaNoActualizada", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_GeometriaNoValida() As String
            Get
                Return ResourceManager.GetString("msg_GeometriaNoValida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_Guardado() As String
            Get
                Return ResourceManager.GetString("msg_Guardado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_GuardarCambios() As String
            Get
                Return ResourceManager.GetString("msg_GuardarCambios", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_MatrizVacia() As String
            Get
                Return ResourceManager.GetString("msg_MatrizVacia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_ModeloCorrecto() As String
            Get
                Return ResourceManager.GetString("msg_ModeloCorrecto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_NoAquival210() As String
            Get
                Return ResourceManager.GetString("msg_NoAquival210", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_NombreValidoAccElem() As String
            Get
                Return ResourceManager.GetString("msg_NombreValidoAccElem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_NombreValidoParamContr() As String
            Get
                Return ResourceManager.GetString("msg_NombreValidoParamContr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_NoVisor() As String
            Get
                Return ResourceManager.GetString("msg_NoVisor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_SerieNoValida() As String
            Get
                Return ResourceManager.GetString("msg_SerieNoValida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_SinAccionesElementales() As String
            Get
                Return ResourceManager.GetString("msg_SinAccionesElementales", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_SinCeldasActivas() As String
            Get
                Return ResourceManager.GetString("msg_SinCeldasActivas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_SinParamControl() As String
            Get
                Return ResourceManager.GetString("msg_SinParamControl", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_SinSerieRecarga() As String
            Get
                Return ResourceManager.GetString("msg_SinSerieRecarga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_ValidacionCorrecta() As String
            Get
                Return ResourceManager.GetString("msg_ValidacionCorrecta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_ValidacionEscrita() As String
            Get
                Return ResourceManager.GetString("msg_ValidacionEscrita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_ValorNoValido() As String
            Get
                Return ResourceManager.GetString("msg_ValorNoValido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFD_Filtro() As String
            Get
                Return ResourceManager.GetString("OFD_Filtro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFD_Titulo() As String
            Get
                Return ResourceManager.GetString("OFD_Titulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SFD_Titulo() As String
            Get
                Return ResourceManager.GetString("SFD_Titulo", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_Geometria() As String
            Get
                Return ResourceManager.GetString("Tab_Geometria", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_Caracterizacion() As String
            Get
                Return ResourceManager.GetString("Tab_Caracterizacion", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_PropHidraulicas() As String
            Get
                Return ResourceManager.GetString("Tab_PropHidraulicas", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_Contorno() As String
            Get
                Return ResourceManager.GetString("Tab_Contorno", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_AccionesElementales() As String
            Get
                Return ResourceManager.GetString("Tab_AccionesElementales", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_ParamControl() As String
            Get
                Return ResourceManager.GetString("Tab_ParamControl", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Tab_Simulacion() As String
            Get
                Return ResourceManager.GetString("Tab_Simulacion", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Nuevo() As String
            Get
                Return ResourceManager.GetString("Btn_Nuevo", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Abrir() As String
            Get
                Return ResourceManager.GetString("Btn_Abrir", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Guardar() As String
            Get
                Return ResourceManager.GetString("Btn_Guardar", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_GuardarComo() As String
            Get
                Return ResourceManager.GetString("Btn_GuardarComo", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Calculo1() As String
            Get
                Return ResourceManager.GetString("Btn_Calculo1", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Calculo2() As String
            Get
                Return ResourceManager.GetString("Btn_Calculo2", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Calculo3() As String
            Get
                Return ResourceManager.GetString("Btn_Calculo3", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Calculo0() As String
            Get
                Return ResourceManager.GetString("Btn_Calculo0", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_ValidarTodo() As String
            Get
                Return ResourceManager.GetString("Btn_ValidarTodo", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Resultados() As String
            Get
                Return ResourceManager.GetString("Btn_Resultados", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Colorear() As String
            Get
                Return ResourceManager.GetString("Btn_Colorear", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Definir() As String
            Get
                Return ResourceManager.GetString("Btn_Definir", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Actualizar() As String
            Get
                Return ResourceManager.GetString("Btn_Actualizar", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Validar() As String
            Get
                Return ResourceManager.GetString("Btn_Validar", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Ayuda() As String
            Get
                Return ResourceManager.GetString("Btn_Ayuda", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Anyadir() As String
            Get
                Return ResourceManager.GetString("Btn_Anyadir", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Btn_Borrar() As String
            Get
                Return ResourceManager.GetString("Btn_Borrar", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Filas() As String
            Get
                Return ResourceManager.GetString("Label_Filas", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Columnas() As String
            Get
                Return ResourceManager.GetString("Label_Columnas", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Capas() As String
            Get
                Return ResourceManager.GetString("Label_Capas", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Capa() As String
            Get
                Return ResourceManager.GetString("Label_Capa", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Nombre() As String
            Get
                Return ResourceManager.GetString("Label_Nombre", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Tipo() As String
            Get
                Return ResourceManager.GetString("Label_Tipo", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_SerieRecarga() As String
            Get
                Return ResourceManager.GetString("Label_SerieRecarga", resourceCulture)
            End Get
        End Property

        Public ReadOnly Property Label_Transitorio() As String
            Get
                Return ResourceManager.GetString("Label_Transitorio", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
