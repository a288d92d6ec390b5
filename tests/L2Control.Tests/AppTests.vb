''' <summary>
''' The main window: start, Global Misc, Control > Open's file kinds.
''' </summary>
Public Class AppTests
    <Fact>
    Public Sub StartLoadsTheNameListsAndKeepsSixDigitNpcIds()
        ' The name lists are read from the current directory, so each test points it at its own
        ' fresh folder; the next test shows that one missing list is enough to fail.
        IO.Directory.SetCurrentDirectory(NewScriptFolder())
        WithMainForm(Sub()
            MainForm.Show()
            Assert.StartsWith("LineageII Control - ver ", MainForm.Text)
            Assert.Equal(4, m_DtItem.Rows.Count)
            Assert.Equal("[orc]", GetNpcNameById(20002))
            Assert.Equal(57L, GetItemIdByName("[adena]"))
            ' A name that is not in the item list gives 0, not an error.
            Assert.Equal(0L, GetItemIdByName("[bow]"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub LoadMainFilesFailsWithoutTheNameLists()
        Dim pDir As String = NewScriptFolder()
        IO.File.Delete(IO.Path.Combine(pDir, "skill_pch.txt"))
        IO.Directory.SetCurrentDirectory(pDir)
        Assert.False(LoadMainFiles())
    End Sub

    <Fact>
    Public Sub GlobalMiscMenus()
        Dim pDir As String = LoadScriptFolder()
        WithMainForm(Sub()
            ' After the new line is appended to item_pch.txt, mnuReinit reloads the lists, so id
            ' 14 now resolves to "[bow]".
            IO.File.AppendAllText(IO.Path.Combine(pDir, "item_pch.txt"), "[bow]" & vbTab & "=" & vbTab & "14" & vbCrLf, Text.Encoding.Unicode)
            MainForm.mnuReinit.PerformClick()
            Assert.Equal("[bow]", GetItemNameById(14))

            Log("first")
            ' Log adds one CRLF-ended line, and Clear Log empties the box.
            Assert.Equal("first" & vbCrLf, MainForm.txtLog.Text)
            MainForm.mnuClearLog.PerformClick()
            Assert.Equal("", MainForm.txtLog.Text)

            MainForm.mnuPreviewNpc.PerformClick()
            Dim pView As frmDataView = OwnedForm(Of frmDataView)(MainForm)
            Assert.Equal("Npcs", pView.Text)
            Assert.Equal(3, GridTable(pView.Grid).Rows.Count)
            pView.Dispose()

            MainForm.mnuPreviewItem.PerformClick()
            pView = OwnedForm(Of frmDataView)(MainForm)
            pView.mnuFilter.PerformClick()
            ' The filter form is owned by the view, and every change of text or field filters
            ' again at once, with no button.
            Dim pFind As frmTableFind = OwnedForm(Of frmTableFind)(pView)
            pFind.lstFields.SelectedItem = "Item"
            pFind.txtText.Text = "sword"
            Assert.Equal(1, pView.GetViewRows.Count)
            ' The text is set before the field, so "14" is first matched against Item; it finds
            ' the bow only once Id is chosen.
            pFind.txtText.Text = "14"
            pFind.lstFields.SelectedItem = "Id"
            Assert.Equal("[bow]", pView.GetViewRows(0)("Item"))
            pView.Dispose()

            ' The find style moves the owner's grid to the row found.
            MainForm.mnuPreviewItem.PerformClick()
            pView = OwnedForm(Of frmDataView)(MainForm)
            Dim pItems As DataTable = GridTable(pView.Grid)
            pFind = New frmTableFind
            pView.AddOwnedForm(pFind)
            pFind.LoadTable(pItems, frmTableFind.FormStyle.STYLE_FIND)
            pFind.txtText.Text = "57"
            ' With the field still unset, "57" matches nothing, so "Find Error" is written to the
            ' log.
            Assert.EndsWith("Find Error" & vbCrLf, MainForm.txtLog.Text)
            pFind.lstFields.SelectedItem = "Id"
            ' Once Id matches "57", the owner's binding position moves to that row.
            Assert.Equal("[adena]", DirectCast(pView.BindingContext(pItems).Current, DataRowView)("Item"))
            pView.Dispose()
                     End Sub)
    End Sub

    <Fact>
    Public Sub OpenTellsEachKindOfScriptFile()
        Dim pDir As String = NewScriptFolder()
        Dim pKind = Function(pName As String) GetL2FileType(IO.Path.Combine(pDir, pName))
        Assert.Equal(L2FileType.L2FT_NPCDATA, pKind("npcdata.txt"))
        Assert.Equal(L2FileType.L2FT_ITEMDATA, pKind("itemdata.txt"))
        Assert.Equal(L2FileType.L2FT_SKILLDATA, pKind("skilldata.txt"))
        Assert.Equal(L2FileType.L2FT_SKILLQCQUIRE, pKind("skillacquire.txt"))
        Assert.Equal(L2FileType.L2FT_AI, pKind("ai.obj"))
        Assert.Equal(L2FileType.L2FT_TERRITORYDATA, pKind("npcpos.txt"))
        ' The first word of item_pch.txt does not end in _begin, so the file kind is unknown.
        Assert.Equal(L2FileType.L2FT_UNKNOWN, pKind("item_pch.txt"))
        WriteScript(pDir, "class.obj", "class a : (null)", "class_end")
        ' A file whose first word is "class" counts as ai.obj, even without a SharedFactoryVersion
        ' line.
        Assert.Equal(L2FileType.L2FT_AI, pKind("class.obj"))
    End Sub
End Class
