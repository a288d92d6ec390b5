Option Explicit On 

Partial Class frmItemData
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

    Friend WithEvents mnuSaveList As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuSavePch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents grdItems As System.Windows.Forms.DataGrid
    Friend WithEvents grdSets As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents mnuCreateGlobalItemList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.grdItems = New System.Windows.Forms.DataGrid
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
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.grdSets = New System.Windows.Forms.DataGrid
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdItems
        '
        Me.grdItems.CaptionText = "ITEMS"
        Me.grdItems.DataMember = ""
        Me.grdItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.grdItems.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdItems.Name = "grdItems"
        Me.grdItems.Size = New System.Drawing.Size(792, 291)
        Me.grdItems.TabIndex = 11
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
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 291)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(792, 5)
        Me.Splitter1.TabIndex = 12
        Me.Splitter1.TabStop = False
        '
        'grdSets
        '
        Me.grdSets.CaptionText = "SET"
        Me.grdSets.DataMember = ""
        Me.grdSets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdSets.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdSets.Location = New System.Drawing.Point(0, 296)
        Me.grdSets.Name = "grdSets"
        Me.grdSets.Size = New System.Drawing.Size(792, 142)
        Me.grdSets.TabIndex = 13
        '
        'frmItemData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 453)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdSets, Me.Splitter1, Me.StatusBar1, Me.grdItems})
        Me.Menu = Me.mnuMain
        Me.Name = "frmItemData"
        Me.ShowInTaskbar = False
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
