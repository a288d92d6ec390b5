''' <summary>
''' Holds a named list of buy/sell entries, built either from a text block or from a grid DataTable,
''' and sends them back out to a grid table, a tree node or a begin/end text block. Each entry is a
''' clsBuySellItem that reads and writes its own row and text form, so this class only manages the
''' list, the name and the surrounding markers.
''' </summary>
Public Class clsBuySell
    Public m_BuySellList As New ArrayList
    Public m_Node As TreeNode
    Public m_Name As String

    Public Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub

    Public Sub Parse(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub

        ' The table overload replaces the list and keeps m_Name. Deleted rows are skipped because
        ' reading fields of a deleted DataRow throws.
        m_BuySellList.Clear()
        For Each r As DataRow In DT.Rows
            If r.RowState <> DataRowState.Deleted Then Add(r)
        Next
    End Sub

    Public Sub Add(ByRef Row As DataRow)
        If Row Is Nothing Then Exit Sub

        m_BuySellList.Add(New clsBuySellItem(Row))
    End Sub

    Public Sub Parse(ByRef pBuffer As String)
        ' Unlike the table overload, this one appends to the existing list without clearing it.
        Dim pList As ArrayList = SplitString(pBuffer, vbNewLine)

        ' The first line is the list name and is removed, so every remaining line becomes one
        ' item.
        m_Name = pList(0)
        pList.RemoveAt(0)

        Dim pStr As String
        For Each pStr In pList
            m_BuySellList.Add(New clsBuySellItem(pStr))
        Next
    End Sub

    Public Sub CopyTo(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub

        With DT.Columns
            ' Columns are rebuilt on each call so they match the item rows. Item Name is read-only
            ' because it is looked up from Id, and the row constructor of clsBuySellItem reads
            ' back only Id and Tax.
            .Clear()
            .Add("Id").DefaultValue = "0"
            .Add("Tax").DefaultValue = "0"
            .Add("Item Name").DefaultValue = ""
            .Item("Item Name").ReadOnly = True
        End With

        Dim BS As clsBuySellItem
        For Each BS In m_BuySellList
            BS.CopyTo(DT)
        Next

        ' Accepting changes marks the freshly added rows Unchanged, so later grid edits show up as
        ' modifications against this state.
        DT.AcceptChanges()
    End Sub


    Public Sub AddOnNode(ByRef Node As TreeNode)
        Dim Res As TreeNode
        ' An existing "BuySell List" folder under the node is reused, so several lists share one
        ' folder. The Tag lets a tree selection lead back to this object.
        Res = FindNode(Node.Nodes, "BuySell List")
        If Res Is Nothing Then
            Res = Node.Nodes.Add("BuySell List")
        End If

        m_Node = Res.Nodes.Add(m_Name)
        m_Node.Tag = Me
    End Sub

    Public Sub Write(ByRef SW As IO.StreamWriter)
        With SW
            ' Output is a tab, "buyselllist_begin <name>", each item on its own line indented by
            ' two tabs, then a single-tabbed "buyselllist_end" and a blank line.
            AddTabs(SW, 1)
            .Write("buyselllist_begin " & m_Name & vbNewLine)

            Dim BS As clsBuySellItem
            For Each BS In m_BuySellList
                AddTabs(SW, 2)
                BS.Write(SW)
                .WriteLine()
            Next

            AddTabs(SW, 1)
            .Write("buyselllist_end" & vbNewLine)
            .WriteLine()
        End With
    End Sub
End Class
