Imports System.Reflection
''' <summary>
''' The NPC data window's jobs, each through frmNpcData's own routines.
''' </summary>
Public Class NpcDataTests
    ''' <summary>
    ''' Scans m_NpcData in order and returns the first NPC whose "name" value equals pName, or
    ''' Nothing when no NPC has that name. Encoded dereferences the result straight away, so there a
    ''' missing name throws instead of failing an assertion.
    ''' </summary>
    Private Function Npc(ByVal f As frmNpcData, ByVal pName As String) As clsNpcData
        For Each pNpc As clsNpcData In f.m_NpcData
            If pNpc.GetV("name") = pName Then Return pNpc
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The NPC's line as Save writes it, in loading mode.
    ''' </summary>
    Private Function Encoded(ByVal f As frmNpcData, ByVal pName As String) As String
        ' The result goes into the function's name rather than a Return, so that Loading(False)
        ' still runs after Encode and the window does not stay in loading mode.
        f.Loading(True)
        Encoded = Npc(f, pName).Encode
        f.Loading(False)
    End Function

    ''' <summary>
    ''' Opens the file from the given folder, npcdata.txt by default, and asserts that LoadFile
    ''' succeeded, so a failed load stops the test here rather than at a later assertion.
    ''' </summary>
    Private Function Open(ByVal pDir As String, Optional ByVal pName As String = "npcdata.txt") As frmNpcData
        Dim f As New frmNpcData
        Assert.True(f.LoadFile(IO.Path.Combine(pDir, pName)))
        Return f
    End Function

    ''' <summary>
    ''' Joins fields with tabs, the field separator of every script line these tests compare.
    ''' </summary>
    Private Shared Function T(ByVal ParamArray pFields() As String) As String
        Return String.Join(vbTab, pFields)
    End Function

    ''' <summary>
    ''' Wraps the objects in a DataObject and calls the window's private grdNpcData_DragDrop handler
    ''' through reflection, passing the grid as sender, as a real drop onto the grid would. Copy is
    ''' both the allowed and the chosen effect.
    ''' </summary>
    Private Sub DropOn(ByVal f As frmNpcData, ByVal pObjects As ArrayList)
        Dim pArgs As New DragEventArgs(New DataObject(pObjects), 9, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' GetMethod returns Nothing if the handler's name or binding changes, and the Invoke then
        ' throws.
        GetType(frmNpcData).GetMethod("grdNpcData_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f.grdNpcData, pArgs})
    End Sub

    <Fact>
    Public Sub LoadKeepsTheFirstOfARepeatedIdAndRelatesTheDrops()
        ' npcdata.txt has four NPCs, two of them with id 20001. Only three are kept, and the log
        ' line names 20001 with [gremlin]. The gremlin's additional_make_multi_list has two
        ' groups, so its row gets two "Additional Drops" rows and two detail rows.
        Dim pDir As String = LoadScriptFolder()
        WithMainForm(Sub()
            Using f As frmNpcData = Open(pDir)
                Assert.Equal(3, f.m_NpcData.Count)
                ' The log must hold exactly this line, which is why the test runs inside
                ' WithMainForm.
                Assert.Equal("Duplicate Npc:20001 : [gremlin]" & vbCrLf, MainForm.txtLog.Text)
                Dim pRow As DataRow = GridTable(f.grdNpcData).Select("id = 20001")(0)
                Assert.Equal(2, pRow.GetChildRows("Additional Drops").Length)
                Assert.Equal(2, pRow.GetChildRows("Additional Drops Details").Length)
                Assert.Equal("[adena]", pRow.GetChildRows("Normal Drop Items")(0)("Name"))
                Assert.Equal("[potion]", pRow.GetChildRows("Spoil Drops")(0)("Name"))
                ' The second group, {{{[small_sword];1;1;100}};2}, has one item.
                Assert.Single(pRow.GetChildRows("Additional Drops")(1).GetChildRows("Additional Drop Items"))
            End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub SavedNpcsLoadBackTheSame()
        ' Each loaded NPC is encoded, written to saved.txt and read back, and every line must come
        ' back unchanged and in the same order.
        Dim pDir As String = LoadScriptFolder()
        Dim pLines As New List(Of String)
        Using f As frmNpcData = Open(pDir)
            For Each pNpc As clsNpcData In f.m_NpcData
                pLines.Add(pNpc.Encode)
            Next
            ' The PCH line takes its number, 1020002, from npc_pch.txt.
            Assert.Equal("[orc]" & vbTab & "=" & vbTab & "1020002", Npc(f, "[orc]").EncodePCH)
        End Using
        ' Index 1 is [orc], because load order is kept. The nested group list is written back
        ' exactly as the source file has it.
        Assert.Contains("additional_make_multi_list={{{{[adena];10;20;100}};70};{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};5}}", pLines(1))
        WriteScript(pDir, "saved.txt", pLines.ToArray)
        Using f As frmNpcData = Open(pDir, "saved.txt")
            ' saved.txt holds only the three kept NPCs, so index i in both lists refers to the
            ' same NPC.
            For i As Integer = 0 To pLines.Count - 1
                Assert.Equal(pLines(i), DirectCast(f.m_NpcData(i), clsNpcData).Encode)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FiltersFilterTheGridAndRemoveFiltersClearsThem()
        Using f As frmNpcData = Open(LoadScriptFolder())
            ' The menu item opens a frmFilters owned by the NPC window, and clicking it again
            ' closes that window.
            f.mnuFilters.PerformClick()
            Dim pFilters As frmFilters = OwnedForm(Of frmFilters)(f)
            Dim pName As TextBox = pFilters.Controls.OfType(Of TextBox).First
            pName.Text = "orc"
            ' The grid is filtered as soon as the text changes; no button is clicked. Only [orc]
            ' matches "orc", and the filter window's title reports the count.
            Assert.Single(f.GetViewRows)
            Assert.Equal("NPC Filters Count:1", pFilters.Text)
            pFilters.Controls.OfType(Of CheckBox).First.CheckState = CheckState.Unchecked
            Assert.Empty(f.GetViewRows)
            ' Remove Filter empties the text box and returns the first check box to Indeterminate,
            ' which brings back all three rows.
            pFilters.cmdRemoveFilter.PerformClick()
            Assert.Equal("", pName.Text)
            Assert.Equal(CheckState.Indeterminate, pFilters.Controls.OfType(Of CheckBox).First.CheckState)
            Assert.Equal(3, f.GetViewRows.Count)
            f.mnuFilters.PerformClick()
            Assert.Null(OwnedForm(Of frmFilters)(f))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyRatesChangesTheVisibleNpcsAndClearResetsTheBoxes()
        Using f As frmNpcData = Open(LoadScriptFolder())
            f.Show()
            ' XP is typed, as a user types it: Mono's box then keeps its Value when a Text is set.
            f.numXP.Text = "2" : f.numSP.Value = -2 : f.numAdena.Value = 2 : f.numDrops.Value = 2
            ' With XP at 2, the gremlin's exp rate goes from 0.5 to 1. SP at -2 divides 2 down to
            ' 1. Spoil -2 halves the potion's rate, 5 to 2.5, and Spoil Max 2 doubles its maximum,
            ' 1 to 2.
            f.numDropMin.Value = 2 : f.numDropMax.Value = 3 : f.numSpoil.Value = -2 : f.numSpoilMax.Value = 2
            f.cmdApply.PerformClick()
            Dim pLine As String = Encoded(f, "[gremlin]")
            Assert.Contains("acquire_exp_rate=1" & vbTab & "acquire_sp=1" & vbTab, pLine)
            Assert.Contains("corpse_make_list={{[potion];1;2;2.5}}", pLine)
            ' Adena 2 doubles both adena counts (1;5 becomes 2;10) but leaves the rate of 50 as it
            ' was.
            Assert.Contains("additional_make_list={{[adena];2;10;50}}", pLine)
            ' Drops 2 doubles each group rate: 70 to 140 and 2 to 4. The adena counts 3;7 follow
            ' the adena box, giving 6;14. The sword's minimum of 1 is doubled by Drop Min and its
            ' maximum of 1 is tripled by Drop Max, giving 2;3.
            Assert.Contains("additional_make_multi_list={{{{[adena];6;14;100}};140};{{{[small_sword];2;3;100}};4}}", pLine)
            ' The grid row follows the NPC: the orc's 2.5 becomes 5.0.
            Assert.Equal(5.0, GridTable(f.grdNpcData).Select("id = 20002")(0)("acquire_exp_rate"))
            ' Clear sets every box to 0. The next Apply leaves the line exactly as it was, so a
            ' zero box changes nothing.
            f.cmdClearRates.PerformClick()
            Assert.Equal(0D, f.numXP.Value)
            Assert.Equal(0D, f.numSpoilMax.Value)
            f.cmdApply.PerformClick()
            Assert.Equal(pLine, Encoded(f, "[gremlin]"))
        End Using
    End Sub

    <Fact>
    Public Sub EditedNpcRowsGetNewDropRowsThatTheRatesChange()
        Using f As frmNpcData = Open(LoadScriptFolder())
            f.Show()
            Dim pRow As DataRow = GridTable(f.grdNpcData).Select("id = 20002")(0)
            ' The level is edited through the grid row, and the expected level=41 shows that the
            ' edit reaches the orc's line.
            pRow("level") = 41
            ' An id edit first cascades into the drop rows, whose handlers then find no NPC.
            Dim pIdRow As DataRow = GridTable(f.grdNpcData).Select("id = 20001")(0)
            pIdRow("id") = 20009
            ' Only Drops is set, so Apply changes group rates and leaves item counts alone: 70
            ' becomes 140 and 5 becomes 10.
            f.numDrops.Value = 2
            f.cmdApply.PerformClick()
            Assert.Contains("level=41", Encoded(f, "[orc]"))
            Assert.Contains("{{{{[adena];10;20;100}};140};{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};10}}", Encoded(f, "[orc]"))
            ' The drop rows follow the NPC, and their Rate values come back as Doubles.
            Assert.Equal(New Object() {140.0, 10.0}, pRow.GetChildRows("Additional Drops").Select(Function(r) r("Rate")).ToArray)
            ' The orc's two groups hold three items between them: adena, small sword and leather
            ' shirt.
            Assert.Equal(3, pRow.GetChildRows("Additional Drops Details").Length)
            Dim pLine As String = Encoded(f, "[gremlin]")
            ' The NPC's line now carries the new id 20009, and Apply still doubled its group
            ' rates, 70 to 140 and 2 to 4.
            Assert.StartsWith(T("npc_begin", "warrior", "20009", "[gremlin]"), pLine)
            Assert.Contains("additional_make_multi_list={{{{[adena];3;7;100}};140};{{{[small_sword];1;1;100}};4}}", pLine)
            ' Its child rows followed the id change, so the relations still reach the gremlin's
            ' drops.
            Assert.Equal("[adena]", pIdRow.GetChildRows("Normal Drop Items")(0)("Name"))
            Assert.Equal("[potion]", pIdRow.GetChildRows("Spoil Drops")(0)("Name"))
            Assert.Equal(2, pIdRow.GetChildRows("Additional Drops Details").Length)
        End Using
    End Sub

    <Fact>
    Public Sub ARowAddedToTheNpcGridBecomesAnNpc()
        Using f As frmNpcData = Open(LoadScriptFolder())
            Dim pRow As DataRow = GridTable(f.grdNpcData).NewRow
            ' The test never sets IntId. It is read back after the Add, and it leads GetNpc to the
            ' very object that Encode finds by name.
            pRow("type") = "warrior" : pRow("id") = 20009 : pRow("name") = "[wolf]" : pRow("level") = 5
            GridTable(f.grdNpcData).Rows.Add(pRow)
            ' An NPC made from the grid encodes only the fields that were set, between npc_begin
            ' and npc_end.
            Assert.Equal(T("npc_begin", "warrior", "20009", "[wolf]", "level=5", "npc_end"), Encoded(f, "[wolf]"))
            Assert.Same(Npc(f, "[wolf]"), f.GetNpc(pRow("IntId")))
        End Using
    End Sub

    <Fact>
    Public Sub InitRatesSetsWarriorDropRatesByItemType()
        Dim pDir As String = LoadScriptFolder()
        Using pItems As New frmItemData
            ' Building the global item list fills m_gItemData. InitRates relies on that list for
            ' item types: weapon, armor and potion in itemdata.txt.
            pItems.LoadFile(IO.Path.Combine(pDir, "itemdata.txt"))
            pItems.mnuCreateGlobalItemList.PerformClick()
        End Using
        Try
            Using f As frmNpcData = Open(pDir)
                f.Show()
                f.cmdInitRates.PerformClick()
                ' These expected values hold only while m_gItemData is filled from itemdata.txt.
                Assert.Contains("{{{[small_sword];1;1;0.05};{[leather_shirt];1;1;0.025}};74}", Encoded(f, "[orc]"))
                Assert.Contains("corpse_make_list={{[potion];1;1;0.5}}", Encoded(f, "[gremlin]"))
            End Using
        Finally
            ' The list is global, so it is cleared even when an assertion fails. Otherwise later
            ' tests would see it.
            m_gItemData.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub ViewMenuAndDropsWindowFilter()
        Using f As frmNpcData = Open(LoadScriptFolder())
            ' Each View item swaps the grid's data source to another table, and the test tells
            ' them apart by TableName.
            f.mnuViewSpoil.PerformClick()
            Assert.Equal("Spoil Items", GridTable(f.grdNpcData).TableName)
            f.mnuViewADrops.PerformClick()
            Assert.Equal("Additional Drop Groups", GridTable(f.grdNpcData).TableName)
            f.mnuViewADropsD.PerformClick()
            Assert.Equal("Additional Drop Items", GridTable(f.grdNpcData).TableName)
            f.mnuViewNDrops.PerformClick()
            Assert.Equal("Normal Drop Items", GridTable(f.grdNpcData).TableName)
            f.mnuViewNpc.PerformClick()
            Assert.Equal("NpcData", GridTable(f.grdNpcData).TableName)

            ' The Drops window owns its own find window, whose Name/"adena" filter applies to all
            ' three drop grids at once.
            f.mnuDrops.PerformClick()
            Dim pDrops As frmMixDrops = OwnedForm(Of frmMixDrops)(f)
            pDrops.mnuFilter.PerformClick()
            Dim pFind As frmTableFind = OwnedForm(Of frmTableFind)(pDrops)
            pFind.lstFields.SelectedItem = "Name"
            pFind.txtText.Text = "adena"
            ' Adena appears in the first multi-drop group of both the gremlin and the orc, so two
            ' rows. It appears in one additional_make_list, so one row. It is in no
            ' corpse_make_list, so no spoil rows.
            Assert.Equal(2, GridTable(pDrops.grdADrops).DefaultView.Count)
            Assert.Equal(1, GridTable(pDrops.grdNDrops).DefaultView.Count)
            Assert.Equal(0, GridTable(pDrops.grdSDrops).DefaultView.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DropTableEditsReachTheNpcsThroughRefresh()
        Using f As frmNpcData = Open(LoadScriptFolder())
            ' Refresh stays disabled until a drop table is edited.
            Assert.False(f.cmdRefresh.Enabled)
            f.mnuViewNDrops.PerformClick()
            ' Row 0 is the gremlin's adena entry, so its rate of 50 becomes 25.
            GridTable(f.grdNpcData).Rows(0)("Rate") = 25
            Assert.True(f.cmdRefresh.Enabled)
            f.mnuViewSpoil.PerformClick()
            ' The last three values, 1, 2 and 3, show up in the gremlin's spoil list as
            ' [adena];1;2;3.
            GridTable(f.grdNpcData).Rows.Add(New Object() {20001, "[gremlin]", Nothing, 1, Nothing, "[adena]", 1, 2, 3})
            f.mnuViewADropsD.PerformClick()
            ' Deleting the leather shirt leaves the orc's second group with only the sword.
            GridTable(f.grdNpcData).Select("MonsterId = 20002 AND Name = '[leather_shirt]'")(0).Delete()
            ' DoRefresh writes the table edits into the NPCs and disables Refresh again.
            f.DoRefresh()
            Assert.False(f.cmdRefresh.Enabled)
            Assert.Contains("additional_make_list={{[adena];1;5;25}}" & vbTab, Encoded(f, "[gremlin]"))
            Assert.Contains("corpse_make_list={{[potion];1;1;5};{[adena];1;2;3}}", Encoded(f, "[gremlin]"))
            Assert.Contains("{{{[small_sword];1;1;60}};5}}", Encoded(f, "[orc]"))
            f.mnuViewNpc.PerformClick()
            ' The NPC table's text column also shows the refreshed list.
            Assert.Equal("{{[adena];1;5;25}}", GridTable(f.grdNpcData).Select("id = 20001")(0)("additional_make_list"))
            ' The drop objects stay bound to their rows, so the rates still apply afterwards.
            f.Loading(True)
            f.ApplySpoil(2)
            f.Loading(False)
            ' ApplySpoil(2) doubles the potion's rate from 5 to 10. The expected line keeps the
            ' added adena entry at 3.
            Assert.Contains("corpse_make_list={{[potion];1;1;10};{[adena];1;2;3}}", Encoded(f, "[gremlin]"))
        End Using
    End Sub

    <Fact>
    Public Sub DropGroupIdsEditedToNoGroupArePassedOver()
        Using f As frmNpcData = Open(LoadScriptFolder())
            f.mnuViewADrops.PerformClick()
            Dim pGroups As DataTable = GridTable(f.grdNpcData)
            ' Changes the orc's second group from id 2 to 7.
            pGroups.Select("MonsterId = 20002 AND GroupId = 2")(0)("GroupId") = 7
            ' Rows.Add returns the new row, so GroupId 4 is set after the row is in the table, as
            ' an edit rather than as part of the add.
            pGroups.Rows.Add(New Object() {20003, "[guard]", 70, 1, 10})("GroupId") = 4
            f.mnuViewNDrops.PerformClick()
            GridTable(f.grdNpcData).Rows(0)("GroupId") = 5
            ' After all three group-id edits, the orc's second group still encodes with both items
            ' and a rate of 5.
            Assert.Contains("{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};5}}", Encoded(f, "[orc]"))
        End Using
    End Sub

    <Fact>
    Public Sub NoDropsListsItemsThatNoNpcDrops()
        Using f As frmNpcData = Open(LoadScriptFolder())
            ' The potion appears only in the gremlin's corpse_make_list, and it is the one item
            ' listed, so spoil entries do not count as drops here.
            f.mnuNoDrops.PerformClick()
            Dim pView As frmDataView = OwnedForm(Of frmDataView)(f)
            Assert.Equal("No Drop Items", pView.Text)
            Assert.Equal("[potion]", Assert.Single(pView.GetViewRows)("Item"))
        End Using
    End Sub

    <Fact>
    Public Sub CompareListsTheNpcsThisWindowLacks()
        Dim pDir As String = LoadScriptFolder()
        WriteScript(pDir, "other.txt",
            "npc_begin" & vbTab & "warrior" & vbTab & "20002" & vbTab & "[orc]" & vbTab & "level=40" & vbTab & "acquire_exp_rate=2.5" & vbTab & "acquire_sp=20" & vbTab & "corpse_make_list={}" & vbTab & "additional_make_list={}" & vbTab & "additional_make_multi_list={}" & vbTab & "npc_end",
            "npc_begin" & vbTab & "warrior" & vbTab & "20010" & vbTab & "[wolf]" & vbTab & "level=40" & vbTab & "acquire_exp_rate=2.5" & vbTab & "acquire_sp=20" & vbTab & "corpse_make_list={}" & vbTab & "additional_make_list={}" & vbTab & "additional_make_multi_list={}" & vbTab & "npc_end")
        Using f As frmNpcData = Open(pDir)
            ' other.txt has the orc, which this window also has, and [wolf], which it lacks. Only
            ' the wolf is listed.
            f.CompareNpc(IO.Path.Combine(pDir, "other.txt"))
            Dim pView As frmDataView = OwnedForm(Of frmDataView)(f)
            Assert.Equal("Missing npc's", pView.Text)
            Assert.Equal("[wolf]", Assert.Single(pView.GetViewRows)("name"))
        End Using
    End Sub

    <Fact>
    Public Sub DroppedItemsGoIntoDropGroupTwoOfTheSelectedNpcs()
        Dim pDir As String = LoadScriptFolder()
        WithMainForm(Sub()
            Using pItems As New frmItemData, f As frmNpcData = Open(pDir)
                pItems.LoadFile(IO.Path.Combine(pDir, "itemdata.txt"))
                f.Show()
                ' Selects rows 1 and 2, the [orc] and the [guard].
                f.grdNpcData.Select(1)
                f.grdNpcData.Select(2)
                ' Index 3 is [potion], the fourth item in itemdata.txt.
                DropOn(f, New ArrayList From {pItems.m_ItemData(3)})
                ' The potion goes into the orc's second group with counts 1;1 and rate 0.
                Assert.Contains("{{{[small_sword];1;1;60};{[leather_shirt];1;1;40};{[potion];1;1;0}};5}}", Encoded(f, "[orc]"))
                ' The guard has an empty additional_make_multi_list, so it gets nothing and the
                ' window logs that it was skipped.
                Assert.Contains("Monster: [guard] dont contains a valid drop group! skiping ...", MainForm.txtLog.Text)
                ' The potion was added to the orc's detail rows exactly once.
                Assert.Equal(1, GridTable(f.grdNpcData).Select("id = 20002")(0).GetChildRows("Additional Drops Details").Count(Function(r) r("Name") = "[potion]"))
            End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub DroppedNpcsAreCopiedUnlessTheirIdIsThere()
        Dim pDir As String = LoadScriptFolder()
        WriteScript(pDir, "other.txt",
            "npc_begin" & vbTab & "warrior" & vbTab & "20002" & vbTab & "[orc]" & vbTab & "level=40" & vbTab & "additional_make_multi_list={}" & vbTab & "npc_end",
            "npc_begin" & vbTab & "warrior" & vbTab & "20010" & vbTab & "[wolf]" & vbTab & "level=41" & vbTab & "additional_make_multi_list={{{{[adena];1;2;100}};70}}" & vbTab & "npc_end")
        Using f As frmNpcData = Open(pDir), pOther As frmNpcData = Open(pDir, "other.txt")
            f.Show()
            ' Drops the other window's NPC list, the way another NPC window would be dropped onto
            ' this grid.
            DropOn(f, pOther.m_NpcData)
            ' Only [wolf] (id 20010) is new, giving four NPCs. The id 20002 is already present.
            Assert.Equal(4, f.m_NpcData.Count)
            Assert.Equal("[wolf]", GridTable(f.grdNpcData).Select("id = 20010")(0)("name"))
            ' The wolf's single drop group becomes one "Additional Drops" row.
            Assert.Equal(1, GridTable(f.grdNpcData).Select("id = 20010")(0).GetChildRows("Additional Drops").Length)
            ' GetV returns the level as a Long.
            Assert.Equal(40L, Npc(f, "[orc]").GetV("level"))
        End Using
    End Sub
End Class
