''' <summary>
''' The territory window (npcpos.txt), Global Misc > Map, and the rules they rest on.
''' </summary>
Public Class NpcPosTests
    Private Function Open(ByVal pDir As String) As frmNpcPos
        Dim f As New frmNpcPos
        ' Uses NewScriptFolder rather than LoadScriptFolder: no name lists are loaded and the
        ' working folder is left as it is.
        Assert.True(f.LoadFile(IO.Path.Combine(pDir, "npcpos.txt")))
        Return f
    End Function

    <Fact>
    Public Sub LoadListsEachTerritoryOnTheTreeAndTheGrid()
        Using f As frmNpcPos = Open(NewScriptFolder())
            Assert.Equal("Territory", f.MainNode.Text)
            ' The tree lists [dion_02] before [gludio_01], even though the file lists [gludio_01]
            ' first. The grid keeps file order.
            Assert.Equal(New String() {"[dion_02]", "[gludio_01]"}, f.MainNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
            Dim pGrid As DataTable = GridTable(f.grdTerritory)
            Assert.Equal("[gludio_01]", pGrid.Rows(0)("Name"))
            ' Range holds the braces text exactly as it appears in the file.
            Assert.Equal("{{15000;142000;-2800;-2600};{16000;142000;-2800;-2600};{16000;143000;-2800;-2600}}", pGrid.Rows(1)("Range"))
        End Using

        ' Territories in a row, before any maker, and a file of makers alone.
        Dim pDir As String = NewScriptFolder()
        WriteScript(pDir, "npcpos.txt", "territory_begin" & vbTab & "[a]" & vbTab & "{{1;2;0;0};{3;4;0;0}}" & vbTab & "territory_end",
                    "territory_begin" & vbTab & "[b]" & vbTab & "{{5;6;0;0};{7;8;0;0}}" & vbTab & "territory_end",
                    "npcmaker_begin" & vbTab & "[a]" & vbTab & "maximum_npc=1", vbTab & "npc_begin" & vbTab & "[orc]" & vbTab & "total=1" & vbTab & "npc_end", "npcmaker_end")
        Using f As frmNpcPos = Open(pDir)
            ' Two territories in a row are both read, in file order, even though no maker
            ' separates them.
            Assert.Equal(New String() {"[a]", "[b]"}, f.m_TerritoryData.Cast(Of clsTerritory).Select(Function(t) t.m_Name).ToArray)
        End Using
        WriteScript(pDir, "npcpos.txt", "npcmaker_begin" & vbTab & "[a]" & vbTab & "maximum_npc=1", vbTab & "npc_begin" & vbTab & "[orc]" & vbTab & "total=1" & vbTab & "npc_end", "npcmaker_end")
        Using f As frmNpcPos = Open(pDir)
            Assert.Empty(f.m_TerritoryData)
            ' A file with makers but no territories loads with an empty list and leaves the window
            ' enabled.
            Assert.True(f.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingATerritoryShowsTheNpcsItsMakerSpawns()
        Using f As frmNpcPos = Open(NewScriptFolder())
            f.Show()
            ' Node 1 is [gludio_01] because of the tree's order. Its maker spawns the gremlin and
            ' the orc.
            f.Tree.SelectedNode = f.MainNode.Nodes(1)
            Dim pNpcs As DataTable = GridTable(f.grdTerritoryNpc)
            Assert.Equal(New Object() {"[gremlin]", "[orc]"}, pNpcs.Rows.Cast(Of DataRow).Select(Function(r) r("name")).ToArray)
            ' total is read as a Long.
            Assert.Equal(2L, pNpcs.Rows(0)("total"))
            f.Tree.SelectedNode = f.MainNode.Nodes(0)
            Assert.Equal("[guard]", Assert.Single(GridTable(f.grdTerritoryNpc).Rows.Cast(Of DataRow))("name"))
        End Using
    End Sub

    <Fact>
    Public Sub EachTerritoryEncodesAsItWasRead()
        Using f As frmNpcPos = Open(NewScriptFolder())
            ' Encode writes the name and range back between the markers, joined by tabs, exactly
            ' as they were read.
            Assert.Equal("territory_begin" & vbTab & "[gludio_01]" & vbTab & "{{-84000;150000;-3000;-2000};{-83000;150000;-3000;-2000};{-83000;151000;-3000;-2000}}" & vbTab & "territory_end", DirectCast(f.m_TerritoryData(0), clsTerritory).Encode)
            Assert.StartsWith("territory_begin" & vbTab & "[dion_02]" & vbTab & "{{15000;", DirectCast(f.m_TerritoryData(1), clsTerritory).Encode)
        End Using
    End Sub

    <Fact>
    Public Sub TerritoryRowsEditedAddedAndDeletedChangeWhatSaveWrites()
        Using f As frmNpcPos = Open(NewScriptFolder())
            Dim pGrid As DataTable = GridTable(f.grdTerritory)
            ' Renaming, deleting and adding grid rows changes m_TerritoryData directly. In the
            ' added row the first column is left Nothing.
            pGrid.Rows(0)("Name") = "[gludio_02]"
            pGrid.Rows(1).Delete()
            pGrid.Rows.Add(Nothing, "[giran_01]", "{{1;2;3;4}}")
            Assert.Equal(New String() {"[gludio_02]", "[giran_01]"}, f.m_TerritoryData.Cast(Of clsTerritory).Select(Function(t) t.m_Name).ToArray)
            Assert.Equal("territory_begin" & vbTab & "[giran_01]" & vbTab & "{{1;2;3;4}}" & vbTab & "territory_end", DirectCast(f.m_TerritoryData(1), clsTerritory).Encode)
        End Using
    End Sub

    <Fact>
    Public Sub FiltersFilterTheTerritoryGrid()
        Using f As frmNpcPos = Open(NewScriptFolder())
            f.mnuFilters.PerformClick()
            OwnedForm(Of frmFilters)(f).Controls.OfType(Of TextBox).First.Text = "dion"
            ' Only [dion_02] contains "dion".
            Assert.Equal("[dion_02]", Assert.Single(f.GetViewRows)("Name"))
            f.mnuFilters.PerformClick()
            Assert.Null(OwnedForm(Of frmFilters)(f))
        End Using
    End Sub

    <Fact>
    Public Sub MapOpensTheWorkingFoldersNpcposOrSaysItIsMissing()
        Dim pDir As String = NewScriptFolder()
        ' ShowMap opens npcpos.txt from the working folder, so the folder is made current first.
        IO.Directory.SetCurrentDirectory(pDir)
        WithMainForm(Sub()
            ShowMap()
            Dim pMap As frmNpcPos = Assert.Single(MainForm.MdiChildren.OfType(Of frmNpcPos))
            Assert.Equal(2, pMap.m_TerritoryData.Count)
            pMap.Dispose()

            IO.File.Delete(IO.Path.Combine(pDir, "npcpos.txt"))
            Dim pNoticed As Boolean = False
            Using pTimer As New Timer With {.Interval = 200}
                ' The Info window is still open while ShowMap runs. The timer ticks on the same
                ' message loop, finds the window by its title, notes that it appeared and closes
                ' it, which lets ShowMap return.
                AddHandler pTimer.Tick, Sub()
                                            For Each pForm As Form In Application.OpenForms
                                                If pForm.Text = "Info" Then
                                                    pNoticed = True
                                                    pForm.Close()
                                                    Exit For
                                                End If
                                            Next
                                        End Sub
                pTimer.Start()
                ShowMap()
            End Using
            Assert.True(pNoticed)
            ' With the file missing, no map window is left among MainForm's children.
            Assert.Empty(MainForm.MdiChildren)
                     End Sub)
    End Sub

    <Fact>
    Public Sub RangesAndNpcMakersReadTheirNumbersAndNames()
        Dim pRange As String = "territory_begin [a] {{-84000;150000;-3000;-2000};{-83000;150000;-3000;-2000}} territory_end"
        ' GetBlock returns only the first block from its start marker to its end marker. The "x "
        ' before it and the [b] block after it are left out.
        Assert.Equal(pRange, GetBlock("x " & pRange & vbCrLf & "territory_begin [b] {} territory_end", "territory_begin", "territory_end"))
        ' The first match begins at the first "{", so it keeps the outer brace.
        Assert.Equal(New Object() {"{{-84000;150000;-3000;-2000}", "{-83000;150000;-3000;-2000}"}, SplitRegex(pRange, "{.+?;.+?;.+?;.+?}").ToArray)
        ' GetNumbers reads each number, negatives included, as a Long.
        Assert.Equal(New Object() {-84000L, 150000L, -3000L, -2000L}, GetNumbers("{-84000;150000;-3000;-2000}").ToArray)
        ' "." does not match a line break, so a pattern spanning lines finds nothing.
        Assert.Empty(SplitRegex("a" & vbCrLf & "b", "a.+b"))
        ' The braced group is removed even though it spans two lines, leaving the spaces on both
        ' sides.
        Assert.Equal("a  b", RemoveGroups("a {x" & vbCrLf & "y} b", "{", "}"))

        Dim pMakers As New ArrayList
        ' The maker names two territories joined by ";". GetFullName gives them back joined, and
        ' ExistInTerritory matches either one.
        LoadSplitData("npcmaker_begin", "npcmaker_end", pMakers, True, "npcmaker_begin" & vbTab & "[a];[b]" & vbTab & "maximum_npc=5" & vbCrLf & vbTab & "npc_begin" & vbTab & "[wolf]" & vbTab & "total=3" & vbTab & "npc_end" & vbCrLf & "npcmaker_end", , , False)
        Dim pMaker As clsNpcMaker = Assert.Single(pMakers.Cast(Of clsNpcMaker))
        Assert.Equal("[a];[b]", pMaker.GetFullName)
        Assert.True(pMaker.ExistInTerritory("[b]"))
        ' Each m_Values entry is an ArrayList whose value sits at index 1.
        Assert.Equal(5L, DirectCast(pMaker.m_Values("maximum_npc"), ArrayList)(1))
        Dim pNpc As clsTerritoryNpc = Assert.Single(pMaker.m_Npc.Cast(Of clsTerritoryNpc))
        Assert.Equal("[wolf]", DirectCast(pNpc.m_Values("name"), ArrayList)(1))
        ' The NPC keeps two values, its name and total.
        Assert.Equal(2, pNpc.m_Values.Count)
        Assert.Empty(New clsNpcMaker().m_Npc)
        Assert.Equal(0, New clsTerritoryNpc().m_Values.Count)
    End Sub
End Class
