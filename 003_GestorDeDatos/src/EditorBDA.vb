' Wraps an OLE DB (Jet) connection to the database file named at construction, plus a scenario
' code that queries can add as a CodEscenario filter. AbrirBDA creates MiConexion and binds the
' shared miCommand to it. The query methods read through data adapters on that connection, and
' InserSQL2 runs statements on miCommand, so AbrirBDA must have run first. ActualizaTabla chains
' the pieces: it fills missing codes, validates fields, deletes through InserSQL, then inserts
' each row through InserSQL2 on a reopened MiConexion. Errors are shown in a message box and
' reported as Nothing or False.
Imports System.Data.OleDb

Public Class EditorBDA
    ''' <summary>
    ''' Path written into the connection string as Data Source.
    ''' </summary>
    Private NomFile As String
    ''' <summary>
    ''' Scenario code appended as the CodEscenario filter by the query methods and
    ''' leerTipoEnTAuxEscElem.
    ''' </summary>
    Private Escenario As Integer
    ''' <summary>
    ''' Stays Nothing until the first AbrirBDA, so every method that reads it or its
    ''' ConnectionString needs that call first.
    ''' </summary>
    Private MiConexion As OleDbConnection
    ''' <summary>
    ''' Bound to MiConexion by AbrirBDA and InserSQL2flush, and reused by InserSQL2 for each
    ''' statement.
    ''' </summary>
    Private miCommand As New OleDbCommand
    Private msVersion As Single    'Versión de la Base de Datos

    ''' <summary>
    ''' Changing it changes the filter used by every later query that filters by scenario.
    ''' </summary>
    Public Property EscenarioProy()
        Get
            Return Escenario
        End Get
        Set(ByVal Value)
            Escenario = Value
        End Set
    End Property


    ''' <summary>
    ''' Only stores the path and scenario; no connection is opened until AbrirBDA.
    ''' </summary>
    Sub New(ByVal Nom As String, esce As Integer)
        NomFile = Nom
        Escenario = esce
    End Sub

    ''' <summary>
    ''' Each call builds a new connection object. It returns False if Open throws, and miCommand is
    ''' bound only after a successful open.
    ''' </summary>
    Function AbrirBDA() As Boolean
        MiConexion = New OleDbConnection
        MiConexion.ConnectionString = "Provider=Microsoft.jet.OLEDB.4.0;Data Source=" + _
                                       NomFile
        Try
            MiConexion.Open()
            miCommand.Connection = MiConexion
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '*******************************************************************
    'Función para cerrar la conexión
    '*******************************************************************
    Sub CerrarBDA()
        ' Throws if AbrirBDA was never called, because MiConexion is still Nothing.
        MiConexion.Close()
    End Sub

    '*******************'
    '*******************'
    '   INTERROGA BD    '
    '*******************'
    '*******************'
    Public Function sConsultaBD(ByVal asSQL As String, Optional aFiltraEsce As Boolean = False) As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim sSQL As String

        If aFiltraEsce = True Then
            ' The filter is appended with " and", so asSQL must already have a WHERE clause. With
            ' Escenario 3, "SELECT N FROM T WHERE A=1" becomes "SELECT N FROM T WHERE A=1 and
            ' CodEscenario=3".
            sSQL = asSQL & " and CodEscenario=" & Escenario
        Else
            sSQL = asSQL
        End If

        ' Fill opens the connection if it is closed and closes it again afterwards, so only an
        ' existing MiConexion is needed.
        da = New OleDbDataAdapter(sSQL, MiConexion)
        Try
            da.Fill(dt)
        Catch ex As Exception
            ' On failure, the exception text is shown and Nothing is returned. No rows returns "".
            ' Otherwise only the first column of the first row is returned.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try

        If (dt.Rows.Count = 0) Then
            Return ""
        Else
            Return dt.Rows(0).Item(0).ToString
        End If
    End Function


    '*******************'

    '*******************'
    '   INTERROGA BD    '
    '*******************'

    '*******************'


    Public Function dtsetConsultaBD(ByVal asSQL As String, ByVal tabla As String) As DataSet
        Dim dtset As New DataSet
        Dim da As OleDbDataAdapter
        Dim sSQL As String


        sSQL = asSQL

        da = New OleDbDataAdapter(sSQL, MiConexion)
        Try
            ' The result table is named tabla inside the DataSet, and callers look it up by that
            ' name.
            da.Fill(dtset, tabla)
            Return dtset
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        End Try

    End Function
    Public Function dtsetUpdateBD(ByVal asSQL As String, ByVal tabla As String, ByVal datset As DataSet) As Boolean
        Dim dtset As New DataSet
        Dim da As OleDbDataAdapter
        Dim sSQL As String = asSQL

        da = New OleDbDataAdapter(sSQL, MiConexion)
        ' The builder derives the insert, update and delete commands from the select in asSQL.
        ' Brackets quote names that contain spaces or reserved words. The select must return a key
        ' column for update and delete to be generated.
        Dim bui As New OleDbCommandBuilder(da)
        bui.QuotePrefix = "["
        bui.QuoteSuffix = "]"
        da.InsertCommand = bui.GetInsertCommand

        da.MissingSchemaAction = MissingSchemaAction.AddWithKey


        Try
            ' Each row is sent according to its RowState: added rows are inserted, modified rows
            ' updated and deleted rows deleted.
            da.Update(datset.Tables(tabla))
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
        Return True

    End Function
    Function dtConsultaBD(ByVal asSQL As String, Optional aFiltraEsce As Boolean = False) As DataTable
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim sSQL As String

        If aFiltraEsce = True Then
            ' Same rule as in sConsultaBD: asSQL must already contain a WHERE for the appended
            ' "and" to be valid.
            sSQL = asSQL & " and CodEscenario=" & Escenario
        Else
            sSQL = asSQL
        End If

        da = New OleDbDataAdapter(sSQL, MiConexion)
        Try
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
            ' Nothing means failure. A query with no rows returns an empty table instead.
            Return Nothing
        End Try

    End Function
    '*******************'
    'INSERTAR EN TABLAS EN BD
    '*******************

    '*******************'
    Function InserSQL(ByVal asSQL As String) As Boolean

        ' Uses a separate connection built from MiConexion's string, so it works whether
        ' MiConexion is open or closed. Using disposes it even on the early Return False.
        Using cn As OleDbConnection = New OleDbConnection(MiConexion.ConnectionString)

            Dim cm As OleDbCommand = New OleDbCommand(asSQL)
            cm.Connection = cn

            Try
                cn.Open()
                cm.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try

        End Using
        Return True

    End Function

    ''' <summary>
    ''' Runs on the open MiConexion through miCommand, avoiding a new connection per statement in
    ''' loops. A closed connection makes it show the error and return False.
    ''' </summary>
    Function InserSQL2(ByVal asSQL As String) As Boolean
        Try
            miCommand.CommandText = asSQL
            miCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Resets MiConexion and miCommand. Any error from Open propagates; otherwise it returns True.
    ''' </summary>
    Function InserSQL2flush() As Boolean
        MiConexion.Close()
        MiConexion.Open()
        miCommand = New OleDbCommand
        miCommand.Connection = MiConexion
        Return True
    End Function

    Function leerTipoEnTAuxEscElem(ByVal codTipo As Integer, Optional ByVal aCodElemD As Integer = -1) As DataTable

        Dim mdtAuxEsceEle As New DataTable
        ' Example: codTipo 110 with Escenario 2 gives "SELECT * FROM TAuxEscElem WHERE
        ' CodEscenario=2 AND CodTipoElem>=110 AND CodTipoElem<=117 ORDER BY NumUser".
        Dim sSQL As String = "SELECT * FROM TAuxEscElem WHERE CodEscenario=" & Me.Escenario

        Select Case codTipo
            Case Is = 40            'VALVULAS
                sSQL &= " AND CodTipoElem=" & codTipo
                If aCodElemD >= 0 Then
                    sSQL &= " AND NudoDestino=" & aCodElemD
                End If
            Case Is = 110           'CONCENTRADORES
                sSQL &= " AND CodTipoElem>=110 AND CodTipoElem<=117"
            Case Is = 10            'NODOS-ISWATER
                sSQL &= " AND CodTipoElem>=10 AND CodTipoElem<=12"
            Case Is = 55            'USUARIOS-NODOS
                sSQL &= " AND CodTipoElem>=50 AND CodTipoElem<=54 ORDER BY CodTipoElem, NumUser"
            Case Is = 100           'REGISTROS
                ' This case replaces the whole query with one on IndicAlarma.
                sSQL = "Select * from IndicAlarma where CodEscenario=" & Me.Escenario & " order by CodElemento"
            Case Else
                sSQL &= " AND CodTipoElem=" & codTipo
        End Select
        ' Cases 55 and 100 already carry their own ORDER BY, so none is added for them.
        If codTipo <> 55 And codTipo <> 100 Then
            sSQL &= " ORDER BY NumUser"
        End If
        Dim mdaAuxEsceEle As New OleDbDataAdapter(sSQL, MiConexion)
        ' Errors from Fill are not caught here and reach the caller.
        mdaAuxEsceEle.Fill(mdtAuxEsceEle)
        Return mdtAuxEsceEle

    End Function

    '*******************'
    ' ACTUALIZAR TABLAS
    '*******************'
    Function ActualizaTabla(ByRef DT_Datos As DataTable, ByVal S_sqlBorrar As String, _
                            ByVal S_Codigo As String, ByVal S_sqlEscribe1 As String, _
                            ByVal S_Campos() As String) As Boolean
        ' Each insert is S_sqlEscribe1 followed by the S_Campos values and " )". S_sqlEscribe1
        ' must therefore end by opening a VALUES list, such as "INSERT INTO T (A,B) VALUES (".
        Dim S_SQL As String = ""
        Dim S_numFilInsert As String = "0"
        Dim maxCod As Integer
        Dim dr As DataRow
        Dim i, t As Integer
        Dim codigos() As Integer
        Dim ex As Exception
        Dim aCodMax As Integer

        'Búsqueda del máximo código
        t = 0
        aCodMax = 1
        ' With zero rows the array is empty and the loops do nothing, but the delete still runs.
        ReDim codigos(DT_Datos.Rows.Count - 1)

        'Asigna códigos a posiciones nuevas
        For Each dr In DT_Datos.Rows
            Try
                codigos(t) = dr(S_Codigo)
            Catch ex
                ' A code that cannot be read as Integer, such as DBNull, gets the placeholder -1.
                codigos(t) = -1
            End Try
            t += 1

        Next

        'Averiguación del código máximo
        maxCod = 0
        ' maxCod starts at 0, so the first new code is never below 1.
        For i = 0 To DT_Datos.Rows.Count - 1
            If codigos(i) > maxCod Then
                maxCod = codigos(i)
            End If
        Next

        'Asignación de códigos
        For i = 0 To DT_Datos.Rows.Count - 1
            If codigos(i) = -1 Then
                ' Example: codes 4, -1, 7, -1 give a maximum of 7, so the placeholders become 8
                ' and 9.
                codigos(i) = maxCod + aCodMax
                aCodMax += 1
            End If
        Next

        'Asignación de códigos
        t = 0
        For Each dr In DT_Datos.Rows
            ' The new codes are written into the caller's table even if validation later fails.
            dr.Item(S_Codigo) = codigos(t)
            t += 1
        Next

        For Each dr In DT_Datos.Rows
            For t = 0 To S_Campos.Length - 1
                ' An empty String field, including DBNull, whose ToString is empty, rejects the
                ' whole table. A non-null value in another column must convert with CDbl. Both
                ' checks run before anything is deleted.
                If DT_Datos.Columns(S_Campos(t)).DataType.Name = "String" Then
                    If dr(S_Campos(t)).ToString().Length = 0 Then
                        Return False
                    End If
                Else
                    Try
                        If (dr(S_Campos(t)).GetType() <> System.Type.GetType("System.DBNull")) Then
                            Dim cualquier = CDbl(dr(S_Campos(t)))
                        End If
                    Catch ex
                        Return False
                    End Try
                End If
            Next
        Next

        'Borrar anteriores
        AbrirBDA()
        ' The delete runs on its own connection. MiConexion is then reopened for the inserts,
        ' unless the delete failed.
        Dim borrado As Boolean = InserSQL(S_sqlBorrar)
        CerrarBDA()
        If Not borrado Then Return False

        ' MiConexion is reopened because InserSQL2 runs on miCommand.
        AbrirBDA()
        'Inserción de datos en la tabla
        For Each dr In DT_Datos.Rows
            S_SQL = S_sqlEscribe1
            If DT_Datos.Columns(S_Campos(0)).DataType.Name = "String" Then
                ' Apostrophes are doubled, so O'Neil is written as 'O''Neil'. Numbers use the
                ' invariant culture, so 1.5 keeps its point in any locale.
                S_SQL &= "'" & dr(S_Campos(0)).ToString().Replace("'", "''") & "'"
            ElseIf (dr(S_Campos(0)).GetType() = System.Type.GetType("System.DBNull")) Then
                S_SQL &= "Null"
            Else
                S_SQL &= Convert.ToString(dr(S_Campos(0)), Globalization.CultureInfo.InvariantCulture)
            End If

            For t = 1 To S_Campos.Length - 1
                If DT_Datos.Columns(S_Campos(t)).DataType.Name = "String" Then
                    S_SQL &= ", '" & dr(S_Campos(t)).ToString().Replace("'", "''") & "'"
                ElseIf (dr(S_Campos(t)).GetType() = System.Type.GetType("System.DBNull")) Then
                    S_SQL &= ", Null"
                Else
                    S_SQL &= ", " & Convert.ToString(dr(S_Campos(t)), Globalization.CultureInfo.InvariantCulture)
                End If
            Next

            S_SQL &= " )"
            ' Stops at the first failing insert. Rows already inserted stay, and the earlier
            ' delete is not undone.
            If Not InserSQL2(S_SQL) Then
                CerrarBDA()
                Return False
            End If
            S_numFilInsert += 1
        Next

        'Cierre de la BD
        CerrarBDA()

        Return True

    End Function

    'Devuelve una representación de la estructura de la BD en formato DataTable
    Friend Function DameTablasBD() As DataTable
        Dim schemaTable As DataTable = Nothing
        ' MiConexion is opened here so that its connection string can be read. The schema itself
        ' comes from a separate connection.
        AbrirBDA()

        ' Open connection to the database. 
        Using myAccessConnection As OleDbConnection = New OleDbConnection(MiConexion.ConnectionString)
            Try
                myAccessConnection.Open()
                ' Get the list of user schema tables. 
                schemaTable = myAccessConnection.GetOleDbSchemaTable( _
                  OleDbSchemaGuid.Tables, Nothing)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                CerrarBDA()
                Return Nothing
            End Try
        End Using

        CerrarBDA()
        Return schemaTable
    End Function


End Class
