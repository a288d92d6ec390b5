''' <summary>
''' The AI window's jobs and the ai.obj rules they rest on.
''' </summary>
Public Class AITests
    ''' <summary>
    ''' Loads ai.obj from the LoadScriptFolder folder and fails the test at once if LoadFile returns
    ''' False, so every caller starts from a filled tree; callers own the form and dispose it with
    ''' Using.
    ''' </summary>
    Private Function Open() As frmAI
        Dim f As New frmAI
        Assert.True(f.LoadFile(IO.Path.Combine(LoadScriptFolder(), "ai.obj")))
        Return f
    End Function

    ''' <summary>
    ''' Only the direct children of the node, in tree order, are listed, so a test can compare one
    ''' level of the tree with an array.
    ''' </summary>
    Private Function Texts(ByVal pNode As TreeNode) As String()
        Return pNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
    End Function

    <Fact>
    Public Sub LoadPutsEveryClassWithItsMembersOnTheTree()
        Using f As frmAI = Open()
            Dim pRoot As TreeNode = f.Tree.Nodes(0)
            Assert.Equal("default_npc", pRoot.Text)
            ' Under a class the groups come in this order, so later tests take Nodes(1) as
            ' Properties, Nodes(2) as Handlers and Nodes(3) as Child Classes of default_npc.
            Assert.Equal(New String() {"Parameters", "Properties", "Handlers", "Child Classes"}, Texts(pRoot))
            Assert.Equal(New String() {"BuySell List", "Teleport List"}, Texts(pRoot.Nodes(1)))
            ' The list name is trimmed before comparing, so white space around it in the node text
            ' does not matter.
            Assert.Equal("sell_list0", pRoot.Nodes(1).Nodes(0).Nodes(0).Text.Trim)
            Assert.Equal("Variables", pRoot.Nodes(2).Nodes(0).Nodes(0).Text)
            Dim pChild As TreeNode = pRoot.Nodes(3).Nodes(0)
            Assert.Equal("guard_npc", pChild.Text)
            ' A class without properties shows only two groups, so here Nodes(1) is Handlers, not
            ' Properties.
            Assert.Equal(New String() {"Parameters", "Handlers"}, Texts(pChild))
            ' A handler node is named by its number, here "2".
            Assert.Equal("2", pChild.Nodes(1).Nodes(0).Text)
        End Using

        ' Two property blocks of one class share its Properties node.
        Dim pFile As String = WriteScript(LoadScriptFolder(), "two.obj", "class a : (null)",
            "property_define_begin", vbTab & "buyselllist_begin" & vbTab & "l1", vbTab & vbTab & "{57;0}", vbTab & "buyselllist_end", "property_define_end",
            "property_define_begin", vbTab & "telposlist_begin" & vbTab & "t1", vbTab & vbTab & "{""Dion"";1;2;3;4;0}", vbTab & "telposlist_end", "property_define_end",
            "class_end")
        ' The class has nothing but property blocks, so Properties is its only group, and lists
        ' from two separate blocks end up side by side under it.
        Using f As New frmAI
            Assert.True(f.LoadFile(pFile))
            Assert.Equal(New String() {"Properties"}, Texts(f.Tree.Nodes(0)))
            Assert.Equal(New String() {"BuySell List", "Teleport List"}, Texts(f.Tree.Nodes(0).Nodes(0)))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingANodeShowsItsCodeOrRows()
        Using f As frmAI = Open()
            Dim pRoot As TreeNode = f.Tree.Nodes(0)
            ' A handler node shows its code lines, each ending in CRLF and with any "//" comment
            ' kept, and switches to the code tab.
            f.ViewNode(pRoot.Nodes(2).Nodes(0))
            Assert.Equal("push_event // gg" & vbCrLf & "push_const 0" & vbCrLf & "L1" & vbCrLf, f.txtText.Text)
            Assert.Same(f.tpCode, f.Tabs.SelectedTab)
            ' List entries become rows on the view tab; the Item Name cell holds a bracketed name
            ' such as "[adena]".
            f.ViewNode(pRoot.Nodes(1).Nodes(0).Nodes(0))
            Assert.Equal("[adena]", f.DT.Rows(0)("Item Name"))
            Assert.Same(f.tpView, f.Tabs.SelectedTab)
            f.ViewNode(pRoot.Nodes(1).Nodes(1).Nodes(0))
            Assert.Equal("Dion", f.DT.Rows(1)("Location Name"))
            f.ViewNode(pRoot.Nodes(2).Nodes(0).Nodes(0))
            ' The Variable cell keeps its quotes and is trimmed before comparing.
            Assert.Equal("""_choiceN""", f.DT.Rows(1)("Variable").Trim)
            f.ViewNode(pRoot.Nodes(0))
            Assert.Equal(2, f.DT.Rows.Count)
            ' The grid is bound to the form's DT itself, so edits to DT rows are edits to what the
            ' grid shows.
            Assert.Same(f.DT, f.View.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub ListRowEditsChangeTheListsThatSaveWrites()
        Using f As frmAI = Open()
            Dim pProperties As TreeNode = f.Tree.Nodes(0).Nodes(1)
            f.ViewNode(pProperties.Nodes(1).Nodes(0))
            ' Row 0 becomes 1500, row 1 is deleted and a row is added with adena 100 (fields in
            ' column order: name, three coordinates, adena, last field), so m_TelPosList ends as
            ' {1500, 100}.
            f.DT.Rows(0)("Adena") = 1500
            f.DT.Rows(1).Delete()
            f.DT.Rows.Add("Giran", 1, 2, 3, 100, 0)
            Dim pTel As clsTelPos = pProperties.Nodes(1).Nodes(0).Tag
            Assert.Equal(New Long() {1500, 100}, pTel.m_TelPosList.Cast(Of clsTelPosLoc).Select(Function(l) l.m_Adena).ToArray)
            f.ViewNode(pProperties.Nodes(0).Nodes(0))
            ' An edit in row 1 reaches the second clsBuySellItem, so rows and list entries share
            ' one order.
            f.DT.Rows(1)("Tax") = 5
            Dim pList As clsBuySell = pProperties.Nodes(0).Nodes(0).Tag
            Assert.Equal(5L, DirectCast(pList.m_BuySellList(1), clsBuySellItem).m_Tax)
        End Using
    End Sub

    <Fact>
    Public Sub ListRowsDeletedInTheGridLeaveTheOtherRowsToSave()
        Dim pFile As String = IO.Path.Combine(NewScriptFolder(), "saved.obj")
        Using f As frmAI = Open()
            Dim pProperties As TreeNode = f.Tree.Nodes(0).Nodes(1)
            f.ViewNode(pProperties.Nodes(0).Nodes(0))
            f.DT.Rows(0).Delete()
            f.ViewNode(pProperties.Nodes(1).Nodes(0))
            f.DT.Rows(0).Delete()
            ' Rows(1) is still the Dion row: the row deleted above stays in Rows, marked Deleted,
            ' so the indexes of the rows after it do not move.
            f.DT.Rows(1)("Adena") = 2500
            Save(f, pFile)
        End Using
        Dim pSaved As String = IO.File.ReadAllText(pFile)
        Assert.Contains("sell_list0" & vbCrLf & vbTab & vbTab & "{1;10}" & vbCrLf & vbTab & "buyselllist_end", pSaved)
        Assert.Contains("gludio_tp" & vbCrLf & vbTab & vbTab & "{""Dion"";15670;142983;-2705;2500;0}" & vbCrLf & vbTab & "telposlist_end", pSaved)
    End Sub

    <Fact>
    Public Sub SavedFileLoadsBackTheSame()
        Dim pDir As String = NewScriptFolder()
        Dim pFirst As String = IO.Path.Combine(pDir, "first.obj"), pSecond As String = IO.Path.Combine(pDir, "second.obj")
        Using f As frmAI = Open()
            ' The second file is written from a load of the first, and both texts must be equal,
            ' so a load followed by a save changes nothing.
            Save(f, pFirst)
        End Using
        Using f As New frmAI
            f.LoadFile(pFirst)
            Assert.Equal(2, f.m_Classes.Count)
            Dim pHandler As clsHandler = f.FindClass("default_npc").m_Handlers(0)
            Assert.Equal("CREATED", pHandler.m_Comment)
            Assert.Equal(3, pHandler.m_Code.Count)
            Assert.Equal("default_npc", f.FindClass("guard_npc").m_ParentName)
            Save(f, pSecond)
        End Using
        Assert.Equal(IO.File.ReadAllText(pFirst), IO.File.ReadAllText(pSecond))
        Assert.Contains(vbCrLf & "handler 1" & vbTab & "//  CREATED" & vbCrLf, IO.File.ReadAllText(pFirst))
    End Sub

    ''' <summary>
    ''' What File > Save writes once its dialog has a file name.
    ''' </summary>
    Private Sub Save(ByVal f As frmAI, ByVal pFile As String)
        ' Written as UTF-16 (Encoding.Unicode) with CRLF line ends.
        Using pWriter As New IO.StreamWriter(pFile, False, Text.Encoding.Unicode)
            pWriter.NewLine = vbCrLf
            ' This header is a first word GetL2FileType takes as an ai.obj file.
            pWriter.WriteLine("SharedFactoryVersion 324")
            DirectCast(f.m_Classes(0), clsClass).Write(pWriter, Nothing, True)
        End Using
    End Sub

    <Fact>
    Public Sub FindTakesANameOrALikePattern()
        Using f As frmAI = Open()
            ' A pattern with "*" and a plain name both work; a pattern that matches no class gives
            ' Nothing.
            Assert.Equal("guard_npc", f.FindClassLike("guard*").m_Name)
            Assert.Equal("default_npc", f.FindClassLike("default_npc").m_Name)
            Assert.Null(f.FindClassLike("orc*"))
        End Using
    End Sub

    <Fact>
    Public Sub BlocksHandlersAndListLinesParseAndWrite()
        Dim pBlocks As New ArrayList
        Assert.True(LoadSplitData("handler", "handler_end", pBlocks, True, "handler 7" & vbTab & "//  SEEN" & vbCrLf & vbTab & "variable_begin" & vbCrLf & vbTab & vbTab & """x""" & vbCrLf & vbTab & "variable_end" & vbCrLf & vbTab & "push_const 1" & vbCrLf & "S1" & vbCrLf & "handler_end"))
        Dim pHandler As clsHandler = Assert.Single(pBlocks.Cast(Of clsHandler))
        Assert.Equal("7", pHandler.m_Name)
        Assert.Equal("SEEN", pHandler.m_Comment)
        ' The handler's code holds only the lines outside variable_begin ... variable_end, without
        ' their leading tabs.
        Assert.Equal(New Object() {"push_const 1", "S1"}, pHandler.m_Code.ToArray)
        Assert.Single(pHandler.m_Variables)
        ' An unknown block kind makes LoadSplitData return False.
        Assert.False(LoadSplitData("unknown_begin", "unknown_end", pBlocks, False, "unknown_begin x unknown_end"))

        ' Spaces around the braces are allowed when parsing.
        Dim pItem As New clsBuySellItem(" {57;3} ")
        Dim pLoc As New clsTelPosLoc("{""Gludio Town"";-12672;122776;-3116;1000;0}")
        Assert.Equal(New Long() {57, 3}, New Long() {pItem.m_Id, pItem.m_Tax})
        Assert.Equal("Gludio Town", pLoc.m_Location)
        Assert.Equal(-3116L, pLoc.m_Z)
        Using pFile As New IO.MemoryStream, pWriter As New IO.StreamWriter(pFile)
            pItem.Write(pWriter)
            pLoc.Write(pWriter)
            pWriter.Flush()
            ' Write adds no separator or line end, so the two encodings run together; any byte
            ' order mark is trimmed before comparing.
            Assert.Equal("{57;3}{""Gludio Town"";-12672;122776;-3116;1000;0}", Text.Encoding.UTF8.GetString(pFile.ToArray).TrimStart(ChrW(&HFEFF)))
        End Using
    End Sub

    <Fact>
    Public Sub FindNodeLooksThroughNestedNodes()
        Using pTree As New TreeView
            pTree.Nodes.Add("a").Nodes.Add("b").Nodes.Add("c")
            pTree.Nodes.Add("c")
            ' The search goes depth first: the "c" under a > b is found before the top-level "c",
            ' because each node's children are searched before its next sibling.
            Assert.Same(pTree.Nodes(0).Nodes(0).Nodes(0), FindNode(pTree.Nodes, "c"))
            Assert.Null(FindNode(pTree.Nodes, "d"))
        End Using
    End Sub
End Class
