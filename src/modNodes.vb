Module modNodes
    ''' <summary>
    ''' The first node whose Text equals pText among the nodes and all their descendants, or
    ''' Nothing.
    ''' </summary>
    Function FindNode(ByVal pNodes As TreeNodeCollection, ByVal pText As String) As TreeNode
        For Each pNode As TreeNode In pNodes
            If pNode.Text = pText Then Return pNode
            Dim pFound As TreeNode = FindNode(pNode.Nodes, pText)
            If Not pFound Is Nothing Then Return pFound
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Adds to pCollection every node, at any depth, whose Tag reads as pText.
    ''' </summary>
    Sub CollectNodeByTag(ByVal pNodes As TreeNodeCollection, ByVal pText As String, ByRef pCollection As Collection)
        For Each pNode As TreeNode In pNodes
            If Convert.ToString(pNode.Tag) = pText Then pCollection.Add(pNode)
            CollectNodeByTag(pNode.Nodes, pText, pCollection)
        Next
    End Sub
End Module
