Namespace Utilidades
Public Class StaticMethods

    ''' <summary>
    ''' Writes valor into tabla from (fila, columna). Its text is spread over the cells as pasted
    ''' from a spreadsheet: one line per row, one tab-separated field per column, so a plain value
    ''' fills one cell. Fields past the last column are dropped; rows past the last row are added
    ''' when anyadirFilas is True and dropped otherwise. A trailing line break adds no row.
    ''' </summary>
    Public Shared Sub RellenaValores(tabla As DataTable, valor As Object, fila As Integer, columna As Integer, anyadirFilas As Boolean)
        Dim texto As String = CStr(valor).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).TrimEnd(CChar(vbLf))
        Dim lineas As String() = texto.Split(CChar(vbLf))
        For i As Integer = 0 To lineas.Length - 1
            If fila + i >= tabla.Rows.Count Then
                If Not anyadirFilas Then Exit For
                tabla.Rows.Add(tabla.NewRow())
            End If
            Dim campos As String() = lineas(i).Split(CChar(vbTab))
            For j As Integer = 0 To campos.Length - 1
                If columna + j >= tabla.Columns.Count Then Exit For
                tabla.Rows(fila + i)(columna + j) = campos(j)
            Next
        Next
    End Sub

End Class
End Namespace
