' Holds one item as a property table parsed from an item line, with lookups, text encoding and
' DataRow binding. Parse fills m_Values with type, id and name from the line's three bare tokens,
' then adds every key=value property. Each entry is an ArrayList whose Item(1) is the value and
' whose Item(0) Encode treats as a 1-based position. CopyTo and CopyFrom bind the item to a
' DataRow, and Refresh rebuilds the properties from that row.
Option Strict Off
Option Explicit On
Public Class clsItem

    Dim m_Values As New clsHash

    Dim m_Row As DataRow

    ''' <summary>
    ''' Returns the first column of the bound row, so a row must be bound.
    ''' </summary>
    Public Function GetUnique() As Long

        GetUnique = m_Row.Item(0)

    End Function

    Public Sub New(Optional ByVal ItemLine As String = "")

        Parse(ItemLine)

    End Sub

    Public Sub AddProperty(ByVal pStr As String)

        modValues.AddPropertyValue(m_Values, pStr)

    End Sub

    Public Sub Parse(ByVal ItemLine As String)

        Dim mProperty As String
        Dim mProperties As ArrayList

        Dim mSplit As ArrayList

        mProperties = modData.GetProperties(ItemLine)

        mSplit = modData.RemoveEmptyProperties(modString.SplitString(modData.RemoveProperties(ItemLine, mProperties), " "))

        ' After the key=value properties are removed, exactly three tokens must remain; otherwise
        ' the line is logged and the item stays empty.
        If mSplit.Count <> 3 Then

            LOG("Error: Line is not parsed correctly")
            LOG("[" & ItemLine & "]")
            LOG("Line skipped")
            LOG("")
            Exit Sub

        Else

            'Else continue parse item

        End If

        AddProperty("type=" & mSplit.Item(0))
        AddProperty("id=" & mSplit.Item(1))
        AddProperty("name=" & mSplit.Item(2))

        For Each mProperty In mProperties

            AddProperty(mProperty)

        Next

    End Sub

    ''' <summary>
    ''' Every key needs a column of the same name in Row. Item(1) of each entry is the value. With
    ''' SetRow False the item stays bound to the row it had.
    ''' </summary>
    Public Sub CopyTo(ByRef Row As DataRow, Optional ByVal SetRow As Boolean = True)

        Dim [mE] As IDictionaryEnumerator = m_Values.GetEnumerator()

        While [mE].MoveNext()

            Row.Item([mE].Key) = CType([mE].Value, ArrayList).Item(1)

        End While

        If SetRow Then m_Row = Row

    End Sub

    Public Sub CopyFrom(ByRef Row As DataRow)

        m_Row = Row
        Refresh()

    End Sub

    Public Function EncodePCH() As String

        Dim mStr As String
        mStr = GetV("name") & vbTab & "=" & vbTab
        ' The id is zero-padded to six digits behind a leading 1.
        mStr = mStr & "1" & Format(GetV("id"), "000000")

        EncodePCH = mStr

    End Function

    Public Function Encode() As String

        Dim mIdCount As Long
        Dim mStr As String
        Dim [mE] As IDictionaryEnumerator

        mStr = "item_begin" & vbTab
        ' For each position from 1 to Count, the whole table is scanned for the entry holding that
        ' position, so output follows insertion order rather than hash order.
        For mIdCount = 1 To m_Values.Count

            [mE] = m_Values.GetEnumerator()

            While [mE].MoveNext()

                If CType([mE].Value, ArrayList).Item(0) = mIdCount Then

                    ' Type, id and name are written as bare values; every other property is
                    ' written as key=value.
                    If [mE].Key = "type" Or _
                       [mE].Key = "id" Or _
                       [mE].Key = "name" Then

                        mStr += CType([mE].Value, ArrayList).Item(1) & vbTab

                    Else

                        mStr += [mE].Key & "=" & CType([mE].Value, ArrayList).Item(1) & vbTab

                    End If

                    Exit While

                Else

                    'Try next

                End If

            End While

        Next
        mStr += "item_end"

        ' Every comma in the result becomes a dot, so a value of 1,5 comes out as 1.5.
        Encode = mStr.Replace(",", ".")

    End Function

    Public Function GetV(ByVal pKey As String)

        ' Keys are looked up in lower case; GetV returns Nothing for a missing key.
        pKey = pKey.ToLower()

        If m_Values.ContainsKey(pKey) Then

            GetV = CType(m_Values.Item(pKey), ArrayList).Item(1)

        Else

            ' Not found key, do nothing

        End If

    End Function

    Public Function KeyExist(ByVal pKey As String)

        pKey = pKey.ToLower()

        KeyExist = m_Values.ContainsKey(pKey)

    End Function

    Public Sub SetV(ByVal pKey As String, ByVal pValue As Object)

        pKey = pKey.ToLower()

        ' Changes existing entries only and never adds a key.
        If m_Values.ContainsKey(pKey) Then

            CType(m_Values.Item(pKey), ArrayList).Item(1) = pValue

        Else

            ' Not found key, do nothing

        End If

    End Sub

    Public Sub ApplyColumns(ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)

        modDataTable.DoApplyColumns(m_Values, DC, DoAll)

    End Sub

    Public Sub Refresh()

        Dim mColumn As DataColumn

        For Each mColumn In m_Row.Table.Columns

            If Not m_Row.IsNull(mColumn.ColumnName) Then

                ' IntId is skipped; every other non-null column is passed to AddProperty as
                ' column=value.
                If mColumn.ColumnName = "IntId" Then

                    'Ignore

                Else

                    AddProperty(mColumn.ColumnName & "=" & m_Row.Item(mColumn.ColumnName))

                End If

            Else

                'Do nothing

            End If

        Next

    End Sub

End Class
