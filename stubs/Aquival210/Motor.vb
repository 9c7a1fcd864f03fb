''' <summary>
''' Plain stand-in for the external simulation engine Aquival210.exe (not on this machine). Run as
''' Aquival210.exe mode "model.aqv" in the model's folder, it reads av1dat.txt there (layout in
''' AquivalWin's Acuifero.GuardarArchivoDatos) and writes Aquival.info, a results file for eGraf,
''' and avParam.txt, the lines a later mode 2 or 3 run puts back in front of the data.
''' Each layer is taken as one linear reservoir:
'''   S  storage: the sum of Almacenamiento over the layer's active cells (TipoCelda not 0)
'''   C  outflow conductance: the sum of Permeabilidad over its active cells with a boundary condition
'''   a  = C / S, the layer's recession eigenvalue (0 for a layer without storage)
''' and in each recharge period t its level changes from the start as
'''   h(t) = (h(t-1) + (R(t) * r - Q) / S) / (1 + a),  h(0) = 0
''' with R the period's recharge, r the sum of the Recarga shares and Q the pumping of all elementary
''' actions over its active cells. A control parameter's mean level is the mean h of its cells.
''' Modes: 1 computes S and C; 2 takes them from the merged avParam lines and computes a; 3 takes
''' S, C and a from them and simulates; 0 does all three.
'''   avParam.txt: a line "CAPA  c  S  C [a]" per layer.
'''   Aquival.info (date code -4, the x column numbers the rows): modes 1 and 2 a row per layer with
'''   S, C [and a]; modes 3 and 0 a row per period with each layer's h and each parameter's level.
''' Exit code 0, or 1 with the reason on the error output when the data do not serve the mode.
''' </summary>
Module Motor

    Private _tipoCelda As Double(,,)

    Function Main(args() As String) As Integer
        Try
            Dim modo As Integer = CInt(args(0))
            Dim lineas As String() = File.ReadAllLines("av1dat.txt")
            Dim i As Integer = Array.FindIndex(lineas, Function(l) l.StartsWith("AQUIVAL" & vbTab))
            Dim cab As String() = Campos(lineas(i))
            Dim filas As Integer = CInt(cab(1)), columnas As Integer = CInt(cab(2)), capas As Integer = CInt(cab(3))

            ' Each matrix: its header fields (tipo, nombre...) and its values by layer, row, column.
            Dim matrices As New List(Of Tuple(Of String(), Double(,,)))
            Dim pos As Integer = i + 2
            For m As Integer = 1 To CInt(Campos(lineas(i + 1))(1))
                Dim v(capas - 1, filas - 1, columnas - 1) As Double
                For c As Integer = 0 To capas - 1
                    For f As Integer = 0 To filas - 1
                        Dim fila As String() = Campos(lineas(pos + 1 + c * filas + f))
                        For k As Integer = 0 To columnas - 1
                            v(c, f, k) = Num(fila(k))
                        Next
                    Next
                Next
                matrices.Add(Tuple.Create(Campos(lineas(pos)), v))
                pos += 1 + capas * filas
            Next
            Dim serie As Double() = lineas.Skip(pos + 1).Take(CInt(Campos(lineas(pos))(1))).Select(Function(l) Num(Campos(l)(1))).ToArray()
            Dim lista = Function(tipo As String) matrices.Where(Function(m) m.Item1(0) = tipo).Select(Function(m) m.Item2).ToList()
            _tipoCelda = lista("TipoCelda")(0)
            Dim contorno As Double(,,) = lista("CondicionContornoTipo")(0)

            ' S, C [, a] per layer.
            Dim capa As List(Of Double())
            If modo = 1 Or modo = 0 Then
                capa = Enumerable.Range(0, capas).Select(Function(c) New Double() {Suma(lista("Almacenamiento")(0), c), Suma(lista("Permeabilidad")(0), c, Function(f, k) contorno(c, f, k) <> 0)}).ToList()
            Else
                ' The lines before AQUIVAL are avParam.txt's, merged in by the front end.
                capa = lineas.Take(i).Where(Function(l) l.StartsWith("CAPA" & vbTab)).Select(Function(l) Campos(l).Skip(2).Select(AddressOf Num).ToArray()).ToList()
                If capa.Count <> capas Then Throw New InvalidDataException("av1dat.txt holds no matrices for its layers: run mode 1 first.")
                If modo = 3 AndAlso capa.Any(Function(p) p.Length < 3) Then Throw New InvalidDataException("av1dat.txt holds no eigenvalues: run mode 2 first.")
            End If
            If modo = 2 Or modo = 0 Then capa = capa.Select(Function(p) New Double() {p(0), p(1), If(p(0) = 0, 0, p(1) / p(0))}).ToList()
            File.WriteAllText("avParam.txt", String.Join(vbCrLf, capa.Select(Function(p, c) "CAPA" & vbTab & (c + 1) & vbTab & String.Join(vbTab, p.Select(AddressOf Texto)))))

            Dim titulos As IEnumerable(Of String)
            Dim filasInfo As New List(Of Double())
            If modo = 1 Or modo = 2 Then
                titulos = {"Capa", "Almacenamiento", "Conductancia", "Autovalor"}.Take(1 + capa(0).Length)
                filasInfo = capa
            Else
                Dim parametros = matrices.Where(Function(m) m.Item1(0) = "ParamControl").ToList()
                Dim r As Double() = Enumerable.Range(0, capas).Select(Function(c) Suma(lista("Recarga")(0), c)).ToArray()
                Dim q As Double() = Enumerable.Range(0, capas).Select(Function(c) lista("Bombeo").Sum(Function(b) Suma(b, c))).ToArray()
                Dim h(capas - 1) As Double
                For Each recarga As Double In serie
                    For c As Integer = 0 To capas - 1
                        If capa(c)(0) <> 0 Then h(c) = (h(c) + (recarga * r(c) - q(c)) / capa(c)(0)) / (1 + capa(c)(2))
                    Next
                    filasInfo.Add(h.Concat(parametros.Select(Function(p) NivelMedio(p.Item2, h))).ToArray())
                Next
                titulos = {"Periodo"}.Concat(Enumerable.Range(1, capas).Select(Function(c) "Capa " & c)).Concat(parametros.Select(Function(p) p.Item1(1)))
            End If

            Dim info As New List(Of String) From {"<CONTENIDO>", """Aquival: " & args(1) & """", "</CONTENIDO>",
                "<NUMEROSERIES>" & (titulos.Count() - 1) & "</NUMEROSERIES>", "<CONFIGTABLA>-4</CONFIGTABLA>",
                "<TITULOS>", String.Join(vbTab, titulos.Select(Function(t) """" & t & """")), "</TITULOS>", "<SERIES>"}
            info.AddRange(filasInfo.Select(Function(v, n) (n + 1) & vbTab & String.Join(vbTab, v.Select(AddressOf Texto))))
            info.Add("</SERIES>")
            File.WriteAllText("Aquival.info", String.Join(vbCrLf, info) & vbCrLf, Text.Encoding.Default)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("Aquival210: " & ex.Message)
            Return 1
        End Try
    End Function

    Private Function Campos(linea As String) As String()
        Return linea.Split(CChar(vbTab))
    End Function

    Private Function Num(texto As String) As Double
        Return Double.Parse(texto, CultureInfo.InvariantCulture)
    End Function

    Private Function Texto(valor As Double) As String
        Return valor.ToString("G10", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The sum of m over the active cells of layer c (0-based) where cond (row, column) holds.
    ''' </summary>
    Private Function Suma(m As Double(,,), c As Integer, Optional cond As Func(Of Integer, Integer, Boolean) = Nothing) As Double
        Dim s As Double = 0
        For f As Integer = 0 To m.GetLength(1) - 1
            For k As Integer = 0 To m.GetLength(2) - 1
                If _tipoCelda(c, f, k) <> 0 AndAlso (cond Is Nothing OrElse cond(f, k)) Then s += m(c, f, k)
            Next
        Next
        Return s
    End Function

    ''' <summary>
    ''' The mean of the layers' levels h over the cells marked 1 in the parameter p; 0 without any.
    ''' </summary>
    Private Function NivelMedio(p As Double(,,), h As Double()) As Double
        Dim suma As Double = 0, n As Integer = 0
        For c As Integer = 0 To p.GetLength(0) - 1
            For f As Integer = 0 To p.GetLength(1) - 1
                For k As Integer = 0 To p.GetLength(2) - 1
                    If p(c, f, k) = 1 Then suma += h(c) : n += 1
                Next
            Next
        Next
        Return If(n = 0, 0, suma / n)
    End Function

End Module
