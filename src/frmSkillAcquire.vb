' A Windows form that parses a skill-acquire text buffer into per-class skill objects and lists
' them in a tree and a data grid. It saves the skills in two text encodings and can also save the
' grid's current filtered view. LoadFile reads the file and hands the text to LoadSkill, which
' builds one clsPClass per class block and pools their skills in m_SkillData. LoadFile then turns
' every pooled skill into a row of DT and binds DT to the grid. Selecting a class node in the tree
' rebinds the grid to only that class's skills. The save routines, the filter window and the
' global list all work from m_SkillData or from whichever table the grid currently shows.
Partial Public Class frmSkillAcquire

    ''' <summary>
    ''' Flat list of clsSkill objects from every parsed class, in class order; this order drives the
    ''' grid rows, both save formats and the global list.
    ''' </summary>
    Public m_SkillData As New ArrayList
    ''' <summary>
    ''' Set to True while LoadFile or ViewNode is rebinding the grid, and back to False when the
    ''' rebinding ends.
    ''' </summary>
    Public m_IsLoading As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Nothing while the filter window is closed; mnuFilters_Click creates it and clears it on
    ''' alternate clicks.
    ''' </summary>
    Private m_pFilters As frmFilters = Nothing
    ''' <summary>
    ''' Registers a text filter on skill_name and checked-list filters on the type columns, but only
    ''' once the filter window exists, so mnuFilters_Click must create it first.
    ''' </summary>
    Private Sub InitSecGroups()
        If Not m_pFilters Is Nothing Then
            With m_pFilters
                .AddText("Item", "skill_name")
                .AddCLB("Item Type", "item_type", 100, "")
                .AddCLB("Armor Type", "armor_type", 100, "")
                .AddCLB("Weapon Type", "weapon_type", 100, "")
                .AddCLB("Crystal Type", "crystal_type", 100, "")
                .AddCLB("Slot bit type", "slot_bit_type", 100, "")
                .AddCLB("Material Type", "material_type", 100, "")
                .AddCLB("Etcitem Type", "etcitem_type", 100, "")
            End With
        End If
    End Sub

    ''' <summary>
    ''' Linear search on GetUnique; returns Nothing when no skill matches, because the function ends
    ''' without a Return.
    ''' </summary>
    Public Function GetSkill(ByVal Id As Long) As clsSkill
        For Each Skill As clsSkill In m_SkillData
            If Skill.GetUnique = Id Then
                Return Skill
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the first skill, used as the template for column layout, or Nothing when no skills
    ''' are loaded.
    ''' </summary>
    Public Function GetSkillI() As clsSkill
        If m_SkillData.Count > 0 Then Return CType(m_SkillData.Item(0), clsSkill)
    End Function

    ''' <summary>
    ''' Always returns Nothing, and LoadFile ignores the result.
    ''' </summary>
    Public Function LoadSkill(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing)
        Dim SkillList As ArrayList
        Dim SkillBuffer As String
        Dim Node As TreeNode

        ' Line breaks become tabs so that "." in the pattern, which does not match newlines, can
        ' span a whole block. Each piece is one \w+_begin ... \w+_end block holding one or more
        ' skill_begin ... skill_end entries.
        SkillList = SplitRegex(pBuffer.Replace(vbCrLf, vbTab), "\w+_begin.+?(skill_begin.+?skill_end){1,}.\w+_end")
        Node = Tree.Nodes.Add("Skills")
        Node.Expand()


        For Each SkillBuffer In SkillList
            ' Labels progress with the block's first word minus "_begin", so a buffer starting
            ' "fighter_begin" shows [fighter].
            If Not Progress Is Nothing Then Progress.SetInfo2(String.Format("Parsing Skills for:[{0}]", GetFirstWord(SkillBuffer).Replace("_begin", "")))

            Dim pClass As New clsPClass(SkillBuffer)
            ' Every class's skills are appended to the shared list, and each class also gets its
            ' own subtree under the "Skills" root.
            CopyArray(pClass.m_Skills, m_SkillData)
            pClass.AddOnNode(Node)
            m_Classes.Add(pClass.m_Name)
        Next


        Return Nothing
    End Function

    Public Function LoadFile(ByVal Filename As String) As Boolean
        Me.Text = "SKILL ACQUIRE [" & Filename & "]"
        Dim Buffer As String
        Dim pSkill As clsSkill
        Dim pProg As New clsProg(Me.ParentForm)

        Buffer = GetFileBuffer(Filename)

        ' The form stays disabled until loading finishes, so the grid cannot be used while
        ' half-built.
        Me.Enabled = False
        m_IsLoading = True

        pProg.SetInfo("Loading Skills's")
        LoadSkill(Buffer, pProg)
        pProg.SetValue(0)
        pProg.SetMax(m_SkillData.Count)

        ' Columns come first from the first skill (flag True). Each skill then applies them again
        ' with False before its row is copied.
        If Not GetSkillI() Is Nothing Then GetSkillI.ApplyColumns(DT.Columns, True)

        For Each pSkill In m_SkillData
            pProg.SetInfo("Formating Skills's")
            pProg.SetInfo2(CStr(pSkill.GetV("name")))
            pSkill.ApplyColumns(DT.Columns, False)
            pProg.PerformStep(0)
            Dim Row As DataRow = DT.NewRow()
            pSkill.CopyTo(Row, True)
            DT.Rows.Add(Row)
        Next
        ' Marks every added row as unchanged, so the freshly loaded data has no pending edits.
        DT.AcceptChanges()

        pProg.SetInfo("Formating Step 3")
        grd.DataSource = DT
        LongestField(grd, True)

        pProg.ProgEnd()


        Me.Enabled = True
        m_IsLoading = False
        ' Always returns True; there is no failure path.
        Return True

    End Function

    Public Function GetViewRows() As ArrayList
        Dim Rows As New ArrayList
        Dim pRowView As DataRowView
        ' Walks the bound table's DefaultView, so rows hidden by the filter window are left out
        ' and the current sort order is kept.
        For Each pRowView In GetView()
            Rows.Add(pRowView.Row)
        Next
        Return Rows
    End Function

    Public Function GetView() As DataView
        Return CType(grd.DataSource, DataTable).DefaultView
    End Function

    Public Function GetTable() As DataTable
        Return CType(grd.DataSource, DataTable)
    End Function

    Public Function GetGrid() As DataGrid
        Return grd
    End Function

    Private Function GetItemId() As Long
        ' Treats column 0 of the grid's current row as the numeric id.
        Return CType(Me.GetCurrentRow().Item(0), Long)
    End Function

    Private Function GetItemName() As String
        Return CType(Me.GetCurrentRow().Item("name"), String)
    End Function

    Private Function GetGridCurrency() As CurrencyManager
        ' The CurrencyManager for the grid's data source tracks the selected row, and
        ' GetCurrentRow casts its Current item to a DataRowView.
        Return CType(Me.BindingContext(grd.DataSource), CurrencyManager)
    End Function

    Private Function GetCurrentRow() As DataRowView
        Return CType(Me.GetGridCurrency().Current, DataRowView)
    End Function

    Private Function DoSave() As Boolean
        Dim FD As New SaveFileDialog
        With FD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [IDEMDATA] format file"
            ' The dialog result is not checked. A fresh dialog's FileName stays empty when
            ' cancelled, so the empty-name test below serves as the cancel check.
            .ShowDialog(Me)

            If .FileName <> "" Then
                Me.Enabled = False
                Dim Prg As New clsProg(Me.ParentForm)
                Prg.SetMax(m_SkillData.Count)
                Prg.SetInfo("Saving Items" & vbCrLf & .FileName)
                ' FileMode.Create overwrites an existing file, and Encoding.Unicode writes UTF-16
                ' little-endian with a byte-order mark.
                Dim sw As New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                Dim Skill As clsSkill

                ' Writes every skill, one Encode line each, without checking PerformStep's result.
                ' DoSave stays False when no file was chosen.
                For Each Skill In m_SkillData
                    Prg.PerformStep(0)
                    sw.WriteLine(Skill.Encode())
                Next

                sw.Close()
                DoSave = True
                Prg.ProgEnd()
                Me.Enabled = True
            End If

        End With
    End Function

    Private Function DoSavePCH() As Boolean
        Dim FD As New SaveFileDialog
        With FD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [PCH] format file"
            .ShowDialog(Me)

            If .FileName <> "" Then
                Me.Enabled = False
                Dim Prg As New clsProg(Me.ParentForm)
                Prg.SetMax(m_SkillData.Count)
                Prg.SetInfo("Saving PCH" & vbCrLf & .FileName)
                Dim sw As New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                Dim Skill As clsSkill

                For Each Skill In m_SkillData
                    ' A False return from PerformStep cancels the save: the partial file is closed
                    ' and deleted, and the function returns False. The GoTo skips setting True and
                    ' the second Close.
                    If Not Prg.PerformStep(0) Then
                        sw.Close()
                        Kill(.FileName)
                        DoSavePCH = False
                        GoTo SaveDone
                    End If
                    sw.WriteLine(Skill.EncodePCH())
                Next
                DoSavePCH = True
                sw.Close()
SaveDone:
                Prg.ProgEnd()
                Me.Enabled = True
            End If

        End With
    End Function

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        If DoSave() Then
            ' The PCH prompt only appears after a completed IDEMDATA save.
            If MsgBox("Save PCH file to ?", vbYesNo + vbQuestion, "Save") = MsgBoxResult.Yes Then
                DoSavePCH()
            End If
        End If
    End Sub

    Private Sub mnuSavePch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePch.Click
        DoSavePCH()
    End Sub

    Private Sub mnuFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilters.Click
        ' Each click toggles the filter window: the first opens it bound to the current view, the
        ' next closes and releases it.
        If m_pFilters Is Nothing Then
            m_pFilters = New frmFilters
            m_pFilters.Tag = "Item Filters"
            m_pFilters.SetView(GetView)
            Me.AddOwnedForm(m_pFilters)
            Me.InitSecGroups()
            m_pFilters.Show()

        Else
            Me.RemoveOwnedForm(m_pFilters)
            m_pFilters.Close()
            m_pFilters = Nothing
        End If
    End Sub

    Private Sub mnuCreateGlobalItemList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateGlobalItemList.Click
        Dim pSkill As clsSkill
        Dim pProg As New clsProg(Me.ParentForm)
        pProg.SetValue(0)
        pProg.SetMax(m_SkillData.Count)
        pProg.SetInfo("Creating Global Item list")
        ' Clear drops only the rows, so columns from earlier runs are kept and ApplyColumns
        ' extends them.
        m_gItemData.Clear()
        ' clsSkill.CopyTo reads the row's IntId, which the skills' own columns do not hold.
        If Not m_gItemData.Columns.Contains("IntId") Then m_gItemData.Columns.Add("IntId", GetType(Long)).AutoIncrement = True

        For Each pSkill In m_SkillData
            pProg.PerformStep(0)
            pSkill.ApplyColumns(m_gItemData.Columns, False)
            Dim Row As DataRow = m_gItemData.NewRow()
            pSkill.CopyTo(Row, True)
            m_gItemData.Rows.Add(Row)
        Next
        m_gItemData.AcceptChanges()
        pProg.ProgEnd()

    End Sub

    Private Sub mnuSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveList.Click
        DoSaveList()
    End Sub

    Private Function DoSaveList() As Boolean
        Dim FD As New SaveFileDialog
        With FD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save View"
            .ShowDialog(Me)

            If .FileName <> "" Then
                Me.Enabled = False
                ' Saves the visible, filtered rows of whatever table the grid shows, not
                ' m_SkillData. Each field is followed by a tab, so every line ends with one.
                Dim Prg As New clsProg(Me)
                Dim Rows As ArrayList = GetViewRows()
                Prg.SetMax(Rows.Count)
                Prg.SetInfo("Saving" & vbCrLf & .FileName)
                Dim sw As New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                Dim Row As DataRow
                For Each Row In Rows
                    If Not Prg.PerformStep(0) Then
                        sw.Close()
                        Kill(.FileName)
                        DoSaveList = False
                        GoTo SaveDone
                    End If
                    Dim item As Object
                    For Each item In Row.ItemArray
                        sw.Write(item & vbTab)
                    Next
                    sw.WriteLine()
                Next
                sw.Close()
                DoSaveList = True
SaveDone:
                Prg.ProgEnd()
                Me.Enabled = True
            End If

        End With

    End Function

    Private Sub grd_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Check for the custom DataFormat...
        If e.Data.GetDataPresent(GetType(ArrayList)) Then
            ' ...and that the control key is down.
            If e.KeyState = 9 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


    Private Sub grd_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub grd_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs)

    End Sub

    ''' <summary>
    ''' Table of all loaded skills, filled by LoadFile. ViewNode binds it back to the grid for any
    ''' tagged node that is not a class.
    ''' </summary>
    Private WithEvents DT As New DataTable("ItemData")
    ''' <summary>
    ''' Names of the parsed classes, in load order.
    ''' </summary>
    Private m_Classes As New ArrayList
    Private Sub Tree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree.AfterSelect
        Me.ViewNode(e.Node)

    End Sub

    Public Sub ViewNode(ByRef Node As TreeNode)
        If Node Is Nothing Then Exit Sub
        ' Nodes without a Tag, such as the "Skills" root added in LoadSkill, leave the grid as it
        ' is.
        If Node.Tag Is Nothing Then Exit Sub

        Dim Temp As New DataTable
        ' The temporary table's columns are laid out from the first skill, matching DT's layout.
        GetSkillI.ApplyColumns(Temp.Columns, True)
        m_IsLoading = True

        ' Unbinding first lets the grid drop its old table before the new one is attached.
        grd.DataSource = Nothing
        grd.Tag = Nothing
        Temp.Rows.Clear()

        ' A class node shows only that class's skills, copied into the fresh table. Any other
        ' tagged node shows the full DT.
        If Node.Tag.GetType Is GetType(clsPClass) Then
            Dim tClass As clsPClass = CType(Node.Tag, clsPClass)
            tClass.CopyTo(Temp)
        Else : Temp = DT
        End If

        grd.DataSource = Temp
        LongestField(grd, True)
        m_IsLoading = False
    End Sub

End Class
