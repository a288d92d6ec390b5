''' <summary>
''' Keeps the lines of a parameter block as a list, writes them back between parameter_define_begin
''' and parameter_define_end, and loads them into a one-column table.
''' </summary>
Public Class clsParameter
    Public m_View As New DataTable("View")
    Public m_Parameters As ArrayList
    Public m_Node As TreeNode

    Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub
    Sub Parse(ByRef pBuffer As String)
        ' Stores one entry per line, split on CRLF.
        Me.m_Parameters = modString.SplitString(pBuffer, vbCrLf)
    End Sub
    Sub AddOnNode(ByRef Node As TreeNode)
        ' Only one Parameters node is made per parent; if one already exists, m_Node stays unset.
        Dim tmp As TreeNode = modNodes.FindNode(Node.Nodes, "Parameters")
        If tmp Is Nothing Then
            Me.m_Node = Node.Nodes.Add("Parameters")
            Me.m_Node.Tag = Me
        End If
    End Sub
    Sub Write(ByRef SW As System.IO.StreamWriter)
        With SW
            .Write("parameter_define_begin" & vbCrLf)
            Dim tParameter As String
            For Each tParameter In Me.m_Parameters
                ' Each line gets one level of indent before it is written, and a blank line
                ' follows the block.
                modStream.AddTabs(SW, 1)
                .Write(tParameter & vbCrLf)
            Next
            .Write("parameter_define_end" & vbCrLf)
            .WriteLine()
        End With
    End Sub
    Sub CopyTo(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub
        With DT.Columns
            .Clear()
            ' New rows get the default text New Parameter; AcceptChanges later marks the loaded
            ' rows as unchanged.
            .Add("Parameter").DefaultValue = "New Parameter"
        End With

        Dim tParameter As String
        For Each tParameter In Me.m_Parameters
            Dim Row As DataRow = DT.NewRow
            Row.Item("Parameter") = tParameter
            DT.Rows.Add(Row)
        Next

        DT.AcceptChanges()
    End Sub

End Class
