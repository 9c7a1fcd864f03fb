<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Charter_Edicion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Charter_Edicion))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CB_Eje = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BT_Guardar = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CB_TipoLinea = New System.Windows.Forms.ComboBox()
        Me.LB_TipoCurv = New System.Windows.Forms.Label()
        Me.CB_Series = New System.Windows.Forms.ComboBox()
        Me.CB_TipoCurva = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TB_Nombre = New System.Windows.Forms.TextBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.CB_Eje)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.BT_Guardar)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.CB_TipoLinea)
        Me.GroupBox1.Controls.Add(Me.LB_TipoCurv)
        Me.GroupBox1.Controls.Add(Me.CB_Series)
        Me.GroupBox1.Controls.Add(Me.CB_TipoCurva)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TB_Nombre)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Name = "Label1"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Name = "Panel1"
        '
        'CB_Eje
        '
        resources.ApplyResources(Me.CB_Eje, "CB_Eje")
        Me.CB_Eje.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Eje.FormattingEnabled = True
        Me.CB_Eje.Items.AddRange(New Object() {resources.GetString("CB_Eje.Items"), resources.GetString("CB_Eje.Items1")})
        Me.CB_Eje.Name = "CB_Eje"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'BT_Guardar
        '
        resources.ApplyResources(Me.BT_Guardar, "BT_Guardar")
        Me.BT_Guardar.Name = "BT_Guardar"
        Me.BT_Guardar.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'CB_TipoLinea
        '
        resources.ApplyResources(Me.CB_TipoLinea, "CB_TipoLinea")
        Me.CB_TipoLinea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TipoLinea.FormattingEnabled = True
        Me.CB_TipoLinea.Name = "CB_TipoLinea"
        '
        'LB_TipoCurv
        '
        resources.ApplyResources(Me.LB_TipoCurv, "LB_TipoCurv")
        Me.LB_TipoCurv.Name = "LB_TipoCurv"
        '
        'CB_Series
        '
        resources.ApplyResources(Me.CB_Series, "CB_Series")
        Me.CB_Series.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Series.FormattingEnabled = True
        Me.CB_Series.Name = "CB_Series"
        '
        'CB_TipoCurva
        '
        resources.ApplyResources(Me.CB_TipoCurva, "CB_TipoCurva")
        Me.CB_TipoCurva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TipoCurva.FormattingEnabled = True
        Me.CB_TipoCurva.Items.AddRange(New Object() {resources.GetString("CB_TipoCurva.Items"), resources.GetString("CB_TipoCurva.Items1"), resources.GetString("CB_TipoCurva.Items2"), resources.GetString("CB_TipoCurva.Items3"), resources.GetString("CB_TipoCurva.Items4"), resources.GetString("CB_TipoCurva.Items5")})
        Me.CB_TipoCurva.Name = "CB_TipoCurva"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TB_Nombre
        '
        resources.ApplyResources(Me.TB_Nombre, "TB_Nombre")
        Me.TB_Nombre.Name = "TB_Nombre"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.Color = System.Drawing.Color.Red
        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.SolidColorOnly = True
        '
        'Charter_Edicion
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Charter_Edicion"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CB_Eje As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BT_Guardar As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CB_TipoLinea As System.Windows.Forms.ComboBox
    Friend WithEvents LB_TipoCurv As System.Windows.Forms.Label
    Friend WithEvents CB_Series As System.Windows.Forms.ComboBox
    Friend WithEvents CB_TipoCurva As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TB_Nombre As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

End Class
