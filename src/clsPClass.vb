''' <summary>
''' Holds one class block: its name, the class names it includes, and its skills. It can show itself
''' in a tree and copy its skills into a table. AddOnNode copies the tree nodes of included classes
''' under its own node, so those classes must already be in the tree.
''' </summary>
Public Class clsPClass
    Public m_Skills As New ArrayList
    Public m_Includes As New ArrayList
    Public m_Node As TreeNode
    Public m_Name As String

    Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub
    Sub Parse(ByRef pBuffer As String)
        ' The name is the block's first word without _begin, and every include_ word found becomes
        ' an include name without its prefix.
        Me.m_Name = modRegex.GetFirstWord(pBuffer).Replace("_begin", "")
        Dim All As ArrayList = modRegex.SplitRegex(pBuffer, "include_\w+")
        Dim tmp As String
        For Each tmp In All
            Me.m_Includes.Add(tmp.Replace("include_", ""))
        Next
        modData.LoadSplitData("skill_begin", "skill_end", Me.m_Skills, True, pBuffer, String.Format("Parsing Skills for:[{0}]", Me.m_Name), Nothing, True)
    End Sub
    Sub AddOnNode(ByRef Node As TreeNode)
        Me.m_Node = Node.Nodes.Add(Me.m_Name)
        Me.m_Node.Tag = Me
        Dim tmp As String
        For Each tmp In Me.m_Includes
            ' Searches the whole tree and adds a clone of the match, so the original node stays
            ' where it is.
            Dim Find As TreeNode = modNodes.FindNode(Me.m_Node.TreeView.Nodes, tmp)
            If Not Find Is Nothing Then
                Me.m_Node.Nodes.Add(Find.Clone)
            End If
        Next
    End Sub
    Sub CopyTo(ByRef DT As DataTable)
        Dim tSkill As clsSkill
        For Each tSkill In Me.m_Skills
            Dim Row As DataRow = DT.NewRow
            tSkill.CopyTo(Row, True)
            DT.Rows.Add(Row)
        Next
        ' AcceptChanges marks the loaded rows as unchanged, so later edits stand out.
        DT.AcceptChanges()
    End Sub
    Sub Write(ByRef SW As System.IO.StreamWriter)
    End Sub
End Class
