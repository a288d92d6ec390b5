Partial Public Class frmSkillAcquire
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
    Friend WithEvents Tree As System.Windows.Forms.TreeView
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSavePch As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateGlobalItemList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveList As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents grd As System.Windows.Forms.DataGrid
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel1 = New System.Windows.Forms.StatusBarPanel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSavePch = New System.Windows.Forms.MenuItem
        Me.mnuSaveList = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuFilters = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuCreateGlobalItemList = New System.Windows.Forms.MenuItem
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.Tree = New System.Windows.Forms.TreeView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.grd = New System.Windows.Forms.DataGrid
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 438)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Panel1})
        Me.StatusBar1.Size = New System.Drawing.Size(792, 15)
        Me.StatusBar1.TabIndex = 6
        Me.StatusBar1.Text = "Still thinking what to put here "
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSave, Me.mnuSavePch, Me.mnuSaveList, Me.MenuItem3, Me.mnuClose})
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
        'mnuSaveList
        '
        Me.mnuSaveList.Index = 2
        Me.mnuSaveList.Text = "Save List"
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
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilters, Me.MenuItem4, Me.mnuCreateGlobalItemList})
        Me.MenuItem1.Text = "Tools"
        '
        'mnuFilters
        '
        Me.mnuFilters.Index = 0
        Me.mnuFilters.Text = "Filters"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'mnuCreateGlobalItemList
        '
        Me.mnuCreateGlobalItemList.Index = 2
        Me.mnuCreateGlobalItemList.Text = "Create Global Item List"
        '
        'ToolTips
        '
        Me.ToolTips.AutomaticDelay = 100
        Me.ToolTips.AutoPopDelay = 10000
        Me.ToolTips.InitialDelay = 100
        Me.ToolTips.ReshowDelay = 20
        Me.ToolTips.ShowAlways = True
        '
        'Tree
        '
        Me.Tree.Dock = System.Windows.Forms.DockStyle.Left
        Me.Tree.FullRowSelect = True
        Me.Tree.HideSelection = False
        Me.Tree.HotTracking = True
        Me.Tree.ImageIndex = -1
        Me.Tree.Indent = 19
        Me.Tree.Name = "Tree"
        Me.Tree.SelectedImageIndex = -1
        Me.Tree.Size = New System.Drawing.Size(150, 438)
        Me.Tree.TabIndex = 12
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(150, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 438)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'grd
        '
        Me.grd.CaptionText = "SKILLS"
        Me.grd.DataMember = ""
        Me.grd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grd.Location = New System.Drawing.Point(155, 0)
        Me.grd.Name = "grd"
        Me.grd.Size = New System.Drawing.Size(637, 438)
        Me.grd.TabIndex = 14
        '
        'frmSkillAcquire
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 453)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grd, Me.Splitter1, Me.Tree, Me.StatusBar1})
        Me.Menu = Me.mnuMain
        Me.Name = "frmSkillAcquire"
        Me.ShowInTaskbar = False
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
