''' <summary>
''' Holds one class definition parsed from a text block: the name and parent name come from its
''' first words, and the parameters, properties and handlers come from sections between begin/end
''' markers. AddOnParent links parsed classes into a hierarchy, and AddOnTree then places them in a
''' TreeView. Because a child hangs under its parent's node, the parent must be added to the tree
''' first. Write emits the block again in the same marker form, optionally walking down into the
''' children.
''' </summary>
Public Class clsClass
    Public m_Parameters As New ArrayList
    Public m_Properties As New ArrayList
    Public m_Handlers As New ArrayList
    Public m_Child As New ArrayList
    Public m_Parent As clsClass
    Public m_ParentName As String = "(null)"
    Public m_Name As String
    Public m_Node As TreeNode

    Public Sub New(ByRef pBuffer As String)
        Parse(pBuffer)
    End Sub

    Public Sub Parse(ByRef pBuffer As String)
        ' Each call fills one list from the text between the given markers. AddMembersOnNode and
        ' Write later iterate those lists as clsParameter, clsProperty and clsHandler.
        LoadSplitData("parameter_define_begin", "parameter_define_end", m_Parameters, True, pBuffer, "Parsing", Nothing, True)

        LoadSplitData("property_define_begin", "property_define_end", m_Properties, True, pBuffer, "Parsing", Nothing, True)

        LoadSplitData("handler", "handler_end", m_Handlers, True, pBuffer, "Parsing", Nothing, True)

        ' Only the first 200 characters are scanned for the header. The first two words become the
        ' name and the parent name, and fewer than two words makes the ArrayList index throw.
        Dim pStr As String = Left(pBuffer, 200)
        Dim pList As ArrayList = GetWords(pStr)
        m_Name = pList(0)
        m_ParentName = pList(1)
    End Sub

    Public Sub AddOnParent(ByRef pParent As clsClass)
        ' Passing Nothing clears the parent link and touches no child list. Otherwise this class
        ' is appended to the parent's children, and calling it twice appends it twice.
        m_Parent = pParent
        If m_Parent IsNot Nothing Then
            m_Parent.m_Child.Add(Me)
        End If
    End Sub

    Public Sub AddOnNode(ByRef Node As TreeNode)
        Dim Res As TreeNode
        ' A "Child Classes" folder under the parent's node is reused if present, so all children
        ' share one folder.
        Res = FindNode(Node.Nodes, "Child Classes")
        If Res Is Nothing Then
            Res = Node.Nodes.Add("Child Classes")
        End If

        m_Node = Res.Nodes.Add(m_Name)
        m_Node.Tag = Me
        AddMembersOnNode()
    End Sub

    ''' <summary>
    ''' Adds the parameters, properties and handlers under this class's node.
    ''' </summary>
    Private Sub AddMembersOnNode()
        Dim Param As clsParameter
        For Each Param In m_Parameters
            Param.AddOnNode(m_Node)
        Next

        Dim Prop As clsProperty
        For Each Prop In m_Properties
            Prop.AddOnNode(m_Node)
        Next

        Dim Handler As clsHandler
        For Each Handler In m_Handlers
            Handler.AddOnNode(m_Node)
        Next

    End Sub

    Public Sub AddOnTree(ByRef Tree As TreeView)
        ' A child needs its parent's m_Node set before this call, or AddOnNode gets Nothing. Root
        ' classes go directly at tree level.
        If m_Parent IsNot Nothing Then
            AddOnNode(m_Parent.m_Node)
        Else
            m_Node = Tree.Nodes.Add(m_Name)
            m_Node.Tag = Me
            AddMembersOnNode()
        End If
    End Sub

    Public Sub Write(ByRef SW As IO.StreamWriter, Optional ByRef Progress As clsProg = Nothing, Optional ByVal RecursiveChild As Boolean = False)
        ' When a progress object is given, it shows the class name and takes one step per class
        ' written.
        If Progress IsNot Nothing Then Progress.SetInfo2(m_Name)
        With SW
            .Write("class " & m_Name & " : ")
            SW.Write(m_ParentName)
            SW.WriteLine()

            Dim Param As clsParameter
            For Each Param In m_Parameters
                Param.Write(SW)
            Next

            Dim Prop As clsProperty
            For Each Prop In m_Properties
                Prop.Write(SW)
            Next

            Dim Handler As clsHandler
            For Each Handler In m_Handlers
                Handler.Write(SW)
            Next

            .Write("class_end" & vbNewLine)
            .WriteLine()
        End With

        If Progress IsNot Nothing Then Progress.PerformStep(0)

        ' With RecursiveChild set, the whole subtree is written depth-first, each parent before
        ' its children, and each block ends with its own class_end.
        If RecursiveChild Then
            Dim ChildClass As clsClass
            For Each ChildClass In m_Child
                ChildClass.Write(SW, Progress, RecursiveChild)
            Next
        End If
    End Sub

End Class
