<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisorAvisos
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: El Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LB_Mensaje = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LB_Mensaje
        '
        Me.LB_Mensaje.AutoSize = True
        Me.LB_Mensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_Mensaje.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_Mensaje.Location = New System.Drawing.Point(15, 39)
        Me.LB_Mensaje.Name = "LB_Mensaje"
        Me.LB_Mensaje.Size = New System.Drawing.Size(63, 20)
        Me.LB_Mensaje.TabIndex = 0
        Me.LB_Mensaje.Text = "Label1"
        '
        'VisorAvisos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LB_Mensaje)
        Me.Name = "VisorAvisos"
        Me.Size = New System.Drawing.Size(481, 98)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LB_Mensaje As System.Windows.Forms.Label
End Class
