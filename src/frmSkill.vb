''' <summary>
''' Shows a parsed set of skill records in a grid and writes them back out in three text formats.
''' LoadFile parses the file into clsSkill objects in m_SkillData, then builds one DataTable row per
''' object and binds the table to grdSkill. After loading, the RowChanged and RowDeleting handlers
''' keep the object list in step with edits made through the table. The save routines walk
''' m_SkillData in list order and write one encoded line per object. The menu can open a filter
''' window over the table's default view, and the same menu item closes it again.
''' </summary>
Public Class frmSkill
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the filter window only while it is open, and is reset to Nothing when mnuFilters_Click
    ''' closes it.
    ''' </summary>
    Private m_pFilters As frmFilters = Nothing
    ''' <summary>
    ''' Holds the clsSkill objects in file order; every save routine writes from this list, not from
    ''' the grid.
    ''' </summary>
    Public m_SkillData As New ArrayList
    ''' <summary>
    ''' While this is True the table event handlers do nothing, so filling the table does not append
    ''' duplicate objects to m_SkillData.
    ''' </summary>
    Public m_IsLoading As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the table's row events.
    ''' </summary>
    Private WithEvents DTSkill As System.Data.DataTable

    Public Sub New()
        MyBase.New()

        ' The table must exist before InitializeComponent runs, since the handlers are bound to
        ' this field.
        DTSkill = New DataTable("SkillData")

        '新增至 Windows Form 設計工具支援所必須
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何初始設定
    End Sub

    ''' <summary>
    ''' The first loaded skill, or Nothing when none is loaded.
    ''' </summary>
    Public Function GetSkillI() As clsSkill
        Dim pOK As clsSkill

        ' When the list is empty pOK is never assigned, so the function returns Nothing.
        If m_SkillData.Count > 0 Then pOK = m_SkillData.Item(0)
        Return pOK

    End Function

    Public Function GetSkill(ByVal Id As Long) As clsSkill
        Dim pOK As clsSkill

        ' Linear scan that returns the first object whose GetUnique equals Id; if none matches,
        ' the result is Nothing.
        For Each pOK In m_SkillData
            If pOK.GetUnique = Id Then Return pOK
        Next

        Return Nothing
    End Function

    Public Function LoadFile(ByVal Filename As String) As Boolean
        Dim Buffer As String
        Dim Prog As clsProg
        Dim pObj As clsSkill

        Me.Text = "SKILLDATA [" + Filename + "]"
        Prog = New clsProg(Me.ParentForm)
        Buffer = GetFileBuffer(Filename)
        Me.Enabled = False

        ' Set before any rows are added, so the RowChanged handler ignores the rows built from
        ' already-listed objects.
        Me.m_IsLoading = True
        LoadSkill(Buffer, Prog)

        Prog.SetValue(0)
        Prog.SetMax(Me.m_SkillData.Count)

        '這是格式第一個拜物件...
        pObj = GetSkillI()
        ' The first object is applied with True before the loop; this is the only call made with
        ' True, and every object then gets the False pass.
        If Not pObj Is Nothing Then pObj.ApplyColumns(Me.DTSkill.Columns, True)

        For Each pObj In Me.m_SkillData
            Prog.SetInfo("Formating Skill's")
            Prog.SetInfo2(CStr(pObj.GetV("skill_name")))
            ' Each object applies columns, then fills a fresh row with CopyTo, and the row is
            ' appended to DTSkill.
            pObj.ApplyColumns(Me.DTSkill.Columns, False)
            Prog.PerformStep(0)
            Dim DR As DataRow = Me.DTSkill.NewRow()
            pObj.CopyTo(DR, True)
            Me.DTSkill.Rows.Add(DR)

        Next

        ' Marks every loaded row as unchanged, so the table starts with no pending edits.
        Me.DTSkill.AcceptChanges()
        Prog.SetInfo("Formating Step 3")
        Me.grdSkill.DataSource = Me.DTSkill


        LongestField(Me.grdSkill, True)

        Prog.ProgEnd()
        Me.Enabled = True
        Me.m_IsLoading = False

        ' Returns True on every path that reaches the end.
        Return True

    End Function

    Private Function DoSave() As Boolean
        Dim Result As Boolean = False
        Dim pSD As New SaveFileDialog
        With pSD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [skill_data] format file"

            '開啟對話盒
            .ShowDialog(Me)

            ' The dialog result is not checked; a cancelled dialog leaves FileName empty, which
            ' skips the save and returns False.
            If .FileName <> "" Then

                Me.Enabled = False

                Dim obj As clsSkill
                Dim SW As IO.StreamWriter
                Dim Prog As New clsProg(Me.ParentForm)

                Prog.SetMax(Me.m_SkillData.Count)
                Prog.SetInfo("Saving" + vbCrLf + .FileName)

                ' FileMode.Create overwrites an existing file, and the text is written as UTF-16
                ' (Encoding.Unicode).
                SW = New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)

                Result = True
                For Each obj In Me.m_SkillData
                    ' If PerformStep returns False, the partly written file is closed and deleted,
                    ' and the function returns False.
                    If Prog.PerformStep(0) = False Then
                        SW.Close()
                        Kill(.FileName)
                        Result = False
                        Exit For
                    End If
                    SW.WriteLine(obj.Encode)
                Next
                ' The stream is closed here only on success; the cancel branch has already closed
                ' it.
                If Result Then SW.Close()

                Prog.ProgEnd()
                Me.Enabled = True

            End If
        End With


        Return Result
    End Function


    ''' <summary>
    ''' Works the same way as DoSave, but writes each object's EncodePCH line.
    ''' </summary>
    Private Function DoSavePCH() As Boolean
        Dim Result As Boolean = False
        Dim pSD As New SaveFileDialog
        With pSD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [skill_pch] format file"

            '開啟對話盒
            .ShowDialog(Me)

            If .FileName <> "" Then

                Me.Enabled = False

                Dim obj As clsSkill
                Dim SW As IO.StreamWriter
                Dim Prog As New clsProg(Me.ParentForm)

                Prog.SetMax(Me.m_SkillData.Count)
                Prog.SetInfo("Saving PCH" + vbCrLf + .FileName)

                SW = New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)

                Result = True
                For Each obj In Me.m_SkillData
                    If Prog.PerformStep(0) = False Then
                        SW.Close()
                        Kill(.FileName)
                        Result = False
                        Exit For
                    End If
                    SW.WriteLine(obj.EncodePCH)
                Next
                If Result Then SW.Close()

                Prog.ProgEnd()
                Me.Enabled = True

            End If
        End With


        Return Result
    End Function

    ''' <summary>
    ''' Works the same way as DoSave, but writes each object's EncodePCH2 line.
    ''' </summary>
    Private Function DoSavePCH2() As Boolean
        Dim Result As Boolean = False
        Dim pSD As New SaveFileDialog
        With pSD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [skill_pch2] format file"

            '開啟對話盒
            .ShowDialog(Me)

            If .FileName <> "" Then

                Me.Enabled = False

                Dim obj As clsSkill
                Dim SW As IO.StreamWriter
                Dim Prog As New clsProg(Me.ParentForm)

                Prog.SetMax(Me.m_SkillData.Count)
                Prog.SetInfo("Saving PCH2" + vbCrLf + .FileName)

                SW = New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)

                Result = True
                For Each obj In Me.m_SkillData
                    If Prog.PerformStep(0) = False Then
                        SW.Close()
                        Kill(.FileName)
                        Result = False
                        Exit For
                    End If
                    SW.WriteLine(obj.EncodePCH2)
                Next
                If Result Then SW.Close()

                Prog.ProgEnd()
                Me.Enabled = True

            End If
        End With


        Return Result
    End Function

    Private Sub DT_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTSkill.RowChanged
        ' An added row becomes a new clsSkill through CopyFrom. A changed row finds its object by
        ' matching column 0 against GetUnique and calls Refresh.
        If m_IsLoading = True Then Return
        Select Case e.Action
            Case DataRowAction.Add
                Dim pObj As New clsSkill("")
                pObj.CopyFrom(e.Row)
                Me.m_SkillData.Add(pObj)
            Case DataRowAction.Change
                ' Column 0 is converted to Long, so this relies on the first column holding the
                ' value that GetUnique returns.
                Dim pObj As clsSkill = Me.GetSkill(CLng(e.Row(0)))
                If (pObj Is Nothing) = False Then
                    pObj.Refresh()
                End If

        End Select

    End Sub

    Private Sub DT_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTSkill.RowDeleting
        If m_IsLoading = True Then Return
        Select Case e.Action
            Case DataRowAction.Delete
                ' Removes the object whose GetUnique matches column 0; if no object matches, the
                ' list is left unchanged.
                Dim pObj As clsSkill = Me.GetSkill(CLng(e.Row(0)))
                If (pObj Is Nothing) = False Then
                    Me.m_SkillData.Remove(pObj)
                End If

        End Select

    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        ' Runs as a chain: the PCH and PCH2 saves are offered only after the previous save
        ' succeeds, and a No or a cancel stops the rest.
        If Me.DoSave() = False Then Return
        If MsgBox("Save PCH file to ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Save") <> MsgBoxResult.Yes Then Return
        If Me.DoSavePCH() = False Then Return

        If MsgBox("Save PCH2 file to ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Save") <> MsgBoxResult.Yes Then Return
        If Me.DoSavePCH2() = False Then Return
    End Sub

    ''' <summary>
    ''' Writes only the PCH format, with no skill_data save first.
    ''' </summary>
    Private Sub mnuSavePch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePch.Click
        DoSavePCH()
    End Sub

    Private Sub mnuSavePch2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePch2.Click
        DoSavePCH2()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()

    End Sub

    Public Function LoadSkill(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing) As Object
        ' Passes the skill_begin and skill_end markers, the target list and the progress object
        ' through to LoadSplitData.
        Return LoadSplitData("skill_begin", "skill_end", Me.m_SkillData, True, pBuffer, "Parsing Skill's", Progress, True)
    End Function

    Private Sub InitSecGroups()
        ' Does nothing unless the filter window exists, which is why mnuFilters_Click calls this
        ' only after creating the form.
        If (Me.m_pFilters Is Nothing) = False Then
            With Me.m_pFilters
                .AddText("Name", "skill_name")
                .AddCLB("Operate Type", "operate_type", 100, "")
                .AddCLB("Attribute", "attribute", 100, "")
                .AddCLB("Target Type", "target_type", 100, "")
                .AddCLB("Affect Scope", "affect_scope", 100, "")
                .AddCLB("Next Action", "next_action", 100, "")
                .AddCLB("Abnormal Type", "abnormal_type", 100, "")
                .AddCLB("Basic Property", "basic_property", 100, "")
                .AddCLB("Abnormal Visual Effect", "abnormal_visual_effect", 100, "")
            End With
        End If

    End Sub

    Public Function GetView() As DataView
        ' Casts the grid's DataSource back to a DataTable, so this works only after LoadFile has
        ' bound DTSkill.
        Return CType(Me.grdSkill.DataSource, DataTable).DefaultView
    End Function

    Private Sub mnuFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilters.Click
        ' Acts as a toggle. The first click creates, binds, fills and shows the filter form; the
        ' next click detaches it, closes it and clears the field.
        If (Me.m_pFilters Is Nothing) = True Then
            Me.m_pFilters = New frmFilters
            Me.m_pFilters.Tag = "Skill Filters"
            Me.m_pFilters.SetView(Me.GetView())
            Me.AddOwnedForm(Me.m_pFilters)
            Me.InitSecGroups()
            Me.m_pFilters.Show()
        Else
            Me.RemoveOwnedForm(Me.m_pFilters)
            Me.m_pFilters.Close()
            Me.m_pFilters = Nothing

        End If

    End Sub

End Class
