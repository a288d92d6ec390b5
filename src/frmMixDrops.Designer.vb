Imports System.Windows.Forms
Partial Class frmMixDrops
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
	Friend WithEvents mnuTools As System.Windows.Forms.MenuItem

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
	Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents grdSDrops As System.Windows.Forms.DataGrid
	Friend WithEvents grdNDrops As System.Windows.Forms.DataGrid
	Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
	Friend WithEvents grdADrops As System.Windows.Forms.DataGrid
	Friend WithEvents grdAGDrops As System.Windows.Forms.DataGrid
	Friend WithEvents mnuDataView As System.Windows.Forms.MainMenu
	Friend WithEvents mnuFilter As System.Windows.Forms.MenuItem
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.grdAGDrops = New System.Windows.Forms.DataGrid()
		Me.Splitter1 = New System.Windows.Forms.Splitter()
		Me.grdADrops = New System.Windows.Forms.DataGrid()
		Me.Splitter2 = New System.Windows.Forms.Splitter()
		Me.grdNDrops = New System.Windows.Forms.DataGrid()
		Me.Splitter3 = New System.Windows.Forms.Splitter()
		Me.grdSDrops = New System.Windows.Forms.DataGrid()
		Me.mnuDataView = New System.Windows.Forms.MainMenu()
		Me.mnuTools = New System.Windows.Forms.MenuItem()
		Me.mnuFilter = New System.Windows.Forms.MenuItem()
		CType(Me.grdAGDrops, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdADrops, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdNDrops, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdSDrops, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'grdAGDrops
		'
		Me.grdAGDrops.CaptionText = "Additional Drop Groups"
		Me.grdAGDrops.DataMember = ""
		Me.grdAGDrops.Dock = System.Windows.Forms.DockStyle.Top
		Me.grdAGDrops.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.grdAGDrops.Name = "grdAGDrops"
		Me.grdAGDrops.Size = New System.Drawing.Size(792, 150)
		Me.grdAGDrops.TabIndex = 0
		'
		'Splitter1
		'
		Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter1.Location = New System.Drawing.Point(0, 150)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(792, 6)
		Me.Splitter1.TabIndex = 1
		Me.Splitter1.TabStop = False
		'
		'grdADrops
		'
		Me.grdADrops.CaptionText = "Additional Drop Items"
		Me.grdADrops.DataMember = ""
		Me.grdADrops.Dock = System.Windows.Forms.DockStyle.Top
		Me.grdADrops.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.grdADrops.Location = New System.Drawing.Point(0, 156)
		Me.grdADrops.Name = "grdADrops"
		Me.grdADrops.Size = New System.Drawing.Size(792, 150)
		Me.grdADrops.TabIndex = 2
		'
		'Splitter2
		'
		Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter2.Location = New System.Drawing.Point(0, 306)
		Me.Splitter2.Name = "Splitter2"
		Me.Splitter2.Size = New System.Drawing.Size(792, 6)
		Me.Splitter2.TabIndex = 3
		Me.Splitter2.TabStop = False
		'
		'grdNDrops
		'
		Me.grdNDrops.CaptionText = "Normal Drop Items"
		Me.grdNDrops.DataMember = ""
		Me.grdNDrops.Dock = System.Windows.Forms.DockStyle.Top
		Me.grdNDrops.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.grdNDrops.Location = New System.Drawing.Point(0, 312)
		Me.grdNDrops.Name = "grdNDrops"
		Me.grdNDrops.Size = New System.Drawing.Size(792, 150)
		Me.grdNDrops.TabIndex = 4
		'
		'Splitter3
		'
		Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter3.Location = New System.Drawing.Point(0, 462)
		Me.Splitter3.Name = "Splitter3"
		Me.Splitter3.Size = New System.Drawing.Size(792, 6)
		Me.Splitter3.TabIndex = 5
		Me.Splitter3.TabStop = False
		'
		'grdSDrops
		'
		Me.grdSDrops.CaptionText = "Spoil Items"
		Me.grdSDrops.DataMember = ""
		Me.grdSDrops.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grdSDrops.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.grdSDrops.Location = New System.Drawing.Point(0, 468)
		Me.grdSDrops.Name = "grdSDrops"
		Me.grdSDrops.Size = New System.Drawing.Size(792, 105)
		Me.grdSDrops.TabIndex = 6
		'
		'mnuDataView
		'
		Me.mnuDataView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTools})
		'
		'mnuTools
		'
		Me.mnuTools.Index = 0
		Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilter})
		Me.mnuTools.Text = "Tools"
		'
		'mnuFilter
		'
		Me.mnuFilter.Index = 0
		Me.mnuFilter.Text = "Filter"
		'
		'frmMixDrops
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(792, 573)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdSDrops, Me.Splitter3, Me.grdNDrops, Me.Splitter2, Me.grdADrops, Me.Splitter1, Me.grdAGDrops})
		Me.Menu = Me.mnuDataView
		Me.Name = "frmMixDrops"
		Me.ShowInTaskbar = False
		Me.Text = "Drops"
		CType(Me.grdAGDrops, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdADrops, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdNDrops, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdSDrops, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
