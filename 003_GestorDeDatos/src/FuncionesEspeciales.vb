Imports System.Windows.Forms

Public Class FuncionesEspeciales

    ''' <summary>
    ''' Lines split on CR LF or LF and cells on tab, as spreadsheets copy. Pasting starts at row 0,
    ''' cell 1, and cell 0 is left as it is.
    ''' </summary>
    Sub PegarTablaDePortapapeles(ByRef xTabla As DataGridView, ByRef dtOrig As DataTable)
        Try
            Dim lista As String()
            With xTabla
                Dim i As Integer = 0
                Dim j As Integer = 0
                Dim k As Integer = 1

                If My.Computer.Clipboard.ContainsText() Then
                    lista = Split(My.Computer.Clipboard.GetText.Replace(vbCrLf, vbLf).TrimEnd(Chr(10)), Chr(10))
                    If lista.Count > dtOrig.Rows.Count Then
                        ' The final newline is trimmed above, so no empty piece follows. Example:
                        ' three rows plus "a\nb\nc\nd\ne\n" or "a\nb\nc\nd\ne" adds two.
                        For r As Integer = 0 To lista.Count - dtOrig.Rows.Count - 1
                            dtOrig.Rows.Add()

                        Next
                    End If
                    For Each s As String In lista
                        If s <> "" Then
                            j = k
                            With .Rows(i)
                                Dim obj As String()
                                obj = Split(s, Chr(9))
                                For Each o As String In obj 'Tab
                                    .Cells(j).Value = o
                                    j += 1
                                    ' Extra cells beyond the grid width are dropped.
                                    If j >= .Cells.Count Then Exit For
                                Next
                            End With
                            i += 1
                            ' Any error stops the paste and is shown, and cells already written stay.
                            If i >= .Rows.Count Then Exit For
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
