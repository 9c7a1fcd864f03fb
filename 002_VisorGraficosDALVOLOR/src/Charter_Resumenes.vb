''' <summary>
''' The summaries panel. Form1 keeps its tab (TP_Resum) hidden, so the chart only enables and
''' disables it (Charter_Grafico.DeshabilitarModulos).
''' </summary>
Public Class Charter_Resumenes
    Inherits System.Windows.Forms.UserControl
End Class
