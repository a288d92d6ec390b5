' Holds one set as ordered key=value properties and moves it between a tab-separated set_begin …
' set_end line and a DataTable row. Each stored value is an ArrayList whose element 0 is its
' position and element 1 its value, and Encode and ApplyColumns walk positions 1 to Count so lines
' and columns keep that order. ApplyColumns shapes the table before CopyTo fills a row, and CopyTo
' or CopyFrom must keep a row before GetUnique or Refresh read it. Slot keys get a companion
' read-only _Item column showing the name looked up for their id.
Option Explicit On

Public Class clsSet

    Private m_Values As New clsHash
    Private m_Row As DataRow

    ''' <summary>
    ''' Reads the first column of the kept row, which ApplyColumns with DoAll makes the IntId
    ''' counter.
    ''' </summary>
    Public Function GetUnique() As Long
        GetUnique = CLng(m_Row.Item(0))
    End Function

    Public Sub New(Optional ByVal SetLine As String = "")
        Parse(SetLine)
    End Sub

    Public Sub AddProperty(ByVal pStr As String)
        AddPropertyValue(m_Values, pStr)
    End Sub

    Public Sub Parse(ByVal SetLine As String)
        Dim Properties As ArrayList = GetProperties(SetLine)
        Dim Rest As ArrayList = SplitString(RemoveProperties(SetLine, Properties), vbTab)

        ' The first tab-separated piece left after the key=value properties are removed is stored
        ' as the id property.
        AddProperty("id=" & Rest(0))

        For Each Str As String In Properties
            AddProperty(Str)
        Next

    End Sub

    Public Sub CopyTo(ByRef Row As DataRow)
        Dim Enumerator As IDictionaryEnumerator
        Enumerator = m_Values.GetEnumerator

        Do While Enumerator.MoveNext
            ' Only keys that already have columns can be written, and the _Item column, when
            ' present, gets the name looked up for the numeric value.
            Row.Item(Enumerator.Key) = CType(Enumerator.Value, ArrayList)(1)
            If Row.Table.Columns.Contains(Enumerator.Key & "_Item") Then
                Row.Item(Enumerator.Key & "_Item") = GetItemNameById(CLng(CType(Enumerator.Value, ArrayList)(1)))
            End If
        Loop

        m_Row = Row
    End Sub

    Public Sub CopyFrom(ByRef Row As DataRow)
        m_Row = Row
        Refresh()
    End Sub

    Public Function Encode() As String
        Dim pLine As String = "set_begin" + vbTab
        Dim Index As Long

        ' The outer loop picks positions in order and the inner scan finds the entry holding that
        ' position, so output follows stored order at the cost of one full scan per property.
        For Index = 1 To m_Values.Count()
            Dim Enumerator As IDictionaryEnumerator = m_Values.GetEnumerator

            Do While Enumerator.MoveNext
                If CType(Enumerator.Value, ArrayList)(0) = Index Then
                    ' The id is written as a bare value, without its key.
                    If Enumerator.Key = "id" Then
                        pLine = pLine + (CType(Enumerator.Value, ArrayList)(1) & vbTab)
                        Exit Do
                    End If
                    pLine = pLine + (Enumerator.Key & "=" & CType(Enumerator.Value, ArrayList)(1) & vbTab)
                    Exit Do
                End If
            Loop

        Next Index

        pLine = pLine + "set_end"
        ' Every comma in the finished line, values included, becomes a dot.
        Return pLine.Replace(",", ".")
    End Function

    Public Function GetV(ByVal pKey As String)
        pKey = pKey.ToLower

        If m_Values.ContainsKey(pKey) Then
            Return CType(m_Values.Item(pKey), ArrayList)(1)
        End If
    End Function
    Public Function KeyExist(ByVal pKey As String)
        pKey = pKey.ToLower
        Return m_Values.ContainsKey(pKey)
    End Function
    Public Sub SetV(ByVal pKey As String, ByVal pValue As Object)
        pKey = pKey.ToLower

        If m_Values.ContainsKey(pKey) Then
            CType(m_Values.Item(pKey), ArrayList)(1) = pValue
        End If
    End Sub


    ''' <summary>
    ''' DoAll rebuilds the column set from scratch; otherwise only keys missing from it are added,
    ''' so several sets can widen one table.
    ''' </summary>
    Public Sub ApplyColumns(ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)
        With DC
            If DoAll Then
                .Clear()
                ' IntId numbers rows 1, 2, 3 and so on, is hidden from mapping and read-only,
                ' which later makes Refresh pass it over.
                .Add("IntId", GetType(Long))
                With .Item("IntId")
                    .ReadOnly = True
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                    .ColumnMapping = MappingType.Hidden
                End With
            End If

            Dim Index As Long
            Dim Enumerator As IDictionaryEnumerator
            For Index = 1 To m_Values.Count()
                Enumerator = m_Values.GetEnumerator

                Do While Enumerator.MoveNext
                    If CType(Enumerator.Value, ArrayList)(0) = Index Then

                        If Not DoAll Then
                            If Not .Contains(CStr(Enumerator.Key)) Then
                                .Add(CStr(Enumerator.Key), CType(Enumerator.Value, ArrayList)(1).GetType())
                            Else
                                Continue Do
                            End If

                            'ItemID dependency
                            Select Case Enumerator.Key
                                Case "slot_chest", "slot_legs", "slot_head", "slot_lhand", "slot_feet", "slot_gloves"
                                    ' Slot keys get a read-only string column for the item name,
                                    ' and the search moves on to the next position.
                                    .Add(CStr(Enumerator.Key) + "_Item", GetType(String)).ReadOnly = True
                                    Continue For
                                Case Else
                            End Select
                        Else
                            .Add(CStr(Enumerator.Key), CType(Enumerator.Value, ArrayList)(1).GetType())

                            'ItemID dependency
                            Select Case Enumerator.Key
                                Case "slot_chest", "slot_legs", "slot_head", "slot_lhand", "slot_feet", "slot_gloves"
                                    .Add(CStr(Enumerator.Key) + "_Item", GetType(String)).ReadOnly = True
                                    Continue For
                                Case Else
                            End Select
                        End If
                        Continue For 'single match
                    End If
                Loop
            Next Index
        End With
    End Sub
    ''' <summary>
    ''' With a column, only that edited cell is passed back to AddProperty and its _Item name
    ''' recomputed. Without one, every non-null editable cell is passed back and every non-null
    ''' _Item column recomputed from its id column, with ReadOnly lifted only for the moment of each
    ''' write.
    ''' </summary>
    Public Sub Refresh(Optional ByVal pCol As DataColumn = Nothing)
        If Not pCol Is Nothing Then
            If Not pCol.ReadOnly Then
                AddProperty(pCol.ColumnName + "=" & m_Row.Item(pCol.ColumnName))

                If pCol.Table.Columns.Contains(pCol.ColumnName + "_Item") Then
                    pCol.Table.Columns(pCol.ColumnName + "_Item").ReadOnly = False
                    m_Row.Item(pCol.ColumnName + "_Item") = GetItemNameById(CLng(m_Row.Item(pCol.ColumnName)))
                    pCol.Table.Columns(pCol.ColumnName + "_Item").ReadOnly = True
                End If
            End If
        Else
            Dim Col As DataColumn
            For Each Col In m_Row.Table.Columns
                If Not m_Row.IsNull(Col.ColumnName) Then
                    If Col.ReadOnly Then
                        If Col.ColumnName.EndsWith("_Item") Then
                            Col.ReadOnly = False
                            m_Row.Item(Col.ColumnName) = GetItemNameById(CLng(m_Row.Item(Col.ColumnName.Replace("_Item", ""))))
                            Col.ReadOnly = True
                        End If
                    Else
                        AddProperty(Col.ColumnName + "=" & m_Row.Item(Col.ColumnName))
                    End If
                End If
            Next
        End If
    End Sub

End Class
