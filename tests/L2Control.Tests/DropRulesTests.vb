Imports System.Globalization
Imports System.Threading
''' <summary>
''' The drop-list rules the NPC window rests on: both list forms, the rate adjustments and decimal
''' marks.
''' </summary>
Public Class DropRulesTests
    ''' <summary>
    ''' This is the multi-group form: each group is {{items};group rate} and each item is
    ''' {name;min;max;rate}. The first group holds adena at rate 70; the second holds two items at
    ''' rate 5.
    ''' </summary>
    Private Const Multi As String = "{{{{[adena];3;7;100}};70};{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};5}}"

    ''' <summary>
    ''' A drop bound to rows of tables with the NPC window's drop columns.
    ''' </summary>
    Private Function Bound(ByVal pText As String) As clsDrop
        Dim pItems As New DataTable, pGroups As New DataTable
        ' The item table gets all nine columns; the group table gets the five without ItemId,
        ' Name, Min and Max.
        For Each pName As String In New String() {"MonsterId", "Monster", "Level", "GroupId", "ItemId", "Name", "Min", "Max", "Rate"}
            pItems.Columns.Add(pName)
            If pName <> "ItemId" AndAlso pName <> "Name" AndAlso pName <> "Min" AndAlso pName <> "Max" Then pGroups.Columns.Add(pName)
        Next
        Dim pDrop As New clsDrop(pText)
        pDrop.CopyDropGroupsTo(pGroups)
        pDrop.CopyDropGroupItemsTo(pItems)
        Return pDrop
    End Function

    <Fact>
    Public Sub BothListFormsParseAndEncodeBack()
        Dim pDrop As New clsDrop(Multi)
        Assert.True(pDrop.m_IsMultiGroup)
        Assert.Equal(2, pDrop.m_Groups.Count)
        ' GetDropGroup and FindItem count from 1, so group 2 is the second group and item 2 is
        ' "[leather_shirt]".
        Dim pGroup As clsDropGroup = pDrop.GetDropGroup(2)
        Assert.Equal(5.0, pGroup.m_GroupRate)
        Assert.Equal("[leather_shirt]", pGroup.FindItem(2).m_Name)
        Assert.Equal(Multi, pDrop.Encode)

        ' In the single-group form the items sit directly in the outer braces, with no group rate;
        ' decimal rates encode back unchanged.
        pDrop = New clsDrop("{{[adena];1;5;50};{[potion];2;3;0.5}}")
        Assert.False(pDrop.m_IsMultiGroup)
        Assert.Equal(2, pDrop.GetDropGroup(1).m_DropItems.Count)
        Assert.Equal("{{[adena];1;5;50};{[potion];2;3;0.5}}", pDrop.Encode)

        Assert.Equal("{}", New clsDrop("{}").Encode)
    End Sub

    <Fact>
    Public Sub AdjustRateMultipliesDividesAndLeavesAdenaAndZeroAlone()
        Dim pDrop As clsDrop = Bound("{{[adena];1;5;50};{[potion];2;3;3}}")
        pDrop.AdjustRate(2)
        ' A positive factor multiplies and a negative one divides by its size: 3 × 2 = 6, then 6 /
        ' 4 = 1.5. The adena rate of 50 is never changed.
        Assert.Equal("{{[adena];1;5;50};{[potion];2;3;6}}", pDrop.Encode)
        pDrop.AdjustRate(-4)
        Assert.Equal("{{[adena];1;5;50};{[potion];2;3;1.5}}", pDrop.Encode)
        pDrop.AdjustRate(0.05)
        ' A factor of 0.05 leaves the encoding unchanged.
        Assert.Equal("{{[adena];1;5;50};{[potion];2;3;1.5}}", pDrop.Encode)
    End Sub

    <Fact>
    Public Sub AdjustGroupRateScalesOnlyTheGroupRates()
        Dim pDrop As clsDrop = Bound(Multi)
        pDrop.AdjustGroupRate(-2)
        ' Only group rates change: 70 / 2 = 35 and 5 / 2 = 2.5; item rates stay the same.
        Assert.Equal("{{{{[adena];3;7;100}};35};{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};2.5}}", pDrop.Encode)
        pDrop.AdjustGroupRate(0)
        pDrop.AdjustGroupRate(4)
        ' A factor of 0 changes nothing; 4 then gives 35 × 4 = 140 and 2.5 × 4 = 10.
        Assert.Equal("{{{{[adena];3;7;100}};140};{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};10}}", pDrop.Encode)
    End Sub

    <Fact>
    Public Sub AdjustAdenaScalesOnlyAdena()
        Dim pDrop As clsDrop = Bound("{{[adena];100;150;50};{[potion];2;3;3}}")
        pDrop.AdjustAdena(-4)
        ' Adena min and max become whole numbers: 100 / 4 = 25 and 150 / 4 = 37.5, written as 38.
        Assert.Equal("{{[adena];25;38;50};{[potion];2;3;3}}", pDrop.Encode)
        pDrop.AdjustAdena(0)
        pDrop.AdjustAdena(2)
        ' The factor applies to the stored values 25 and 38, giving 50 and 76.
        Assert.Equal("{{[adena];50;76;50};{[potion];2;3;3}}", pDrop.Encode)
    End Sub

    <Fact>
    Public Sub AdjustMinMaxTakesEachFactorOnItsOwn()
        Dim pDrop As clsDrop = Bound("{{[adena];100;150;50};{[potion];4;6;3}}")
        pDrop.AdjustMinMax(0, -2)
        ' A min factor of 0 leaves min alone while max halves to 3, so max may end below min.
        Assert.Equal("{{[adena];100;150;50};{[potion];4;3;3}}", pDrop.Encode)
        pDrop.AdjustMinMax(3, 2)
        ' Min 4 × 3 = 12 and max 3 × 2 = 6; the adena entry is left alone.
        Assert.Equal("{{[adena];100;150;50};{[potion];12;6;3}}", pDrop.Encode)
    End Sub

    <Fact>
    Public Sub SetMaxRateScalesTheLargestRateAndLeavesRatesOfZero()
        Dim pGroup As clsDropGroup = New clsDrop("{{[adena];1;5;20};{[potion];2;3;10}}").GetDropGroup(1)
        pGroup.SetMaxRate(20)
        ' With rates 20 and 10, SetMaxRate(20) gives 10 and 5, keeping their ratio.
        Assert.Equal(New Double() {10, 5}, pGroup.m_DropItems.Cast(Of clsDropItem).Select(Function(i) i.m_Rate).ToArray)
        pGroup = New clsDrop("{{[adena];1;5;0}}").GetDropGroup(1)
        pGroup.SetMaxRate(20)
        Assert.Equal(0.0, DirectCast(pGroup.m_DropItems(0), clsDropItem).m_Rate)
    End Sub

    <Fact>
    Public Sub DecimalsReadAndWriteTheSameUnderACommaCulture()
        Dim pCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' de-DE writes decimals with a comma; the Finally puts back the thread's culture so later
        ' tests are not affected.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Assert.Equal(2.5, DbFloat("2,5"))
            Assert.Equal(2.5, DbFloat("2.5"))
            Dim pDrop As clsDrop = Bound("{{[potion];1;1;0.5}}")
            pDrop.AdjustRate(3)
            ' 0.5 × 3 is written as "1.5" with a point under the comma culture.
            Assert.Equal("{{[potion];1;1;1.5}}", pDrop.Encode)
        Finally
            Thread.CurrentThread.CurrentCulture = pCulture
        End Try
    End Sub
End Class
