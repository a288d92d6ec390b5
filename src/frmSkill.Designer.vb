<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSkill
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdSkill = New System.Windows.Forms.DataGrid
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSavePch = New System.Windows.Forms.MenuItem
        Me.mnuSavePch2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuFilters = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        CType(Me.grdSkill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdSkill
        '
        Me.grdSkill.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSkill.DataMember = ""
        Me.grdSkill.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdSkill.Name = "grdSkill"
        Me.grdSkill.Size = New System.Drawing.Size(793, 453)
        Me.grdSkill.TabIndex = 1
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSave, Me.mnuSavePch, Me.mnuSavePch2, Me.MenuItem3, Me.mnuClose})
        Me.MenuItem2.Text = "File"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 0
        Me.mnuSave.Text = "Save"
        '
        'mnuSavePch
        '
        Me.mnuSavePch.Index = 1
        Me.mnuSavePch.Text = "Save pch"
        '
        'mnuSavePch2
        '
        Me.mnuSavePch2.Index = 2
        Me.mnuSavePch2.Text = "Save pch2"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 3
        Me.MenuItem3.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 4
        Me.mnuClose.Text = "Close"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilters, Me.MenuItem5})
        Me.MenuItem1.Text = "Tools"
        '
        'mnuFilters
        '
        Me.mnuFilters.Index = 0
        Me.mnuFilters.Text = "Filters"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'frmSkill
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 453)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdSkill})
        Me.Menu = Me.mnuMain
        Me.Name = "frmSkill"
        Me.ShowInTaskbar = False
        CType(Me.grdSkill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuSavePch2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents grdSkill As System.Windows.Forms.DataGrid
    Friend WithEvents mnuSavePch As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
End Class
