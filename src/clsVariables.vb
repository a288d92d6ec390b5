''' <summary>
''' Holds a variables section as plain text lines. The lines are split from a buffer, shown one per
''' row in a single-column table, and written back between variable_begin and variable_end.
''' </summary>
Public Class clsVariables
    Public m_Variables As ArrayList
    Public m_Node As TreeNode

    Public Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub

    Public Sub Parse(ByRef pBuffer As String)
        m_Variables = modString.SplitString(pBuffer, vbNewLine)
    End Sub

    ''' <summary>
    ''' Nothing in this class reads the table back, so Write emits the lines as they were parsed.
    ''' </summary>
    Public Sub CopyTo(ByRef DT As System.Data.DataTable)
        If DT Is Nothing Then Exit Sub
        Dim pStr As String
        Dim DR As DataRow
        With DT.Columns
            .Clear()
            .Add("Variable")
        End With
        For Each pStr In m_Variables
            DR = DT.NewRow
            DR.Item("Variable") = pStr
            DT.Rows.Add(DR)
        Next
        DT.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The "Variables" node is added only when none exists yet. Otherwise m_Node is not set and
    ''' keeps its previous value.
    ''' </summary>
    Public Sub AddOnNode(ByRef Node As TreeNode)
        Dim myNode As TreeNode = modNodes.FindNode(Node.Nodes, "Variables")
        If myNode Is Nothing Then
            m_Node = Node.Nodes.Add("Variables")
            m_Node.Tag = Me
        End If
    End Sub

    ''' <summary>
    ''' Markers are indented one tab and each variable line two tabs.
    ''' </summary>
    Public Sub Write(ByRef SW As System.IO.StreamWriter)
        With SW
            modStream.AddTabs(SW, 1)
            SW.Write("variable_begin" & vbNewLine)
            Dim pStr As String
            For Each pStr In m_Variables
                modStream.AddTabs(SW, 2)
                SW.Write(pStr & vbNewLine)
            Next
            modStream.AddTabs(SW, 1)
            SW.Write("variable_end" & vbNewLine)
            SW.WriteLine()
        End With
    End Sub

End Class
