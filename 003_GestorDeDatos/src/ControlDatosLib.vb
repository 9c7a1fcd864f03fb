' Reads a tagged results file into series label tables, code tables and a numeric value matrix
' with matching x-axis values. It can also read an observed file that is checked against the
' simulated one, export results to a database and build a spreadsheet report. Assigning
' RutaArchivResult stores the path and calls LecturaDeArchivo, which runs LecturaDetallada; that
' reads the header tags, gets the x-column count from ConfigTabla and ends with LecturaValores.
' The simulated read must come first, because it clears both data sets and the observed read
' checks its date code against the CodFecha and numColumFech that read left. Failures show a
' message box and set LecturaCorrecta to False instead of throwing.
Imports System.IO

Public Class ControlDatosLib

	''' <summary>
	''' Series kinds stored in TipoSerie. ConfigTabla chooses one for each negative date code, and
	''' reads with non-negative codes fall back to SerieString.
	''' </summary>
	Public Enum TipoSeries
		SerieDiaria = 1
		SerieMensual = 2
		SerieAnual = 3
		SerieHoraria = 4
		SerieString = 5
	End Enum
	''' <summary>
	''' Selects the kind of read in LecturaDeArchivo: 0 reads the simulated file and 1 reads the
	''' observed file. Any other value makes LecturaDeArchivo do nothing.
	''' </summary>
	Public CodObser As Integer
	'variable LECT_CORRECTA indica si el objeto se ha podido instanciar de forma correcta
	Dim RutaArchiv As String = ""
	''' <summary>
	''' Set to True as soon as the wrapped file text parses, and set back to False by every failure
	''' path in the readers.
	''' </summary>
	Dim LectCorrecta As Boolean = False
	Public observados As Boolean = False
	''' <summary>
	''' Set as a side effect of ConfigTabla, forced to SerieString for codes of zero or more, and
	''' also set to SerieString by LecturaValores when joined label columns do not form a date.
	''' </summary>
	Public TipoSerie As TipoSeries
	''' <summary>
	''' Date-format code from the simulated file's CONFIGTABLA tag. Negative codes are looked up in
	''' ConfigTabla, 0 numbers the rows 1 to n, and positive codes count label columns plus series
	''' columns. This field is not reset between reads.
	''' </summary>
	Public CodFecha As Integer = 0
	Public CodFecha_Obs As Integer = 0
	''' <summary>
	''' Numeric values of the simulated read, indexed as (series, time step). LecturaValores fills
	''' it, and DameSerie reads it.
	''' </summary>
	Public MatrixValores(,) As Double
	Public MatrixValores_Obs(,) As Double
	Public refrescar As Boolean = False ' para saber si la lectura la hace Grafex o GenerDeld
	Public fromDALVOLOR As Boolean
	Public rutaEscenario As String = "" 'para que los botones funcionen cuando se ejecuta Grafex independiente de Aquatool
	Public rutaBDAQT As String = "" 'para que los botones funcionen cuando se ejecuta Grafex independiente de Aquatool
	Public CodEscenario As Integer = -1
	Friend LectorComand As New LectorXML
	Dim TituloVentana As String = "eGraf"
	Dim TituloEjeX As String = ""
	''' <summary>
	''' Number of leading label (x) columns at the start of each TITULOS line, CODELEMENTOS line and
	''' data row. Values in these columns are kept as text, and the columns after them are parsed as
	''' numbers.
	''' </summary>
	Dim numColumFech As Integer = 0
	''' <summary>
	''' Number of series from NUMEROSERIES. It sizes the titles array and is checked against the
	''' column count of TITULOS and of the data rows.
	''' </summary>
	Dim numResult As Integer
	''' <summary>
	''' Label level names. They become the column names of DT_Datos_Series (or of its observed
	''' twin), one per CONFIGTITULOS entry, or the single name "Series" when that tag is missing.
	''' </summary>
	Dim etiqDesplegables(), etiqDesplegables_Obs() As String
	Dim rutaArchivoValores As String
	Dim SerieTabla As Boolean = False
	''' <summary>
	''' One row per series and one column per label level, filled from the quoted names in TITULOS.
	''' </summary>
	Dim DT_Datos_Series As New DataTable("Desplegables")
	''' <summary>
	''' Same shape as DT_Datos_Series but with Int32 codes, taken from CODELEMENTOS or numbered from
	''' the distinct labels.
	''' </summary>
	Dim DT_Datos_Codigos As New DataTable("Codigos")
	Dim DT_Garantias As New DataTable("Garantias")
	''' <summary>
	''' Left untyped because LecturaValores stores a Double, Date or String array here depending on
	''' the date code. Its Length is therefore resolved late-bound.
	''' </summary>
	Dim Abcisas
	''' <summary>
	''' Text parts of each x value, indexed as (label column, time step). Callers such as the export
	''' read month and year from it.
	''' </summary>
	Dim Abcisas_Separadas(,) As String
	Dim vectorvaloresX() As String
	Dim vectMeses(0) As String 'solo en SerieMensual y mensual
	Dim SerieTabla_Obs As Boolean = False
	Dim DT_Datos_Series_Obs As New DataTable("Desplegables_Obs")
	Dim DT_Datos_CodigosObserv As New DataTable("Codigos_Obs")
	Dim DT_GarantiasObserv As New DataTable("Garantias_Obs")
	Dim rutaArchivoValores_Obs As String
	''' <summary>
	''' Names of the leading label columns. For the monthly codes they are resource names for month
	''' and year; DameTitulosAcumula returns this array.
	''' </summary>
	Dim NomAcum() As String
	Dim Abcisas_Obs
	Dim Abcisas_Separadas_Obs(,) As String
	''' <summary>
	''' Start and end year and month read from ANIINI, MESINI, ANIFIN and MESFIN. They are required
	''' for codes -17 to -11, and the monthly x values are generated from them.
	''' </summary>
	Dim Aniini As Integer = 0
	Dim mesini As Integer = 0
	Dim anifin As Integer = 0
	Dim mesfin As Integer = 0
	''' <summary>
	''' Date codes saved at the end of each CONFIGTABLA step. A refresh read reuses them instead of
	''' showing the format dialog again.
	''' </summary>
	Dim Cod_fec_Refresh As Integer = 0
	Dim Cod_fecObs_Refresh As Integer = 0

	' Stores original culture and formatting settings before changing them in the constructor
	Dim originalculture As String = My.Application.Culture.Name
	''' <summary>
	''' Field initializers run before the constructor body changes the culture, so these keep the
	''' user's own separators. The CSV files written for database import use originalListSeparator
	''' as the delimiter.
	''' </summary>
	Dim originalDecimalSeparator = My.Application.Culture.NumberFormat.NumberDecimalSeparator
	Dim originalListSeparator = My.Application.Culture.TextInfo.ListSeparator

	Public Sub New()
		My.Application.ChangeCulture("en-GB")

		My.Application.Culture.NumberFormat.NumberDecimalSeparator = "."
		My.Application.Culture.NumberFormat.NumberGroupSeparator = ","
		My.Application.Culture.TextInfo.ListSeparator = ";"

		CreaDiccionario()
	End Sub

	''' <summary>
	''' Restores the culture by the name captured at construction, so the host gets its locale back
	''' after reading.
	''' </summary>
	Public Sub Close()
		' Restore original culture before closing
		My.Application.ChangeCulture(originalculture)
	End Sub

	''' <summary>
	''' Any value other than "es" falls back to en-GB. In both cases the separators are forced again
	''' so that parsing after a language switch matches what the constructor set up.
	''' </summary>
	Public Sub CambiarIdioma(ByVal culture As String)
		If culture = "es" Then
			My.Application.ChangeCulture(culture)
		Else
			My.Application.ChangeCulture("en-GB")
		End If

		My.Application.Culture.NumberFormat.NumberDecimalSeparator = "."
		My.Application.Culture.NumberFormat.NumberGroupSeparator = ","
		My.Application.Culture.TextInfo.ListSeparator = ";"
	End Sub

	''' <summary>
	''' Indexed write-only property: setting it stores the path and the code and then reads the file
	''' at once. For example, obj.RutaArchivResult(1) = path reads an observed file, and the caller
	''' checks LecturaCorrecta afterwards.
	''' </summary>
	Public WriteOnly Property RutaArchivResult(Optional ByVal Cod As Integer = 0) As String
		Set(ByVal value As String)
			RutaArchiv = value
			CodObser = Cod
			LecturaDeArchivo()
		End Set
	End Property
	Public Sub LecturaDeArchivo()
		Select Case CodObser
			Case 0
				LecturaDetallada(False)
			Case 1
				LecturaDetallada(True)
		End Select
	End Sub

	''' <summary>
	''' Reads the tags in a fixed order: NUMEROSERIES, CONFIGTITULOS, CONFIGTABLA, TITULOS,
	''' VALORESX, SERIESTABLA, CODELEMENTOS, the date range and GARANTIAS, then LecturaValores.
	''' Later steps depend on values from earlier ones (numResult, NumColsEtiq, numColumFech). Any
	''' failure shows a message and returns early, leaving the fields that were already filled in
	''' place.
	''' </summary>
	Public Sub LecturaDetallada(ByVal observed As Boolean)

		Dim numsubseries As String = ""

		' Set before any ConfigTabla call, because for -11 to -17 ConfigTabla returns a different
		' column count depending on this flag.
		observados = observed
		' A fresh parser for each read, so tags from a previous file cannot be returned for this
		' one.
		LectorComand = New LectorXML

		' A simulated read clears the observed tables too, because observed data is only checked
		' against the simulated read that precedes it. An observed read clears only its own set.
		If Not observed Then
			DT_Datos_Series = New DataTable
			DT_Datos_Codigos = New DataTable
			DT_Garantias = New DataTable
			Erase etiqDesplegables
			SerieTabla = False
			TituloVentana = ""
			TituloEjeX = ""
			DT_Datos_Series_Obs = New DataTable
			DT_Datos_CodigosObserv = New DataTable
			DT_GarantiasObserv = New DataTable
			Erase etiqDesplegables_Obs
			SerieTabla_Obs = False
		Else
			DT_Datos_Series_Obs = New DataTable
			DT_Datos_CodigosObserv = New DataTable
			DT_GarantiasObserv = New DataTable
			Erase etiqDesplegables_Obs
			SerieTabla_Obs = False
		End If

		'si o hay ningún problema con los datos de entrada

		Dim contenidoArchivo As String = My.Computer.FileSystem.ReadAllText(RutaArchiv, System.Text.Encoding.Default)

		' Puts every tag of the file, which may sit side by side at top level, under a single root
		' element before LectorComand.Lee parses the text.
		contenidoArchivo = "<eGraf>" & vbNewLine & contenidoArchivo & vbNewLine & "</eGraf>"

		If LectorComand.Lee(contenidoArchivo) Then
			Dim Resultados(,) As String
			' This local array hides the LecturaCorrecta property inside this method. The outcome
			' of the read is reported through the LectCorrecta field.
			Dim LecturaCorrecta(2) As Boolean
			' Stays 1 when CONFIGTITULOS is missing, which matches the single "Series" label
			' level.
			Dim NumColsEtiq As Integer = 1

			LectCorrecta = True

			If Not observed Then
				' The code treats a returned "False" as a missing tag, here and in the later
				' DameValor checks.
				TituloVentana = LectorComand.DameValor("CONTENIDO")
				If TituloVentana = "" Or TituloVentana = "False" Then
					TituloVentana = "eGraf"
				Else
					Dim separTitVent(), arrayaux() As String
					Dim reemplazado As Boolean = False
					' The title is the quoted text on the first line that has quotes. When no line
					' has quotes, a single-line value is used as it is; otherwise the whole text
					' is kept and its line breaks are removed below. For example, a line holding
					' "Caudales" in quotes gives Caudales.
					separTitVent = (TituloVentana.Split(vbCrLf))
					For i As Integer = 0 To separTitVent.Length - 1
						arrayaux = Split(separTitVent(i), """")
						If arrayaux.Length > 1 Then
							TituloVentana = arrayaux(1)
							reemplazado = True
							Exit For
						End If
					Next
					If Not reemplazado Then
						If separTitVent.Length = 1 Then
							TituloVentana = separTitVent(0)
						End If
					End If
				End If
				TituloVentana = TituloVentana.Replace(vbCrLf, "")
				TituloVentana = TituloVentana.Trim(" "c)
			End If

			' NUMEROSERIES must be present, non-empty, an integer and non-zero. Each of these
			' cases has its own message.
			numsubseries = LectorComand.DameValor("NUMEROSERIES")
			If numsubseries <> "False" Then
				If numsubseries <> "" Then
					Try
						numResult = Convert.ToInt32(numsubseries)
						If numResult = 0 Then
							MsgBox(My.Resources.NoSerieRepresentar, MsgBoxStyle.Information, My.Resources.msgAtencion)
							LectCorrecta = False
							Exit Sub
						End If
						LecturaCorrecta(0) = True
					Catch ex As Exception
						MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "NUMEROSERIES"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End Try
				Else
					MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "NUMEROSERIES"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End If
			Else
				MsgBox(String.Format(My.Resources.etiqObligatoria, "NUMEROSERIES"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
				LectCorrecta = False
				Exit Sub
			End If

			numsubseries = LectorComand.DameValor("CONFIGTITULOS")

			If numsubseries <> "False" Then
				' Quotes are removed and the text is split on line breaks, giving the count at
				' index 1 and the names from index 2. For example, content with a leading break,
				' 2, "Tipo", "Nombre" and a trailing break splits into 5 pieces; 5 - 3 = 2 is not
				' less than 2, so the names are accepted.
				numsubseries = numsubseries.Replace("""", "")
				Dim valores() As String = Split(numsubseries, vbCrLf)
				Try
					NumColsEtiq = Convert.ToInt32(valores(1))
				Catch ex As Exception
					MsgBox(My.Resources.errorLectDesplegables, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End Try

				If (valores.Length - 3) < NumColsEtiq Then
					MsgBox(My.Resources.menosNombresDesplegable, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End If

				If Not observed Then
					ReDim etiqDesplegables(NumColsEtiq - 1)
					Try
						For i As Integer = 0 To NumColsEtiq - 1
							etiqDesplegables(i) = valores(i + 2)
						Next
					Catch ex As Exception
						MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "CONFIGTITULOS") & " Cod 1001.", MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End Try
				Else
					ReDim etiqDesplegables_Obs(NumColsEtiq - 1)
					Try
						For i As Integer = 0 To NumColsEtiq - 1
							etiqDesplegables_Obs(i) = valores(i + 2)
						Next
					Catch ex As Exception
						MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "CONFIGTITULOS") & " Cod 1002.", MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End Try
				End If
			Else
				If Not observed Then
					ReDim etiqDesplegables(0)
					etiqDesplegables(0) = "Series"
				Else
					ReDim etiqDesplegables_Obs(0)
					etiqDesplegables_Obs(0) = "Series"
				End If
			End If

			'creacion de columnas DT_Datoes_Series
			For i As Integer = 0 To NumColsEtiq - 1
				' The labels become DataTable column names, so they must be distinct; a DataTable
				' refuses two columns with the same name.
				If Not observed Then
					Dim col As New DataColumn(etiqDesplegables(i).ToString)
					DT_Datos_Series.Columns.Add(col)
				Else
					Dim col As New DataColumn(etiqDesplegables_Obs(i).ToString)
					DT_Datos_Series_Obs.Columns.Add(col)
				End If
			Next

			numsubseries = LectorComand.DameValor("CONFIGTABLA")

			' When the tag is missing altogether this block is skipped and CodFecha keeps its
			' earlier value, which is 0 on a new object.
			If numsubseries <> "False" Then
				If numsubseries <> "" Then
					'seccion de lectura de codigo que indica formato de tiempo
					Dim frmFecha As New FormatoFecha
					frmFecha.AsignarDatos = Me
					Try
						If Not observed Then
							' Parsed as Double and then converted with CInt, so a value written as
							' "-2.0" is also accepted.
							CodFecha = CInt(Convert.ToDouble(numsubseries))
							LecturaCorrecta(1) = True
							' Positive codes show the format dialog only on a first read. A
							' refresh read replaces the file's code with the one saved by the
							' previous read, so the user is asked only once.
							If CodFecha > 0 Then
								'esta rutina permite que no saque tropecientas formularios cuando la gráfica es desordenada
								If Not refrescar Then
									frmFecha.ShowDialog()
								Else
									CodFecha = Cod_fec_Refresh
								End If
							End If
						Else
							CodFecha_Obs = CInt(Convert.ToDouble(numsubseries))
							LecturaCorrecta(1) = True
							' When the simulated code is negative, the observed code must be zero
							' or less. With the observed code also negative, both map to the same
							' column count.
							If CodFecha < 0 Then
								If CodFecha_Obs > 0 Then
									'esta rutina permite que no saque tropecientas formularios cuando la gráfica es desordenada
									If Not refrescar Then
										frmFecha.ShowDialog()
									Else
										CodFecha_Obs = Cod_fecObs_Refresh
									End If
								End If
								' Both ConfigTabla calls run with observados True, so -11 to -17
								' each return 2. For example, simulated -2 (2) and observed -11
								' (2) match, while simulated -1 (1) and observed -2 (2) do not.
								If CodFecha_Obs < 1 Then
									If ConfigTabla(CodFecha_Obs) <> ConfigTabla(CodFecha) Then
										MsgBox(My.Resources.formatoFechaObs, MsgBoxStyle.Critical, My.Resources.msgAtencion)
										observados = False
										' Runs with observados False to put TipoSerie and
										' TituloEjeX back to the simulated read's values before
										' the observed read is rejected.
										ConfigTabla(CodFecha)
										LectCorrecta = False
										Exit Sub
									Else
										observados = False
										' ConfigTabla runs with observados False so TipoSerie and
										' TituloEjeX are set as a simulated read sets them. Then the
										' flag is set back to True and numColumFech is taken from
										' the observed file's columns (2 for -11 to -17).
										ConfigTabla(CodFecha_Obs)
										observados = True
										numColumFech = ConfigTabla(CodFecha_Obs)
									End If
								Else
									MsgBox(My.Resources.formatoFechaObs, MsgBoxStyle.Critical, My.Resources.msgAtencion)
									LectCorrecta = False
									Exit Sub
								End If
							Else
								' For a simulated code of zero or more, the observed file must have
								' the same number of label columns. Example: simulated code 5 with 3
								' series gives 2 columns, so an observed file with 4 series needs
								' code 6. Code 0 has no x columns.
								If numColumFech <> CodFecha_Obs - numResult AndAlso Not (CodFecha_Obs = 0 AndAlso numColumFech = 0) Then
									MsgBox(My.Resources.formatoFechaObs, MsgBoxStyle.Critical, My.Resources.msgAtencion)
									LectCorrecta = False
									Exit Sub
								End If
							End If
						End If

					Catch ex As Exception
						MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "CONFIGTABLA"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End Try
				Else
					MsgBox(String.Format(My.Resources.etiqObligatoria, "CONFIGTABLA"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End If
			End If
			' Saved after every read, including the observed one, for the refresh path above to
			' reuse.
			Cod_fec_Refresh = CodFecha
			Cod_fecObs_Refresh = CodFecha_Obs
			If Not observed Then
				If CodFecha >= 0 Then
					' A code above zero counts all columns: the label columns are the ones beyond
					' the series. Example: code 5 with 3 series leaves 2 leading x columns, read as
					' text. Code 0 is an ordered series with no x columns.
					If CodFecha > 0 Then numColumFech = CodFecha - numResult Else numColumFech = 0
					' Codes of zero or more always start as string labels. LecturaValores may
					' change this later.
					TipoSerie = TipoSeries.SerieString
				Else
					' Negative codes get the column count from ConfigTabla, which also sets
					' TipoSerie and the axis title. Codes -11 to -17 give 0 here because
					' observados is False.
					numColumFech = ConfigTabla(CodFecha)
				End If
				' ConfigTabla returns unknown codes unchanged, so an unlisted negative such as -9
				' stops here. So does a positive code smaller than numResult: code 2 with 3 series
				' gives -1.
				If numColumFech < 0 Then
					MsgBox(My.Resources.codigoErroneo, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End If
			End If

			numsubseries = LectorComand.DameValor("TITULOS")
			Try
				If numsubseries <> "False" Then
					Dim titulos() As String = Split(numsubseries, vbCrLf)
					ReDim Resultados(NumColsEtiq - 1, numResult - 1)
					numsubseries = titulos(1)
					numsubseries = numsubseries.Trim(" "c)
					numsubseries = numsubseries.Trim(vbTab)
					Dim separador() As String
					separador = Split(numsubseries, """")
					' Splitting k quoted items on quotes gives 2k + 1 pieces, so Length / 2 - 0.5
					' equals k. For example, 2 leading names plus 3 series give 11 pieces: 5.5 -
					' 0.5 - 2 = 3, which matches numResult 3.
					If numResult <> separador.Length / 2 - 0.5 - numColumFech Then
						MsgBox(My.Resources.NoCoincidenciaTitulos, MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End If
					For i As Integer = 1 To NumColsEtiq
						numsubseries = titulos(i)
						numsubseries = numsubseries.Trim(" "c)
						numsubseries = numsubseries.Trim(vbTab)
						separador = Split(numsubseries, """")
						' Item j is piece 2j + 1, and the upper bound Length / 2 - 1.5 is k - 1.
						' For example, k = 5 and numColumFech = 2 give j = 2 to 4, filling series
						' 0 to 2.
						For j As Double = numColumFech To (separador.Length / 2) - 1.5
							Resultados(i - 1, j - numColumFech) = separador(2 * j + 1)
						Next
					Next
					If Not observed Then
						' For -11, -12 and -14 to -17 the names are the month and year resources,
						' and -13 leaves NomAcum as it was. Any other code takes the leading
						' quoted names from separador, which still holds the last label line read.
						' With zero leading columns NomAcum becomes empty.
						Select Case CodFecha
							Case -11, -12, -15, -16, -17
								ReDim NomAcum(1)
								NomAcum(0) = My.Resources.nomMes
								NomAcum(1) = My.Resources.nomAnyo
							Case -14
								ReDim NomAcum(1)
								NomAcum(0) = My.Resources.nomMes
								NomAcum(1) = My.Resources.nomAnyo
							Case -13
							Case Else
								ReDim NomAcum(numColumFech - 1)
								For i As Integer = 0 To numColumFech - 1
									NomAcum(i) = separador(2 * i + 1)
								Next
						End Select

						' Transposes Resultados(level, series) into one table row per series with
						' one column per level.
						For i As Integer = 0 To numResult - 1
							DT_Datos_Series.Rows.Add()
							For j As Integer = 0 To NumColsEtiq - 1
								DT_Datos_Series.Rows(i)(j) = Resultados(j, i)
							Next
						Next
					Else
						For i As Integer = 0 To numResult - 1
							DT_Datos_Series_Obs.Rows.Add()
							For j As Integer = 0 To NumColsEtiq - 1
								DT_Datos_Series_Obs.Rows(i)(j) = Resultados(j, i)
							Next
						Next
					End If
					LecturaCorrecta(2) = True
				Else
					MsgBox(String.Format(My.Resources.etiqObligatoria, "TITULOS"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End If
			Catch ex As Exception
				MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "TITULOS"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
				LectCorrecta = False
				Exit Sub
			End Try

			'lectura de los valores abcisa
			numsubseries = LectorComand.DameValor("VALORESX")
			' Removes spaces, drops ".000" (so "3.000" becomes "3"), turns &lt; and &gt; back into
			' < and >, and splits on tabs. Code -14 requires this tag.
			If numsubseries <> "False" And numsubseries <> "" Then
				numsubseries = numsubseries.TrimEnd(CType(vbLf, Char))
				numsubseries = numsubseries.Trim(CType(vbCr, Char))
				numsubseries = numsubseries.Trim(CType(vbLf, Char))
				numsubseries = numsubseries.Replace(" ", "")
				numsubseries = numsubseries.Replace(".000", "")
				numsubseries = numsubseries.Replace("&lt;", "<")
				numsubseries = numsubseries.Replace("&gt;", ">")
				' Only replaced when the tag has content, so a file without VALORESX keeps the
				' array from an earlier read.
				vectorvaloresX = Split(numsubseries, vbTab)
			Else
				If CodFecha = -14 Then
					MsgBox(String.Format(My.Resources.etiqObligatoria, "VALORESX"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				End If

			End If

			' Without SERIESTABLA the values come from the SERIES tag of the same file. Otherwise
			' the path is the text between the first pair of quotes, or the whole text trimmed of
			' CR and LF. It is tried as given first and then relative to the results file's
			' folder.
			numsubseries = LectorComand.DameValor("SERIESTABLA")
			If numsubseries = "False" Then
				rutaArchivoValores = RutaArchiv
				SerieTabla = False
			Else
				Dim vectorsplit() As String = numsubseries.Split(""""c)
				Dim pos As Integer = 0
				If vectorsplit.Length > 1 Then
					pos = 1
				Else
					pos = 0
					vectorsplit(0) = vectorsplit(0).Trim(vbCr)
					vectorsplit(0) = vectorsplit(0).Trim(vbLf)
				End If
				If IO.File.Exists(vectorsplit(pos)) Then
					rutaArchivoValores = (vectorsplit(pos))
				Else
					' For example, RutaArchiv C:\r\res.txt and the value datos.txt give
					' C:\r\datos.txt, because Left keeps everything up to and including the last
					' separator.
					rutaArchivoValores = Left(RutaArchiv, InStrRev(RutaArchiv, IO.Path.DirectorySeparatorChar)) & vectorsplit(pos)
					If Not IO.File.Exists(rutaArchivoValores) Then
						MsgBox(My.Resources.NoArchivoSeries, MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End If
				End If
				SerieTabla = True
			End If
			'DT_Codigos

			numsubseries = LectorComand.DameValor("CODELEMENTOS")

			Dim arrayascodigos() As String = Nothing
			' Spaces are removed and the text is split on CR, so piece i (1 to NumColsEtiq) is the
			' tab-separated code line for label level i.
			If numsubseries <> "False" And numsubseries <> "" Then
				numsubseries = numsubseries.Replace(" ", "")
				arrayascodigos = numsubseries.Split(vbCr)
			Else
				Select Case CodFecha
					Case -14
						MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "CODELEMENTOS"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
				End Select
			End If

			' A full block has NumColsEtiq + 2 pieces, counting the text before the first break
			' and after the last. For example, 3 levels give 5 pieces. For -14 exactly 5 pieces
			' are also accepted; for other codes a mismatch only shows a warning, and reading goes
			' on.
			If arrayascodigos IsNot Nothing AndAlso arrayascodigos.Length - 2 <> NumColsEtiq Then
				Select Case CodFecha
					Case -14
						If arrayascodigos.Length <> 5 Then
							MsgBox(My.Resources.FaltanCodigos, MsgBoxStyle.Critical, My.Resources.msgAtencion)
							LectCorrecta = False
							Exit Sub
						End If
					Case Else
						MsgBox(My.Resources.NoCoincidenciaCodigos)
				End Select
			End If

			For i As Integer = 1 To NumColsEtiq
				' A new Int32 column for each level and table, named Cod_1, Cod_2 and so on. The
				' two If tests mean each column is added to only one table.
				Dim coltmp As New DataColumn("Cod_" & i, Type.GetType("System.Int32"))
				If Not observed Then
					DT_Datos_Codigos.Columns.Add(coltmp)
				End If
				If observed Then
					DT_Datos_CodigosObserv.Columns.Add(coltmp)
				End If
			Next

			' Codes come from CODELEMENTOS after skipping the leading numColumFech fields. Without
			' that tag, each label is numbered by its position in the distinct list of its column,
			' so labels A, B, A give codes 1, 2, 1.
			If Not observed Then
				For i As Integer = 1 To NumColsEtiq
					Dim IDDatosSeries As DataTable
					If Not arrayascodigos Is Nothing Then
						Dim separaCodigos() As String = Split(arrayascodigos(i), vbTab)

						For j As Integer = numColumFech To DT_Datos_Series.Rows.Count + numColumFech - 1
							' Code rows are created only during the pass over the first level.
							' Later levels fill the rows that already exist.
							If i = 1 Then
								DT_Datos_Codigos.Rows.Add()
							End If
							DT_Datos_Codigos.Rows(j - numColumFech)(i - 1) = separaCodigos(j)
						Next
					Else
						' CopyToDataTable needs at least one row. That holds here because
						' numResult is non-zero and TITULOS added one row per series.
						IDDatosSeries = (DT_Datos_Series.Select().CopyToDataTable()).DefaultView.ToTable(True, DT_Datos_Series.Columns(i - 1).ColumnName)

						For j As Integer = 0 To DT_Datos_Series.Rows.Count - 1
							If i = 1 Then
								DT_Datos_Codigos.Rows.Add()
							End If
							For j2 As Integer = 0 To IDDatosSeries.Rows.Count - 1
								If DT_Datos_Series.Rows(j)(i - 1) = IDDatosSeries.Rows(j2)(0) Then
									DT_Datos_Codigos.Rows(j)(i - 1) = j2 + 1
									Exit For
								End If
							Next
						Next
					End If
				Next
			Else
				For i As Integer = 1 To NumColsEtiq
					Dim IDDatosSeries As DataTable
					If Not arrayascodigos Is Nothing Then
						Dim separaCodigos() As String = Split(arrayascodigos(i), vbTab)

						For j As Integer = numColumFech To DT_Datos_Series_Obs.Rows.Count + numColumFech - 1
							If i = 1 Then
								DT_Datos_CodigosObserv.Rows.Add()
							End If
							DT_Datos_CodigosObserv.Rows(j - numColumFech)(i - 1) = separaCodigos(j)
						Next
					Else
						IDDatosSeries = (DT_Datos_Series_Obs.Select().CopyToDataTable()).DefaultView.ToTable(True, DT_Datos_Series_Obs.Columns(i - 1).ColumnName)

						For j As Integer = 0 To DT_Datos_Series_Obs.Rows.Count - 1
							If i = 1 Then
								DT_Datos_CodigosObserv.Rows.Add()
							End If
							For j2 As Integer = 0 To IDDatosSeries.Rows.Count - 1
								If DT_Datos_Series_Obs.Rows(j)(i - 1) = IDDatosSeries.Rows(j2)(0) Then
									DT_Datos_CodigosObserv.Rows(j)(i - 1) = j2 + 1
									Exit For
								End If
							Next
						Next
					End If
				Next
			End If

			' The date range below is checked against the code of the file being read, simulated
			' or observed.
			Dim codf As Integer = 0
			If Not observed Then
				codf = CodFecha
			Else
				codf = CodFecha_Obs
			End If


			' Codes -17 to -11 need all four date tags. The nested checks jump to salir only when
			' every tag has content; any gap falls through to the message.
			If -18 < codf And codf < -10 Then
				'la informacion de aniini... afin es obligatoria
				numsubseries = LectorComand.DameValor("ANIINI")
				If numsubseries <> "False" And numsubseries <> "" Then
					Aniini = Convert.ToInt32(numsubseries)
					numsubseries = LectorComand.DameValor("MESINI")
					If numsubseries <> "False" And numsubseries <> "" Then
						mesini = Convert.ToInt32(numsubseries)
						numsubseries = LectorComand.DameValor("ANIFIN")
						If numsubseries <> "False" And numsubseries <> "" Then
							anifin = Convert.ToInt32(numsubseries)
							numsubseries = LectorComand.DameValor("MESFIN")
							If numsubseries <> "False" And numsubseries <> "" Then
								mesfin = Convert.ToInt32(numsubseries)
								GoTo salir
							End If
						End If
					End If
				End If
				MsgBox(My.Resources.FaltaInfoFecha, MsgBoxStyle.Critical, My.Resources.msgAtencion)
				LectCorrecta = False
				Exit Sub
salir:
			End If
			' Builds month/year strings from the start to the end inclusive. For example, 11/2000
			' to 2/2001 gives 11/2000, 12/2000, 1/2001 and 2/2001. CodFecha is tested even when
			' the observed file is being read.
			If CodFecha = -14 Then
				Dim anyoActual As Integer = Aniini
				Dim mesActual As Integer = mesini
				ReDim vectMeses(0)
				vectMeses(0) = mesActual & "/" & anyoActual
				mesActual = mesActual + 1
				If mesActual > 12 Then
					mesActual = 1
					anyoActual = anyoActual + 1
				End If

				While anyoActual <= anifin
					If anyoActual = anifin Then
						If mesActual > mesfin Then Exit While
					End If
					' Grows the array by one element for each month after the first.
					ReDim Preserve vectMeses(vectMeses.Length)
					vectMeses(vectMeses.Length - 1) = mesActual & "/" & anyoActual
					mesActual = mesActual + 1
					If mesActual > 12 Then
						mesActual = 1
						anyoActual = anyoActual + 1
					End If
				End While

			End If
			' Spaces are removed and the text is split on CR. Piece 1 is the tab-separated header,
			' and pieces 2 to Length - 2 are the data rows. The last tab field of each line is
			' dropped, because the lines end with a tab.
			numsubseries = LectorComand.DameValor("GARANTIAS")
			If numsubseries <> "False" And numsubseries <> "" Then
				numsubseries = numsubseries.Replace(" ", "")
				Dim arrayas() As String = numsubseries.Split(CType(vbCr, Char))
				Dim vectmp() As String
				vectmp = arrayas(1).Split(CType(vbTab, Char))
				For i As Integer = 0 To vectmp.Length - 2
					' Pieces after a CR split start with the LF of the line break, so the header
					' names are trimmed of it.
					Dim col As New DataColumn(vectmp(i).Trim(CType(vbLf, Char)), Type.GetType("System.String"))
					If Not observed Then
						DT_Garantias.Columns.Add(col)
					End If
					If observed Then
						DT_GarantiasObserv.Columns.Add(col)
					End If
				Next
				For i As Integer = 2 To arrayas.Length - 2
					vectmp = Nothing

					vectmp = arrayas(i).Split(CType(vbTab, Char))
					ReDim Preserve vectmp(vectmp.Length - 2)
					If Not observed Then
						DT_Garantias.Rows.Add(vectmp)
					End If
					If observed Then
						DT_GarantiasObserv.Rows.Add(vectmp)
					End If
				Next
			End If

			' Called last because it needs SerieTabla, rutaArchivoValores, numColumFech and the
			' date range set above. The relabeling below runs even when this call failed.
			LecturaValores(observed)
			' Relabeling with the dictionary happens for observed code -11, for simulated codes
			' -15 and -11, and for -2 only when the caller has set the public Boolean flag for it.
			If observed Then
				If CodFecha_Obs = -11 Then
					CambiaEtiuetas(DT_Datos_Series_Obs, DT_Datos_CodigosObserv, etiqDesplegables_Obs)
				End If
			Else
				Select Case CodFecha
					Case -15, -11
						CambiaEtiuetas(DT_Datos_Series, DT_Datos_Codigos, etiqDesplegables)
					Case -2
						If fromDALVOLOR Then
							CambiaEtiuetas(DT_Datos_Series, DT_Datos_Codigos, etiqDesplegables)
						End If
				End Select
			End If
		Else
			MsgBox(My.Resources.ErrorEnArchivo, MsgBoxStyle.Critical, My.Resources.msgAtencion)
			LectCorrecta = False
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' Reads the value rows from the SERIES tag or from the external table file. The first
	''' numColumFech fields of each row are kept as text and the rest as numbers. The numeric part
	''' is copied into the simulated or observed matrix, and then x values are built for the date
	''' code.
	''' </summary>
	Public Sub LecturaValores(ByVal observad As Boolean)
		Dim todoslosvalores(), valores() As String
		Dim datosstr As String = ""
		Dim Valoresvector(,) As String
		If Not SerieTabla Then
			Try
				datosstr = LectorComand.DameValor("SERIES")
				' Drops two characters at each end of the tag content: with CRLF line breaks,
				' these are the breaks before the first row and after the last.
				datosstr = datosstr.Remove(0, 2)
				datosstr = datosstr.Remove(datosstr.Length - 2, 2)
			Catch ex As Exception
				MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, "SERIES"), MsgBoxStyle.Critical, My.Resources.msgAtencion)
				LectCorrecta = False
				Exit Sub
			End Try
		Else
			If IO.File.Exists(rutaArchivoValores) Then
				datosstr = My.Computer.FileSystem.ReadAllText(rutaArchivoValores, System.Text.Encoding.Default)
			Else
				MsgBox(String.Format(My.Resources.ErrorEnLecturaEtiqueta, rutaArchivoValores), MsgBoxStyle.Critical, My.Resources.msgAtencion)
				LectCorrecta = False
				Exit Sub
			End If
		End If
		todoslosvalores = Split(datosstr, vbCrLf)

		' Only one trailing empty line, the one left by a final line break, is removed.
		If todoslosvalores(todoslosvalores.Length - 1) = "" Then
			ReDim Preserve todoslosvalores(todoslosvalores.Length - 2)
		End If

		Try

			For i As Integer = 0 To todoslosvalores.Length - 1
				Dim cadenaAcortar As String = todoslosvalores(i)
				cadenaAcortar = cadenaAcortar.TrimEnd(CType(vbTab, Char))
				cadenaAcortar = cadenaAcortar.TrimEnd(" "c)
				todoslosvalores(i) = cadenaAcortar
			Next

			' The first row's field count sizes Valoresvector. A later row with more fields makes
			' an index fail and ends in the errorMatrizSeries message.
			valores = Split(todoslosvalores(0), vbTab)

			' Comprobación del numero de columnas
			If valores.Length < numColumFech + numResult Then
				MsgBox(My.Resources.numColumnResultados, MsgBoxStyle.Critical, My.Resources.msgAtencion)
				LectCorrecta = False
				Exit Sub
			End If

			If valores.Length = 1 AndAlso CodFecha = 0 Then
				MsgBox(My.Resources.resultadosNoOrganizados)
				LectCorrecta = False
				Exit Sub
			End If

			' Valoresvector is a String array, so numbers go through Double and back to text here,
			' then to Double again when copied into the matrix. The forced "." decimal separator
			' makes both conversions agree.
			ReDim Valoresvector(valores.Length - 1, todoslosvalores.Length - 1)

			For i As Integer = 0 To todoslosvalores.Length - 1

				todoslosvalores(i) = todoslosvalores(i).TrimEnd(CType(vbTab, Char))
				valores = Nothing
				valores = Split(todoslosvalores(i), vbTab)

				For j As Integer = 0 To valores.Length - 1
					Try
						If j < numColumFech Then
							Valoresvector(j, i) = valores(j).Trim(CType(vbLf, Char))
						Else
							Valoresvector(j, i) = Convert.ToDouble(valores(j))
						End If
					Catch ex As Exception
						MsgBox(String.Format(My.Resources.errorValorSeries, valores(j)) & vbCrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End Try

				Next
			Next
			If observad = False Then
				' The first dimension comes from the field count of the last row read. For
				' example, 5 fields with 2 label columns give indexes 0 to 2, that is three
				' series.
				ReDim MatrixValores(valores.Length - (numColumFech + 1), todoslosvalores.Length - 1)
				For i As Integer = 0 To todoslosvalores.Length - 1
					For j As Integer = 0 To valores.Length - (numColumFech + 1)
						MatrixValores(j, i) = Valoresvector(j + numColumFech, i)
					Next
				Next
			Else
				ReDim MatrixValores_Obs(valores.Length - (numColumFech + 1), todoslosvalores.Length - 1)
				For i As Integer = 0 To todoslosvalores.Length - 1
					For j As Integer = 0 To valores.Length - (numColumFech + 1)
						MatrixValores_Obs(j, i) = Valoresvector(j + numColumFech, i)
					Next
				Next

			End If

		Catch
			MsgBox(My.Resources.errorMatrizSeries, MsgBoxStyle.Critical, My.Resources.msgAtencion)
			LectCorrecta = False
			Exit Sub
		End Try

		Try


			Dim codf As Integer = 0
			If Not observad Then
				codf = CodFecha
			Else
				codf = CodFecha_Obs
			End If

			Select Case codf
				Case 0 'SerieOrdenada
					' Code 0 uses positions 1 to n as x values. For example, 4 rows give 1, 2, 3
					' and 4.
					Dim vectorAbcisas(todoslosvalores.Length - 1) As Double
					For i As Integer = 0 To vectorAbcisas.Length - 1
						vectorAbcisas(i) = i + 1
					Next
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(0, Abcisas.Length - 1)
						For i As Integer = 0 To Abcisas.length - 1
							Abcisas_Separadas(0, i) = Abcisas(i)
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(0, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							Abcisas_Separadas_Obs(0, i) = Abcisas_Obs(i)
						Next

					End If

				Case -1 'SerieAnual
					Dim vectorAbcisas(todoslosvalores.Length - 1) As Date
					For i As Integer = 0 To vectorAbcisas.Length - 1
						' The year in column 0 becomes 1 January of that year; for example, 1995
						' gives 1-1-1995.
						vectorAbcisas(i) = Convert.ToDateTime("1-1-" & Valoresvector(0, i))
					Next
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(0, Abcisas.Length - 1)
						For i As Integer = 0 To Abcisas.length - 1
							Abcisas_Separadas(0, i) = Valoresvector(0, i)
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(0, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							Abcisas_Separadas_Obs(0, i) = Valoresvector(0, i)
						Next
					End If
				Case -2 'SerieMensual
					Dim vectorAbcisas(todoslosvalores.Length - 1) As Date
					For i As Integer = 0 To vectorAbcisas.Length - 1
						' Column 0 is the month and column 1 the year, parsed day first under
						' en-GB. For example, a row starting with 3 and 1995 gives 1 March 1995.
						vectorAbcisas(i) = Convert.ToDateTime("1-" & Valoresvector(0, i) & "-" & Valoresvector(1, i))
					Next
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(1, Abcisas.Length - 1)
						For i As Integer = 0 To Abcisas.length - 1
							Abcisas_Separadas(0, i) = Valoresvector(0, i)
							Abcisas_Separadas(1, i) = Valoresvector(1, i)
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(1, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							Abcisas_Separadas_Obs(0, i) = Valoresvector(0, i)
							Abcisas_Separadas_Obs(1, i) = Valoresvector(1, i)
						Next
					End If

				Case -3 'SerieDiaria
					Dim vectorAbcisas(todoslosvalores.Length - 1) As Date
					For i As Integer = 0 To vectorAbcisas.Length - 1
						' Columns 0, 1 and 2 are joined in that order and parsed under the
						' day-first en-GB culture.
						vectorAbcisas(i) = Convert.ToDateTime(Valoresvector(0, i) & "-" & Valoresvector(1, i) & "-" & Valoresvector(2, i))
					Next
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(2, Abcisas.Length - 1)
						For i As Integer = 0 To Abcisas.length - 1
							Abcisas_Separadas(0, i) = Valoresvector(0, i)
							Abcisas_Separadas(1, i) = Valoresvector(1, i)
							Abcisas_Separadas(2, i) = Valoresvector(2, i)
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(2, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							Abcisas_Separadas_Obs(0, i) = Valoresvector(0, i)
							Abcisas_Separadas_Obs(1, i) = Valoresvector(1, i)
							Abcisas_Separadas_Obs(2, i) = Valoresvector(2, i)
						Next
					End If
				Case -4 ' SerieSemanal
					Dim vectorAbcisas(todoslosvalores.Length - 1) As String
					For i As Integer = 0 To vectorAbcisas.Length - 1
						' Week labels are text: the resource prefix followed by the value in
						' column 0.
						vectorAbcisas(i) = My.Resources.lbSemana & Valoresvector(0, i)
					Next
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(0, Abcisas.Length - 1)
						For i As Integer = 0 To Abcisas.length - 1
							Abcisas_Separadas(0, i) = Valoresvector(0, i)
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(0, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							Abcisas_Separadas_Obs(0, i) = Valoresvector(0, i)
						Next
					End If
				Case -5 ' MESAÑO
					Dim vectorAbcisas(todoslosvalores.Length - 1) As Date
					For i As Integer = 0 To vectorAbcisas.Length - 1
						' Only the month is given, so every point gets the year 2000 and all of
						' them fall within one year.
						vectorAbcisas(i) = Convert.ToDateTime("1-" & Valoresvector(0, i) & "-2000")
					Next
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(0, Abcisas.Length - 1)
						For i As Integer = 0 To Abcisas.length - 1
							Abcisas_Separadas(0, i) = Valoresvector(0, i)
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(0, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							Abcisas_Separadas_Obs(0, i) = Valoresvector(0, i)
						Next
					End If
				Case -6 ' SEMANAANO
					' Codes -6, -7, -8 and -13 are accepted by ConfigTabla but rejected here with
					' the same message.
					MsgBox(My.Resources.FormatoFechaNoProgramado, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				Case -7 ' MESANO
					MsgBox(My.Resources.FormatoFechaNoProgramado, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				Case -8
					MsgBox(My.Resources.FormatoFechaNoProgramado, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub
				Case -17, -16, -15, -14, -12, -11
					' Dates are generated month by month from the start to the end tags. There
					' must be exactly one date per data row. For example, 10/2000 to 9/2001 gives
					' 12 dates, so the data needs 12 rows.
					Dim vectorAbcisas(todoslosvalores.Length - 1) As Date
					If Not observad Then
						ReDim Abcisas_Separadas(1, vectorAbcisas.Length - 1)
					Else
						ReDim Abcisas_Separadas_Obs(1, vectorAbcisas.Length - 1)
					End If
					Dim contador As Integer = 0
					Dim mesActual As Integer = mesini
					Dim anyoActual As Integer = Aniini
					While anyoActual < anifin + 1
						' Stops at the month after mesfin in year anifin. For example, with end
						' 9/2001 the loop exits when it reaches 10/2001.
						If mesActual = mesfin + 1 And anyoActual = anifin Then
							Exit While
						End If
						' Checked before writing, so a date range longer than the data gives the
						' message instead of an index error.
						If contador = todoslosvalores.Length Then
							MsgBox(My.Resources.NoCoincidenciaFechasSeries, MsgBoxStyle.Critical, My.Resources.msgAtencion)
							LectCorrecta = False
							Exit Sub
						End If
						' The year is padded to four digits so the date string parses the same way
						' for any year.
						vectorAbcisas(contador) = Convert.ToDateTime("1-" & mesActual & "-" & anyoActual.ToString("0000"))
						If Not observad Then
							Abcisas_Separadas(0, contador) = mesActual
							Abcisas_Separadas(1, contador) = anyoActual
						Else
							Abcisas_Separadas_Obs(0, contador) = mesActual
							Abcisas_Separadas_Obs(1, contador) = anyoActual
						End If
						mesActual = mesActual + 1
						If mesActual > 12 Then
							mesActual = 1
							anyoActual = anyoActual + 1
						End If
						contador = contador + 1
					End While
					If contador <> todoslosvalores.Length Then
						MsgBox(My.Resources.NoCoincidenciaFechasSeries, MsgBoxStyle.Critical, My.Resources.msgAtencion)
						LectCorrecta = False
						Exit Sub
					End If
					If Not observad Then
						Abcisas = vectorAbcisas
					Else
						Abcisas_Obs = vectorAbcisas
					End If
				Case -13
					MsgBox(My.Resources.FormatoFechaNoProgramado, MsgBoxStyle.Critical, My.Resources.msgAtencion)
					LectCorrecta = False
					Exit Sub

				Case Else
					' Other codes, including positive ones, join the label columns with "-"; for
					' example, 2001 and 05 give 2001-05. Only the first joined value is tested
					' with IsDate, and when it is a date, TipoSerie keeps its earlier value.
					Dim vectorAbcisas(todoslosvalores.Length - 1) As String
					For i As Integer = 0 To todoslosvalores.Length - 1
						For k As Integer = 0 To numColumFech - 1
							vectorAbcisas(i) = vectorAbcisas(i) & Valoresvector(k, i) & "-"
						Next
						'quite el ultimo carácter "-" para formar la abcisa
						vectorAbcisas(i) = vectorAbcisas(i).TrimEnd("-"c)
					Next
					If Not IsDate(vectorAbcisas(0)) Then
						TipoSerie = TipoSeries.SerieString
					End If
					If Not observad Then
						Abcisas = vectorAbcisas
						ReDim Abcisas_Separadas(numColumFech - 1, Abcisas.Length - 1)

						For i As Integer = 0 To Abcisas.length - 1
							For j As Integer = 0 To numColumFech - 1
								Abcisas_Separadas(j, i) = Valoresvector(j, i)
							Next
						Next
					Else
						Abcisas_Obs = vectorAbcisas
						ReDim Abcisas_Separadas_Obs(numColumFech - 1, Abcisas_Obs.Length - 1)
						For i As Integer = 0 To Abcisas_Obs.length - 1
							For j As Integer = 0 To numColumFech - 1
								Abcisas_Separadas_Obs(j, i) = Valoresvector(j, i)
							Next
						Next
					End If
			End Select
		Catch ex As Exception
			MsgBox(My.Resources.errorEnLectAbscisas, MsgBoxStyle.Critical, My.Resources.msgAtencion)
			LectCorrecta = False
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Maps a negative date code to TipoSerie, the x-axis title and the number of leading label
	''' columns. Callers rely on both the return value and these side effects. Codes without a case
	''' return themselves, so non-negative codes give their own value and unlisted negatives give a
	''' negative count, which LecturaDetallada rejects.
	''' </summary>
	Public Function ConfigTabla(ByVal codigo As Double) As Integer
		Select Case codigo
			Case -1
				TipoSerie = TipoSeries.SerieAnual
				TituloEjeX = My.Resources.lbFecha
				Return 1
			Case -2
				TipoSerie = TipoSeries.SerieMensual
				TituloEjeX = My.Resources.lbFecha
				Return 2
			Case -3
				TipoSerie = TipoSeries.SerieDiaria
				TituloEjeX = My.Resources.lbFecha
				Return 3
			Case -4
				TipoSerie = TipoSeries.SerieString
				TituloEjeX = My.Resources.lbFecha
				Return 1
			Case -5
				TipoSerie = TipoSeries.SerieMensual
				TituloEjeX = My.Resources.lbFecha
				Return 1
			Case -6
				TipoSerie = TipoSeries.SerieString
				TituloEjeX = My.Resources.lbFecha
				Return 2
			Case -7
				TipoSerie = TipoSeries.SerieString
				TituloEjeX = My.Resources.lbFecha
				Return 2
			Case -8
				TipoSerie = TipoSeries.SerieHoraria
				TituloEjeX = My.Resources.lbFecha
				Return 4
			' In a simulated read the monthly dates come from the ANIINI to MESFIN tags, so there
			' are no label columns (0). With observados True the result is 2, and the type and
			' title are left untouched.
			Case -11
				If Not observados Then
					TipoSerie = TipoSeries.SerieMensual
					TituloEjeX = My.Resources.lbFecha
					Return 0
				Else
					Return 2
				End If
			Case -12
				If Not observados Then
					TipoSerie = TipoSeries.SerieMensual
					TituloEjeX = My.Resources.lbFecha
					Return 0
				Else
					Return 2
				End If
			Case -13
				TipoSerie = TipoSeries.SerieMensual
				TituloEjeX = My.Resources.lbFecha

				Return 3
			' -14 sets the type but leaves TituloEjeX as it was.
			Case -14
				TipoSerie = TipoSeries.SerieMensual

				Return 0
			Case -15
				If Not observados Then
					TipoSerie = TipoSeries.SerieMensual
					TituloEjeX = My.Resources.lbFecha
					Return 0
				Else
					Return 2
				End If
			Case -16
				If Not observados Then
					TipoSerie = TipoSeries.SerieMensual
					TituloEjeX = My.Resources.lbFecha
					Return 0
				Else
					Return 2
				End If
			Case -17
				If Not observados Then
					TipoSerie = TipoSeries.SerieMensual
					TituloEjeX = My.Resources.lbFecha
					Return 0
				Else
					Return 2
				End If
			Case Else
				Return CInt(codigo)
		End Select
	End Function
	Public ReadOnly Property LecturaCorrecta() As Boolean
		Get
			Return LectCorrecta
		End Get
	End Property
	''' <summary>
	''' A single index runs over the simulated series first and then the observed ones. For example,
	''' with 4 simulated series, index 5 reads observed series 1. Values come back as text in the
	''' current culture. MatrixValores must already have been filled by a simulated read.
	''' </summary>
	Default Public ReadOnly Property DameSerie(ByVal ind As Integer) As String()
		Get
			Dim serie() As String
			If MatrixValores.GetLength(0) >= (ind + 1) Then
				ReDim serie(MatrixValores.GetLength(1) - 1)
				For i As Integer = 0 To serie.Length - 1
					serie(i) = MatrixValores(ind, i)
				Next
			Else
				ReDim serie(MatrixValores_Obs.GetLength(1) - 1)
				For i As Integer = 0 To serie.Length - 1
					serie(i) = MatrixValores_Obs(ind - MatrixValores.GetLength(0), i)
				Next
			End If
			Return serie
		End Get
	End Property
	Public ReadOnly Property DameTitulosAcumula() As String()
		Get
			Return NomAcum
		End Get
	End Property
	''' <summary>
	''' Same index rule as DameSerie: indexes beyond the simulated series return the observed x
	''' values.
	''' </summary>
	Public ReadOnly Property DameLeyendaX(ByVal ind As Integer)
		Get
			If MatrixValores.GetLength(0) < (ind + 1) Then
				Return Abcisas_Obs
			Else
				Return Abcisas
			End If
		End Get
	End Property
	Public ReadOnly Property DameLeySeparX(ByVal ind As Integer) As String(,)
		Get
			If MatrixValores.GetLength(0) < (ind + 1) Then
				Return Abcisas_Separadas_Obs
			Else
				Return Abcisas_Separadas
			End If
		End Get
	End Property
	Public ReadOnly Property DameTituloVentana() As String
		Get
			Return TituloVentana
		End Get
	End Property
	Public ReadOnly Property DameTituloEjeX() As String
		Get
			Return TituloEjeX
		End Get
	End Property
	Public ReadOnly Property DameEtiquetasDespleg() As String()
		Get
			Return etiqDesplegables
		End Get
	End Property
	''' <summary>
	''' These getters return the live tables. The next read replaces the fields with new tables, but
	''' does not change the ones already handed out.
	''' </summary>
	Public ReadOnly Property DameContenidoDespleg() As DataTable
		Get
			Return DT_Datos_Series
		End Get
	End Property
	Public ReadOnly Property DameContenidoCodigos() As DataTable
		Get
			Return DT_Datos_Codigos
		End Get
	End Property
	Public ReadOnly Property DameContenidoCodigosObs() As DataTable
		Get
			Return DT_Datos_CodigosObserv
		End Get
	End Property
	Public ReadOnly Property DameGarantias() As DataTable
		Get
			Return DT_Garantias
		End Get
	End Property
	Public ReadOnly Property DameGarantiasObs() As DataTable
		Get
			Return DT_GarantiasObserv
		End Get
	End Property
	Public ReadOnly Property DameEtiquetasDespleg_Obs() As String()
		Get
			Return etiqDesplegables_Obs
		End Get
	End Property
	Public ReadOnly Property DameContenidoDespleg_obs() As DataTable
		Get
			Return DT_Datos_Series_Obs
		End Get
	End Property

	Public ReadOnly Property DameVetorValoresX() As String()
		Get
			Return vectorvaloresX
		End Get
	End Property
	Public ReadOnly Property DameVetorMeses() As String()
		Get
			Return vectMeses
		End Get
	End Property

#Region "Exportar a Bases de datos"
	''' <summary>
	''' Maps integer codes from the first and third code columns to localized labels. CambiaEtiuetas
	''' uses it, and the constructor fills it once.
	''' </summary>
	Dim diccionarioEtiquetasAquatool As Dictionary(Of Integer, String)

	''' <summary>
	''' Dictionary.Add throws on a repeated key, so each code may appear only once, although several
	''' codes share the same label.
	''' </summary>
	Private Sub CreaDiccionario()

		diccionarioEtiquetasAquatool = New Dictionary(Of Integer, String)

		diccionarioEtiquetasAquatool.Add(20, My.Resources.simTE_Aportacion)
		diccionarioEtiquetasAquatool.Add(12, My.Resources.simTE_Embalse)
		diccionarioEtiquetasAquatool.Add(50, My.Resources.simTE_Rio_T1)
		diccionarioEtiquetasAquatool.Add(51, My.Resources.simTE_Rio_T2)
		diccionarioEtiquetasAquatool.Add(52, My.Resources.simTE_Rio_T3)
		diccionarioEtiquetasAquatool.Add(53, My.Resources.simTE_Rio_T4)
		diccionarioEtiquetasAquatool.Add(54, My.Resources.simTE_Rio_T5)
		diccionarioEtiquetasAquatool.Add(30, My.Resources.simTE_Demanda)
		diccionarioEtiquetasAquatool.Add(40, My.Resources.simTE_Toma_Demanda)
		diccionarioEtiquetasAquatool.Add(90, My.Resources.simTE_Retorno)
		diccionarioEtiquetasAquatool.Add(80, My.Resources.simTE_Hidroelectrica)
		diccionarioEtiquetasAquatool.Add(60, My.Resources.simTE_Bombeo_adicional)
		diccionarioEtiquetasAquatool.Add(70, My.Resources.simTE_Recarga_artificial)
		diccionarioEtiquetasAquatool.Add(110, My.Resources.simTE_Acuifero)
		diccionarioEtiquetasAquatool.Add(120, My.Resources.simTE_Parametro_Control)
		diccionarioEtiquetasAquatool.Add(100, My.Resources.simTE_Alarma_Restriccion)
		diccionarioEtiquetasAquatool.Add(13, My.Resources.gesTE_Embalse_Hip)
		diccionarioEtiquetasAquatool.Add(25, My.Resources.evalTE_SubCuenca)

		diccionarioEtiquetasAquatool.Add(310, My.Resources.simTR_Aportación)
		diccionarioEtiquetasAquatool.Add(320, My.Resources.simTR_Aportación)
		diccionarioEtiquetasAquatool.Add(321, My.Resources.simTR_Q_entrada)
		diccionarioEtiquetasAquatool.Add(322, My.Resources.simTR_Volumen)
		diccionarioEtiquetasAquatool.Add(323, My.Resources.simTR_Cota)
		diccionarioEtiquetasAquatool.Add(324, My.Resources.simTR_Sueltas)
		diccionarioEtiquetasAquatool.Add(325, My.Resources.simTR_Vertido)
		diccionarioEtiquetasAquatool.Add(326, My.Resources.simTR_Evaporacion)
		diccionarioEtiquetasAquatool.Add(327, My.Resources.simTR_Filtracion)
		diccionarioEtiquetasAquatool.Add(330, My.Resources.simTR_Caudal)
		diccionarioEtiquetasAquatool.Add(340, My.Resources.simTR_Caudal)
		diccionarioEtiquetasAquatool.Add(341, My.Resources.simTR_Filtracion)
		diccionarioEtiquetasAquatool.Add(350, My.Resources.simTR_Caudal)
		diccionarioEtiquetasAquatool.Add(351, My.Resources.simTR_Filtracion)
		diccionarioEtiquetasAquatool.Add(360, My.Resources.simTR_Caudal)
		diccionarioEtiquetasAquatool.Add(361, My.Resources.simTR_Q_Maximo)
		diccionarioEtiquetasAquatool.Add(370, My.Resources.simTR_Caudal)
		diccionarioEtiquetasAquatool.Add(304, My.Resources.simTR_Demanda)
		diccionarioEtiquetasAquatool.Add(300, My.Resources.simTR_Sum_Superficial)
		diccionarioEtiquetasAquatool.Add(301, My.Resources.simTR_Sum_Subterraneo)
		diccionarioEtiquetasAquatool.Add(303, My.Resources.simTR_Deficit)
		diccionarioEtiquetasAquatool.Add(380, My.Resources.simTR_Caudal)
		diccionarioEtiquetasAquatool.Add(390, My.Resources.simTR_Q_Objetivo)
		diccionarioEtiquetasAquatool.Add(391, My.Resources.simTR_Q_Turbinado)
		diccionarioEtiquetasAquatool.Add(392, My.Resources.simTR_Altura_m)
		diccionarioEtiquetasAquatool.Add(393, My.Resources.simTR_Prod_GWh)
		diccionarioEtiquetasAquatool.Add(400, My.Resources.simTR_Bombeo)
		diccionarioEtiquetasAquatool.Add(410, My.Resources.simTR_Recarga)
		diccionarioEtiquetasAquatool.Add(420, My.Resources.simTR_Recarga_neta)
		diccionarioEtiquetasAquatool.Add(421, My.Resources.simTR_Bombeo)
		diccionarioEtiquetasAquatool.Add(430, My.Resources.simTR_Volumen)
		diccionarioEtiquetasAquatool.Add(431, My.Resources.simTR_Restriccion)


		''''simepe
		diccionarioEtiquetasAquatool.Add(202, My.Resources.simTR_Aportación)
		''''evalhid
		diccionarioEtiquetasAquatool.Add(2100, My.Resources.evalTR_Precipitacion_Liquida)
		diccionarioEtiquetasAquatool.Add(2101, My.Resources.simTR_Aportación)
		diccionarioEtiquetasAquatool.Add(2102, My.Resources.evalTR_Escorrentia_Superficial)
		diccionarioEtiquetasAquatool.Add(2103, My.Resources.evalTR_Escorrentia_Subterranea)
		diccionarioEtiquetasAquatool.Add(2104, My.Resources.evalTR_Evapotranspiracion)
		diccionarioEtiquetasAquatool.Add(2105, My.Resources.evalTR_Infiltracion)
		diccionarioEtiquetasAquatool.Add(2111, My.Resources.evalTR_Precipitacion_Efectiva)


	End Sub

	''' <summary>
	''' For each series, the codes in columns 0 and 2 of the code table replace the names in the
	''' same columns when the dictionary has them. Then the first three level names are replaced.
	''' The code table needs at least three columns. Only the label array changes: the DataTable
	''' column names made from the old labels stay as they were.
	''' </summary>
	Private Sub CambiaEtiuetas(ByVal nombresDT As DataTable, ByVal codigosDT As DataTable, ByRef etiqDesple() As String)

		For i As Integer = 0 To nombresDT.Rows.Count - 1

			If diccionarioEtiquetasAquatool.ContainsKey(codigosDT.Rows(i)(0)) Then
				nombresDT.Rows(i)(0) = diccionarioEtiquetasAquatool.Item(codigosDT.Rows(i)(0))
			End If

			If diccionarioEtiquetasAquatool.ContainsKey(codigosDT.Rows(i)(2)) Then
				nombresDT.Rows(i)(2) = diccionarioEtiquetasAquatool.Item(codigosDT.Rows(i)(2))
			End If

		Next

		Try
			etiqDesple(0) = My.Resources.etiq_Tipo_de_Elemento
			etiqDesple(1) = My.Resources.etiq_Nombre_de_Elemento
			etiqDesple(2) = My.Resources.etiq_Tipo_de_Resultado
		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Database editor for the export. PrepararBD or CrearNuevaBD creates it before any SQL is
	''' sent.
	''' </summary>
	Dim mBDexportar As EditorBDA
	Dim FormAvisos As Form
	Dim mAvisos As VisorAvisos

	''' <summary>
	''' Optionally lets the user choose result codes, then prepares the target database and writes
	''' exportar.csv with one line per time step of each selected series. It imports that file into
	''' ResulMensualHistor through a staging table. Demand guarantees are then exported the same
	''' way, and the temporary files are deleted. Month and year are read from rows 0 and 1 of
	''' DameLeySeparX, which matches the two-column layout built for -2 and for -11 to -17.
	''' </summary>
	Sub ExportarResultsToBD(Optional ByVal VisibleWindows As Boolean = True, Optional ByVal listResult As List(Of Integer) = Nothing, Optional inBDaqt As Boolean = True, Optional ByVal fromEvalHid As Boolean = False)


		Dim dlg As New Form
		dlg.Width = 320
		dlg.Height = 510
		dlg.ShowInTaskbar = False

		Dim edit As New ExportarToBD
		edit.Parent = dlg

		If listResult IsNot Nothing Then
			edit.CodigosResultados = listResult
		End If

		edit.BDfromProyecto = inBDaqt

		' In hidden mode no dialog is shown, and a supplied listResult takes precedence over the
		' editor's list.
		If VisibleWindows Then
			dlg.ShowDialog()
			If Not edit.DialogResultOk Then Exit Sub
		End If


		' Must run before mAvisos.MensajeLabel is set, because it creates the notice form and its
		' viewer.
		CreateFormAvisos()

		' seleciono resultados que se quieren exportar
		Dim listCodigos As List(Of Integer) = edit.CodigosResultados

		' si se ha forzado inicializar listResult, entonces la listResult prevalece sobre la que se elige en pantalla.
		' También para GenerDelg
		If Not VisibleWindows And listResult IsNot Nothing Then
			listCodigos = listResult
		End If


		' An empty list stops here with a message; a Nothing list passes this check.
		If listCodigos IsNot Nothing AndAlso listCodigos.Count = 0 Then
			MsgBox(My.Resources.NoResultadosExportar)
			Exit Sub
		End If

		mAvisos.MensajeLabel = My.Resources.preparandoBDexportar
		FormAvisos.Show()

		'copiar BD de defecto o borrar info de BD seleccionada para exportar
		If edit.BDfromProyecto Then
			If Not PrepararBD(fromEvalHid) Then
				FormAvisos.Close()
				Exit Sub
			End If
		Else
			If Not CrearNuevaBD() Then
				FormAvisos.Close()
				Exit Sub
			End If
		End If

		' paso contenido traslter codigos
		Dim tablaCodigos As DataTable = DameContenidoCodigos

		' preparo archivo txt con datos a exportar y por si luego hay que recuperarle los tipoelemento y tiporesultados
		mAvisos.MensajeLabel = My.Resources.preparandoResuladosExportar

		Try

			' Written with the user's original list separator, which is the delimiter named in
			' schema.ini below. Values come from DameSerie under the forced "." decimal, which
			' matches DecimalSymbol.
			Using fileExportar As New StreamWriter(IO.Path.Combine(rutaEscenario, "exportar.csv"), False, System.Text.Encoding.Default)

				fileExportar.WriteLine("CodElemento" & originalListSeparator & "CodEscenario" & originalListSeparator & "Annio" & originalListSeparator & "Mes" & originalListSeparator & "Valor" & originalListSeparator & "TipoDato" & originalListSeparator & "CodDato")


				For i As Integer = 0 To tablaCodigos.Rows.Count - 1

					' Row i of the code table is also series i of the matrix, since both were
					' filled in series order. Me(i) calls the default property DameSerie.
					If listCodigos.Contains(tablaCodigos.Rows(i)(0)) Then

						Dim datos() As String = Me(i)
						Dim leyX(,) As String = DameLeySeparX(i)

						' Caso especial. Hay que convertirlo en demanda
						If tablaCodigos.Rows(i)(0) = CodigoRes.Toma Then
							For j As Integer = 0 To datos.Length - 1
								fileExportar.WriteLine(tablaCodigos.Rows(i)(2) & originalListSeparator & CodEscenario & originalListSeparator & leyX(1, j) & originalListSeparator & leyX(0, j) & originalListSeparator & datos(j) & originalListSeparator & "302" & originalListSeparator & "0")
							Next

						Else
							' Caso normal
							For j As Integer = 0 To datos.Length - 1
								fileExportar.WriteLine(tablaCodigos.Rows(i)(1) & originalListSeparator & CodEscenario & originalListSeparator & leyX(1, j) & originalListSeparator & leyX(0, j) & originalListSeparator & datos(j) & originalListSeparator & tablaCodigos.Rows(i)(2) & originalListSeparator & "0")
							Next

						End If

					End If

				Next

			End Using

		Catch ex As Exception
			MsgBox(My.Resources.errorProcesamientoResultados & vbCrLf & ex.Message & vbCrLf & ex.Source, MsgBoxStyle.Critical)
			FormAvisos.Close()
			Exit Sub
		End Try


		' preparo archivo schema para confecionar la table. Atención separador lista y patron de fecha


		mAvisos.MensajeLabel = My.Resources.exportandoResultados

		' schema.ini sits in the same folder as exportar.csv and gives the Text source the
		' delimiter and decimal symbol, so the import reads the file the way it was written.
		Using fileSchema As StreamWriter = New StreamWriter(rutaEscenario & "\schema.ini", False, System.Text.Encoding.Default)
			fileSchema.WriteLine("[exportar.csv]")
			fileSchema.WriteLine("DecimalSymbol = .")
			fileSchema.WriteLine("ColNameHeader = True")
			fileSchema.WriteLine("Format=Delimited(" & originalListSeparator & ")")
		End Using

		Try

			' SELECT INTO creates a staging table from the CSV, and INSERT ... SELECT * appends it
			' to ResulMensualHistor. The CSV columns must therefore be in the same order as the
			' table's columns.
			mBDexportar.AbrirBDA()
			mBDexportar.InserSQL("SELECT * INTO [ResulMensualHistor2] FROM [Text;Database=" & rutaEscenario & ";Hdr=Yes].[exportar.csv]")
			mBDexportar.InserSQL("INSERT INTO ResulMensualHistor SELECT * FROM ResulMensualHistor2;")
			mBDexportar.InserSQL("DROP TABLE ResulMensualHistor2;")
			mBDexportar.CerrarBDA()

		Catch ex As Exception
			MsgBox(My.Resources.errorEscribirResultsBD, MsgBoxStyle.Critical)
			FormAvisos.Close()
			Exit Sub
		End Try

		' EXPORTACIÓN DE GARANTÍAS. Lo hago aquí por aprovechar el archivo del Datatable codigos
		If Not fromEvalHid AndAlso listCodigos.Contains(CodigoRes.Demanda) Then

			mAvisos.MensajeLabel = My.Resources.preparandoGarantías

			' Overwrites the same exportar.csv with guarantee rows, so the schema.ini written
			' above still applies.
			Using fileExportar As New StreamWriter(IO.Path.Combine(rutaEscenario, "exportar.csv"), False, System.Text.Encoding.Default)

				fileExportar.WriteLine("CodEscenario" & originalListSeparator & "CodElemento" & originalListSeparator & "XFAV1" & originalListSeparator & "XFAV2" & originalListSeparator & "XFAV10" & originalListSeparator & "GARUTAH" & originalListSeparator & "XFALL" & originalListSeparator & "GAR" & originalListSeparator & "GARV" & originalListSeparator & "XDFMX" & originalListSeparator & "XDFMX2" & originalListSeparator & "XFALLPH" & originalListSeparator & "GARPH" & originalListSeparator & "XFAUM" & originalListSeparator & "XFAU10")

				For i As Integer = 0 To tablaCodigos.Rows.Count - 1

					' Only demand rows of type 304 are exported. The guarantee column is found by
					' matching the element code in column 1 to a GARANTIAS column name. Rows 0 to
					' 8 of that table fill fixed output columns, and the other columns are written
					' as 0.
					If tablaCodigos.Rows(i)(0) = CodigoRes.Demanda And tablaCodigos.Rows(i)(2) = 304 Then
						Dim infoGarantias As DataTable = DameGarantias

						' A GARANTIAS tag with no columns ends the loop, and an empty guarantee
						' file is then imported.
						If infoGarantias.Columns.Count = 0 Then
							Exit For
						End If


						For j As Integer = 0 To infoGarantias.Columns.Count - 1
							If tablaCodigos.Rows(i)(1) = infoGarantias.Columns(j).ColumnName Then

								Dim cadena As String

								cadena = CodEscenario & originalListSeparator & tablaCodigos.Rows(i)(1) & originalListSeparator & infoGarantias.Rows(4)(j) & originalListSeparator & infoGarantias.Rows(5)(j) & originalListSeparator & infoGarantias.Rows(6)(j) & originalListSeparator & "0" & originalListSeparator & infoGarantias.Rows(0)(j) & originalListSeparator & "0" & originalListSeparator & "0" & originalListSeparator & infoGarantias.Rows(1)(j) & originalListSeparator & infoGarantias.Rows(2)(j) & originalListSeparator & infoGarantias.Rows(3)(j) & originalListSeparator & "0" & originalListSeparator & infoGarantias.Rows(7)(j) & originalListSeparator & infoGarantias.Rows(8)(j)

								' GARANTIAS fields came from a split on CR and may still hold
								' line-break characters, which would break the CSV line.
								cadena = cadena.Replace(vbCr, "")
								cadena = cadena.Replace(vbLf, "")
								fileExportar.WriteLine(cadena)

								Exit For

							End If
						Next

					End If


				Next

			End Using

			mAvisos.MensajeLabel = My.Resources.exportandoGarantías

			Try

				mBDexportar.AbrirBDA()
				mBDexportar.InserSQL("SELECT * INTO [ResulGarantias2] FROM [Text;Database=" & rutaEscenario & ";Hdr=Yes].[exportar.csv]")
				mBDexportar.InserSQL("INSERT INTO ResulGarantias SELECT * FROM ResulGarantias2;")
				mBDexportar.InserSQL("DROP TABLE ResulGarantias2;")
				mBDexportar.CerrarBDA()
			Catch ex As Exception
				MsgBox(My.Resources.errorEscribirResultsBD, MsgBoxStyle.Critical)
				FormAvisos.Close()
				Exit Sub
			End Try

		End If

		FormAvisos.Close()


		' The temporary files are deleted on a best-effort basis, and errors are ignored.
		Try
			IO.File.Delete(IO.Path.Combine(rutaEscenario, "exportar.csv"))
		Catch ex As Exception

		End Try

		Try
			IO.File.Delete(IO.Path.Combine(rutaEscenario, "schema.ini"))
		Catch ex As Exception

		End Try


		MsgBox(My.Resources.exportacionCompletaSIMGES, MsgBoxStyle.Information)

	End Sub

	''' <summary>
	''' Copies the template from the startup folder over RESULTADOS.mdb and opens it. It then drops
	''' every table except ResulMensualHistor, ResulGarantias and tables typed ACCESS TABLE or
	''' SYSTEM TABLE. Returns False after showing a message at whichever step fails.
	''' </summary>
	Private Function CrearNuevaBD() As Boolean

		Try
			System.IO.File.Copy(IO.Path.Combine(Application.StartupPath, "bdDALVOLOR.0"), IO.Path.Combine(rutaEscenario, "RESULTADOS.mdb"), True)
		Catch ex As Exception
			MsgBox(My.Resources.errorCopiaBDdefecto, MsgBoxStyle.Critical)
			Return False
		End Try

		Try
			mBDexportar = New EditorBDA(IO.Path.Combine(rutaEscenario, "RESULTADOS.mdb"), CodEscenario)
		Catch ex As Exception
			MsgBox(My.Resources.errorOpenBDresultados, MsgBoxStyle.Critical)
			Return False
		End Try

		Try
			Dim tablasBD As DataTable = mBDexportar.DameTablasBD
			For Each fila As DataRow In tablasBD.Rows
				If Not (fila("TABLE_NAME") = "ResulMensualHistor" Or fila("TABLE_NAME") = "ResulGarantias") Then
					If Not (fila("TABLE_TYPE") = "ACCESS TABLE" Or fila("TABLE_TYPE") = "SYSTEM TABLE") Then
						mBDexportar.InserSQL("DROP TABLE " & fila("TABLE_NAME"))
					End If
				End If
			Next
		Catch ex As Exception
			MsgBox(My.Resources.errorPrerparaBDresultados, MsgBoxStyle.Critical)
			Return False
		End Try

		Return True

	End Function

	''' <summary>
	''' Opens the database at rutaBDAQT and empties ResulMensualHistor, and also ResulGarantias
	''' unless evalhid is True. Path.Combine with a single element returns that path unchanged.
	''' </summary>
	Private Function PrepararBD(ByVal evalhid As Boolean) As Boolean

		Try
			mBDexportar = New EditorBDA(IO.Path.Combine({rutaBDAQT}), CodEscenario)
		Catch ex As Exception
			MsgBox(My.Resources.errorOpenBDproyecto, MsgBoxStyle.Critical)
			Return False
		End Try

		Try
			mBDexportar.AbrirBDA()
			mBDexportar.InserSQL("DELETE ResulMensualHistor.* FROM ResulMensualHistor;")
			If Not evalhid Then
				mBDexportar.InserSQL("DELETE ResulGarantias.* FROM ResulGarantias;")
			End If
			mBDexportar.CerrarBDA()
		Catch ex As Exception
			MsgBox(My.Resources.errorBorrarResultadosPrevios, MsgBoxStyle.Critical)
			Return False
		End Try

		Return True

	End Function

	''' <summary>
	''' Builds a new borderless, centred notice form hosting a VisorAvisos on each call, replacing
	''' any previous one.
	''' </summary>
	Private Sub CreateFormAvisos()
		FormAvisos = New Form
		FormAvisos.ShowInTaskbar = False
		FormAvisos.FormBorderStyle = FormBorderStyle.None
		FormAvisos.Width = 480
		FormAvisos.Height = 100
		FormAvisos.StartPosition = FormStartPosition.CenterScreen
		mAvisos = New VisorAvisos
		mAvisos.Parent = FormAvisos
	End Sub

#End Region

#Region "GENERAR GD"

	Dim mcBDA As EditorBDA

	''' <summary>
	''' If gdgescal.xls exists, Yes to the prompt rebuilds everything; otherwise only the simulated
	''' rows of the existing database are updated. A rebuild deletes the old files, copies the
	''' database template, loads calidad.csv, optionally loads an observed file and creates the
	''' workbook. The notice form is shown and hidden at once so that EscribeBD can toggle it later.
	''' </summary>
	Public Sub GenerarGD()

		Dim crearNuevo As Boolean = False
		' The trailing backslash is trimmed so that the "\file" paths built below do not get a
		' double separator.
		rutaEscenario = rutaEscenario.TrimEnd(CType("\", Char))
		If IO.File.Exists(rutaEscenario & "\gdgescal.xls") Then
			If MsgBox(My.Resources.crearActualizarGD, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				crearNuevo = True
			End If
		Else
			crearNuevo = True
		End If

		CreateFormAvisos()
		FormAvisos.Show()
		FormAvisos.Visible = False

		If crearNuevo Then

			' borro archivos previos
			Try
				If IO.File.Exists(rutaEscenario & "\gdgescal.xls") Then
					IO.File.Delete(rutaEscenario & "\gdgescal.xls")
				End If
			Catch ex As Exception
				MsgBox(My.Resources.errorExcelAbierto, MsgBoxStyle.Critical)
				FormAvisos.Close()
				Exit Sub
			End Try
			Try
				' Errors here are ignored. A leftover gdgescal.mdb then makes the non-overwriting
				' copy in CrearBDnuevoGD fail with its own message.
				IO.File.Delete(rutaEscenario & "\gdgescal.mdb")
			Catch ex As Exception

			End Try

			If Not CrearBDnuevoGD() Then
				FormAvisos.Close()
				Exit Sub
			End If

			If Not BDObservados() Then
				FormAvisos.Close()
				Exit Sub
			End If

			CrearExcel()

			FormAvisos.Close()

		Else

			' check exists gdgescal.mdb
			If Not IO.File.Exists(rutaEscenario & "\gdgescal.mdb") Then
				FormAvisos.Visible = False
				MsgBox(My.Resources.noBDGDactualizar)
				Exit Sub
			End If

			' actualiza gdgecal.mdb
			If Not CrearBDnuevoGD(False) Then
				FormAvisos.Close()
				Exit Sub
			End If

			FormAvisos.Close()
			MsgBox(My.Resources.GDactualizado)

		End If

	End Sub

	''' <summary>
	''' With nuevo True the database template is copied first, and the copy fails if the target file
	''' already exists. The user then gives a label for the simulated rows; an empty answer, which
	''' InputBox also returns on Cancel, makes the function return False. calidad.csv is then loaded
	''' from the scenario folder.
	''' </summary>
	Public Function CrearBDnuevoGD(Optional ByVal nuevo As Boolean = True) As Boolean

		CrearBDnuevoGD = False

		' copio el gdgescal0.mdb como gdgescal.mdb en rutaescenario
		If nuevo Then
			Try
				System.IO.File.Copy(Application.StartupPath & "\gdgescal0.mdb", rutaEscenario & "\gdgescal.mdb")
			Catch ex As Exception
				FormAvisos.Visible = False
				MsgBox(My.Resources.errorCopiaGDgescal, MsgBoxStyle.Critical)
				Exit Function
			End Try
		End If

		' solicito tipo de elemento que va a cargar
		Dim etiq As String = InputBox(My.Resources.msgIndicarEtiqueta, My.Resources.etiSimulados, My.Resources.etiNameSimulado)

		' cargo el archivo con los datos en la tabla calidad
		If etiq <> "" Then
			If EscribeBD(rutaEscenario & "\calidad.csv", etiq) Then
				CrearBDnuevoGD = True
			End If
		End If

	End Function

	''' <summary>
	''' Deletes the Calidad rows that carry label eti and reads the table schema into an empty
	''' DataSet. It turns each CSV line into a Contaminante, Fecha, Elemento, Valor and Tipo row and
	''' writes calidad_GD.csv. That file is imported with a schema.ini through a staging table.
	''' Returns True only when every step completes.
	''' </summary>
	Public Function EscribeBD(ByVal fileCal As String, ByVal eti As String) As Boolean

		EscribeBD = False

		mAvisos.MensajeLabel = String.Format(My.Resources.escribiendoEtiqueta, eti)
		FormAvisos.Visible = True

		mcBDA = New EditorBDA(rutaEscenario & "\gdgescal.mdb", 1)

		' borro tabla calidad del archivo gdgescal.mdb
		mcBDA.AbrirBDA()
		' Single quotes in the label are doubled so the label stays a literal inside the SQL
		' string.
		mcBDA.InserSQL("DELETE Calidad.*, Calidad.Tipo FROM Calidad WHERE (((Calidad.Tipo)='" & Replace(eti, "'", "''") & "'));")
		mcBDA.CerrarBDA()

		' capturo el esquema de la tabla calidad y la vacio
		Dim ds As DataSet = New DataSet()
		mcBDA.AbrirBDA()
		ds = mcBDA.dtsetConsultaBD("SELECT Calidad.* FROM Calidad", "Calidad")

		mcBDA.CerrarBDA()

		ds.Tables("Calidad").Rows.Clear()

		' leo CSV
		Dim fileCalArray As String
		Try
			fileCalArray = My.Computer.FileSystem.ReadAllText(fileCal, System.Text.Encoding.Default)
		Catch ex As Exception
			FormAvisos.Visible = False
			MsgBox(String.Format(My.Resources.ComprubeFormatoAdecuado, fileCal), MsgBoxStyle.Critical)
			Exit Function
		End Try
		Dim Row As Global.System.Data.DataRow

		' si el archivo CSV no es calidad.csv (es el xls_gd de simepe), cambio el separador decimal al punto
		If Not IO.Path.GetFileName(fileCal) = "calidad.csv" Then
			If originalDecimalSeparator <> "." Then
				fileCalArray = fileCalArray.Replace(originalDecimalSeparator, ".")
			End If
			If originalListSeparator <> ";" Then
				fileCalArray = fileCalArray.Replace(originalListSeparator, ";")
			End If
		End If

		Dim datosCalidad() As String = Split(fileCalArray, vbCrLf)


		' Starts at index 1 to skip the header. A line with a single field is accepted only as the
		' last line, and not when it is the only line after the header.
		For ii As Integer = 1 To datosCalidad.Length - 1

			Dim valores() As String = Split(datosCalidad(ii), ";")

			If valores.Length = 1 Then
				If ii = datosCalidad.Length - 1 Then
					' para evitar que haya avisos o dé error con las líneas vacías en el csv al final del archivo
					If datosCalidad.Length - 1 = 1 Then
						' No es un archivo de calidad.csv con una sola estación
						FormAvisos.Visible = False
						MsgBox(String.Format(My.Resources.ComprubeFormatoAdecuado, fileCal))
						Exit Function
					End If
					Exit For

				Else
					FormAvisos.Visible = False
					MsgBox(String.Format(My.Resources.ComprubeFormatoAdecuado, fileCal))
					Exit Function
				End If

			End If

			Try
				' When the first field starts with a quote, the first three fields each lose their
				' first and last character.
				If valores(0)(0) = """"c Then
					Dim jji As Integer
					For jji = 0 To 2
						valores(jji) = Mid(valores(jji), 2, Len(valores(jji)) - 2)
					Next
				End If


			Catch ex As Exception
				FormAvisos.Visible = False
				MsgBox(String.Format(My.Resources.ComprubeFormatoAdecuado, fileCal))
				Exit Function
			End Try


			Row = ds.Tables("Calidad").NewRow()

			Row("Contaminante") = valores(0)

			Try
				' Assigning to a typed column converts the text, so a date that does not convert
				' lands in this Catch.
				Row("Fecha") = valores(1)
			Catch
				MsgBox(String.Format(My.Resources.errorFormatoFechaGD, fileCal))
				Exit Function
			End Try

			Row("Elemento") = valores(2)

			Try
				If valores(3) = "" Or valores(3) = "-" Or valores(3) = "N,D," Then
					valores(3) = "-999"
				Else
					Row("Valor") = valores(3)
				End If

			Catch
				FormAvisos.Visible = False
				MsgBox(String.Format(My.Resources.errorValorGD, fileCal))
				Exit Function
			End Try


			Row("Tipo") = eti
			ds.Tables("Calidad").Rows.Add(Row)

		Next

		' Each field is followed by the original list separator, the delimiter declared in
		' schema.ini below.
		Using fileExportarCal As New StreamWriter(rutaEscenario & "\calidad_GD.csv", False, System.Text.Encoding.Default)

			Dim linea As String
			linea = "Contaminante" & originalListSeparator & "Fecha" & originalListSeparator & "Elemento" & originalListSeparator & "Valor" & originalListSeparator & "Tipo"
			fileExportarCal.WriteLine(linea)

			For Each r As DataRow In ds.Tables("Calidad").Rows
				linea = ""
				For k As Integer = 0 To ds.Tables("Calidad").Columns.Count - 1
					linea = linea & r(k) & originalListSeparator
				Next
				fileExportarCal.WriteLine(linea)
			Next
		End Using

		' preparo schema para importar CSV

		Using fileschema As StreamWriter = New StreamWriter(rutaEscenario & "\schema.ini", False, System.Text.Encoding.Default)

			fileschema.WriteLine("[calidad_GD.csv]")
			fileschema.WriteLine("DecimalSymbol = .")
			fileschema.WriteLine("ColNameHeader = True")
			fileschema.WriteLine("Format=Delimited(" & originalListSeparator & ")")
			fileschema.WriteLine("Col1=""Contaminante"" Text")
			fileschema.WriteLine("Col2=""Fecha"" DateTime")
			fileschema.WriteLine("Col3=""Elemento"" Text")
			fileschema.WriteLine("Col4=""Valor"" Double")
			fileschema.WriteLine("Col5=""Tipo"" Text")

		End Using

		' importo valores a la tabla calidad

		mcBDA.AbrirBDA()
		' The header row is taken from ColNameHeader in schema.ini, because this source string has
		' no Hdr option.
		mcBDA.InserSQL("SELECT * INTO [Calidad2] FROM [Text;Database=" & rutaEscenario & "].[calidad_GD.csv]")
		mcBDA.InserSQL("INSERT INTO Calidad SELECT * FROM Calidad2;")
		mcBDA.InserSQL("DROP TABLE Calidad2;")
		mcBDA.CerrarBDA()

		' borro archivos temporales
		Try
			IO.File.Delete(rutaEscenario & "\calidad_GD.csv")
		Catch ex As Exception
		End Try
		Try
			IO.File.Delete(rutaEscenario & "\schema.ini")
		Catch ex As Exception
		End Try

		mcBDA = Nothing

		EscribeBD = True

	End Function

	''' <summary>
	''' Asks for a file name in the scenario folder, with observado.csv as the default. An empty
	''' answer skips the step and returns True, and a missing file returns False after a message.
	''' Otherwise the file is loaded with the label "Observado".
	''' </summary>
	Public Function BDObservados() As Boolean

		BDObservados = False

		FormAvisos.Visible = False

		Dim obs As String = InputBox(My.Resources.FormatoObservadosGD, My.Resources.msgDatosObservados, "observado.csv")
		If obs <> "" Then
			If IO.File.Exists(rutaEscenario & "\" & obs) Then
				If Not EscribeBD(rutaEscenario & "\" & obs, "Observado") Then
					Exit Function
				End If

			Else
				MsgBox(My.Resources.noFoundObservados & rutaEscenario & "\" & obs)
				Exit Function
			End If
		End If

		BDObservados = True

	End Function

	''' <summary>
	''' Copies the workbook template without overwriting, so GenerarGD deletes the old file first.
	''' It opens the workbook in a hidden Excel instance and runs four named macros in this order,
	''' passing the scenario folder only to the first. Excel is then made visible and left open for
	''' the user.
	''' </summary>
	Public Function CrearExcel() As Boolean

		CrearExcel = False

		mAvisos.MensajeLabel = My.Resources.creandoExcel
		FormAvisos.Visible = True

		Try
			System.IO.File.Copy(Application.StartupPath & "\gdgescal0.xls", rutaEscenario & "\gdgescal.xls")
		Catch ex As Exception

			FormAvisos.Visible = False
			MsgBox(My.Resources.errorExcelGD, MsgBoxStyle.Critical)
			Exit Function
		End Try

		Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application()

		Try
			xlApp.Workbooks.Open(rutaEscenario & "\gdgescal.xls")
			xlApp.Visible = False
			' ejecuta rutina de datos a BD de consultas
			xlApp.Run("conexion", rutaEscenario)
			' ejecuta rutina de creación de gráficas dinámco-excel de las consultas
			xlApp.Run("creagraficodinamico")
			' ejecuta rutina que crea gráfica formato Excel
			xlApp.Run("formatografico")
			' paso los resultados a Aquatool4
			xlApp.Run("ActualizaResultados")

			xlApp.Visible = True
			xlApp = Nothing
		Catch ex As Exception
			FormAvisos.Visible = False
			MsgBox(My.Resources.errorCreacionGD & vbCrLf & ex.Message.ToString)
			Exit Function
		End Try

		CrearExcel = True

	End Function

#End Region


End Class
