Partial Public Class frmAI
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
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents View As System.Windows.Forms.DataGrid
    Friend WithEvents txtAll As System.Windows.Forms.TextBox
    Friend WithEvents tpAll As System.Windows.Forms.TabPage
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents tpView As System.Windows.Forms.TabPage
    Friend WithEvents tpCode As System.Windows.Forms.TabPage
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Tree = New System.Windows.Forms.TreeView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.View = New System.Windows.Forms.DataGrid()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Tabs = New System.Windows.Forms.TabControl()
        Me.tpView = New System.Windows.Forms.TabPage()
        Me.tpCode = New System.Windows.Forms.TabPage()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuFind = New System.Windows.Forms.MenuItem()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.tpAll = New System.Windows.Forms.TabPage()
        Me.txtAll = New System.Windows.Forms.TextBox()
        CType(Me.View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tabs.SuspendLayout()
        Me.tpView.SuspendLayout()
        Me.tpCode.SuspendLayout()
        Me.tpAll.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Tree.Size = New System.Drawing.Size(210, 473)
        Me.Tree.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(210, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 473)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'View
        '
        Me.View.DataMember = ""
        Me.View.Dock = System.Windows.Forms.DockStyle.Fill
        Me.View.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.View.Name = "View"
        Me.View.Size = New System.Drawing.Size(569, 447)
        Me.View.TabIndex = 5
        '
        'txtText
        '
        Me.txtText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtText.Size = New System.Drawing.Size(569, 447)
        Me.txtText.TabIndex = 6
        Me.txtText.Text = ""
        '
        'Tabs
        '
        Me.Tabs.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpView, Me.tpCode, Me.tpAll})
        Me.Tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tabs.Location = New System.Drawing.Point(215, 0)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(577, 473)
        Me.Tabs.TabIndex = 7
        '
        'tpView
        '
        Me.tpView.Controls.AddRange(New System.Windows.Forms.Control() {Me.View})
        Me.tpView.Location = New System.Drawing.Point(4, 22)
        Me.tpView.Name = "tpView"
        Me.tpView.Size = New System.Drawing.Size(569, 447)
        Me.tpView.TabIndex = 0
        Me.tpView.Text = "Collection"
        '
        'tpCode
        '
        Me.tpCode.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtText})
        Me.tpCode.Location = New System.Drawing.Point(4, 22)
        Me.tpCode.Name = "tpCode"
        Me.tpCode.Size = New System.Drawing.Size(569, 447)
        Me.tpCode.TabIndex = 1
        Me.tpCode.Text = "Code"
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
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFind})
        Me.MenuItem1.Text = "Edit"
        '
        'mnuFind
        '
        Me.mnuFind.Index = 0
        Me.mnuFind.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnuFind.Text = "Find"
        '
        'ToolTips
        '
        Me.ToolTips.AutomaticDelay = 100
        Me.ToolTips.AutoPopDelay = 10000
        Me.ToolTips.InitialDelay = 100
        Me.ToolTips.ReshowDelay = 20
        Me.ToolTips.ShowAlways = True
        '
        'tpAll
        '
        Me.tpAll.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtAll})
        Me.tpAll.Location = New System.Drawing.Point(4, 22)
        Me.tpAll.Name = "tpAll"
        Me.tpAll.Size = New System.Drawing.Size(569, 447)
        Me.tpAll.TabIndex = 2
        Me.tpAll.Text = "Entire File"
        '
        'txtAll
        '
        Me.txtAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAll.Multiline = True
        Me.txtAll.Name = "txtAll"
        Me.txtAll.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAll.Size = New System.Drawing.Size(569, 447)
        Me.txtAll.TabIndex = 7
        Me.txtAll.Text = ""
        '
        'frmAI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 473)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Tabs, Me.Splitter1, Me.Tree})
        Me.Menu = Me.mnuMain
        Me.Name = "frmAI"
        Me.Text = "AI Editor"
        CType(Me.View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tabs.ResumeLayout(False)
        Me.tpView.ResumeLayout(False)
        Me.tpCode.ResumeLayout(False)
        Me.tpAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
