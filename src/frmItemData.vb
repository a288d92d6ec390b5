' Loads an item-data text file, splits its item_begin/item_end and set_begin/set_end blocks into
' clsItem and clsSet objects held in two ArrayLists, and mirrors those lists into two DataTables
' bound to the item and set grids. Grid edits flow back into the lists through the tables'
' RowChanged and RowDeleting handlers, which m_IsLoading switches off during bulk filling. Saving
' writes the lists, not the tables, through each object's Encode or EncodePCH. The view export,
' the filter window and the drag source all work on the item table's default view.
Option Explicit On 

Imports System.IO

Public Class frmItemData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Registers the filter fields on the filter window. It does nothing while m_pFilters is
    ''' Nothing, so it only has an effect after mnuFilters_Click has created that window. Each
    ''' AddCLB call passes a caption, a column name, 100 and an empty string.
    ''' </summary>
    Private Sub InitSecGroups()
        Dim pF As frmFilters
        pF = m_pFilters
        If pF Is Nothing = False Then
            pF.AddText("Item", "name")

            pF.AddCLB("Item Type", "item_type", 100, "")
            pF.AddCLB("Armor Type", "armor_type", 100, "")
            pF.AddCLB("Weapon Type", "weapon_type", 100, "")
            pF.AddCLB("Crystal Type", "crystal_type", 100, "")
            pF.AddCLB("Slot bit type", "slot_bit_type", 100, "")

            pF.AddCLB("Material Type", "material_type", 100, "")
            pF.AddCLB("Etcitem Type", "etcitem_type", 100, "")
        End If
    End Sub

    ''' <summary>
    ''' Scans the list in order and returns the first item whose GetUnique equals Id. If nothing
    ''' matches, the function ends without a Return and yields Nothing. The row-change and delete
    ''' handlers rely on that Nothing to skip rows that have no matching object.
    ''' </summary>
    Function GetItem(ByVal Id As Long) As clsItem
        For Each pD As clsItem In m_ItemData
            If pD.GetUnique = Id Then Return pD
        Next

    End Function

    ''' <summary>
    ''' Same linear lookup as GetItem, but over the set list.
    ''' </summary>
    Function GetSet(ByVal Id As Long) As clsSet
        For Each pD As clsSet In m_SetData
            If pD.GetUnique = Id Then Return pD
        Next
    End Function

    ''' <summary>
    ''' Returns the first parsed item, or Nothing when the list is empty. LoadFile uses it as the
    ''' template that creates the item table's columns.
    ''' </summary>
    Function GetItemI() As clsItem
        If m_ItemData.Count > 0 Then
            Return CType(m_ItemData.Item(0), clsItem)
        End If
    End Function

    Function GetSetI() As clsSet
        If m_SetData.Count > 0 Then
            Return CType(m_SetData.Item(0), clsSet)
        End If
    End Function

    ''' <summary>
    ''' The lists are what DoSave and DoSavePCH write, in list order. The DataTables only mirror
    ''' them.
    ''' </summary>
    Public m_ItemData As New ArrayList
    Public m_SetData As New ArrayList

    ''' <summary>
    ''' While True, all four table event handlers return at once. This stops rows that the code
    ''' itself adds or rewrites from being copied back into the lists.
    ''' </summary>
    Public m_IsLoading As Boolean = False

    Function LoadFile(ByVal Filename As String) As Boolean

        Me.Text = "ITEMDATA [" & Filename & "]"
        Dim pBuffer As String
        Dim pItem As clsItem
        Dim pProgress As New clsProg(Me.ParentForm)
        pBuffer = GetFileBuffer(Filename)

        ' The form is disabled and m_IsLoading is set before any row is added. Otherwise each
        ' DTItems.Rows.Add in the loops below would raise RowChanged with Add and append a second
        ' object for every parsed item.
        Me.Enabled = False
        m_IsLoading = True
        ' Both parsers read the same whole-file buffer, items first and then sets, each filling
        ' its own list.
        LoadItem(pBuffer, pProgress)
        LoadSet(pBuffer, pProgress)

        Dim pRow As DataRow

        ' The one progress window is reused: its value is reset so the formatting pass starts from
        ' zero.
        pProgress.SetValue(0)

        pProgress.SetMax(m_ItemData.Count)

        ' The first item sets up the item columns. A file with no item block leaves DTItems
        ' without columns or rows, as GetItemI then returns Nothing.
        If Not GetItemI() Is Nothing Then GetItemI.ApplyColumns(DTItems.Columns, True)

        For Each pItem In m_ItemData
            pProgress.SetInfo("Formating Items's")
            pProgress.SetInfo2(CStr(pItem.GetV("name")))

            ' ApplyColumns runs with False for every item before its row is created, while only
            ' the first item runs it with True. The new row is made only after that call, so it is
            ' created against the table's columns at that point.
            pItem.ApplyColumns(DTItems.Columns, False)
            pProgress.PerformStep(0)
            pRow = DTItems.NewRow
            pItem.CopyTo(pRow)

            DTItems.Rows.Add(pRow)
        Next

        ' Set columns and rows are built only when at least one set was parsed. A file without a
        ' set block leaves DTSets with no columns.
        If Me.GetSetI Is Nothing = False Then
            Dim pSet As clsSet
            GetSetI.ApplyColumns(DTSets.Columns, True)

            For Each pSet In m_SetData
                pProgress.SetInfo("Formating Set's")
                pProgress.SetInfo2(CStr(pSet.GetV("id")))

                pSet.ApplyColumns(DTSets.Columns, False)
                pProgress.PerformStep(0)
                pRow = DTSets.NewRow
                pSet.CopyTo(pRow)

                DTSets.Rows.Add(pRow)
            Next
        End If

        ' Marks every loaded row as unchanged, so the freshly loaded data becomes the table's
        ' baseline state.
        Me.DTItems.AcceptChanges()
        Me.DTSets.AcceptChanges()

        pProgress.SetInfo("Formating Step 3")

        Me.grdItems.DataSource = DTItems
        Me.grdSets.DataSource = DTSets

        LongestField(Me.grdItems, True)
        LongestField(Me.grdSets, True)

        pProgress.ProgEnd()
        Me.Enabled = True
        ' m_IsLoading is cleared last, so only edits made after loading finishes are synced back
        ' into the lists.
        m_IsLoading = False

        Return True
    End Function

    ''' <summary>
    ''' WithEvents is needed for the Handles clauses below to receive these tables' row events.
    ''' </summary>
    Private WithEvents DTItems As New DataTable("ItemData")
    Private WithEvents DTSets As New DataTable("SetData")

    ''' <summary>
    ''' Walks the item table's default view, which reflects any filter or sort set on it through the
    ''' filter window. It returns the underlying DataRows in view order, and DoSaveList exports
    ''' them.
    ''' </summary>
    Function GetViewRows() As ArrayList
        Dim pRows As New ArrayList
        For Each pR As DataRowView In GetView()
            pRows.Add(pR.Row)
        Next

        Return pRows
        
    End Function

    Function GetView() As DataView
        Return CType(Me.grdItems.DataSource, DataTable).DefaultView
    End Function

    Function GetTable() As DataTable
        Return CType(Me.grdItems.DataSource, DataTable)
    End Function

    Function GetGrid() As DataGrid
        Return Me.grdItems
    End Function


    ''' <summary>
    ''' Reads column 0 of the current row. The row handlers below also treat column 0 as the
    ''' object's unique id.
    ''' </summary>
    Private Function GetItemId() As Long
        Return CType(GetCurrentRow(0), Long)
    End Function

    Private Function GetItemName() As String
        Return CType(GetCurrentRow("name"), String)
    End Function

    ''' <summary>
    ''' The binding context's CurrencyManager for the grid's data source tracks which row is
    ''' current.
    ''' </summary>
    Private Function GetGridCurrency() As CurrencyManager
        Return CType(Me.BindingContext(Me.grdItems.DataSource), CurrencyManager)
    End Function

    Private Function GetCurrentRow() As DataRowView
        Return CType(GetGridCurrency.Current, DataRowView)
    End Function

    ''' <summary>
    ''' Writes one Encode line per item, then one per set, as UTF-16 (Encoding.Unicode). When the
    ''' dialog is cancelled the file name is empty, nothing is written, and the function returns its
    ''' default False. mnuSave_Click relies on that.
    ''' </summary>
    Private Function DoSave() As Boolean
        Dim pS As New System.Windows.Forms.SaveFileDialog

        With pS
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [IDEMDATA] format file"
            .ShowDialog(Me)
            If .FileName <> "" Then
                Dim pProg As clsProg
                Dim pIt As clsItem
                Dim pSet As clsSet
                Me.Enabled = False
                pProg = New clsProg(Me.ParentForm)
                pProg.SetMax(m_ItemData.Count)
                pProg.SetInfo("Saving Items" & vbNewLine & .FileName)
                Dim pSw As New StreamWriter(New FileStream(.FileName, FileMode.Create), System.Text.Encoding.Unicode)
                Dim pE As IEnumerator

                ' Items are written before sets, the same order in which LoadFile parses the two
                ' block types.
                pE = m_ItemData.GetEnumerator
                While pE.MoveNext
                    pIt = CType(pE.Current, clsItem)
                    pProg.PerformStep(0)
                    pSw.WriteLine(pIt.Encode)
                End While

                pProg.SetMax(m_SetData.Count)
                pProg.SetValue(0)
                pProg.SetInfo("Saving Sets" & vbNewLine & .FileName)

                pE = m_SetData.GetEnumerator
                While pE.MoveNext
                    pSet = CType(pE.Current, clsSet)
                    pProg.PerformStep(0)
                    pSw.WriteLine(pSet.Encode)

                End While

                pSw.Close()
                DoSave = True
                pProg.ProgEnd()
                Me.Enabled = True

            End If
        End With
    End Function

    ''' <summary>
    ''' Writes only items, one EncodePCH line each. When PerformStep returns False, the partly
    ''' written file is closed and deleted with Kill, and the function returns False.
    ''' </summary>
    Private Function DoSavePCH() As Boolean
        Dim pS As New System.Windows.Forms.SaveFileDialog

        With pS
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [PCH] format file"
            .ShowDialog(Me)
            If .FileName <> "" Then
                Dim pProg As clsProg
                Dim pIt As clsItem
                Dim pAborted As Boolean = False

                Me.Enabled = False
                pProg = New clsProg(Me.ParentForm)
                pProg.SetMax(m_ItemData.Count)
                pProg.SetInfo("Saving PCH" & vbNewLine & .FileName)

                Dim pSw As New StreamWriter(New FileStream(.FileName, FileMode.Create), System.Text.Encoding.Unicode)
                For Each pIt In m_ItemData
                    If pProg.PerformStep(0) = False Then
                        pSw.Close()
                        Kill(.FileName)
                        DoSavePCH = False
                        pAborted = True
                        Exit For
                    End If
                    pSw.WriteLine(pIt.EncodePCH)
                Next

                ' The stream is closed here only on the normal path, because the abort branch has
                ' already closed it before deleting the file.
                If pAborted = False Then
                    DoSavePCH = True
                    pSw.Close()
                End If

                pProg.ProgEnd()
                Me.Enabled = True
            End If
        End With
    End Function

    ''' <summary>
    ''' When a row is added in the grid, a new clsItem is built from that row and appended, so the
    ''' next save includes it. When a row is edited, the object whose id matches column 0 is
    ''' refreshed; rows with no matching object are ignored.
    ''' </summary>
    Private Sub DTItems_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTItems.RowChanged
        If m_IsLoading = True Then Return
        Dim pS As clsItem
        Select Case e.Action
            Case DataRowAction.Add
                pS = New clsItem("")
                pS.CopyFrom(e.Row)
                m_ItemData.Add(pS)
            Case DataRowAction.Change
                pS = GetItem(CType(e.Row(0), Long))
                If pS Is Nothing = False Then
                    pS.Refresh()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' RowDeleting fires while the row can still be read, which lets column 0 find the matching
    ''' object and remove it from the list before the row goes away.
    ''' </summary>
    Private Sub DTItems_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTItems.RowDeleting
        If m_IsLoading = True Then Return
        Dim pS As clsItem
        Select Case e.Action
            Case DataRowAction.Delete
                pS = GetItem(CType(e.Row(0), Long))
                If pS Is Nothing = False Then
                    m_ItemData.Remove(pS)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors DTItems_RowChanged for sets. The Change branch raises m_IsLoading around
    ''' Refresh(Nothing) for the reason given inside the branch.
    ''' </summary>
    Private Sub DTSets_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTSets.RowChanged
        If m_IsLoading = True Then Return
        Dim pS As clsSet
        Select Case e.Action
            Case DataRowAction.Add
                pS = New clsSet("")
                pS.CopyFrom(e.Row)
                m_SetData.Add(pS)
            Case DataRowAction.Change
                pS = GetSet(CType(e.Row(0), Long))
                If pS Is Nothing = False Then
                    ' Refresh writes the _Item name columns, which would fire this handler again.
                    m_IsLoading = True
                    pS.Refresh(Nothing)
                    m_IsLoading = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Removes the set whose id matches column 0 of the row being deleted.
    ''' </summary>
    Private Sub DTSets_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTSets.RowDeleting
        If m_IsLoading = True Then Return
        Dim pS As clsSet
        Select Case e.Action
            Case DataRowAction.Delete
                pS = GetSet(CType(e.Row(0), Long))
                If pS Is Nothing = False Then
                    m_SetData.Remove(pS)
                End If
        End Select
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The PCH export is offered only after the main save returns True, which means a file name was
    ''' chosen and written.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        If DoSave() = True Then
            If MsgBox("Save PCH file to ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Save") = MsgBoxResult.Yes Then
                DoSavePCH()
            End If
        End If

    End Sub

    Private Sub mnuSavePch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSavePch.Click
        DoSavePCH()
    End Sub

    ''' <summary>
    ''' Both loaders pass their begin/end markers, their target list and a progress caption to
    ''' LoadSplitData, along with the shared buffer and progress window.
    ''' </summary>
    Function LoadItem(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing) As Object
        Return LoadSplitData("item_begin", "item_end", m_ItemData, True, pBuffer, "Parsing Item's", Progress, True)
    End Function

    Function LoadSet(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing) As Object
        Return LoadSplitData("set_begin", "set_end", m_SetData, True, pBuffer, "Parsing Set's", Progress, True)
    End Function

    Private m_pFilters As frmFilters = Nothing
    ''' <summary>
    ''' Works as a toggle. The first click creates the filter window, hands it the item view, makes
    ''' it owned by this form, registers the filter fields and shows it. The next click closes and
    ''' discards it, so a later open starts fresh.
    ''' </summary>
    Private Sub mnuFilters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilters.Click
        If m_pFilters Is Nothing Then
            m_pFilters = New frmFilters()

            m_pFilters.Tag = "Item Filters"
            m_pFilters.SetView(GetView)

            Me.AddOwnedForm(m_pFilters)
            ' This call must come after m_pFilters is assigned, because InitSecGroups does nothing
            ' while that field is Nothing.
            InitSecGroups()
            m_pFilters.Show()
        Else

            Me.RemoveOwnedForm(m_pFilters)

            m_pFilters.Close()
            m_pFilters = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds m_gItemData from the item list. The table is cleared first, then each item applies
    ''' its columns with False and copies itself into a new row with CopyTo(pR, False). Finally
    ''' AcceptChanges marks every row unchanged.
    ''' </summary>
    Private Sub mnuCreateGlobalItemList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateGlobalItemList.Click

        Dim pIt As clsItem
        Dim pProg As New clsProg(Me.ParentForm)

        pProg.SetValue(0)
        pProg.SetMax(m_ItemData.Count)
        pProg.SetInfo("Creating Global Item list")
        m_gItemData.Clear()

        Dim pR As DataRow
        For Each pIt In m_ItemData
            pProg.PerformStep(0)
            pIt.ApplyColumns(m_gItemData.Columns, False)
            pR = m_gItemData.NewRow
            pIt.CopyTo(pR, False)
            m_gItemData.Rows.Add(pR)

        Next
        m_gItemData.AcceptChanges()
        pProg.ProgEnd()

    End Sub

    Private Sub mnuSaveList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveList.Click
        DoSaveList()
    End Sub


    ''' <summary>
    ''' Exports the rows currently visible in the item view as text, one line per row, with a tab
    ''' written after every value, the last one included. Cancelling the progress window closes the
    ''' file, deletes it and returns False.
    ''' </summary>
    Private Function DoSaveList() As Boolean
        Dim pS As New System.Windows.Forms.SaveFileDialog

        With pS
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save View"

            .ShowDialog(Me)
            If .FileName <> "" Then
                Dim pProg As clsProg
                Dim pAborted As Boolean = False

                Me.Enabled = False
                pProg = New clsProg(Me)
                Dim pRows As ArrayList = Me.GetViewRows
                pProg.SetMax(pRows.Count)
                pProg.SetInfo("Saving" & vbNewLine & .FileName)

                Dim pSw As New StreamWriter(New FileStream(.FileName, FileMode.Create), System.Text.Encoding.Unicode)
                For Each pR As DataRow In pRows
                    If pProg.PerformStep(0) = False Then
                        pSw.Close()
                        Kill(.FileName)
                        DoSaveList = False
                        pAborted = True
                        Exit For
                    End If

                    For Each pO As Object In pR.ItemArray
                        pSw.Write(pO & vbTab)
                    Next
                    pSw.WriteLine()

                Next

                If pAborted = False Then
                    pSw.Close()
                    DoSaveList = True
                End If

                pProg.ProgEnd()
                Me.Enabled = True
            End If
        End With
    End Function

    ''' <summary>
    ''' A drop is allowed only for ArrayList payloads and only when KeyState is exactly 9, which is
    ''' the left mouse button (1) plus Ctrl (8). Any other key or button combination shows no drop
    ''' effect.
    ''' </summary>
    Private Sub grdItems_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdItems.DragOver
        If e.Data.GetDataPresent(GetType(ArrayList)) = True Then

            If e.KeyState = 9 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Every mouse press on the grid that has selected rows starts a drag. Each selected row is
    ''' mapped to its clsItem through the IntId column, and the resulting list is the drag payload.
    ''' DoDragDrop does not return until the drag ends.
    ''' </summary>
    Private Sub grdItems_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdItems.MouseDown
        Dim pRows As ArrayList = GetSelectedRows(Me, Me.grdItems)
        If pRows.Count > 0 Then
            Dim pItems As New ArrayList
            For Each pRow As DataRow In pRows
                pItems.Add(Me.GetItem(CType(pRow("IntId"), Long)))
            Next

            Me.grdItems.DoDragDrop(pItems, DragDropEffects.Copy Or DragDropEffects.Link)

        End If
    End Sub

    Private Sub grdItems_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles grdItems.Navigate



    End Sub
End Class
