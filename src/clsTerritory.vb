Public Class clsTerritory
    Public m_Name As String
    Public m_Range As String
    Public m_RangePoints As ctlTerritory
    Public m_Node As TreeNode

    ''' <summary>
    ''' A pY of zero does nothing. Otherwise the outline goes to Pic1 when its first point lies
    ''' below pY, else to Pic2. At least one point must exist.
    ''' </summary>
    Public Sub SelectPictureBox(ByVal Pic1 As PictureBox, ByVal Pic2 As PictureBox, ByVal pX As Long, ByVal pY As Long)
        If pY = 0 Then Exit Sub

        If m_RangePoints.m_Points(0).Y > pY Then
            Pic1.Controls.Add(m_RangePoints)
        Else
            Pic2.Controls.Add(m_RangePoints)
        End If
    End Sub

    Public Sub AddOnNode(ByRef Node As TreeNodeCollection)
        m_Node = Node.Add(m_Name)
        m_Node.Tag = Me
    End Sub

    Private m_Row As DataRow

    ''' <summary>
    ''' Column 0 is the auto-increment IntId from ApplyColumns. This works only after CopyTo or
    ''' CopyFrom has stored a row.
    ''' </summary>
    Public Function GetUnique() As Long
        Return m_Row.Item(0)
    End Function
#Region "File Functions"
    Public Sub New(Optional ByVal TerritoryLine As String = "")
        Parse(TerritoryLine)
    End Sub

    ''' <summary>
    ''' The block needs at least three space-separated fields (LoadSplitData turns tabs into
    ''' spaces): field 1 is the name and field 2 the range. Each {a;b;c;d} group supplies only its
    ''' first two numbers, so {100;200;-50;10} gives point (100, 200).
    ''' </summary>
    Public Sub Parse(ByVal TerritoryLine As String)
        ' An empty line, as for a row added in the grid, leaves an empty territory for CopyFrom.
        If TerritoryLine = "" Then Exit Sub
        Dim pBlock As String = modRegex.GetBlock(TerritoryLine, "territory_begin", "territory_end")
        Dim Props() As String = Split(pBlock, " ")

        m_Name = Props(1)
        m_Range = Props(2)

        Dim pList As ArrayList = modRegex.SplitRegex(pBlock, "{.+?;.+?;.+?;.+?}")
        m_RangePoints = New ctlTerritory

        Dim pStr As String
        For Each pStr In pList
            Dim RangeList As ArrayList = modRegex.GetNumbers(pStr)
            Dim pX As Long = RangeList.Item(0)
            Dim pY As Long = RangeList.Item(1)
            m_RangePoints.AddPoint(pX, pY)
        Next
    End Sub

    Public Sub CopyTo(ByRef Row As DataRow)
        Row.Item("Name") = m_Name
        Row.Item("Range") = m_Range
        ' The row is kept so GetUnique can read its id.
        m_Row = Row
    End Sub

    Public Sub CopyFrom(ByRef Row As DataRow)
        m_Row = Row
        Refresh()
    End Sub

    ''' <summary>
    ''' The territory as it was read: territory_begin, name, range and territory_end, tab-separated.
    ''' </summary>
    Public Function Encode() As String
        Return "territory_begin" & vbTab & m_Name & vbTab & m_Range & vbTab & "territory_end"
    End Function

    ''' <summary>
    ''' IntId counts from 1 in steps of 1 and is hidden from XML output.
    ''' </summary>
    Public Sub ApplyColumns(ByRef DC As DataColumnCollection)
        With DC
            .Clear()
            .Add("IntId", GetType(Long))
            With .Item("IntId")
                .AutoIncrement = True
                .AutoIncrementSeed = 1
                .AutoIncrementStep = 1
                .ColumnMapping = MappingType.Hidden
            End With
            .Add("Name", GetType(String))
            .Add("Range", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Takes Name and Range back from the bound row.
    ''' </summary>
    Public Sub Refresh()
        m_Name = m_Row.Item("Name") & ""
        m_Range = m_Row.Item("Range") & ""
    End Sub

#End Region
End Class
