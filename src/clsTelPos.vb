''' <summary>
''' Holds one named teleport list and moves it between a text block, an editable DataTable, a tree
''' node and an output file. The string constructor fills it from a buffer whose first line is the
''' list name and whose other lines are locations. CopyTo lays the locations out as table rows, and
''' Parse(DataTable) rebuilds the list from the edited rows. Write emits the
''' telposlist_begin/telposlist_end block. Each location is handled by clsTelPosLoc.
''' </summary>
Public Class clsTelPos

    Public m_TelPosList As New ArrayList 'of clsTelPosLoc
    Public m_Node As TreeNode
    Public m_Name As String

    Public Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub

    ''' <summary>
    ''' Rebuilds the locations from the edited table and skips rows marked deleted. m_Name is left
    ''' as it was.
    ''' </summary>
    Public Sub Parse(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub
        Dim DR As DataRow
        m_TelPosList.Clear()
        For Each DR In DT.Rows
            If DR.RowState <> DataRowState.Deleted Then Add(DR)
        Next
    End Sub

    Public Sub Add(ByRef Row As DataRow)
        If Row Is Nothing Then Exit Sub
        m_TelPosList.Add(New clsTelPosLoc(Row))
    End Sub

    Public Sub Parse(ByRef pBuffer As String)
        ' This overload does not clear m_TelPosList first, so on a filled list the new locations
        ' are appended.
        Dim pList As ArrayList = modString.SplitString(pBuffer, vbNewLine)
        m_Name = pList(0)
        pList.RemoveAt(0)
        Dim pStr As String
        For Each pStr In pList
            m_TelPosList.Add(New clsTelPosLoc(pStr))
        Next
    End Sub

    ''' <summary>
    ''' The six column names must match the ones clsTelPosLoc reads and writes. AcceptChanges marks
    ''' the copied rows unchanged, so only later edits count as added, changed or deleted.
    ''' </summary>
    Public Sub CopyTo(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub
        With DT.Columns
            .Clear()
            .Add("Location Name").DefaultValue = "New Location"
            .Add("Loc X").DefaultValue = "0"
            .Add("Loc Y").DefaultValue = "0"
            .Add("Loc Z").DefaultValue = "0"
            .Add("Adena").DefaultValue = "100"
            .Add("--").DefaultValue = "0"
        End With
        Dim TP As clsTelPosLoc
        For Each TP In m_TelPosList
            TP.CopyTo(DT)
        Next
        DT.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Each list goes under one shared "Teleport List" child, created on first use. Its Tag points
    ''' back to this object.
    ''' </summary>
    Public Sub AddOnNode(ByRef Node As TreeNode)
        Dim myNode As TreeNode = modNodes.FindNode(Node.Nodes, "Teleport List")
        If myNode Is Nothing Then myNode = Node.Nodes.Add("Teleport List")
        m_Node = myNode.Nodes.Add(m_Name)
        m_Node.Tag = Me
    End Sub

    ''' <summary>
    ''' Header and footer are indented one tab, and each location two tabs on its own line. A blank
    ''' line follows the block.
    ''' </summary>
    Public Sub Write(ByRef SW As System.IO.StreamWriter)
        With SW
            modStream.AddTabs(SW, 1)
            .Write("telposlist_begin " & m_Name & vbNewLine)
            Dim TP As clsTelPosLoc
            For Each TP In m_TelPosList
                modStream.AddTabs(SW, 2)
                TP.Write(SW)
                .WriteLine()
            Next
            modStream.AddTabs(SW, 1)
            .Write("telposlist_end" & vbNewLine)
            .WriteLine()
        End With
    End Sub

End Class
