' Parses one handler block of text into its variables, name, trailing comment and code lines,
' shows it in a TreeView and writes it back out. Parse pulls the variable_begin to variable_end
' blocks into m_Variables and keeps the remaining non-blank lines, trimmed, in m_Code. Write
' reverses this: it emits the header, then the variables, then the code, putting one tab back on
' lines that do not start with L or S.
Option Strict Off
Option Explicit On
Public Class clsHandler

    Public m_Variables As New ArrayList
    Public m_Code As New ArrayList
    Public m_Node As TreeNode
    Public m_Name As String
    Public m_Comment As String

    Public Sub New(ByRef pBuffer As String)

        Parse(pBuffer)

    End Sub

    Public Sub Parse(ByRef pBuffer As String)

        Dim mHandlerBlock As String

        Dim mLines As ArrayList

        Dim mLine As String

        modData.LoadSplitData("variable_begin", "variable_end", m_Variables, True, pBuffer, "Parsing", Nothing, True)
        mHandlerBlock = modRegex.RemoveGroups(pBuffer, "variable_begin", "variable_end")

        mLines = modString.SplitString(mHandlerBlock, vbCrLf)

        ' Val keeps only the leading number of the first line, so "12 // text" gives "12" and a
        ' line that does not start with a number gives "0".
        m_Name = CStr(Val(mLines.Item(0)))
        ' The comment after "//" on the name line, which Write puts back.
        If InStr(mLines.Item(0), "//") > 0 Then m_Comment = Mid(mLines.Item(0), InStr(mLines.Item(0), "//") + 2).Trim
        mLines.RemoveAt(0)

        For Each mLine In mLines

            If mLine.Trim.Length > 0 Then

                m_Code.Add(mLine.Trim)

            Else

                'Empty line

            End If

        Next

    End Sub

    Public Sub AddOnNode(ByRef Node As TreeNode)

        Dim mItem As clsVariables
        Dim mParent As TreeNode

        ' All handlers share one Handlers child under Node, which the first handler added creates.
        mParent = modNodes.FindNode(Node.Nodes, "Handlers")

        If mParent Is Nothing Then

            mParent = Node.Nodes.Add("Handlers")

        End If

        m_Node = mParent.Nodes.Add(m_Name)
        ' The Tag lets code holding the tree node get back to this handler.
        m_Node.Tag = Me

        For Each mItem In m_Variables

            mItem.AddOnNode(m_Node)

        Next

    End Sub

    Public Sub Write(ByRef SW As System.IO.StreamWriter)

        Dim mVariable As clsVariables
        Dim mLine As String

        With SW

            .Write("handler " & m_Name & vbTab & "//  " & m_Comment & vbCrLf)

            For Each mVariable In m_Variables

                mVariable.Write(SW)

            Next

            For Each mLine In m_Code

                If (Not mLine.StartsWith("L")) AndAlso (Not mLine.StartsWith("S")) Then

                    modStream.AddTabs(SW, 1)

                Else

                    'Do nothing

                End If

                SW.Write(mLine & vbCrLf)

            Next

            SW.WriteLine()
            .Write("handler_end" & vbCrLf)
            SW.WriteLine()

        End With

    End Sub

End Class
