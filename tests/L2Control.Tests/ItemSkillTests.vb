''' <summary>
''' The item, skill and skill acquire windows' jobs, and the property rules they rest on.
''' </summary>
Public Class ItemSkillTests
    Private Function Lines(ByVal pList As ArrayList) As String()
        Dim pLines As New List(Of String)
        For Each pObj As Object In pList
            ' Encode is called late-bound on Object, so any list whose entries have Encode can be
            ' passed.
            pLines.Add(pObj.Encode)
        Next
        Return pLines.ToArray
    End Function

    <Fact>
    Public Sub ItemWindowLoadsItemsAndSetsAndSavesThemBack()
        Dim pDir As String = LoadScriptFolder()
        Dim pSaved() As String
        Using f As New frmItemData
            Assert.True(f.LoadFile(IO.Path.Combine(pDir, "itemdata.txt")))
            Assert.Equal(4, GridTable(f.grdItems).Rows.Count)
            Dim pSet As DataRow = GridTable(f.grdSets).Rows(0)
            ' The set row shows the name for slot_chest=23 in a companion "_Item" column.
            Assert.Equal("[leather_shirt]", pSet("slot_chest_Item"))
            pSaved = Lines(f.m_ItemData).Concat(Lines(f.m_SetData)).ToArray
            Assert.Equal(T("item_begin", "weapon", "1", "[small_sword]", "item_type=weapon", "armor_type=none", "etcitem_type=none", "weight=1600", "crystal_type=none", "item_end"), pSaved(0))
            ' Entry 4 is the first set, because the four items come first in pSaved.
            Assert.Equal(T("set_begin", "1", "slot_chest=23", "slot_legs=0", "set_skill=[s_set_light]", "set_end"), pSaved(4))
            Assert.Equal(T("[adena]", "=", "1000057"), DirectCast(f.m_ItemData(2), clsItem).EncodePCH)
        End Using
        ' The encoded lines are written back out and loaded again; they must encode the same, so
        ' encoding is what LoadFile reads.
        WriteScript(pDir, "saved.txt", pSaved)
        Using f As New frmItemData
            f.LoadFile(IO.Path.Combine(pDir, "saved.txt"))
            Assert.Equal(pSaved, Lines(f.m_ItemData).Concat(Lines(f.m_SetData)).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub ItemFiltersFilterTheItemsGrid()
        Using f As New frmItemData
            f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "itemdata.txt"))
            GridTable(f.grdItems).Rows(0).Delete()
            f.mnuFilters.PerformClick()
            Dim pFilters As frmFilters = OwnedForm(Of frmFilters)(f)
            Dim pTypes As CheckedListBox = pFilters.Controls.OfType(Of CheckedListBox).First
            pTypes.SetItemChecked(pTypes.Items.IndexOf("etcitem"), True)
            pFilters.Controls.OfType(Of TextBox).First.Text = "o"
            ' Typing in the text box filters again at once; etcitem plus "o" leaves only
            ' "[potion]".
            Assert.Equal("[potion]", Assert.Single(f.GetViewRows)("name"))
            pFilters.Controls.OfType(Of TextBox).First.Text = ""
            Assert.Equal(2, f.GetViewRows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub GridEditsReachTheItemsAfterTheGlobalItemList()
        Using f As New frmItemData
            f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "itemdata.txt"))
            ' The global item list is shared by every form, so it is cleared in the Finally below.
            f.mnuCreateGlobalItemList.PerformClick()
            Try
                Assert.Equal("potion", GetEtcItemType("[potion]"))
                Assert.Equal("armor", GetItemType("[leather_shirt]"))
                Dim pItems As DataTable = GridTable(f.grdItems)
                pItems.Rows(0)("weight") = 1700
                pItems.Rows(2).Delete()
                Dim pNew As DataRow = pItems.NewRow
                pNew("type") = "etcitem" : pNew("id") = 14 : pNew("name") = "[bow]"
                pItems.Rows.Add(pNew)
                GridTable(f.grdSets).Rows(0)("slot_legs") = 23
                Dim pSaved() As String = Lines(f.m_ItemData)
                Assert.Contains("weight=1700", pSaved(0))
                ' One row deleted and one added leaves four encoded items; the new one comes last.
                Assert.Equal(4, pSaved.Length)
                Assert.StartsWith(T("item_begin", "etcitem", "14", "[bow]"), pSaved(3))
                Assert.Equal(T("set_begin", "1", "slot_chest=23", "slot_legs=23", "set_skill=[s_set_light]", "set_end"), Lines(f.m_SetData)(0))
                ' After slot_legs is set to 23 in the grid, its "_Item" column shows the name for
                ' 23.
                Assert.Equal("[leather_shirt]", GridTable(f.grdSets).Rows(0)("slot_legs_Item"))
                DirectCast(f.m_SetData(0), clsSet).Refresh(GridTable(f.grdSets).Columns("slot_legs"))
                Assert.False(GridTable(f.grdSets).Columns("slot_legs").ReadOnly)
                f.grdItems.Select(0)
                ' GetSelectedRows gives DataRows, and their IntId leads GetItem back to the same
                ' object held in m_ItemData(0).
                Assert.Same(f.m_ItemData(0), f.GetItem(GetSelectedRows(f, f.grdItems)(0)("IntId")))
            Finally
                m_gItemData.Clear()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SkillWindowLoadsEditsAndEncodesEachFormat()
        ' It is called before the tests that check EncodePCH2.
        InitSkillLists()
        Using f As New frmSkill
            Assert.True(f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "skilldata.txt")))
            Dim pSkills As DataTable = GridTable(f.grdSkill)
            Assert.Equal(2, pSkills.Rows.Count)
            pSkills.Rows(0)("cast_range") = 80
            pSkills.Rows(1).Delete()
            Dim pSkill As clsSkill = f.m_SkillData(0)
            ' Deleting a grid row takes that skill out of m_SkillData.
            Assert.Single(f.m_SkillData)
            Assert.Contains(vbTab & "cast_range=80" & vbTab, pSkill.Encode)
            Assert.Equal(T("[s_power_strike11]", "=", "769", ""), pSkill.EncodePCH)
            Assert.Equal("769 80 0 9 0 0 0 -1 0 2 11 0 -12345 ", pSkill.EncodePCH2)
        End Using
    End Sub

    <Fact>
    Public Sub ASkillRowAddedAndThenEditedKeepsTheEdit()
        Using f As New frmSkill
            Assert.True(f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "skilldata.txt")))
            Dim pSkills As DataTable = GridTable(f.grdSkill)
            Dim pRow As DataRow = pSkills.NewRow
            pRow("skill_name") = "[s_test11]" : pRow("skill_id") = 99 : pRow("level") = 3
            pSkills.Rows.Add(pRow)
            pRow("skill_id") = 98
            ' A row added to the grid and then edited changes the new third skill in m_SkillData.
            Assert.Contains(vbTab & "skill_id=98" & vbTab, f.m_SkillData(2).Encode)
        End Using
    End Sub

    <Fact>
    Public Sub EncodePch2AddsBothMpCostsAndTakesHitTimeOffReuse()
        InitSkillLists()
        Dim pSkill As New clsSkill(" skill_name=[a] skill_id=16 level=2 mp_consume1=2 mp_consume2=8 skill_hit_time=1.5 reuse_delay=11 attribute=attr_fire target_type=self abnormal_type=pd_up is_magic=1 ")
        ' The first field fits skill_id × 256 + level (16 × 256 + 2 = 4098). The fourth is
        ' mp_consume1 + mp_consume2 (2 + 8 = 10). The eleventh is reuse_delay less hit time (11 −
        ' 1.5, shown as 9).
        Assert.Equal("4098 0 0 10 1 0 1 3 0 2 9 1 -12345 ", pSkill.EncodePCH2)
        pSkill = New clsSkill(" skill_id=1 level=1 mp_consume1=5 reuse_delay=3 ")
        ' Without a second MP cost or a hit time: 1 × 256 + 1 = 257, MP 5 and reuse 3.
        Assert.Equal("257 0 0 5 0 0 0 -1 0 0 3 0 -12345 ", pSkill.EncodePCH2)
    End Sub

    <Fact>
    Public Sub SkillAcquireShowsEachClassAndFillsTheGlobalList()
        Using f As New frmSkillAcquire
            Assert.True(f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "skillacquire.txt")))
            Dim pRoot As TreeNode = f.Tree.Nodes(0)
            Assert.Equal("Skills", pRoot.Text)
            Assert.Equal(New String() {"fighter", "warrior"}, pRoot.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
            ' Under warrior, its parent class fighter appears as a child node.
            Assert.Equal("fighter", pRoot.Nodes(1).Nodes(0).Text)
            Assert.Equal(3, GridTable(f.grd).Rows.Count)
            f.ViewNode(pRoot.Nodes(1))
            ' Viewing a class node shows only that class's rows.
            Assert.Equal("[s_power_strike12]", Assert.Single(GridTable(f.grd).Rows.Cast(Of DataRow))("skill_name"))
            f.ViewNode(pRoot)
            Assert.Single(GridTable(f.grd).Rows.Cast(Of DataRow))
            f.ViewNode(pRoot.Nodes(0))
            f.mnuFilters.PerformClick()
            OwnedForm(Of frmFilters)(f).Controls.OfType(Of TextBox).First.Text = "mortal"
            ' The filter here applies to the fighter rows shown.
            Assert.Equal("[s_mortal_blow11]", Assert.Single(f.GetViewRows)("skill_name"))
            f.mnuCreateGlobalItemList.PerformClick()
            Try
                Assert.Equal(3, m_gItemData.Rows.Count)
                Assert.Equal("[s_mortal_blow11]", m_gItemData.Rows(1)("skill_name"))
            Finally
                m_gItemData.Clear()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SkillAcquirePchTakesTheIdsOfTheSkillNameList()
        Using f As New frmSkillAcquire
            f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "skillacquire.txt"))
            Assert.Equal(T("[s_power_strike11]", "=", "769", ""), DirectCast(f.m_SkillData(0), clsSkill).EncodePCH)
            ' "[s_mortal_blow11]" gets id 0 here.
            Assert.Equal(T("[s_mortal_blow11]", "=", "0", ""), DirectCast(f.m_SkillData(1), clsSkill).EncodePCH)
        End Using
    End Sub

    <Fact>
    Public Sub FilesWithNoBlocksOfTheirKindOpenEmpty()
        Dim pDir As String = LoadScriptFolder()
        Using f As New frmItemData
            ' A file holding only a set block still loads: the items grid is empty, and the set
            ' resolves its slot name.
            Assert.True(f.LoadFile(WriteScript(pDir, "sets.txt", T("set_begin", "1", "slot_chest=23", "set_end"))))
            Assert.Equal(0, GridTable(f.grdItems).Rows.Count)
            Assert.Equal("[leather_shirt]", Assert.Single(GridTable(f.grdSets).Rows.Cast(Of DataRow))("slot_chest_Item"))
        End Using
        Using f As New frmSkill
            ' An empty file loads and leaves the form enabled.
            Assert.True(f.LoadFile(WriteScript(pDir, "noskills.txt", "")))
            Assert.True(f.Enabled)
        End Using
        Using f As New frmSkillAcquire
            Assert.True(f.LoadFile(WriteScript(pDir, "noacquire.txt", "fighter_begin", "fighter_end")))
            Assert.Equal(0, GridTable(f.grd).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AddPropertyValueKeepsNumbersTextAndEverythingAfterTheFirstEquals()
        Dim pValues As New clsHash
        AddPropertyValue(pValues, "Level=40")
        AddPropertyValue(pValues, "rate=0,5")
        AddPropertyValue(pValues, "name=[orc]")
        AddPropertyValue(pValues, "cond=a=b")
        AddPropertyValue(pValues, "level=41")
        AddPropertyValue(pValues, "flag")
        ' Keys take no account of case: "level=41" replaces "Level=40" but keeps position 1, the
        ' value becoming a Long.
        Assert.Equal(New Object() {1, 41L}, DirectCast(pValues("level"), ArrayList).ToArray)
        ' "0,5" becomes the Double 0.5, as DbFloat reads it.
        Assert.Equal(0.5, DirectCast(pValues("rate"), ArrayList)(1))
        Assert.Equal("[orc]", DirectCast(pValues("name"), ArrayList)(1))
        ' Everything after the first "=" is the value, so "cond=a=b" keeps "a=b".
        Assert.Equal("a=b", DirectCast(pValues("cond"), ArrayList)(1))
        ' A property without "=" gets an empty string.
        Assert.Equal("", DirectCast(pValues("flag"), ArrayList)(1))
    End Sub

    <Fact>
    Public Sub TabbedLinesBecomeSpacedPropertiesAndWords()
        Dim pLine As String = FixDelimiters(T("item_begin", "etcitem", "57", "[adena]", "weight = 0", "slot={ none }", "/* note */", "item_end"))
        Assert.Equal("item_begin etcitem 57 [adena] weight=0 slot={none} item_end", pLine)
        Assert.Equal(New Object() {"weight=0", "slot={none}"}, GetProperties(pLine).ToArray)
        ' A comment that spans lines is removed too, while the spaces around it stay.
        Assert.Equal(" a=1 b=2", FixDelimiters("/**/ a=1 /* x" & vbCrLf & "y */ b=2"))
        Assert.Equal(New Object() {"57", "0"}, GetWords("{57;0}").ToArray)
        Assert.Equal(New Object() {"a", "", "b"}, SplitString("a  b", " ").ToArray)
    End Sub

    ''' <summary>
    ''' Fields are joined with tabs, as in the script files.
    ''' </summary>
    Private Shared Function T(ByVal ParamArray pFields() As String) As String
        Return String.Join(vbTab, pFields)
    End Function
End Class
