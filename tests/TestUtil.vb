' Dialog helper shared by the tests. Dismiss closes every modal window it finds, so tests must
' not run in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestUtil

    ''' <summary>
    ''' Runs action while a timer closes each modal dialog it opens (MsgBox, ShowDialog), or hands
    ''' the dialog to onDialog, which must close it. Returns the texts shown, one per line: the
    ''' message of a MsgBox (Mono keeps it in msgbox_text), else the form's caption.
    ''' </summary>
    Public Function Dismiss(action As Action, Optional onDialog As Action(Of Form) = Nothing) As String
        Dim texts As New List(Of String)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       Dim msg = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                       texts.Add(If(msg Is Nothing, f.Text, CStr(msg.GetValue(f))))
                                       If onDialog Is Nothing Then f.Close() Else onDialog(f)
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return String.Join(vbLf, texts)
    End Function

    ''' <summary>
    ''' Answers a message box with respuesta, a file dialog with ruta, any other dialog (ruta empty)
    ''' with its accept button. Each dialog is answered once, after the timer's tick, so that a
    ''' message box it raises (Mono's "folder does not exist", an overwrite prompt) is answered too.
    ''' </summary>
    Public Function Responde(ruta As String, Optional respuesta As DialogResult = DialogResult.Yes) As Action(Of Form)
        Return Sub(d)
                   If d.GetType().Name = "MessageBoxForm" Then
                       d.DialogResult = respuesta
                   ElseIf d.Tag Is Nothing Then
                       d.Tag = ruta
                       d.BeginInvoke(Sub()
                                         If ruta <> "" Then d.ActiveControl.Text = ruta
                                         CType(d.AcceptButton, Button).PerformClick()
                                     End Sub)
                   End If
               End Sub
    End Function

    ''' <summary>A file of the viewer's test data.</summary>
    Public Function Dato(nombre As String) As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../data/visor", nombre))
    End Function

    ''' <summary>Form1 takes its command line from Command() in a field initializer; this sets that
    ''' field before Show runs Form1_Load, as a start with that argument does.</summary>
    Public Function Arranca(cmd As String) As Visor_Graficos_DALVOLOR.Form1
        Dim f As New Visor_Graficos_DALVOLOR.Form1
        f.GetType().GetField("commands", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, cmd)
        f.Show()
        Return f
    End Function

End Module
