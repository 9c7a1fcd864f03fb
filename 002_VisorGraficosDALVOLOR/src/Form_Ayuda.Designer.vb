<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Ayuda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Ayuda))
        Me.LB_Producto = New System.Windows.Forms.Label()
        Me.LB_Version = New System.Windows.Forms.Label()
        Me.LB_Descripcion = New System.Windows.Forms.Label()
        Me.BT_Aceptar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LB_Producto
        '
        resources.ApplyResources(Me.LB_Producto, "LB_Producto")
        Me.LB_Producto.Name = "LB_Producto"
        '
        'LB_Version
        '
        resources.ApplyResources(Me.LB_Version, "LB_Version")
        Me.LB_Version.Name = "LB_Version"
        '
        'LB_Descripcion
        '
        resources.ApplyResources(Me.LB_Descripcion, "LB_Descripcion")
        Me.LB_Descripcion.Name = "LB_Descripcion"
        '
        'BT_Aceptar
        '
        resources.ApplyResources(Me.BT_Aceptar, "BT_Aceptar")
        Me.BT_Aceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BT_Aceptar.Name = "BT_Aceptar"
        Me.BT_Aceptar.UseVisualStyleBackColor = True
        '
        'Form_Ayuda
        '
        Me.AcceptButton = Me.BT_Aceptar
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BT_Aceptar
        Me.Controls.Add(Me.LB_Producto)
        Me.Controls.Add(Me.LB_Version)
        Me.Controls.Add(Me.LB_Descripcion)
        Me.Controls.Add(Me.BT_Aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Ayuda"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LB_Producto As System.Windows.Forms.Label
    Friend WithEvents LB_Version As System.Windows.Forms.Label
    Friend WithEvents LB_Descripcion As System.Windows.Forms.Label
    Friend WithEvents BT_Aceptar As System.Windows.Forms.Button

End Class
