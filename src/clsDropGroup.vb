' Holds one monster drop group: a list of clsDropItem entries plus a group rate, parsed from
' brace-delimited text and mirrored into a DataRow. Parse builds the items through AddDropItem,
' which stamps each one with the group's monster data, group id and a 1-based position. The bulk
' setters and Adjust methods pass each change on to every item. Group-rate changes are written
' back through the row bound by CopyTo(DataTable) or CopyFrom, so one of those must run before
' SetRate or AdjustGroupRate.
Option Strict Off
Option Explicit On
Public Class clsDropGroup

    ''' <summary>
    ''' Items in the order they were parsed or added; each entry is a clsDropItem.
    ''' </summary>
    Public m_DropItems As ArrayList
    Public m_GroupRate As Double
    Public m_MonsterId As Long
    Public m_MonsterName As String
    Public m_MonsterLevel As Long
    Public m_Id As Long

    ''' <summary>
    ''' The row this group is bound to, set by CopyTo and CopyFrom and written whenever the group
    ''' rate changes.
    ''' </summary>
    Private m_Row As DataRow

    Public Sub SetRate(ByVal pRate As Double)

        m_GroupRate = pRate
        ' Pushes the new rate into the bound row, so a row must already be bound.
        CopyTo(m_Row)

    End Sub

    ''' <summary>
    ''' Gives every item the same rate; each item rounds it to three decimals and updates its own
    ''' row.
    ''' </summary>
    Public Sub SetSubRate(ByVal pRate As Double)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.SetRate(pRate)

        Next

    End Sub

    Public Sub SetRecipeRate(ByVal pRate As Double)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.SetRecipeRate(pRate)

        Next

    End Sub

    Public Sub SetMaterialRate(ByVal pRate As Double)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.SetMaterialRate(pRate)

        Next

    End Sub

    ''' <summary>
    ''' Only items whose item type and etc item type both match get the new rate.
    ''' </summary>
    Public Sub SetItemRate(ByVal ItemType As String, ByVal EtcItemType As String, ByVal pRate As Double)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.SetItemRate(ItemType, EtcItemType, pRate)

        Next

    End Sub

    ''' <summary>
    ''' Scales every item rate by one factor so that the largest becomes pRate divided by the item
    ''' count. With 4 items, largest 20 and pRate 40, the factor is (40 / 4) / 20 = 0.5, so 20
    ''' becomes 10. When no rate is above zero there is nothing to scale, and the rates stay.
    ''' </summary>
    Public Sub SetMaxRate(ByVal pRate As Double)

        Dim mMaxSubRate As Double
        Dim mFactor As Double

        mMaxSubRate = GetMaxSubRate()
        If mMaxSubRate = 0 Then Exit Sub
        mFactor = (pRate / m_DropItems.Count) / mMaxSubRate
        MulSubRate(mFactor)

    End Sub

    ''' <summary>
    ''' Starts at zero, so an empty list, or one with only zero or negative rates, returns 0, and
    ''' SetMaxRate then skips scaling.
    ''' </summary>
    Public Function GetMaxSubRate() As Double

        Dim li As clsDropItem
        Dim mSubRate As Double

        mSubRate = 0

        For Each li In m_DropItems

            If li.m_Rate > mSubRate Then

                mSubRate = li.m_Rate

            End If

        Next

        GetMaxSubRate = mSubRate

    End Function

    ''' <summary>
    ''' Plain sum of the item rates; an empty group gives 0.
    ''' </summary>
    Public Function CalcSubRate() As Double

        Dim li As clsDropItem
        Dim mSubRate As Double

        mSubRate = 0
        For Each li In m_DropItems

            mSubRate = mSubRate + li.m_Rate

        Next

        CalcSubRate = mSubRate

    End Function

    Public Sub AddSubRate(ByVal Ammount As Double)

        Dim li As clsDropItem
        Dim mSubRate As Double

        mSubRate = 0
        For Each li In m_DropItems

            mSubRate = mSubRate + Ammount

        Next

    End Sub

    ''' <summary>
    ''' Multiplies the item fields directly and, unlike SetRate, does not write any item row.
    ''' </summary>
    Public Sub MulSubRate(ByVal Ammount As Double)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.m_Rate = li.m_Rate * Ammount

        Next

    End Sub

    ''' <summary>
    ''' Passes the group id to each item before storing it, so items and group carry the same id.
    ''' </summary>
    Public Sub SetId(ByVal Id As Long)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.SetGroupId(Id)

        Next

        m_Id = Id

    End Sub

    Public Sub SetMonsterId(ByVal Id As Long, ByVal Name As String, ByVal Level As Long)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.SetMonsterId(Id, Name, Level)

        Next

        m_MonsterId = Id
        m_MonsterName = Name
        m_MonsterLevel = Level

    End Sub

    ''' <summary>
    ''' An empty string leaves the group with no items and a zero rate; any other text goes through
    ''' Parse.
    ''' </summary>
    Public Sub New(ByVal pStr As String)

        m_DropItems = New ArrayList
        If pStr.Length > 0 Then

            Parse(pStr)

        Else

            'Else do nothing

        End If

    End Sub

    Public Sub AdjustMinMax(ByVal Min As Single, ByVal Max As Single)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.AdjustMinMax(Min, Max)

        Next

    End Sub

    Public Sub AdjustRate(ByVal Ammount As Single)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.AdjustRate(Ammount)

        Next

    End Sub

    ''' <summary>
    ''' Amounts between -0.1 and 0.1 leave the rate unchanged. A negative amount divides by its size
    ''' and a positive one multiplies, so -2 turns 30 into 15 and 3 turns it into 90.
    ''' </summary>
    Public Sub AdjustGroupRate(ByVal Ammount As Single)

        If Ammount < -0.1 Then

            m_GroupRate /= Math.Abs(Ammount)

        ElseIf Ammount > 0.1 Then

            m_GroupRate *= Ammount

        Else

            'Ammount = zero, do nothing

        End If

        ' A negative result is replaced with 0.1 rather than zero.
        If m_GroupRate < 0 Then m_GroupRate = 0.1

        CopyTo(m_Row)

    End Sub

    Public Sub AdjustAdena(ByVal Ammount As Single)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.AdjustAdena(Ammount)

        Next

    End Sub

    ''' <summary>
    ''' The id is the list count after adding, so items are numbered 1, 2, 3 in insertion order.
    ''' </summary>
    Public Sub AddDropItem(ByRef pItem As clsDropItem)

        m_DropItems.Add(pItem)
        pItem.SetMonsterId(m_MonsterId, m_MonsterName, m_MonsterLevel)
        pItem.SetGroupId(m_Id)
        pItem.SetId(m_DropItems.Count)

    End Sub

    Public Sub Parse(ByVal pStr As String)

        Dim mStr As String
        Dim mLines As ArrayList

        Dim mSplit() As String
        Dim mItem As clsDropItem

        m_DropItems.Clear()
        ' "{}" and the empty string both mean a group with no items; the list is cleared either
        ' way.
        If pStr.Length > 0 And pStr <> "{}" Then

            ' Each brace-pair match becomes one clsDropItem.
            mLines = modRegex.SplitRegex(pStr, "\{.+?}")
            For Each mStr In mLines

                mItem = New clsDropItem(mStr)
                AddDropItem(mItem)

            Next mStr

            ' With the braces removed, the field after the last semicolon is read as the group
            ' rate, so text ending in ;70 gives 70.
            pStr = pStr.Replace("{", "").Replace("}", "")
            mSplit = Split(pStr, ";")

            m_GroupRate = modMath.DbFloat(mSplit(UBound(mSplit)))

        Else

            'Nothing

        End If

    End Sub

    ''' <summary>
    ''' Linear search by item id; returns Nothing when no item matches.
    ''' </summary>
    Public Function FindItem(ByVal ItemId As Long) As clsDropItem

        Dim li As clsDropItem

        For Each li In m_DropItems

            If li.m_Id = ItemId Then

                FindItem = li
                Exit Function

            Else

                'Else continue for

            End If

        Next

    End Function


    ''' <summary>
    ''' Creates and appends a new row, binds the group to it, then fills it.
    ''' </summary>
    Public Sub CopyTo(ByRef DT As DataTable)

        m_Row = DT.NewRow()
        DT.Rows.Add(m_Row)
        CopyTo(m_Row)

    End Sub

    Public Sub CopyTo(ByRef Row As DataRow)

        ' Monster and Level are read-only columns, so each one is unlocked just for its write and
        ' then locked again.
        With m_Row

            .Item("MonsterId") = m_MonsterId
            .Table.Columns("Monster").ReadOnly = False
            .Item("Monster") = m_MonsterName
            .Table.Columns("Monster").ReadOnly = True
            .Table.Columns("Level").ReadOnly = False
            .Item("Level") = m_MonsterLevel
            .Table.Columns("Level").ReadOnly = True

            .Item("GroupId") = m_Id
            .Item("Rate") = m_GroupRate

        End With

        m_Row = Row

    End Sub

    ''' <summary>
    ''' Reads only the monster id, group id and rate; the monster name, level and items keep their
    ''' values. A null row just unbinds the group.
    ''' </summary>
    Public Sub CopyFrom(ByRef Row As DataRow)

        If Row IsNot Nothing Then

            With Row
                m_MonsterId = CLng(.Item("MonsterId"))
                m_Id = CLng(.Item("GroupId"))
                m_GroupRate = CDbl(.Item("Rate"))
            End With

        Else

            ' Do nothing

        End If

        m_Row = Row

    End Sub
    ''' <summary>
    ''' Each item appends its own row to DT and binds to it.
    ''' </summary>
    Public Sub CopyDropGroupItemsTo(ByRef DT As DataTable)

        Dim li As clsDropItem

        For Each li In m_DropItems

            li.CopyTo(DT)

        Next

    End Sub

End Class
