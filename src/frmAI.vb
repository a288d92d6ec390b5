' Loads an AI script file into class objects, shows them in a tree, and lets the user view a
' selected node's code or edit its data in a grid before saving. LoadFile passes the file text to
' LoadClasses, which fills m_Classes; each class is then linked to its parent and added to the
' tree. Selecting a node makes ViewNode refill the shared DataTable DT from the node's Tag. DT's
' row events send edits back to the object held in View.Tag. The m_IsLoading flag keeps those
' events from reacting while the code itself fills the table. DoSave writes a fixed header and
' then hands the writer to the first class in m_Classes.
Partial Public Class frmAI

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds every clsClass parsed by LoadClasses, in parse order; FindClass, FindClassLike and
    ''' DoSave all search or write from it.
    ''' </summary>
    Public m_Classes As New ArrayList
    ''' <summary>
    ''' Declared WithEvents so the row handlers below can push grid edits back to the object in
    ''' View.Tag.
    ''' </summary>
    Public WithEvents DT As New DataTable
    ''' <summary>
    ''' True while the form fills DT itself, so DT_RowChanged and DT_RowDeleted ignore those
    ''' changes.
    ''' </summary>
    Public m_IsLoading As Boolean = False

    Public Function LoadFile(ByVal FileName As String) As Boolean
        Dim i As clsClass
        Dim Buffer As String
        Dim Prog As clsProg
        Me.Text = "AI [" & FileName & "]"
        Prog = New clsProg(Me.ParentForm)

        Buffer = GetFileBuffer(FileName)

        Me.Enabled = False
        Me.m_IsLoading = True

        Call LoadClasses(Buffer, Prog)

        Prog.SetValue(0)
        Prog.SetMax(m_Classes.Count)

        ' Parents are linked only after every class is parsed, so a parent may appear later in the
        ' file than its child; FindClass gives Nothing when no name matches, and that Nothing is
        ' what AddOnParent receives.
        For Each i In m_Classes
            Prog.SetInfo("Formating Classes")
            Prog.SetInfo2(i.m_Name)
            i.AddOnParent(Me.FindClass(i.m_ParentName))
            i.AddOnTree(Me.Tree)
            Prog.PerformStep(0)
        Next i

        ' These two root nodes carry no Tag, so ViewNode exits at once when they are selected.
        Me.Tree.Nodes.Add("Labels")
        Me.Tree.Nodes.Add("Strings")
        Prog.ProgEnd()
        Me.Enabled = True
        Me.m_IsLoading = False
        Return True

    End Function

    Private Sub Tree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree.AfterSelect
        Me.ViewNode(e.Node)
    End Sub

    Public Sub ViewNode(ByRef Node As TreeNode)
        If Node Is Nothing Then Exit Sub
        If Node.Tag Is Nothing Then Exit Sub
        ' Rows added by CopyTo raise RowChanged; the flag keeps those additions from being sent
        ' back to the object.
        Me.m_IsLoading = True
        Me.View.DataSource = Nothing
        Me.View.TableStyles.Clear()
        ' Cleared so row events cannot reach the previously shown object once a new node is
        ' selected.
        Me.View.Tag = Nothing
        Me.DT.Rows.Clear()
        Me.DT.Columns.Clear()

        ' The checks compare exact runtime types, so a subclass of any of these falls through to
        ' Else.
        If Node.Tag.GetType Is GetType(clsHandler) Then
            Call ShowCode(DirectCast(Node.Tag, clsHandler).m_Code)
            Me.Tabs.SelectedTab = Me.tpCode
        ElseIf Node.Tag.GetType Is GetType(clsBuySell) Then
            DirectCast(Node.Tag, clsBuySell).CopyTo(Me.DT)
            Me.Tabs.SelectedTab = Me.tpView
            Me.View.Tag = Node.Tag
        ElseIf Node.Tag.GetType Is GetType(clsVariables) Then
            DirectCast(Node.Tag, clsVariables).CopyTo(Me.DT)
            Me.Tabs.SelectedTab = Me.tpView
            Me.View.Tag = Node.Tag
        ElseIf Node.Tag.GetType Is GetType(clsTelPos) Then
            DirectCast(Node.Tag, clsTelPos).CopyTo(Me.DT)
            Me.Tabs.SelectedTab = Me.tpView
            Me.View.Tag = Node.Tag
        ElseIf Node.Tag.GetType Is GetType(clsParameter) Then
            DirectCast(Node.Tag, clsParameter).CopyTo(Me.DT)
            Me.Tabs.SelectedTab = Me.tpView
            Me.View.Tag = Node.Tag
        Else
            Exit Sub
        End If

        Me.View.DataSource = DT
        Call LongestField(Me.View, True)
        Me.m_IsLoading = False

    End Sub

    ''' <summary>
    ''' Every entry is followed by CRLF, including the last, so entries "a" and "b" become "a",
    ''' CRLF, "b", CRLF; an empty list leaves the box empty.
    ''' </summary>
    Public Sub ShowCode(ByRef Arr As ArrayList)
        Dim i As Long
        Dim t As String

        For i = 0 To Arr.Count - 1
            t = t + (Arr.Item(i) & vbCrLf)
        Next i

        Me.txtText.Text = t

    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Call DoSave()
    End Sub

    ''' <summary>
    ''' Returns False without writing when no classes are loaded or the chosen file name is empty,
    ''' as it is after a cancel.
    ''' </summary>
    Private Function DoSave() As Boolean
        Dim Prog As clsProg
        Dim Write As System.IO.StreamWriter

        If Me.m_Classes.Count = 0 Then Exit Function

        With New SaveFileDialog()
            .Filter = "AI files (*.obj)|*.obj|All files (*.*)|*.*"
            .DefaultExt = "obj"
            .Title = "Save [ai.obj] format file"
            .ShowDialog(Me)
            If .FileName = "" Then Exit Function
            Me.Enabled = False
            Prog = New clsProg(Me.ParentForm)
            Prog.SetInfo("Saving AI" & vbCrLf & .FileName)
            Prog.SetMax(m_Classes.Count)
            ' FileMode.Create overwrites any existing file, and Encoding.Unicode writes UTF-16
            ' little-endian with a byte order mark.
            Write = New System.IO.StreamWriter(New System.IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
            ' The parsers split on CRLF, which WriteLine does not write everywhere (Mono: LF).
            Write.NewLine = vbCrLf
            With Write
                ' Fixed header lines come first, followed by one blank line, before any class
                ' data.
                .WriteLine("SharedFactoryVersion 324")
                .WriteLine("NPCHVersion 210")
                .WriteLine("NASCVersion 133")
                .WriteLine("NPCEventHVersion 82")
                .WriteLine("Debug 0")
                .WriteLine()
            End With

            ' Only the first entry of m_Classes gets Write; it receives the shared writer and
            ' progress object.
            DirectCast(m_Classes.Item(0), clsClass).Write(Write, Prog, True)

            DoSave = True
            Write.Close()
            Prog.ProgEnd()
            Me.Enabled = True
        End With

    End Function

    ''' <summary>
    ''' Searches direct children only and returns the first whose Tag, read as a string, equals
    ''' pStr; it returns Nothing when none match.
    ''' </summary>
    Function FindSubNodeByTag(ByRef Node As TreeNode, ByVal pStr As String) As Object
        Dim i As TreeNode
        For Each i In Node.Nodes
            If Not i.Tag Is Nothing Then
                If CStr(i.Tag).Equals(pStr) Then
                    Return i
                End If
            End If
        Next i
    End Function

    Public Function CollectClasses() As Collection
        Dim C As New Collection
        Call CollectNodeByTag(Me.Tree.Nodes, "Class", C)
        Return C
    End Function

    Public Function LoadClasses(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing)
        Return LoadSplitData("class", "class_end", Me.m_Classes, True, pBuffer, "Parsing Classes", Progress, True)
    End Function

    ''' <summary>
    ''' Uses exact, case-sensitive matching, returns the first match in parse order, and gives
    ''' Nothing if no name matches.
    ''' </summary>
    Public Function FindClass(ByVal pStr As String) As clsClass
        Dim i As clsClass
        For Each i In m_Classes
            If i.m_Name.Equals(pStr) Then
                Return i
            End If
        Next i
    End Function

    ''' <summary>
    ''' Uses the VB Like operator, so wildcards such as * and ? work; "abc*" matches "abcd", and
    ''' case handling follows the file's Option Compare setting.
    ''' </summary>
    Public Function FindClassLike(ByVal pStr As String) As clsClass
        Dim i As clsClass
        For Each i In m_Classes
            If i.m_Name Like pStr Then
                Return i
            End If
        Next i
    End Function

    ''' <summary>
    ''' A new row goes to the object's Add, while a changed cell makes the object re-parse the whole
    ''' table; grids for clsVariables and clsParameter are never written back.
    ''' </summary>
    Private Sub DT_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DT.RowChanged

        If Me.m_IsLoading Then Exit Sub
        If Me.View.Tag Is Nothing Then Exit Sub

        Select Case e.Action
            Case DataRowAction.Add
                If Me.View.Tag.GetType Is GetType(clsTelPos) Then
                    DirectCast(Me.View.Tag, clsTelPos).Add(e.Row)
                ElseIf Me.View.Tag.GetType Is GetType(clsBuySell) Then
                    DirectCast(Me.View.Tag, clsBuySell).Add(e.Row)
                End If
            Case DataRowAction.Change
                If Me.View.Tag.GetType Is GetType(clsTelPos) Then
                    DirectCast(Me.View.Tag, clsTelPos).Parse(Me.DT)
                ElseIf Me.View.Tag.GetType Is GetType(clsBuySell) Then
                    DirectCast(Me.View.Tag, clsBuySell).Parse(Me.DT)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' After a delete, the object rebuilds itself from the rows that remain.
    ''' </summary>
    Private Sub DT_RowDeleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DT.RowDeleted
        If Me.m_IsLoading Then Exit Sub
        If Me.View.Tag Is Nothing Then Exit Sub

        Select Case e.Action
            Case DataRowAction.Delete
                If Me.View.Tag.GetType Is GetType(clsTelPos) Then
                    DirectCast(Me.View.Tag, clsTelPos).Parse(Me.DT)
                ElseIf Me.View.Tag.GetType Is GetType(clsBuySell) Then
                    DirectCast(Me.View.Tag, clsBuySell).Parse(Me.DT)
                End If
        End Select
    End Sub

    Private Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        Dim F As New frmFind
        Dim n As clsClass
        With F
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' An empty search string does nothing, so the tree selection stays as it is.
                If .m_Find <> "" Then
                    n = Me.FindClassLike(.m_Find)
                    If Not n Is Nothing Then
                        n.m_Node.EnsureVisible()
                        Me.Tree.SelectedNode = n.m_Node
                    Else
                        MsgBox("Class: " & .m_Find & " not found", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Find")
                    End If
                End If
            End If
            ' The dialog is disposed whatever result it returned.
            .Dispose()
        End With
    End Sub

    Private Sub Tabs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabs.SelectedIndexChanged

    End Sub
End Class
