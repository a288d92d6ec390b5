' Holds the program's shared state and the name and id lookups the forms use. LoadMainFiles reads
' item_pch.txt, skill_pch.txt and npc_pch.txt from the working folder into three Id/name tables,
' which the by-id and by-name functions then search. GetItemType and GetEtcItemType search the
' global item table instead. Every lookup sorts its table's shared DefaultView on the column it
' searches and leaves that sort in place, so each lookup must set its own sort before calling
' Find.
Imports System.IO
Module L2Control
    Public MainForm As frmMain

    ''' <summary>
    ''' Global item rows, filled outside this module; GetItemType and GetEtcItemType search its name
    ''' column, and GItemLoaded counts it.
    ''' </summary>
    Public m_gItemData As New DataTable("GlobalItem")
    Public m_gNpcData As New DataTable("GlobalNpc")

    ''' <summary>
    ''' Id/name tables rebuilt by LoadMainFiles on each call, with an Id column (Long) and an Npc,
    ''' Item or Skill column (String).
    ''' </summary>
    Public m_DtNpc As New DataTable("Npc")
    Public m_DtItem As New DataTable("Item")
    Public m_DtSkill As New DataTable("Skill")

    'Map Positions
    Public m_gMapX As Long = 0
    Public m_gMapY As Long = 0

    ''' <summary>
    ''' Application.Run blocks until the main form closes, so the program ends with it. (Under Mono a
    ''' main window shown by ShowDialog is modal, and no other top-level window, such as the progress
    ''' window, can then be closed.)
    ''' </summary>
    Sub Main()

        MainForm = New frmMain
        Application.Run(MainForm)
    End Sub
    ''' <summary>
    ''' Opens the map window on npcpos.txt in the working folder, the script folder whose *_pch.txt
    ''' files LoadMainFiles reads. Without that file it says so and opens nothing.
    ''' </summary>
    Sub ShowMap()
        Dim pFile As String = IO.Directory.GetCurrentDirectory & "\npcpos.txt"
        If Not New FileInfo(pFile).Exists Then
            MsgBox(Application.ProductName & " cant find npcpos.txt" & vbCrLf & _
            "it has to be executed in \ServerDir\Script\ folder", MsgBoxStyle.Information, "Info")
            Exit Sub
        End If
        Dim pF As New frmNpcPos
        pF.MdiParent = MainForm
        ' When LoadFile reports False the form is closed unshown, so no empty map window is left
        ' open.
        If pF.LoadFile(pFile) Then
            pF.Show()
        Else
            pF.Close()
        End If
    End Sub

    ''' <summary>
    ''' Counts only the rows visible through the default view, so a RowFilter left on that view
    ''' lowers the count and can make this False while rows exist.
    ''' </summary>
    Function GItemLoaded() As Boolean
        Return (m_gItemData.DefaultView.Count > 0)
    End Function
    Function GetEtcItemType(ByVal Name As String) As String
        If m_gItemData.Rows.Count > 0 Then
            Dim pos As Long
            Dim dv As DataView

            Dim rv As DataRowView = Nothing
            ' Find searches the sorted key for an exact match and returns the row's index in the
            ' view, or -1; a missing name gives the same message text as an empty table.
            dv = m_gItemData.DefaultView
            dv.Sort = "name"
            pos = dv.Find(Name)
            If pos >= 0 Then
                rv = dv(pos)
            End If
            ' Dropping the local reference does not undo the sort; the name order stays on the
            ' shared view after return.
            dv = Nothing
            If Not rv Is Nothing Then
                Return rv.Item("etcitem_type")
            Else
                Return "please execute app from \script\ folder"
            End If
        Else
            Return "please execute app from \script\ folder"
        End If
    End Function

    ''' <summary>
    ''' Same search as GetEtcItemType, but returns the item_type column.
    ''' </summary>
    Function GetItemType(ByVal Name As String) As String
        If m_gItemData.Rows.Count > 0 Then
            Dim pos As Long
            Dim dv As DataView

            Dim rv As DataRowView = Nothing
            dv = m_gItemData.DefaultView
            dv.Sort = "name"
            pos = dv.Find(Name)
            If pos >= 0 Then
                rv = dv(pos)
            End If
            dv = Nothing
            If Not rv Is Nothing Then
                Return rv.Item("item_type")
            Else
                Return "please execute app from \script\ folder"
            End If
        Else
            Return "please execute app from \script\ folder"
        End If
    End Function
    ''' <summary>
    ''' Returns True once all three files are loaded. Returns False with the tables untouched when
    ''' any file is missing, and with their rows emptied when a progress step reports False.
    ''' ParentFrm is passed only to the progress window.
    ''' </summary>
    Function LoadMainFiles(Optional ByRef ParentFrm As Form = Nothing) As Boolean
        Dim File As FileInfo
        Dim Progress As clsProg
        Dim Col As Collection
        Dim strTemp As String
        Dim Parts() As String

        Dim CurDir As String = IO.Directory.GetCurrentDirectory
        'Read Items
        File = New FileInfo(CurDir & "\item_pch.txt")
        If Not File.Exists Then
            Return False
        End If
        'Read Skills
        File = New FileInfo(CurDir & "\skill_pch.txt")
        If Not File.Exists Then
            Return False
        End If
        'Read Npcs
        File = New FileInfo(CurDir & "\npc_pch.txt")
        If Not File.Exists Then
            Return False
        End If
        'Loading
        ' The lookups below leave a Sort on each default view, whose index would still point at the
        ' columns cleared here.
        With m_DtNpc
            .DefaultView.Sort = ""
            .Clear()
            .Columns.Clear()
            .Columns.Add("Id", GetType(Long))
            .Columns.Add("Npc", GetType(String))

        End With
        With m_DtItem
            .DefaultView.Sort = ""
            .Clear()
            .Columns.Clear()
            .Columns.Add("Id", GetType(Long))
            .Columns.Add("Item", GetType(String))
        End With
        With m_DtSkill
            .DefaultView.Sort = ""
            .Clear()
            .Columns.Clear()
            .Columns.Add("Id", GetType(Long))
            .Columns.Add("Skill", GetType(String))
        End With


        Progress = New clsProg(ParentFrm)
        With Progress
            .SetInfo("Initializing...")
            Col = GetFileLines(CurDir & "\item_pch.txt")
            .SetValue(0)
            ' Each file restarts the bar at 0 with one step per line, blank lines included,
            ' because PerformStep runs for every line.
            .SetMax(Col.Count)
            For Each strTemp In Col
                If strTemp.Trim.Length > 0 Then

                    ' Lines have the form name=id, and both parts are trimmed; for example " abc =
                    ' 12 " adds Id 12 with the name "abc", with the text converted to the Long
                    ' column type.
                    Parts = strTemp.Split("=")
                    m_DtItem.Rows.Add(New Object() {Parts(1).Trim, Parts(0).Trim})
                    .SetInfo2(Parts(0))
                End If
                ' A False step abandons loading at once and jumps to CleanUp.
                If Not .PerformStep() Then GoTo CleanUp
            Next

            Col = GetFileLines(CurDir & "\skill_pch.txt")
            .SetValue(0)
            .SetMax(Col.Count)
            For Each strTemp In Col
                If strTemp.Trim.Length > 0 Then

                    Parts = strTemp.Split("=")
                    m_DtSkill.Rows.Add(New Object() {Parts(1).Trim, Parts(0).Trim})
                    .SetInfo2(Parts(0))
                End If
                If Not .PerformStep() Then GoTo CleanUp
            Next

            Col = GetFileLines(CurDir & "\npc_pch.txt")
            .SetValue(0)
            .SetMax(Col.Count)

            For Each strTemp In Col
                If strTemp.Trim.Length > 0 Then
                    Parts = strTemp.Split("=")

                    ' Only the last six characters of the npc value are kept before trimming; for
                    ' example " 1012345" keeps "012345", stored as Id 12345, while a shorter value
                    ' is kept whole.
                    m_DtNpc.Rows.Add(New Object() {Right(Parts(1), 6).Trim, Parts(0).Trim})
                    .SetInfo2(Parts(0))
                End If
                If Not .PerformStep() Then GoTo CleanUp

            Next

            .ProgEnd()
        End With
        ' Marks every loaded row Unchanged, so the tables start with no pending edits.
        m_DtNpc.AcceptChanges()
        m_DtItem.AcceptChanges()
        m_DtSkill.AcceptChanges()

        ' The default views are made read-only, so grids bound to them cannot add, edit or delete
        ' entries.
        m_DtNpc.DefaultView.AllowDelete = False
        m_DtNpc.DefaultView.AllowEdit = False
        m_DtNpc.DefaultView.AllowNew = False

        m_DtItem.DefaultView.AllowDelete = False
        m_DtItem.DefaultView.AllowEdit = False
        m_DtItem.DefaultView.AllowNew = False

        m_DtSkill.DefaultView.AllowDelete = False
        m_DtSkill.DefaultView.AllowEdit = False
        m_DtSkill.DefaultView.AllowNew = False

        Return True
CleanUp:
        ' Only the rows are cleared; the freshly built columns stay, so the tables are empty but
        ' keep their layout.
        m_DtNpc.Clear()
        m_DtItem.Clear()
        m_DtSkill.Clear()
        Return False
    End Function
    Function GetItemNameById(ByVal Id As Long) As String
        If m_DtItem.Rows.Count > 0 Then
            Dim pos As Long
            Dim dv As DataView

            Dim rv As DataRowView = Nothing
            dv = m_DtItem.DefaultView
            ' Id is the Long column, so Find matches the numeric id exactly, and the view stays
            ' sorted by Id afterwards.
            dv.Sort = "Id"
            pos = dv.Find(Id)
            If pos >= 0 Then
                rv = dv(pos)
            End If
            dv = Nothing
            If Not rv Is Nothing Then
                Return rv.Item("Item")
            Else
                Return "please execute app from \script\ folder"
            End If
        Else
            Return "please execute app from \script\ folder"
        End If
    End Function
    ''' <summary>
    ''' Same lookup as GetItemNameById, but over the npc table and its Npc column; the ids are the
    ''' values cut to six characters during loading.
    ''' </summary>
    Function GetNpcNameById(ByVal Id As Long) As String
        If m_DtNpc.Rows.Count > 0 Then
            Dim pos As Long
            Dim dv As DataView

            Dim rv As DataRowView = Nothing
            dv = m_DtNpc.DefaultView
            dv.Sort = "Id"
            pos = dv.Find(Id)
            If pos >= 0 Then
                rv = dv(pos)
            End If
            dv = Nothing
            If Not rv Is Nothing Then
                Return rv.Item("Npc")
            Else
                Return "please execute app from \script\ folder"
            End If
        Else
            Return "please execute app from \script\ folder"
        End If
    End Function
    ''' <summary>
    ''' The name must match the trimmed text read from item_pch.txt. Returns 0 when it is not listed.
    ''' </summary>
    Function GetItemIdByName(ByVal Name As String) As Long
        If m_DtItem.Rows.Count > 0 Then
            Dim pos As Long
            Dim dv As DataView

            Dim rv As DataRowView = Nothing
            dv = m_DtItem.DefaultView
            ' Sorting on Item makes Find search by name, and the view stays in name order until
            ' another lookup sorts it again.
            dv.Sort = "Item"
            pos = dv.Find(Name)
            If pos >= 0 Then
                rv = dv(pos)
            End If
            dv = Nothing
            If Not rv Is Nothing Then
                Return rv.Item("Id")
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The packed id of a skill name in skill_pch.txt, or 0 when the name is not listed.
    ''' </summary>
    Function GetSkillIdByName(ByVal Name As String) As Long
        If m_DtSkill.Rows.Count > 0 Then
            Dim pos As Long
            Dim dv As DataView

            dv = m_DtSkill.DefaultView
            ' Returns directly from the matched row; an empty table and a missing name both fall
            ' through to 0.
            dv.Sort = "Skill"
            pos = dv.Find(Name)
            If pos >= 0 Then
                Return dv(pos).Item("Id")
            End If
        End If
        Return 0
    End Function
End Module
