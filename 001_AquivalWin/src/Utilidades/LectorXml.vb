' Wraps one XmlDocument for loading, saving and reading element text by tag name. Lee must succeed
' before the readers return anything useful. It first treats its argument as a path or URI and, if
' that load throws, parses the same string as literal XML. DameValor and DameNumeroNodos search
' the whole document by tag name, and every method reports failure through its return value
' instead of letting an exception escape.
Imports System.Xml
Namespace Utilidades
Public Class LectorXml

    Private ReadOnly _mXmlDoc As XmlDocument

    Public Sub New()
        _mXmlDoc = New XmlDocument
        ' With no resolver, external references inside the XML are not resolved.
        _mXmlDoc.XmlResolver = Nothing
    End Sub

    Public Function Lee(ByVal lsComando As String) As Boolean
        Dim bRetorno As Boolean = False
        Try
            ' A string that is neither a loadable location nor well-formed XML makes both attempts
            ' throw, leaving the method to return False.
            _mXmlDoc.Load(lsComando)
            bRetorno = True
        Catch ex As Exception
            Try
                _mXmlDoc.LoadXml(lsComando)
                bRetorno = True
            Catch ex2 As Exception
                bRetorno = False
            End Try
        End Try
        Return bRetorno
    End Function

    Public Function Guardar(ByVal ruta As String) As Boolean
        Try
            _mXmlDoc.Save(ruta)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function DameValor(ByRef lsNode As String, Optional ByVal indice As Integer = 0) As String
        Dim lsRetorno As String = String.Empty
        Dim lista As XmlNodeList
        Try
            lista = _mXmlDoc.GetElementsByTagName(lsNode)

            If lista.Count = 0 Then
                ' The text "False" stands for no matching element. An index past the end also ends
                ' there, because Item returns Nothing and reading InnerXml throws into the Catch.
                Return "False"
            End If

            lsRetorno = lista.Item(indice).InnerXml

        Catch ex As Exception
            Return "False"
        End Try
        Return lsRetorno
    End Function


    Public Function DameNumeroNodos(ByRef lsNode As String) As Integer
        Dim liRetorno As Integer
        Dim lista As XmlNodeList
        Try
            lista = _mXmlDoc.GetElementsByTagName(lsNode)
            liRetorno = lista.Count
        Catch ex As Exception
            Return 0
        End Try
        Return liRetorno
    End Function
End Class
End Namespace
