''' <summary>
''' Dialog that stores a date code, picked in ComboBox1, into the ControlDatosLib object passed in
''' through AsignarDatos. On load, index 0 is selected. On accept, the observados flag decides
''' whether CodFecha or CodFecha_Obs is written, and then the form closes. AsignarDatos must be set
''' before accept is clicked, because LectorDatos stays Nothing until then.
''' </summary>
Public Class FormatoFecha

  Dim LectorDatos As ControlDatosLib

  Public WriteOnly Property AsignarDatos() As ControlDatosLib
    Set(ByVal value As ControlDatosLib)
      LectorDatos = value
    End Set
  End Property

  Private Sub BT_accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_accept.Click

    ' Each index n from 1 to 8 writes -n, so index 3 stores -3. Index 0 writes back the current
    ' value, and any other index writes nothing.
    Select Case ComboBox1.SelectedIndex
      Case 0
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = LectorDatos.CodFecha
        Else
          LectorDatos.CodFecha_Obs = LectorDatos.CodFecha_Obs
        End If
      Case 1
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -1
        Else
          LectorDatos.CodFecha_Obs = -1
        End If
      Case 2
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -2
        Else
          LectorDatos.CodFecha_Obs = -2
        End If
      Case 3
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -3
        Else
          LectorDatos.CodFecha_Obs = -3
        End If
      Case 4
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -4
        Else
          LectorDatos.CodFecha_Obs = -4
        End If
      Case 5
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -5
        Else
          LectorDatos.CodFecha_Obs = -5
        End If
      Case 6
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -6
        Else
          LectorDatos.CodFecha_Obs = -6
        End If
      Case 7
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -7
        Else
          LectorDatos.CodFecha_Obs = -7
        End If
      Case 8
        If Not LectorDatos.observados Then
          LectorDatos.CodFecha = -8
        Else
          LectorDatos.CodFecha_Obs = -8
        End If
    End Select
    Me.Close()
  End Sub

  Private Sub FormatoFecha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Starting at index 0 means that accepting without a change keeps the existing code instead of
    ' writing a negative one.
    ComboBox1.SelectedIndex = 0


  End Sub
End Class
