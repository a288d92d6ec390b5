' Reads the buyselllist and telposlist blocks of a text buffer into lists of clsBuySell and
' clsTelPos objects. It attaches them under a Properties tree node and writes them back between
' property_define_begin and property_define_end markers.
Option Explicit On

Public Class clsProperty

    Public m_BuySell As New ArrayList
    Public m_TelPos As New ArrayList
    Public m_Node As TreeNode


    Public Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub


    Public Sub Parse(ByRef pBuffer As String)
        ' Both lists are loaded from the same buffer, each bounded by its own begin and end
        ' markers.
        LoadSplitData("buyselllist_begin", "buyselllist_end", m_BuySell, True, pBuffer, "Parsing", Nothing, True)
        LoadSplitData("telposlist_begin", "telposlist_end", m_TelPos, True, pBuffer, "Parsing", Nothing, True)
    End Sub


    Public Sub AddOnNode(ByRef Node As TreeNode)
        Dim PropertiesNode As TreeNode = FindNode(Node.Nodes, "Properties")

        ' A Properties node is created only when none exists yet under Node; otherwise the lists
        ' join the one there.
        If PropertiesNode Is Nothing Then
            m_Node = Node.Nodes.Add("Properties")
            m_Node.Tag = Me
        Else
            m_Node = PropertiesNode
        End If

        For Each BS As clsBuySell In m_BuySell
            BS.AddOnNode(m_Node)
        Next

        For Each TP As clsTelPos In m_TelPos
            TP.AddOnNode(m_Node)
        Next
    End Sub

    ''' <summary>
    ''' Writes all buy-sell entries before all telpos entries, then a blank line after the end
    ''' marker.
    ''' </summary>
    Public Sub Write(ByRef SW As System.IO.StreamWriter)
        With SW

            .Write("property_define_begin" + vbCrLf)
            For Each BS As clsBuySell In m_BuySell
                BS.Write(SW)
            Next
            For Each TP As clsTelPos In m_TelPos
                TP.Write(SW)
            Next
            .Write("property_define_end" + vbCrLf)
            .WriteLine()
        End With
    End Sub

End Class
