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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GestorDeDatos.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property codigoErroneo() As String
            Get
                Return ResourceManager.GetString("codigoErroneo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ComprubeFormatoAdecuado() As String
            Get
                Return ResourceManager.GetString("ComprubeFormatoAdecuado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property creandoExcel() As String
            Get
                Return ResourceManager.GetString("creandoExcel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property crearActualizarGD() As String
            Get
                Return ResourceManager.GetString("crearActualizarGD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorBorrarResultadosPrevios() As String
            Get
                Return ResourceManager.GetString("errorBorrarResultadosPrevios", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorCopiaBDdefecto() As String
            Get
                Return ResourceManager.GetString("errorCopiaBDdefecto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorCopiaGDgescal() As String
            Get
                Return ResourceManager.GetString("errorCopiaGDgescal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorCreacionGD() As String
            Get
                Return ResourceManager.GetString("errorCreacionGD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorEnArchivo() As String
            Get
                Return ResourceManager.GetString("ErrorEnArchivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorEnLectAbscisas() As String
            Get
                Return ResourceManager.GetString("errorEnLectAbscisas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorEnLecturaEtiqueta() As String
            Get
                Return ResourceManager.GetString("ErrorEnLecturaEtiqueta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorEscribirResultsBD() As String
            Get
                Return ResourceManager.GetString("errorEscribirResultsBD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorExcelAbierto() As String
            Get
                Return ResourceManager.GetString("errorExcelAbierto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorExcelGD() As String
            Get
                Return ResourceManager.GetString("errorExcelGD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorFormatoFechaGD() As String
            Get
                Return ResourceManager.GetString("errorFormatoFechaGD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorLectDesplegables() As String
            Get
                Return ResourceManager.GetString("errorLectDesplegables", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorMatrizSeries() As String
            Get
                Return ResourceManager.GetString("errorMatrizSeries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorOpenBDproyecto() As String
            Get
                Return ResourceManager.GetString("errorOpenBDproyecto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorOpenBDresultados() As String
            Get
                Return ResourceManager.GetString("errorOpenBDresultados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorPrerparaBDresultados() As String
            Get
                Return ResourceManager.GetString("errorPrerparaBDresultados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorProcesamientoResultados() As String
            Get
                Return ResourceManager.GetString("errorProcesamientoResultados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorValorGD() As String
            Get
                Return ResourceManager.GetString("errorValorGD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorValorSeries() As String
            Get
                Return ResourceManager.GetString("errorValorSeries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property escribiendoEtiqueta() As String
            Get
                Return ResourceManager.GetString("escribiendoEtiqueta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiNameSimulado() As String
            Get
                Return ResourceManager.GetString("etiNameSimulado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Nombre_de_Elemento() As String
            Get
                Return ResourceManager.GetString("etiq_Nombre_de_Elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Tipo_de_Elemento() As String
            Get
                Return ResourceManager.GetString("etiq_Tipo_de_Elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiq_Tipo_de_Resultado() As String
            Get
                Return ResourceManager.GetString("etiq_Tipo_de_Resultado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiqObligatoria() As String
            Get
                Return ResourceManager.GetString("etiqObligatoria", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property etiSimulados() As String
            Get
                Return ResourceManager.GetString("etiSimulados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTE_SubCuenca() As String
            Get
                Return ResourceManager.GetString("evalTE_SubCuenca", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTR_Escorrentia_Subterranea() As String
            Get
                Return ResourceManager.GetString("evalTR_Escorrentia_Subterranea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTR_Escorrentia_Superficial() As String
            Get
                Return ResourceManager.GetString("evalTR_Escorrentia_Superficial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTR_Evapotranspiracion() As String
            Get
                Return ResourceManager.GetString("evalTR_Evapotranspiracion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTR_Infiltracion() As String
            Get
                Return ResourceManager.GetString("evalTR_Infiltracion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTR_Precipitacion_Efectiva() As String
            Get
                Return ResourceManager.GetString("evalTR_Precipitacion_Efectiva", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property evalTR_Precipitacion_Liquida() As String
            Get
                Return ResourceManager.GetString("evalTR_Precipitacion_Liquida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property exportacionCompletaSIMGES() As String
            Get
                Return ResourceManager.GetString("exportacionCompletaSIMGES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property exportandoGarantías() As String
            Get
                Return ResourceManager.GetString("exportandoGarantías", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property exportandoResultados() As String
            Get
                Return ResourceManager.GetString("exportandoResultados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltaInfoFecha() As String
            Get
                Return ResourceManager.GetString("FaltaInfoFecha", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FaltanCodigos() As String
            Get
                Return ResourceManager.GetString("FaltanCodigos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoFechaNoProgramado() As String
            Get
                Return ResourceManager.GetString("FormatoFechaNoProgramado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property formatoFechaObs() As String
            Get
                Return ResourceManager.GetString("formatoFechaObs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatoObservadosGD() As String
            Get
                Return ResourceManager.GetString("FormatoObservadosGD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GDactualizado() As String
            Get
                Return ResourceManager.GetString("GDactualizado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gesTE_Embalse_Hip() As String
            Get
                Return ResourceManager.GetString("gesTE_Embalse_Hip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lbFecha() As String
            Get
                Return ResourceManager.GetString("lbFecha", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lbSemana() As String
            Get
                Return ResourceManager.GetString("lbSemana", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property menosNombresDesplegable() As String
            Get
                Return ResourceManager.GetString("menosNombresDesplegable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgAtencion() As String
            Get
                Return ResourceManager.GetString("msgAtencion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgDatosObservados() As String
            Get
                Return ResourceManager.GetString("msgDatosObservados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgIndicarEtiqueta() As String
            Get
                Return ResourceManager.GetString("msgIndicarEtiqueta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoArchivoSeries() As String
            Get
                Return ResourceManager.GetString("NoArchivoSeries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property noBDGDactualizar() As String
            Get
                Return ResourceManager.GetString("noBDGDactualizar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoCoincidenciaCodigos() As String
            Get
                Return ResourceManager.GetString("NoCoincidenciaCodigos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoCoincidenciaFechasSeries() As String
            Get
                Return ResourceManager.GetString("NoCoincidenciaFechasSeries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoCoincidenciaTitulos() As String
            Get
                Return ResourceManager.GetString("NoCoincidenciaTitulos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property noFoundObservados() As String
            Get
                Return ResourceManager.GetString("noFoundObservados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nomAnyo() As String
            Get
                Return ResourceManager.GetString("nomAnyo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nomMes() As String
            Get
                Return ResourceManager.GetString("nomMes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoResultadosExportar() As String
            Get
                Return ResourceManager.GetString("NoResultadosExportar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoSerieRepresentar() As String
            Get
                Return ResourceManager.GetString("NoSerieRepresentar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property numColumnResultados() As String
            Get
                Return ResourceManager.GetString("numColumnResultados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property preparandoBDexportar() As String
            Get
                Return ResourceManager.GetString("preparandoBDexportar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property preparandoGarantías() As String
            Get
                Return ResourceManager.GetString("preparandoGarantías", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property preparandoResuladosExportar() As String
            Get
                Return ResourceManager.GetString("preparandoResuladosExportar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resultadosNoOrganizados() As String
            Get
                Return ResourceManager.GetString("resultadosNoOrganizados", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Acuifero() As String
            Get
                Return ResourceManager.GetString("simTE_Acuifero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Alarma_Restriccion() As String
            Get
                Return ResourceManager.GetString("simTE_Alarma_Restriccion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Aportacion() As String
            Get
                Return ResourceManager.GetString("simTE_Aportacion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Bombeo_adicional() As String
            Get
                Return ResourceManager.GetString("simTE_Bombeo_adicional", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Demanda() As String
            Get
                Return ResourceManager.GetString("simTE_Demanda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Embalse() As String
            Get
                Return ResourceManager.GetString("simTE_Embalse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Hidroelectrica() As String
            Get
                Return ResourceManager.GetString("simTE_Hidroelectrica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Parametro_Control() As String
            Get
                Return ResourceManager.GetString("simTE_Parametro_Control", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Recarga_artificial() As String
            Get
                Return ResourceManager.GetString("simTE_Recarga_artificial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Retorno() As String
            Get
                Return ResourceManager.GetString("simTE_Retorno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Rio_T1() As String
            Get
                Return ResourceManager.GetString("simTE_Rio_T1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Rio_T2() As String
            Get
                Return ResourceManager.GetString("simTE_Rio_T2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Rio_T3() As String
            Get
                Return ResourceManager.GetString("simTE_Rio_T3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Rio_T4() As String
            Get
                Return ResourceManager.GetString("simTE_Rio_T4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Rio_T5() As String
            Get
                Return ResourceManager.GetString("simTE_Rio_T5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTE_Toma_Demanda() As String
            Get
                Return ResourceManager.GetString("simTE_Toma_Demanda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Altura_m() As String
            Get
                Return ResourceManager.GetString("simTR_Altura_m", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Aportación() As String
            Get
                Return ResourceManager.GetString("simTR_Aportación", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Bombeo() As String
            Get
                Return ResourceManager.GetString("simTR_Bombeo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Caudal() As String
            Get
                Return ResourceManager.GetString("simTR_Caudal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Cota() As String
            Get
                Return ResourceManager.GetString("simTR_Cota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Deficit() As String
            Get
                Return ResourceManager.GetString("simTR_Deficit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Demanda() As String
            Get
                Return ResourceManager.GetString("simTR_Demanda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Evaporacion() As String
            Get
                Return ResourceManager.GetString("simTR_Evaporacion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Filtracion() As String
            Get
                Return ResourceManager.GetString("simTR_Filtracion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Prod_GWh() As String
            Get
                Return ResourceManager.GetString("simTR_Prod_GWh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Q_entrada() As String
            Get
                Return ResourceManager.GetString("simTR_Q_entrada", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Q_Maximo() As String
            Get
                Return ResourceManager.GetString("simTR_Q_Maximo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Q_Objetivo() As String
            Get
                Return ResourceManager.GetString("simTR_Q_Objetivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Q_Turbinado() As String
            Get
                Return ResourceManager.GetString("simTR_Q_Turbinado", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Recarga() As String
            Get
                Return ResourceManager.GetString("simTR_Recarga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Recarga_neta() As String
            Get
                Return ResourceManager.GetString("simTR_Recarga_neta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Restriccion() As String
            Get
                Return ResourceManager.GetString("simTR_Restriccion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Sueltas() As String
            Get
                Return ResourceManager.GetString("simTR_Sueltas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Sum_Subterraneo() As String
            Get
                Return ResourceManager.GetString("simTR_Sum_Subterraneo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Sum_Superficial() As String
            Get
                Return ResourceManager.GetString("simTR_Sum_Superficial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Vertido() As String
            Get
                Return ResourceManager.GetString("simTR_Vertido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simTR_Volumen() As String
            Get
                Return ResourceManager.GetString("simTR_Volumen", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
