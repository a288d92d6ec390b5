''' <summary>
''' Holds one NPC record as ordered key/value properties, parsed from a text line or read back from
''' a DataRow, and keeps three drop lists in step with those properties. Parse and CopyFrom both
''' fill m_Values through AddProperty and then call LoadDrops, which parses the drop-list properties
''' into the clsDrop objects. The Adjust methods change a clsDrop or a numeric property, then write
''' the result back into m_Values and into the bound m_Row. A row must therefore be bound by CopyTo
''' or CopyFrom first. Encode turns the properties back into one tab-separated line.
''' </summary>
Public Class clsNpcData
    ''' <summary>
    ''' Each entry is read here as an ArrayList: item 0 is the property's position, from 1 to Count,
    ''' and item 1 is its value. Encode and ApplyColumns rely on these positions to keep the order.
    ''' </summary>
    Dim m_Values As New clsHash
    Public m_NormalDrops As New clsDrop("")
    Public m_AdditionalDrops As New clsDrop("")
    Public m_SpoilDrops As New clsDrop("")
    ''' <summary>
    ''' Row bound by CopyTo or CopyFrom; the Adjust and Update methods write into it.
    ''' </summary>
    Private m_Row As DataRow
    ''' <summary>
    ''' IntId of the bound row, set by CopyTo and CopyFrom.
    ''' </summary>
    Private m_Unique As Long
    Public Function GetUnique() As Long
        Return Me.m_Unique
    End Function
    Public Function GetId() As Long
        ' Gives 0 when no id property was loaded, because GetV then returns Nothing.
        Return Me.GetV("Id")
    End Function
    Sub New(Optional ByVal NpcLine As String = "")
        Parse(NpcLine)
    End Sub
    ''' <summary>
    ''' Single entry point for storing values, used by both Parse and CopyFrom.
    ''' </summary>
    Sub AddProperty(ByVal pStr As String)
        modValues.AddPropertyValue(Me.m_Values, pStr)
    End Sub
    Sub Parse(ByVal NpcLine As String)
        Dim tmp As String
        ' Properties are taken out first. The remaining words, without empty entries, must be
        ' exactly three; any other count logs the line and returns with no values and no drops
        ' loaded.
        Dim Properties As ArrayList = modData.GetProperties(NpcLine)
        Dim Remainder As String = modData.RemoveProperties(NpcLine, Properties)
        Dim Words As ArrayList = modString.SplitString(Remainder, " ")
        Dim Fields As ArrayList = modData.RemoveEmptyProperties(Words)
        'type
        If Not Fields.Count = 3 Then
            modLog.Log("Error: Line is not parsed correctly")
            modLog.Log("[" & NpcLine & "]")
            modLog.Log("Line skipped")
            modLog.Log("")
            Exit Sub
        End If
        ' The three plain fields are stored as type, id and name before the other properties.
        AddProperty("type=" & Fields.Item(0))
        AddProperty("id=" & Fields.Item(1))
        AddProperty("name=" & Fields.Item(2))

        For Each tmp In Properties
            AddProperty(tmp)
        Next

        ' Drops are parsed only after every property is stored, because LoadDrops reads the list
        ' texts and the id, name and level from m_Values.
        LoadDrops()
    End Sub
    ''' <summary>
    ''' Builds the name, a tab, =, a tab, then 1 followed by the id in the 000000 pattern; for a
    ''' numeric id of 20 the code part is 1000020.
    ''' </summary>
    Function EncodePCH() As String
        Dim o As String = Me.GetV("name") & vbTab & "=" & vbTab
        o += "1" & Format(Me.GetV("id"), "000000")
        Return o
    End Function
    ''' <summary>
    ''' UpdateDrops(True) first folds drop changes into the list properties and the bound row. The
    ''' outer loop walks positions 1 to Count and scans for the entry holding each position, so
    ''' output follows position order. Type, id and name are written as bare values and every other
    ''' key as key=value, all tab-separated between npc_begin and npc_end.
    ''' </summary>
    Function Encode() As String
        Me.UpdateDrops(True)
        Dim r As String
        Dim i As Long
        r = "npc_begin" & ControlChars.Tab
        For i = 1 To Me.m_Values.Count
            Dim k As IDictionaryEnumerator = Me.m_Values.GetEnumerator
            While k.MoveNext()
                If CType(k.Value, ArrayList).Item(0) = i Then
                    If k.Key = "type" Or k.Key = "id" Or k.Key = "name" Then
                        r += CType(k.Value, ArrayList).Item(1) & ControlChars.Tab
                        Exit While
                    End If
                    r += k.Key & "=" & CType(k.Value, ArrayList).Item(1) & ControlChars.Tab
                    Exit While
                End If
            End While
        Next
        r += "npc_end"
        ' Every comma in the finished line becomes a period, including any inside list texts.
        Return r.Replace(",", ".")
    End Function
    ''' <summary>
    ''' Keys are matched in lower case; a missing key falls through and returns Nothing, which
    ''' IsEqual treats as absent.
    ''' </summary>
    Function GetV(ByVal pKey As String) As Object
        pKey = pKey.ToLower
        Dim aList As ArrayList
        If Me.m_Values.ContainsKey(pKey) Then
            aList = Me.m_Values.Item(pKey)
            Return aList.Item(1)
        End If
    End Function
    Function KeyExist(ByVal pKey As String)
        pKey = pKey.ToLower
        Return Me.m_Values.ContainsKey(pKey)
    End Function
    ''' <summary>
    ''' Only changes an existing key. Setting a key that was never loaded does nothing, so new
    ''' properties must come through AddProperty.
    ''' </summary>
    Sub SetV(ByVal pKey As String, ByVal pValue As Object)
        pKey = pKey.ToLower
        Dim aList As ArrayList
        If Me.m_Values.ContainsKey(pKey) Then
            aList = Me.m_Values.Item(pKey)
            aList.Item(1) = pValue
        End If
    End Sub
    ''' <summary>
    ''' With DoAll, the columns are cleared and rebuilt: first an auto-numbered IntId starting at 1,
    ''' then one column per property in position order, typed by the value's run-time type. Without
    ''' DoAll, only columns the table lacks are added, so NPCs with different properties can share
    ''' one table.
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
    ''' <summary>
    ''' Amounts above 1 multiply and amounts below -1 divide by the absolute value. Zero returns at
    ''' once, and values between -1 and 1 leave the rate unscaled but still rounded. With a rate of
    ''' 1.5, an amount of 3 gives 4.5 and an amount of -2 gives 0.75.
    ''' </summary>
    Sub AdjustXP(ByVal Ammount As Single)
        If Ammount = 0 Then Exit Sub
        Dim V As Double = Me.GetV("acquire_exp_rate")
        If Ammount > 1 Then
            V *= Ammount
        ElseIf Ammount < -1 Then
            V /= Math.Abs(Ammount)
        End If
        ' Rounds to three decimals through the 0.000 text, then back to a number with
        ' modMath.DbFloat. The result goes to both m_Values and the bound row, so m_Row must be
        ' set.
        V = modMath.DbFloat(Format(V, "0.000"))
        Me.SetV("acquire_exp_rate", V)
        Me.m_Row("acquire_exp_rate") = V
    End Sub
    ''' <summary>
    ''' Same scaling and rounding as AdjustXP, applied to acquire_sp.
    ''' </summary>
    Sub AdjustSP(ByVal Ammount As Single)
        If Ammount = 0 Then Exit Sub
        Dim V As Double = Me.GetV("acquire_sp")
        If Ammount > 1 Then
            V *= Ammount
        ElseIf Ammount < -1 Then
            V /= Math.Abs(Ammount)
        End If
        V = modMath.DbFloat(Format(V, "0.000"))
        Me.SetV("acquire_sp", V)
        Me.m_Row("acquire_sp") = V
    End Sub
    ''' <summary>
    ''' Each drop object is changed whether or not its list property exists, but only an existing
    ''' property and its row cell receive the re-encoded text.
    ''' </summary>
    Sub AdjustAdena(ByVal Ammount As Single)
        If Ammount = 0 Then Exit Sub
        Me.m_AdditionalDrops.AdjustAdena(Ammount)
        If Me.KeyExist("additional_make_multi_list") Then
            Me.SetV("additional_make_multi_list", m_AdditionalDrops.Encode)
            Me.m_Row("additional_make_multi_list") = Me.GetV("additional_make_multi_list")
        End If
        Me.m_NormalDrops.AdjustAdena(Ammount)
        If Me.KeyExist("additional_make_list") Then
            Me.SetV("additional_make_list", Me.m_NormalDrops.Encode)
            Me.m_Row("additional_make_list") = Me.GetV("additional_make_list")
        End If
    End Sub
    ''' <summary>
    ''' The multi list changes group rates while the normal list changes item rates; both are then
    ''' written back as in AdjustAdena.
    ''' </summary>
    Sub AdjustDrops(ByVal Ammount As Single)
        If Ammount = 0 Then Exit Sub

        m_AdditionalDrops.AdjustGroupRate(Ammount)
        If Me.KeyExist("additional_make_multi_list") Then
            Me.SetV("additional_make_multi_list", m_AdditionalDrops.Encode)
            Me.m_Row("additional_make_multi_list") = Me.GetV("additional_make_multi_list")
        End If
        m_NormalDrops.AdjustRate(Ammount)
        If Me.KeyExist("additional_make_list") Then
            Me.SetV("additional_make_list", Me.m_NormalDrops.Encode)
            Me.m_Row("additional_make_list") = Me.GetV("additional_make_list")
        End If
    End Sub
    Sub AdjustSpoil(ByVal Ammount As Single)
        If Ammount = 0 Then Exit Sub
        Me.m_SpoilDrops.AdjustRate(Ammount)
        If Me.KeyExist("corpse_make_list") Then
            Me.SetV("corpse_make_list", Me.m_SpoilDrops.Encode)
            Me.m_Row("corpse_make_list") = Me.GetV("corpse_make_list")
        End If
    End Sub
    ''' <summary>
    ''' Skips only when both limits are zero; if one limit is zero and the other is set,
    ''' AdjustMinMax is still called on both lists.
    ''' </summary>
    Sub AdjustDropsMinMax(ByVal Min As Single, ByVal Max As Single)
        If Min = 0 And Max = 0 Then Exit Sub

        m_AdditionalDrops.AdjustMinMax(Min, Max)
        If Me.KeyExist("additional_make_multi_list") Then
            Me.SetV("additional_make_multi_list", m_AdditionalDrops.Encode)
            Me.m_Row("additional_make_multi_list") = Me.GetV("additional_make_multi_list")
        End If
        m_NormalDrops.AdjustMinMax(Min, Max)
        If Me.KeyExist("additional_make_list") Then
            Me.SetV("additional_make_list", Me.m_NormalDrops.Encode)
            Me.m_Row("additional_make_list") = Me.GetV("additional_make_list")
        End If
    End Sub
    Sub AdjustSpoilMinMax(ByVal Min As Single, ByVal Max As Single)
        If Min = 0 And Max = 0 Then Exit Sub
        Me.m_SpoilDrops.AdjustMinMax(Min, Max)
        If Me.KeyExist("corpse_make_list") Then
            Me.SetV("corpse_make_list", Me.m_SpoilDrops.Encode)
            Me.m_Row("corpse_make_list") = Me.GetV("corpse_make_list")
        End If
    End Sub
    ''' <summary>
    ''' Re-encodes all three drop lists into their properties. With bUpdateRow False the bound row
    ''' is left alone, which Refresh uses before it copies every value at once.
    ''' </summary>
    Sub UpdateDrops(Optional ByVal bUpdateRow As Boolean = True)
        UpdateADrops(bUpdateRow)
        UpdateNDrops(bUpdateRow)
        UpdateSDrops(bUpdateRow)
    End Sub
    Sub UpdateADrops(Optional ByVal bUpdateRow As Boolean = True)
        If Me.KeyExist("additional_make_multi_list") Then
            Dim Text As String = Me.m_AdditionalDrops.Encode
            Me.SetV("additional_make_multi_list", Text)
            If bUpdateRow Then Me.m_Row("additional_make_multi_list") = Text
        End If
    End Sub
    Sub UpdateNDrops(Optional ByVal bUpdateRow As Boolean = True)
        If Me.KeyExist("additional_make_list") Then
            Dim Text As String = Me.m_NormalDrops.Encode
            Me.SetV("additional_make_list", Text)
            If bUpdateRow Then Me.m_Row("additional_make_list") = Text
        End If
    End Sub
    Sub UpdateSDrops(Optional ByVal bUpdateRow As Boolean = True)
        If Me.KeyExist("corpse_make_list") Then
            Dim Text As String = Me.m_SpoilDrops.Encode
            Me.SetV("corpse_make_list", Text)
            If bUpdateRow Then Me.m_Row("corpse_make_list") = Text
        End If
    End Sub
    ''' <summary>
    ''' Each list is parsed only if its property exists, and its clsDrop first receives the NPC's
    ''' id, name and level. A drop object with no list property stays as constructed.
    ''' </summary>
    Sub LoadDrops()
        Dim Text As String
        If Me.KeyExist("additional_make_multi_list") Then
            Text = Me.GetV("additional_make_multi_list")
            Me.m_AdditionalDrops.SetMonsterId(Me.GetV("id"), Me.GetV("name"), Me.GetV("level"))
            Me.m_AdditionalDrops.Parse(Text)
        End If
        If Me.KeyExist("additional_make_list") Then
            Text = Me.GetV("additional_make_list")
            Me.m_NormalDrops.SetMonsterId(Me.GetV("id"), Me.GetV("name"), Me.GetV("level"))
            Me.m_NormalDrops.Parse(Text)
        End If
        If Me.KeyExist("corpse_make_list") Then
            Text = Me.GetV("corpse_make_list")
            Me.m_SpoilDrops.SetMonsterId(Me.GetV("id"), Me.GetV("name"), Me.GetV("level"))
            Me.m_SpoilDrops.Parse(Text)
        End If
    End Sub
    ''' <summary>
    ''' These Copy methods pass tables straight to the matching clsDrop; spoil is copied as items
    ''' only.
    ''' </summary>
    Sub CopyADropGroupsTo(ByRef DT As DataTable)
        Me.m_AdditionalDrops.CopyDropGroupsTo(DT)
    End Sub
    Sub CopyADropGroupItemsTo(ByRef DT As DataTable)
        Me.m_AdditionalDrops.CopyDropGroupItemsTo(DT)
    End Sub
    Sub CopyNDropGroupsTo(ByRef DT As DataTable)
        Me.m_NormalDrops.CopyDropGroupsTo(DT)
    End Sub
    Sub CopyNDropGroupItemsTo(ByRef DT As DataTable)
        Me.m_NormalDrops.CopyDropGroupItemsTo(DT)
    End Sub
    Sub CopySpoilItemsTo(ByRef DT As DataTable)
        Me.m_SpoilDrops.CopyDropGroupItemsTo(DT)
    End Sub
    ''' <summary>
    ''' Writes every property into the column of the same name, so the table needs those columns, as
    ''' ApplyColumns makes them, and records the row's IntId. With SetRow the row becomes m_Row even
    ''' when it is Nothing.
    ''' </summary>
    Sub CopyTo(ByRef Row As DataRow, Optional ByVal SetRow As Boolean = True)
        If Not Row Is Nothing Then
            With Me.m_Values.GetEnumerator
                While .MoveNext
                    Row(.Key) = CType(.Value, ArrayList).Item(1)
                End While
            End With
            Me.m_Unique = Row("IntId")
        End If
        If SetRow Then Me.m_Row = Row
    End Sub
    ''' <summary>
    ''' Binds the row and reads its values back. Null cells and IntId are skipped.
    ''' </summary>
    Sub CopyFrom(ByRef Row As DataRow)
        Me.m_Row = Row
        Me.m_Unique = Row("IntId")
        Dim aD As DataColumn
        For Each aD In Me.m_Row.Table.Columns
            If Not Me.m_Row.IsNull(aD.ColumnName) Then
                ' Each cell goes through AddProperty as a key=value string, the same way Parse
                ' stores a line's properties.
                If aD.ColumnName <> "IntId" Then Me.AddProperty(aD.ColumnName & "=" & Me.m_Row.Item(aD.ColumnName))
            End If
        Next
        ' Drop objects are rebuilt from the row's list texts.
        LoadDrops()
    End Sub
    ''' <summary>
    ''' Pushes drop changes into m_Values without touching the row, then CopyTo writes every value
    ''' into the bound row and keeps it bound.
    ''' </summary>
    Sub Refresh()
        Me.UpdateDrops(False)
        CopyTo(Me.m_Row)
    End Sub
    ''' <summary>
    ''' Compares only the set of keys, not their values: each side's keys must give a non-Nothing
    ''' value on the other side. Two NPCs with the same keys and different values count as equal
    ''' here.
    ''' </summary>
    Function IsEqual(ByRef pNpc As clsNpcData) As Boolean
        With Me.m_Values.GetEnumerator
            While .MoveNext
                If pNpc.GetV(.Key) Is Nothing Then
                    Return False
                End If
            End While
        End With
        With pNpc.m_Values.GetEnumerator
            While .MoveNext
                If Me.GetV(.Key) Is Nothing Then
                    Return False
                End If
            End While
        End With
        Return True
    End Function
End Class
