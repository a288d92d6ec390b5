''' <summary>
''' A spawn group: a header with names and properties, followed by the npc entries inside it.
''' </summary>
Public Class clsNpcMaker
    Public m_Values As New clsHash
    Public m_Npc As New ArrayList
    Public m_Name As New ArrayList
    Public m_Node As TreeNode
    Private m_Row As DataRow
    Public Function GetUnique() As Long
        ' Item 0 is IntId when the columns were built by ApplyColumns with DoAll. Requires
        ' CopyFrom to have set the row.
        Return Me.m_Row.Item(0)
    End Function
    Function ExistInTerritory(ByVal TerritoryName As String) As Boolean
        ' Exact, case-sensitive match against one of the names split from the header.
        Return Me.m_Name.Contains(TerritoryName)
    End Function
    Sub New(Optional ByVal NpcLine As String = "")
        Parse(NpcLine)
    End Sub
    Sub AddProperty(ByVal pStr As String)
        modValues.AddPropertyValue(Me.m_Values, pStr)
    End Sub
    Sub AddOnNode(ByRef Node As TreeNodeCollection)
        Me.m_Node = Node.Add(GetFullName)
        Me.m_Node.Tag = Me
    End Sub
    Function GetFullName() As String
        Dim tName(Me.m_Name.Count - 1) As String
        Me.m_Name.CopyTo(tName)
        ' Joins the names with ";" as Parse split them. No names gives an empty string.
        Return String.Join(";", tName)
    End Function
    Sub Parse(ByVal NpcLine As String)
        ' The text must contain a CRLF; the first line is the header, its fields separated by
        ' spaces (LoadSplitData turns tabs into spaces). Field 1 holds the names, split on ";".
        ' Fields from 2 on are properties, and field 0 is not used. Example: "h A;B k=1" gives
        ' names A and B and property k=1.
        ' An empty line, as the constructor's default, leaves an empty maker.
        If NpcLine = "" Then Exit Sub
        Dim Header As String = NpcLine.Substring(0, NpcLine.IndexOf(vbCrLf)).Trim
        Dim HS() As String = Header.Split(" "c)
        Dim HY() As String = HS(1).Split(";")
        Dim i As Long
        For i = 0 To HY.Length - 1
            Me.m_Name.Add(HY(i))
        Next
        For i = 2 To HS.Length - 1
            Me.AddProperty(HS(i))
        Next

        Dim Data As ArrayList = modRegex.SplitRegex(NpcLine, "npc_begin.+?npc_end")
        Dim Npc As String
        For Each Npc In Data
            Me.m_Npc.Add(New clsTerritoryNpc(Npc))
        Next
    End Sub
    Sub CopyTo(ByRef DTable As DataTable)
        Dim aNpc As clsTerritoryNpc
        Dim aRow As DataRow
        Dim aColumns As DataColumnCollection
        For Each aNpc In Me.m_Npc
            aColumns = DTable.Columns
            ' Columns are only added, never cleared, so npcs with different keys share one table.
            ' Earlier rows stay DBNull in columns added later.
            aNpc.ApplyColumns(aColumns, False)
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
    Sub ApplyColumns(ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)
        Dim HV As Long
        With DC
            If DoAll Then
                .Clear()
                .Add("IntId", GetType(Long))
                With .Item("IntId")
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                    ' Hidden keeps IntId out of XML written from the table.
                    .ColumnMapping = MappingType.Hidden
                End With
            End If

            For HV = 1 To Me.m_Values.Count
                Dim k As IDictionaryEnumerator = Me.m_Values.GetEnumerator
                While k.MoveNext()
                    If CType(k.Value, ArrayList).Item(0) = HV Then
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
