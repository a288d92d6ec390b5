Partial Class frmNpcData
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
    Friend WithEvents grdNpcData As System.Windows.Forms.DataGrid
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents numXP As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents numAdena As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numDrops As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numSpoil As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numDropMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSpoilMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDropMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSpoilMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveVisible As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSavePch As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewNpc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewADrops As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewNDrops As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSpoil As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDrops As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNoDrops As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompareNpc As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents numWeaponRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numArmorRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numAccessaryRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMaterialRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRecipeRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numScrollRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numArrowRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPotionRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numNoneRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPetCollarRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSpoilRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents numARateDrop As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdClearRates As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdInitRates As System.Windows.Forms.Button
    Friend WithEvents tmrDrag As System.Windows.Forms.Timer
    Friend WithEvents mnuViewADropsD As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.grdNpcData = New System.Windows.Forms.DataGrid
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel1 = New System.Windows.Forms.StatusBarPanel
        Me.numXP = New System.Windows.Forms.NumericUpDown
        Me.numSP = New System.Windows.Forms.NumericUpDown
        Me.numAdena = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.numDrops = New System.Windows.Forms.NumericUpDown
        Me.cmdApply = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.numSpoil = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.numDropMin = New System.Windows.Forms.NumericUpDown
        Me.numSpoilMin = New System.Windows.Forms.NumericUpDown
        Me.numDropMax = New System.Windows.Forms.NumericUpDown
        Me.numSpoilMax = New System.Windows.Forms.NumericUpDown
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveVisible = New System.Windows.Forms.MenuItem
        Me.mnuSavePch = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuFilters = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuViewNpc = New System.Windows.Forms.MenuItem
        Me.mnuViewADrops = New System.Windows.Forms.MenuItem
        Me.mnuViewNDrops = New System.Windows.Forms.MenuItem
        Me.mnuViewSpoil = New System.Windows.Forms.MenuItem
        Me.mnuDrops = New System.Windows.Forms.MenuItem
        Me.mnuNoDrops = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuCompareNpc = New System.Windows.Forms.MenuItem
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.numWeaponRate = New System.Windows.Forms.NumericUpDown
        Me.numArmorRate = New System.Windows.Forms.NumericUpDown
        Me.numAccessaryRate = New System.Windows.Forms.NumericUpDown
        Me.numMaterialRate = New System.Windows.Forms.NumericUpDown
        Me.numRecipeRate = New System.Windows.Forms.NumericUpDown
        Me.numScrollRate = New System.Windows.Forms.NumericUpDown
        Me.numArrowRate = New System.Windows.Forms.NumericUpDown
        Me.numPotionRate = New System.Windows.Forms.NumericUpDown
        Me.numNoneRate = New System.Windows.Forms.NumericUpDown
        Me.numPetCollarRate = New System.Windows.Forms.NumericUpDown
        Me.numSpoilRate = New System.Windows.Forms.NumericUpDown
        Me.numARateDrop = New System.Windows.Forms.NumericUpDown
        Me.cmdClearRates = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdInitRates = New System.Windows.Forms.Button
        Me.tmrDrag = New System.Windows.Forms.Timer(Me.components)
        Me.mnuViewADropsD = New System.Windows.Forms.MenuItem
        CType(Me.grdNpcData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numXP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAdena, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDrops, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSpoil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDropMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSpoilMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDropMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSpoilMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWeaponRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numArmorRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAccessaryRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaterialRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRecipeRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numScrollRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numArrowRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPotionRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNoneRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPetCollarRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSpoilRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numARateDrop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdNpcData
        '
        Me.grdNpcData.AllowDrop = True
        Me.grdNpcData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdNpcData.CaptionText = "NPC"
        Me.grdNpcData.DataMember = ""
        Me.grdNpcData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdNpcData.Location = New System.Drawing.Point(0, 111)
        Me.grdNpcData.Name = "grdNpcData"
        Me.grdNpcData.Size = New System.Drawing.Size(791, 324)
        Me.grdNpcData.TabIndex = 11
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
        'numXP
        '
        Me.numXP.DecimalPlaces = 1
        Me.numXP.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numXP.Location = New System.Drawing.Point(41, 3)
        Me.numXP.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numXP.Name = "numXP"
        Me.numXP.Size = New System.Drawing.Size(60, 20)
        Me.numXP.TabIndex = 0
        '
        'numSP
        '
        Me.numSP.DecimalPlaces = 1
        Me.numSP.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numSP.Location = New System.Drawing.Point(41, 24)
        Me.numSP.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numSP.Name = "numSP"
        Me.numSP.Size = New System.Drawing.Size(60, 20)
        Me.numSP.TabIndex = 1
        '
        'numAdena
        '
        Me.numAdena.DecimalPlaces = 1
        Me.numAdena.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAdena.Location = New System.Drawing.Point(41, 45)
        Me.numAdena.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numAdena.Name = "numAdena"
        Me.numAdena.Size = New System.Drawing.Size(60, 20)
        Me.numAdena.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 18)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "XP"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 18)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "SP"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 18)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Adena"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(103, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 18)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Drops"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numDrops
        '
        Me.numDrops.DecimalPlaces = 1
        Me.numDrops.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numDrops.Location = New System.Drawing.Point(142, 3)
        Me.numDrops.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numDrops.Name = "numDrops"
        Me.numDrops.Size = New System.Drawing.Size(60, 20)
        Me.numDrops.TabIndex = 3
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(222, 69)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(78, 18)
        Me.cmdApply.TabIndex = 9
        Me.cmdApply.Text = "Apply Rates"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(206, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 18)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Spoil"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numSpoil
        '
        Me.numSpoil.DecimalPlaces = 1
        Me.numSpoil.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numSpoil.Location = New System.Drawing.Point(242, 3)
        Me.numSpoil.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numSpoil.Name = "numSpoil"
        Me.numSpoil.Size = New System.Drawing.Size(60, 20)
        Me.numSpoil.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(115, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 18)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Min"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(112, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 18)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Max"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(215, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 18)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Max"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(215, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 18)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Min"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numDropMin
        '
        Me.numDropMin.DecimalPlaces = 1
        Me.numDropMin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numDropMin.Location = New System.Drawing.Point(142, 24)
        Me.numDropMin.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numDropMin.Name = "numDropMin"
        Me.numDropMin.Size = New System.Drawing.Size(60, 20)
        Me.numDropMin.TabIndex = 4
        '
        'numSpoilMin
        '
        Me.numSpoilMin.DecimalPlaces = 1
        Me.numSpoilMin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numSpoilMin.Location = New System.Drawing.Point(242, 24)
        Me.numSpoilMin.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numSpoilMin.Name = "numSpoilMin"
        Me.numSpoilMin.Size = New System.Drawing.Size(60, 20)
        Me.numSpoilMin.TabIndex = 7
        '
        'numDropMax
        '
        Me.numDropMax.DecimalPlaces = 1
        Me.numDropMax.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numDropMax.Location = New System.Drawing.Point(142, 45)
        Me.numDropMax.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numDropMax.Name = "numDropMax"
        Me.numDropMax.Size = New System.Drawing.Size(60, 20)
        Me.numDropMax.TabIndex = 5
        '
        'numSpoilMax
        '
        Me.numSpoilMax.DecimalPlaces = 1
        Me.numSpoilMax.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numSpoilMax.Location = New System.Drawing.Point(242, 45)
        Me.numSpoilMax.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numSpoilMax.Name = "numSpoilMax"
        Me.numSpoilMax.Size = New System.Drawing.Size(60, 20)
        Me.numSpoilMax.TabIndex = 8
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem4})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSave, Me.mnuSaveVisible, Me.mnuSavePch, Me.MenuItem3, Me.mnuClose})
        Me.MenuItem2.Text = "File"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 0
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveVisible
        '
        Me.mnuSaveVisible.Index = 1
        Me.mnuSaveVisible.Text = "Save Visible"
        '
        'mnuSavePch
        '
        Me.mnuSavePch.Index = 2
        Me.mnuSavePch.Text = "Save pch"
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
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilters, Me.MenuItem5, Me.MenuItem1, Me.mnuDrops, Me.mnuNoDrops, Me.MenuItem6, Me.mnuCompareNpc})
        Me.MenuItem4.Text = "Tools"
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
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewNpc, Me.mnuViewADrops, Me.mnuViewADropsD, Me.mnuViewNDrops, Me.mnuViewSpoil})
        Me.MenuItem1.Text = "View"
        '
        'mnuViewNpc
        '
        Me.mnuViewNpc.Index = 0
        Me.mnuViewNpc.Text = "Npc"
        '
        'mnuViewADrops
        '
        Me.mnuViewADrops.Index = 1
        Me.mnuViewADrops.Text = "Additional Drops"
        '
        'mnuViewNDrops
        '
        Me.mnuViewNDrops.Index = 3
        Me.mnuViewNDrops.Text = "Normal Drops"
        '
        'mnuViewSpoil
        '
        Me.mnuViewSpoil.Index = 4
        Me.mnuViewSpoil.Text = "Spoil"
        '
        'mnuDrops
        '
        Me.mnuDrops.Index = 3
        Me.mnuDrops.Text = "Drops"
        '
        'mnuNoDrops
        '
        Me.mnuNoDrops.Index = 4
        Me.mnuNoDrops.Text = "No Drops"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "-"
        '
        'mnuCompareNpc
        '
        Me.mnuCompareNpc.Index = 6
        Me.mnuCompareNpc.Text = "Compare"
        '
        'ToolTips
        '
        Me.ToolTips.AutomaticDelay = 100
        Me.ToolTips.AutoPopDelay = 10000
        Me.ToolTips.InitialDelay = 100
        Me.ToolTips.ReshowDelay = 20
        Me.ToolTips.ShowAlways = True
        '
        'numWeaponRate
        '
        Me.numWeaponRate.DecimalPlaces = 3
        Me.numWeaponRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numWeaponRate.Location = New System.Drawing.Point(477, 3)
        Me.numWeaponRate.Name = "numWeaponRate"
        Me.numWeaponRate.Size = New System.Drawing.Size(60, 20)
        Me.numWeaponRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numWeaponRate, "numWeaponRate")
        Me.numWeaponRate.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'numArmorRate
        '
        Me.numArmorRate.DecimalPlaces = 3
        Me.numArmorRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numArmorRate.Location = New System.Drawing.Point(477, 24)
        Me.numArmorRate.Name = "numArmorRate"
        Me.numArmorRate.Size = New System.Drawing.Size(60, 20)
        Me.numArmorRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numArmorRate, "numArmorRate")
        Me.numArmorRate.Value = New Decimal(New Integer() {25, 0, 0, 196608})
        '
        'numAccessaryRate
        '
        Me.numAccessaryRate.DecimalPlaces = 3
        Me.numAccessaryRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numAccessaryRate.Location = New System.Drawing.Point(477, 45)
        Me.numAccessaryRate.Name = "numAccessaryRate"
        Me.numAccessaryRate.Size = New System.Drawing.Size(60, 20)
        Me.numAccessaryRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numAccessaryRate, "numAccessaryRate")
        Me.numAccessaryRate.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'numMaterialRate
        '
        Me.numMaterialRate.DecimalPlaces = 3
        Me.numMaterialRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numMaterialRate.Location = New System.Drawing.Point(543, 3)
        Me.numMaterialRate.Name = "numMaterialRate"
        Me.numMaterialRate.Size = New System.Drawing.Size(60, 20)
        Me.numMaterialRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numMaterialRate, "numMaterialRate")
        Me.numMaterialRate.Value = New Decimal(New Integer() {15, 0, 0, 65536})
        '
        'numRecipeRate
        '
        Me.numRecipeRate.DecimalPlaces = 3
        Me.numRecipeRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numRecipeRate.Location = New System.Drawing.Point(543, 24)
        Me.numRecipeRate.Name = "numRecipeRate"
        Me.numRecipeRate.Size = New System.Drawing.Size(60, 20)
        Me.numRecipeRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numRecipeRate, "numRecipeRate")
        Me.numRecipeRate.Value = New Decimal(New Integer() {25, 0, 0, 131072})
        '
        'numScrollRate
        '
        Me.numScrollRate.DecimalPlaces = 3
        Me.numScrollRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numScrollRate.Location = New System.Drawing.Point(543, 45)
        Me.numScrollRate.Name = "numScrollRate"
        Me.numScrollRate.Size = New System.Drawing.Size(60, 20)
        Me.numScrollRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numScrollRate, "numScrollRate")
        Me.numScrollRate.Value = New Decimal(New Integer() {25, 0, 0, 131072})
        '
        'numArrowRate
        '
        Me.numArrowRate.DecimalPlaces = 3
        Me.numArrowRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numArrowRate.Location = New System.Drawing.Point(543, 66)
        Me.numArrowRate.Name = "numArrowRate"
        Me.numArrowRate.Size = New System.Drawing.Size(60, 20)
        Me.numArrowRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numArrowRate, "numArrowRate")
        Me.numArrowRate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numPotionRate
        '
        Me.numPotionRate.DecimalPlaces = 3
        Me.numPotionRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numPotionRate.Location = New System.Drawing.Point(543, 87)
        Me.numPotionRate.Name = "numPotionRate"
        Me.numPotionRate.Size = New System.Drawing.Size(60, 20)
        Me.numPotionRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numPotionRate, "numPotionRate")
        Me.numPotionRate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numNoneRate
        '
        Me.numNoneRate.DecimalPlaces = 3
        Me.numNoneRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numNoneRate.Location = New System.Drawing.Point(606, 3)
        Me.numNoneRate.Name = "numNoneRate"
        Me.numNoneRate.Size = New System.Drawing.Size(60, 20)
        Me.numNoneRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numNoneRate, "numNoneRate")
        Me.numNoneRate.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'numPetCollarRate
        '
        Me.numPetCollarRate.DecimalPlaces = 3
        Me.numPetCollarRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numPetCollarRate.Location = New System.Drawing.Point(606, 24)
        Me.numPetCollarRate.Name = "numPetCollarRate"
        Me.numPetCollarRate.Size = New System.Drawing.Size(60, 20)
        Me.numPetCollarRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numPetCollarRate, "numPetCollarRate")
        Me.numPetCollarRate.Value = New Decimal(New Integer() {25, 0, 0, 131072})
        '
        'numSpoilRate
        '
        Me.numSpoilRate.DecimalPlaces = 3
        Me.numSpoilRate.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numSpoilRate.Location = New System.Drawing.Point(606, 87)
        Me.numSpoilRate.Name = "numSpoilRate"
        Me.numSpoilRate.Size = New System.Drawing.Size(60, 20)
        Me.numSpoilRate.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numSpoilRate, "numSpoilRate")
        Me.numSpoilRate.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'numARateDrop
        '
        Me.numARateDrop.DecimalPlaces = 3
        Me.numARateDrop.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.numARateDrop.Location = New System.Drawing.Point(414, 3)
        Me.numARateDrop.Name = "numARateDrop"
        Me.numARateDrop.Size = New System.Drawing.Size(60, 20)
        Me.numARateDrop.TabIndex = 24
        Me.ToolTips.SetToolTip(Me.numARateDrop, "numARateDrop")
        Me.numARateDrop.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cmdClearRates
        '
        Me.cmdClearRates.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClearRates.Location = New System.Drawing.Point(21, 69)
        Me.cmdClearRates.Name = "cmdClearRates"
        Me.cmdClearRates.Size = New System.Drawing.Size(78, 18)
        Me.cmdClearRates.TabIndex = 21
        Me.cmdClearRates.Text = "Clear"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Enabled = False
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRefresh.Location = New System.Drawing.Point(135, 69)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(78, 18)
        Me.cmdRefresh.TabIndex = 22
        Me.cmdRefresh.Text = "Refresh"
        '
        'cmdInitRates
        '
        Me.cmdInitRates.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdInitRates.Location = New System.Drawing.Point(459, 90)
        Me.cmdInitRates.Name = "cmdInitRates"
        Me.cmdInitRates.Size = New System.Drawing.Size(78, 18)
        Me.cmdInitRates.TabIndex = 9
        Me.cmdInitRates.Text = "Init Rates"
        '
        'tmrDrag
        '
        Me.tmrDrag.Interval = 500
        '
        'mnuViewADropsD
        '
        Me.mnuViewADropsD.Index = 2
        Me.mnuViewADropsD.Text = "Additional Drops Details"
        '
        'frmNpcData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 453)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.numWeaponRate, Me.cmdRefresh, Me.cmdClearRates, Me.numSpoilMax, Me.numDropMax, Me.numSpoilMin, Me.numDropMin, Me.Label8, Me.Label9, Me.Label7, Me.Label6, Me.numSpoil, Me.Label5, Me.cmdApply, Me.numDrops, Me.Label4, Me.Label3, Me.Label2, Me.Label1, Me.StatusBar1, Me.grdNpcData, Me.numXP, Me.numSP, Me.numAdena, Me.cmdInitRates, Me.numArmorRate, Me.numAccessaryRate, Me.numMaterialRate, Me.numRecipeRate, Me.numScrollRate, Me.numArrowRate, Me.numPotionRate, Me.numNoneRate, Me.numPetCollarRate, Me.numSpoilRate, Me.numARateDrop})
        Me.Menu = Me.mnuMain
        Me.Name = "frmNpcData"
        Me.ShowInTaskbar = False
        CType(Me.grdNpcData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numXP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAdena, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDrops, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSpoil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDropMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSpoilMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDropMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSpoilMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWeaponRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numArmorRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAccessaryRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaterialRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRecipeRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numScrollRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numArrowRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPotionRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNoneRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPetCollarRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSpoilRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numARateDrop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
