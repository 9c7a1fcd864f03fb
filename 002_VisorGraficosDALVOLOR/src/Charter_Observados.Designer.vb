<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Charter_Observados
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Charter_Observados))
        Me.GB_Observados = New System.Windows.Forms.GroupBox()
        Me.BT_Sustituir = New System.Windows.Forms.Button()
        Me.BT_Add = New System.Windows.Forms.Button()
        Me.LL_Observados = New System.Windows.Forms.LinkLabel()
        Me.LB_S8 = New System.Windows.Forms.Label()
        Me.CB_S8 = New System.Windows.Forms.ComboBox()
        Me.LB_S7 = New System.Windows.Forms.Label()
        Me.CB_S7 = New System.Windows.Forms.ComboBox()
        Me.LB_S6 = New System.Windows.Forms.Label()
        Me.CB_S6 = New System.Windows.Forms.ComboBox()
        Me.LB_S5 = New System.Windows.Forms.Label()
        Me.CB_S5 = New System.Windows.Forms.ComboBox()
        Me.LB_S4 = New System.Windows.Forms.Label()
        Me.CB_S4 = New System.Windows.Forms.ComboBox()
        Me.LB_S3 = New System.Windows.Forms.Label()
        Me.CB_S3 = New System.Windows.Forms.ComboBox()
        Me.LB_S2 = New System.Windows.Forms.Label()
        Me.CB_S2 = New System.Windows.Forms.ComboBox()
        Me.LB_S1 = New System.Windows.Forms.Label()
        Me.CB_S1 = New System.Windows.Forms.ComboBox()
        Me.GB_Observados.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB_Observados
        '
        resources.ApplyResources(Me.GB_Observados, "GB_Observados")
        Me.GB_Observados.Controls.Add(Me.BT_Sustituir)
        Me.GB_Observados.Controls.Add(Me.BT_Add)
        Me.GB_Observados.Controls.Add(Me.LL_Observados)
        Me.GB_Observados.Controls.Add(Me.LB_S8)
        Me.GB_Observados.Controls.Add(Me.CB_S8)
        Me.GB_Observados.Controls.Add(Me.LB_S7)
        Me.GB_Observados.Controls.Add(Me.CB_S7)
        Me.GB_Observados.Controls.Add(Me.LB_S6)
        Me.GB_Observados.Controls.Add(Me.CB_S6)
        Me.GB_Observados.Controls.Add(Me.LB_S5)
        Me.GB_Observados.Controls.Add(Me.CB_S5)
        Me.GB_Observados.Controls.Add(Me.LB_S4)
        Me.GB_Observados.Controls.Add(Me.CB_S4)
        Me.GB_Observados.Controls.Add(Me.LB_S3)
        Me.GB_Observados.Controls.Add(Me.CB_S3)
        Me.GB_Observados.Controls.Add(Me.LB_S2)
        Me.GB_Observados.Controls.Add(Me.CB_S2)
        Me.GB_Observados.Controls.Add(Me.LB_S1)
        Me.GB_Observados.Controls.Add(Me.CB_S1)
        Me.GB_Observados.Name = "GB_Observados"
        Me.GB_Observados.TabStop = False
        '
        'BT_Sustituir
        '
        resources.ApplyResources(Me.BT_Sustituir, "BT_Sustituir")
        Me.BT_Sustituir.Name = "BT_Sustituir"
        Me.BT_Sustituir.UseVisualStyleBackColor = True
        '
        'BT_Add
        '
        resources.ApplyResources(Me.BT_Add, "BT_Add")
        Me.BT_Add.Name = "BT_Add"
        Me.BT_Add.UseVisualStyleBackColor = True
        '
        'LL_Observados
        '
        resources.ApplyResources(Me.LL_Observados, "LL_Observados")
        Me.LL_Observados.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.LL_Observados.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LL_Observados.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.LL_Observados.Name = "LL_Observados"
        Me.LL_Observados.TabStop = True
        '
        'LB_S8
        '
        resources.ApplyResources(Me.LB_S8, "LB_S8")
        Me.LB_S8.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S8.Name = "LB_S8"
        '
        'CB_S8
        '
        resources.ApplyResources(Me.CB_S8, "CB_S8")
        Me.CB_S8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S8.FormattingEnabled = True
        Me.CB_S8.Name = "CB_S8"
        '
        'LB_S7
        '
        resources.ApplyResources(Me.LB_S7, "LB_S7")
        Me.LB_S7.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S7.Name = "LB_S7"
        '
        'CB_S7
        '
        resources.ApplyResources(Me.CB_S7, "CB_S7")
        Me.CB_S7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S7.FormattingEnabled = True
        Me.CB_S7.Name = "CB_S7"
        '
        'LB_S6
        '
        resources.ApplyResources(Me.LB_S6, "LB_S6")
        Me.LB_S6.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S6.Name = "LB_S6"
        '
        'CB_S6
        '
        resources.ApplyResources(Me.CB_S6, "CB_S6")
        Me.CB_S6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S6.FormattingEnabled = True
        Me.CB_S6.Name = "CB_S6"
        '
        'LB_S5
        '
        resources.ApplyResources(Me.LB_S5, "LB_S5")
        Me.LB_S5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S5.Name = "LB_S5"
        '
        'CB_S5
        '
        resources.ApplyResources(Me.CB_S5, "CB_S5")
        Me.CB_S5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S5.FormattingEnabled = True
        Me.CB_S5.Name = "CB_S5"
        '
        'LB_S4
        '
        resources.ApplyResources(Me.LB_S4, "LB_S4")
        Me.LB_S4.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S4.Name = "LB_S4"
        '
        'CB_S4
        '
        resources.ApplyResources(Me.CB_S4, "CB_S4")
        Me.CB_S4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S4.FormattingEnabled = True
        Me.CB_S4.Name = "CB_S4"
        '
        'LB_S3
        '
        resources.ApplyResources(Me.LB_S3, "LB_S3")
        Me.LB_S3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S3.Name = "LB_S3"
        '
        'CB_S3
        '
        resources.ApplyResources(Me.CB_S3, "CB_S3")
        Me.CB_S3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S3.FormattingEnabled = True
        Me.CB_S3.Name = "CB_S3"
        '
        'LB_S2
        '
        resources.ApplyResources(Me.LB_S2, "LB_S2")
        Me.LB_S2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S2.Name = "LB_S2"
        '
        'CB_S2
        '
        resources.ApplyResources(Me.CB_S2, "CB_S2")
        Me.CB_S2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S2.FormattingEnabled = True
        Me.CB_S2.Name = "CB_S2"
        '
        'LB_S1
        '
        resources.ApplyResources(Me.LB_S1, "LB_S1")
        Me.LB_S1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LB_S1.Name = "LB_S1"
        '
        'CB_S1
        '
        resources.ApplyResources(Me.CB_S1, "CB_S1")
        Me.CB_S1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_S1.FormattingEnabled = True
        Me.CB_S1.Name = "CB_S1"
        '
        'Charter_Observados
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GB_Observados)
        Me.Name = "Charter_Observados"
        Me.GB_Observados.ResumeLayout(False)
        Me.GB_Observados.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB_Observados As System.Windows.Forms.GroupBox
    Friend WithEvents LB_S8 As System.Windows.Forms.Label
    Friend WithEvents CB_S8 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S7 As System.Windows.Forms.Label
    Friend WithEvents CB_S7 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S6 As System.Windows.Forms.Label
    Friend WithEvents CB_S6 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S5 As System.Windows.Forms.Label
    Friend WithEvents CB_S5 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S4 As System.Windows.Forms.Label
    Friend WithEvents CB_S4 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S3 As System.Windows.Forms.Label
    Friend WithEvents CB_S3 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S2 As System.Windows.Forms.Label
    Friend WithEvents CB_S2 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_S1 As System.Windows.Forms.Label
    Friend WithEvents CB_S1 As System.Windows.Forms.ComboBox
    Friend WithEvents LL_Observados As System.Windows.Forms.LinkLabel
    Friend WithEvents BT_Add As System.Windows.Forms.Button
    Friend WithEvents BT_Sustituir As System.Windows.Forms.Button

End Class
