''' <summary>
''' Loads XML first as a path or URL and then as raw text, and returns the inner XML of named
''' elements. Lee must return True before DameValor is called.
''' </summary>
Public Class LectorXML

  Private mXMLDoc As Object = New System.Xml.XmlDocument() With {.XmlResolver = Nothing}

  Public Function Lee(ByVal lsComando As String) As Boolean
    Try 
      mXMLDoc.load(lsComando)
      Return (True) 
    Catch ex As Exception
      Try 
        mXMLDoc.loadXML(lsComando)
        Return (True) 
      Catch ex1 As Exception
        Return (False)
      End Try
    End Try
  End  Function
  
  Public Function DameValor(ByRef lsNode As String, Optional ByVal indice As Integer = 0) As String  
    Dim nodos as system.xml.xmlnodelist
    Try 
      nodos = mXMLDoc.getElementsByTagName(lsNode) 
      ' No match gives the string "False". An indice past the matches throws, which gives an empty
      ' string.
      If nodos.Count = 0 Then
        Return ("False") 
      Else
        Return (nodos.Item(indice).innerxml) 
      End If
    Catch ex  As Exception
      Return ("")
    End Try
  End  Function
End Class
