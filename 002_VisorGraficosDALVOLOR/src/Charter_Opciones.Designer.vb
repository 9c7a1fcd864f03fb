<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Charter_Opciones
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Charter_Opciones))
        Me.GB_Titulos = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB_Titulo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_X = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_Y = New System.Windows.Forms.TextBox()
        Me.GB_Zoom = New System.Windows.Forms.GroupBox()
        Me.BT_ZoomIn = New System.Windows.Forms.Button()
        Me.BT_ZoomOut = New System.Windows.Forms.Button()
        Me.GB_Titulos.SuspendLayout()
        Me.GB_Zoom.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB_Titulos
        '
        resources.ApplyResources(Me.GB_Titulos, "GB_Titulos")
        Me.GB_Titulos.Controls.Add(Me.Label1)
        Me.GB_Titulos.Controls.Add(Me.TB_Titulo)
        Me.GB_Titulos.Controls.Add(Me.Label2)
        Me.GB_Titulos.Controls.Add(Me.TB_X)
        Me.GB_Titulos.Controls.Add(Me.Label3)
        Me.GB_Titulos.Controls.Add(Me.TB_Y)
        Me.GB_Titulos.Name = "GB_Titulos"
        Me.GB_Titulos.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TB_Titulo
        '
        resources.ApplyResources(Me.TB_Titulo, "TB_Titulo")
        Me.TB_Titulo.Name = "TB_Titulo"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TB_X
        '
        resources.ApplyResources(Me.TB_X, "TB_X")
        Me.TB_X.Name = "TB_X"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TB_Y
        '
        resources.ApplyResources(Me.TB_Y, "TB_Y")
        Me.TB_Y.Name = "TB_Y"
        '
        'GB_Zoom
        '
        resources.ApplyResources(Me.GB_Zoom, "GB_Zoom")
        Me.GB_Zoom.Controls.Add(Me.BT_ZoomIn)
        Me.GB_Zoom.Controls.Add(Me.BT_ZoomOut)
        Me.GB_Zoom.Name = "GB_Zoom"
        Me.GB_Zoom.TabStop = False
        '
        'BT_ZoomIn
        '
        resources.ApplyResources(Me.BT_ZoomIn, "BT_ZoomIn")
        Me.BT_ZoomIn.Name = "BT_ZoomIn"
        Me.BT_ZoomIn.UseVisualStyleBackColor = True
        '
        'BT_ZoomOut
        '
        resources.ApplyResources(Me.BT_ZoomOut, "BT_ZoomOut")
        Me.BT_ZoomOut.Name = "BT_ZoomOut"
        Me.BT_ZoomOut.UseVisualStyleBackColor = True
        '
        'Charter_Opciones
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GB_Titulos)
        Me.Controls.Add(Me.GB_Zoom)
        Me.Name = "Charter_Opciones"
        Me.GB_Titulos.ResumeLayout(False)
        Me.GB_Titulos.PerformLayout()
        Me.GB_Zoom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB_Titulos As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_Titulo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_X As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_Y As System.Windows.Forms.TextBox
    Friend WithEvents GB_Zoom As System.Windows.Forms.GroupBox
    Friend WithEvents BT_ZoomIn As System.Windows.Forms.Button
    Friend WithEvents BT_ZoomOut As System.Windows.Forms.Button

End Class
