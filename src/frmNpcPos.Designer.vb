Partial Class frmNpcPos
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
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents grdTerritory As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents grdTerritoryNpc As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Tree As System.Windows.Forms.TreeView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuFilters = New System.Windows.Forms.MenuItem
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.Tree = New System.Windows.Forms.TreeView
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.grdTerritory = New System.Windows.Forms.DataGrid
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.grdTerritoryNpc = New System.Windows.Forms.DataGrid
        CType(Me.grdTerritory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTerritoryNpc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSave, Me.MenuItem3, Me.mnuClose})
        Me.MenuItem2.Text = "File"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 0
        Me.mnuSave.Text = "Save"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 2
        Me.mnuClose.Text = "Close"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilters})
        Me.MenuItem1.Text = "Tools"
        '
        'mnuFilters
        '
        Me.mnuFilters.Index = 0
        Me.mnuFilters.Text = "Filters"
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
        Me.Tree.Size = New System.Drawing.Size(215, 358)
        Me.Tree.Sorted = True
        Me.Tree.TabIndex = 19
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(215, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(5, 358)
        Me.Splitter2.TabIndex = 20
        Me.Splitter2.TabStop = False
        '
        'grdTerritory
        '
        Me.grdTerritory.CaptionText = "Territory"
        Me.grdTerritory.DataMember = ""
        Me.grdTerritory.Dock = System.Windows.Forms.DockStyle.Top
        Me.grdTerritory.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdTerritory.Location = New System.Drawing.Point(220, 0)
        Me.grdTerritory.Name = "grdTerritory"
        Me.grdTerritory.Size = New System.Drawing.Size(342, 155)
        Me.grdTerritory.TabIndex = 21
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(220, 155)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(342, 5)
        Me.Splitter1.TabIndex = 22
        Me.Splitter1.TabStop = False
        '
        'grdTerritoryNpc
        '
        Me.grdTerritoryNpc.CaptionText = "Npc"
        Me.grdTerritoryNpc.DataMember = ""
        Me.grdTerritoryNpc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTerritoryNpc.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdTerritoryNpc.Location = New System.Drawing.Point(220, 160)
        Me.grdTerritoryNpc.Name = "grdTerritoryNpc"
        Me.grdTerritoryNpc.Size = New System.Drawing.Size(342, 198)
        Me.grdTerritoryNpc.TabIndex = 23
        '
        'frmNpcPos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(562, 358)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdTerritoryNpc, Me.Splitter1, Me.grdTerritory, Me.Splitter2, Me.Tree})
        Me.Menu = Me.mnuMain
        Me.Name = "frmNpcPos"
        Me.Text = "LineageII Map"
        CType(Me.grdTerritory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTerritoryNpc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
