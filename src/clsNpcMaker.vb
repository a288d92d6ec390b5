''' <summary>
''' Holds one maker block: the territory names from its header, the header's properties, and a
''' clsTerritoryNpc for each npc_begin to npc_end block inside it. AddOnNode shows the maker in a
''' tree, with the names joined by semicolons as the node text. CopyTo copies its NPCs row by row
''' into a shared table.
''' </summary>
Public Class clsNpcMaker
    ''' <summary>
    ''' Uses the same position and value layout as clsNpcData; ApplyColumns reads it.
    ''' </summary>
    Public m_Values As New clsHash
    Public m_Npc As New ArrayList
    Public m_Name As New ArrayList
    Public m_Node As TreeNode
    Private m_Row As DataRow
    ''' <summary>
    ''' Reads column 0 of the row bound by CopyFrom, which is IntId when ApplyColumns built the
    ''' table.
    ''' </summary>
    Public Function GetUnique() As Long
        Return Me.m_Row.Item(0)
    End Function
    ''' <summary>
    ''' Exact, case-sensitive match against the header names.
    ''' </summary>
    Function ExistInTerritory(ByVal TerritoryName As String) As Boolean
        Return Me.m_Name.Contains(TerritoryName)
    End Function
    Sub New(Optional ByVal MakerBlock As String = "")
        Parse(MakerBlock)
    End Sub
    Sub AddProperty(ByVal pStr As String)
        modValues.AddPropertyValue(Me.m_Values, pStr)
    End Sub
    Sub AddOnNode(ByRef Node As TreeNodeCollection)
        Me.m_Node = Node.Add(GetFullName)
        ' The Tag points back to this maker, so a selected node leads to its data.
        Me.m_Node.Tag = Me
    End Sub
    ''' <summary>
    ''' Joins the names with semicolons, the reverse of the split in Parse; with no names it gives
    ''' an empty string.
    ''' </summary>
    Function GetFullName() As String
        Dim tName(Me.m_Name.Count - 1) As String
        Me.m_Name.CopyTo(tName)
        Return String.Join(";", tName)
    End Function
    Sub Parse(ByVal MakerBlock As String)
        ' The text must contain a CRLF; the first line is the header, its fields separated by
        ' spaces (LoadSplitData turns tabs into spaces). Field 1 holds the names, split on ";".
        ' Fields from 2 on are properties, and field 0 is not used. Example: "h A;B k=1" gives
        ' names A and B and property k=1.
        ' An empty line, as the constructor's default, leaves an empty maker.
        If MakerBlock = "" Then Exit Sub
        Dim Header As String = MakerBlock.Substring(0, MakerBlock.IndexOf(vbCrLf)).Trim
        Dim Fields() As String = Header.Split(" "c)
        Dim Names() As String = Fields(1).Split(";")
        Dim i As Long
        For i = 0 To Names.Length - 1
            Me.m_Name.Add(Names(i))
        Next
        For i = 2 To Fields.Length - 1
            Me.AddProperty(Fields(i))
        Next

        ' The match is lazy, so each npc_begin pairs with the nearest npc_end, and each piece
        ' becomes one clsTerritoryNpc.
        Dim NpcBlocks As ArrayList = modRegex.SplitRegex(MakerBlock, "npc_begin.+?npc_end")
        Dim Npc As String
        For Each Npc In NpcBlocks
            Me.m_Npc.Add(New clsTerritoryNpc(Npc))
        Next
    End Sub
    ''' <summary>
    ''' Columns are only added, never cleared, so each NPC's extra properties widen the shared table
    ''' before its row is filled.
    ''' </summary>
    Sub CopyTo(ByRef DTable As DataTable)
        Dim aNpc As clsTerritoryNpc
        Dim aRow As DataRow
        For Each aNpc In Me.m_Npc
            aNpc.ApplyColumns(DTable.Columns, False)
            aRow = DTable.NewRow
            aNpc.CopyTo(aRow)
            DTable.Rows.Add(aRow)
        Next
    End Sub
    Sub CopyFrom(ByRef Row As DataRow)
        Me.m_Row = Row
        Refresh()
    End Sub
    Function Encode() As String
        Stop
    End Function
    ''' <summary>
    ''' Same as clsNpcData.ApplyColumns, except that IntId gets MappingType.Hidden.
    ''' </summary>
    Sub ApplyColumns(ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)
        Dim Position As Long
        With DC
            If DoAll Then
                .Clear()
                .Add("IntId", GetType(Long))
                With .Item("IntId")
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                    .ColumnMapping = MappingType.Hidden
                End With
            End If

            For Position = 1 To Me.m_Values.Count
                Dim k As IDictionaryEnumerator = Me.m_Values.GetEnumerator
                While k.MoveNext()
                    If CType(k.Value, ArrayList).Item(0) = Position Then
                        If DoAll Then
                            .Add(k.Key, CType(k.Value, ArrayList).Item(1).GetType)
                            Exit While
                        Else
                            If Not .Contains(k.Key) Then
                                .Add(k.Key, CType(k.Value, ArrayList).Item(1).GetType)
                                Exit While
                            End If
                        End If
                    End If
                End While
            Next
        End With
    End Sub
    Sub Refresh()
        Stop
    End Sub
End Class
