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
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Visor_Graficos_DALVOLOR.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property AbrirArchiv() As String
            Get
                Return ResourceManager.GetString("AbrirArchiv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArchivoNoExiste() As String
            Get
                Return ResourceManager.GetString("ArchivoNoExiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Atencion() As String
            Get
                Return ResourceManager.GetString("Atencion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BorrarSerie() As String
            Get
                Return ResourceManager.GetString("BorrarSerie", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BorrarTodasSeries() As String
            Get
                Return ResourceManager.GetString("BorrarTodasSeries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property botonExportando() As String
            Get
                Return ResourceManager.GetString("botonExportando", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property botonExportar() As String
            Get
                Return ResourceManager.GetString("botonExportar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property botonGenerando() As String
            Get
                Return ResourceManager.GetString("botonGenerando", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property botonGenerar() As String
            Get
                Return ResourceManager.GetString("botonGenerar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property datosFechas() As String
            Get
                Return ResourceManager.GetString("datosFechas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeseaBorrar() As String
            Get
                Return ResourceManager.GetString("DeseaBorrar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeseaBorrar2() As String
            Get
                Return ResourceManager.GetString("DeseaBorrar2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtAbr() As String
            Get
                Return ResourceManager.GetString("dtAbr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtAgo() As String
            Get
                Return ResourceManager.GetString("dtAgo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtCriterio() As String
            Get
                Return ResourceManager.GetString("dtCriterio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtDic() As String
            Get
                Return ResourceManager.GetString("dtDic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtEne() As String
            Get
                Return ResourceManager.GetString("dtEne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtFallos() As String
            Get
                Return ResourceManager.GetString("dtFallos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtFeb() As String
            Get
                Return ResourceManager.GetString("dtFeb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtFecha() As String
            Get
                Return ResourceManager.GetString("dtFecha", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtJul() As String
            Get
                Return ResourceManager.GetString("dtJul", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtJun() As String
            Get
                Return ResourceManager.GetString("dtJun", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtMar() As String
            Get
                Return ResourceManager.GetString("dtMar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtMay() As String
            Get
                Return ResourceManager.GetString("dtMay", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtNov() As String
            Get
                Return ResourceManager.GetString("dtNov", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtOct() As String
            Get
                Return ResourceManager.GetString("dtOct", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtSep() As String
            Get
                Return ResourceManager.GetString("dtSep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtTotal() As String
            Get
                Return ResourceManager.GetString("dtTotal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dtUnidades() As String
            Get
                Return ResourceManager.GetString("dtUnidades", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Nombre_de_la_Demanda() As String
            Get
                Return ResourceManager.GetString("etiq_Nombre_de_la_Demanda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Nombre_de_la_Toma() As String
            Get
                Return ResourceManager.GetString("etiq_Nombre_de_la_Toma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Nombre_del_Acuífero() As String
            Get
                Return ResourceManager.GetString("etiq_Nombre_del_Acuífero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Nombre_del_Parámetro() As String
            Get
                Return ResourceManager.GetString("etiq_Nombre_del_Parámetro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltaEje() As String
            Get
                Return ResourceManager.GetString("FaltaEje", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltaResult() As String
            Get
                Return ResourceManager.GetString("FaltaResult", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltaTipoCurva() As String
            Get
                Return ResourceManager.GetString("FaltaTipoCurva", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltaTipoLinea() As String
            Get
                Return ResourceManager.GetString("FaltaTipoLinea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltaTipoPunto() As String
            Get
                Return ResourceManager.GetString("FaltaTipoPunto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterProyect() As String
            Get
                Return ResourceManager.GetString("FilterProyect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoArchoIncorr() As String
            Get
                Return ResourceManager.GetString("FormatoArchoIncorr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoFecha() As String
            Get
                Return ResourceManager.GetString("FormatoFecha", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoFechaInc() As String
            Get
                Return ResourceManager.GetString("FormatoFechaInc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guardar() As String
            Get
                Return ResourceManager.GetString("Guardar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GuardarProyecto() As String
            Get
                Return ResourceManager.GetString("GuardarProyecto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineaL() As String
            Get
                Return ResourceManager.GetString("LineaL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineaP() As String
            Get
                Return ResourceManager.GetString("LineaP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineaR() As String
            Get
                Return ResourceManager.GetString("LineaR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineaRP() As String
            Get
                Return ResourceManager.GetString("LineaRP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineaRPP() As String
            Get
                Return ResourceManager.GetString("LineaRPP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MostrarEdicionDesdeVer() As String
            Get
                Return ResourceManager.GetString("MostrarEdicionDesdeVer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgDesplegableSinDatos() As String
            Get
                Return ResourceManager.GetString("msgDesplegableSinDatos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgNoResultadosCombinacion() As String
            Get
                Return ResourceManager.GetString("msgNoResultadosCombinacion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgNoResultadosNudo() As String
            Get
                Return ResourceManager.GetString("msgNoResultadosNudo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgNoResultadosTipo() As String
            Get
                Return ResourceManager.GetString("msgNoResultadosTipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgNoResultadoTipoGescal() As String
            Get
                Return ResourceManager.GetString("msgNoResultadoTipoGescal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgSeriesConMismoNombre() As String
            Get
                Return ResourceManager.GetString("msgSeriesConMismoNombre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgSeriesConMismoNombre2() As String
            Get
                Return ResourceManager.GetString("msgSeriesConMismoNombre2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgYaSerieAnyadida() As String
            Get
                Return ResourceManager.GetString("msgYaSerieAnyadida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoBarrasResto() As String
            Get
                Return ResourceManager.GetString("NoBarrasResto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoCopiado() As String
            Get
                Return ResourceManager.GetString("NoCopiado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoInfoGuardar() As String
            Get
                Return ResourceManager.GetString("NoInfoGuardar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoManual() As String
            Get
                Return ResourceManager.GetString("NoManual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NombreRequerido() As String
            Get
                Return ResourceManager.GetString("NombreRequerido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NomGuardImagen() As String
            Get
                Return ResourceManager.GetString("NomGuardImagen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NomGuardPlantilla() As String
            Get
                Return ResourceManager.GetString("NomGuardPlantilla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NomGuardProyect() As String
            Get
                Return ResourceManager.GetString("NomGuardProyect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NomSerRep() As String
            Get
                Return ResourceManager.GetString("NomSerRep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoReconoceComandos() As String
            Get
                Return ResourceManager.GetString("NoReconoceComandos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoSerieEditar() As String
            Get
                Return ResourceManager.GetString("NoSerieEditar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoSeriesExportar() As String
            Get
                Return ResourceManager.GetString("NoSeriesExportar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoSeriesRepres() As String
            Get
                Return ResourceManager.GetString("NoSeriesRepres", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObserIncorr() As String
            Get
                Return ResourceManager.GetString("ObserIncorr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObserIncorr2() As String
            Get
                Return ResourceManager.GetString("ObserIncorr2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PlantIncorr() As String
            Get
                Return ResourceManager.GetString("PlantIncorr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProblemRefreshGraf() As String
            Get
                Return ResourceManager.GetString("ProblemRefreshGraf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReiniciarIdioma() As String
            Get
                Return ResourceManager.GetString("ReiniciarIdioma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RepresentarObservados() As String
            Get
                Return ResourceManager.GetString("RepresentarObservados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResultObservados() As String
            Get
                Return ResourceManager.GetString("ResultObservados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SeleccionarProyect() As String
            Get
                Return ResourceManager.GetString("SeleccionarProyect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SeleccionePlantilla() As String
            Get
                Return ResourceManager.GetString("SeleccionePlantilla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Parámetro_Control() As String
            Get
                Return ResourceManager.GetString("simTE_Parámetro_Control", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Toma_Demanda() As String
            Get
                Return ResourceManager.GetString("simTE_Toma_Demanda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tabObservadosSimges() As String
            Get
                Return ResourceManager.GetString("tabObservadosSimges", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tabSimulados() As String
            Get
                Return ResourceManager.GetString("tabSimulados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TipoLinea() As String
            Get
                Return ResourceManager.GetString("TipoLinea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TipoPunto() As String
            Get
                Return ResourceManager.GetString("TipoPunto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property titFallosMensual() As String
            Get
                Return ResourceManager.GetString("titFallosMensual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloAnyo() As String
            Get
                Return ResourceManager.GetString("tituloAnyo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloDeficit() As String
            Get
                Return ResourceManager.GetString("tituloDeficit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloForm() As String
            Get
                Return ResourceManager.GetString("tituloForm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloNoExcedencia() As String
            Get
                Return ResourceManager.GetString("tituloNoExcedencia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloProbabilidad() As String
            Get
                Return ResourceManager.GetString("tituloProbabilidad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloPromedio() As String
            Get
                Return ResourceManager.GetString("tituloPromedio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property titulosSeriesAcumuladas() As String
            Get
                Return ResourceManager.GetString("titulosSeriesAcumuladas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloTablaValores() As String
            Get
                Return ResourceManager.GetString("tituloTablaValores", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloValor() As String
            Get
                Return ResourceManager.GetString("tituloValor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tituloVolumen() As String
            Get
                Return ResourceManager.GetString("tituloVolumen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltip_add() As String
            Get
                Return ResourceManager.GetString("tooltip_add", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltip_sustituir() As String
            Get
                Return ResourceManager.GetString("tooltip_sustituir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipFalloMax10Anual() As String
            Get
                Return ResourceManager.GetString("tooltipFalloMax10Anual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipFalloMax2Anual() As String
            Get
                Return ResourceManager.GetString("tooltipFalloMax2Anual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipFalloMaxAnual() As String
            Get
                Return ResourceManager.GetString("tooltipFalloMaxAnual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipfallosPH() As String
            Get
                Return ResourceManager.GetString("tooltipfallosPH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipIPHanual() As String
            Get
                Return ResourceManager.GetString("tooltipIPHanual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipIPHmensual() As String
            Get
                Return ResourceManager.GetString("tooltipIPHmensual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipMax2Meses() As String
            Get
                Return ResourceManager.GetString("tooltipMax2Meses", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tooltipMaxDMes() As String
            Get
                Return ResourceManager.GetString("tooltipMaxDMes", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
