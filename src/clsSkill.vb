' Holds one skill as ordered key=value properties parsed from a line, moves it to and from a
' DataTable row, and encodes it as a skill_begin … skill_end line or as two packed forms. Values
' are ArrayLists whose element 0 is the position and element 1 the value, walked in position order
' by Encode and ApplyColumns. ApplyColumns shapes the table before CopyTo fills a row. CopyTo or
' CopyFrom stores the row's IntId as the unique number, and Refresh reads values back from the
' kept row.
Option Explicit On

Public Class clsSkill

    Private m_Values As New clsHash
    Private m_Row As DataRow
    Private m_Unique As Long

    ''' <summary>
    ''' Stays 0 until CopyTo or CopyFrom is given a row.
    ''' </summary>
    Public Function GetUnique() As Long
        GetUnique = m_Unique
    End Function

    Public Sub New(Optional ByVal SkillLine As String = "")
        Parse(SkillLine)
    End Sub

    Public Sub AddProperty(ByVal pStr As String)
        Try
            AddPropertyValue(m_Values, pStr)
        Catch
            ' A failing property is dropped, after a break where a debugger is attached; parsing
            ' continues.
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub

    Public Sub Parse(ByVal SkillLine As String)
        Dim Properties As ArrayList = GetProperties(SkillLine)
        ' After the properties are taken out, any leftover non-empty space-separated text means
        ' the line is malformed.
        Dim Rest As ArrayList = RemoveEmptyProperties(SplitString(RemoveProperties(SkillLine, Properties), " "))

        If Rest.Count <> 0 Then
            Log("Error: Line is not parsed correctly")
            Log("[" + SkillLine + "]")
            Log("Line skipped")
            Log("")
            ' A rejected line leaves the skill with no values.
            Exit Sub
        End If

        For Each Str As String In Properties
            AddProperty(Str)
        Next
    End Sub

    ''' <summary>
    ''' A Nothing row only sets the kept row, when SetRow is True; SetRow False fills a row without
    ''' binding the skill to it.
    ''' </summary>
    Public Sub CopyTo(ByRef Row As DataRow, Optional ByVal SetRow As Boolean = True)
        If Not Row Is Nothing Then
            Dim Enumerator As IDictionaryEnumerator
            Enumerator = m_Values.GetEnumerator

            Do While Enumerator.MoveNext
                Row.Item(Enumerator.Key) = CType(Enumerator.Value, ArrayList)(1)
            Loop

            ' IntId is expected to hold a number, as the auto-increment column from ApplyColumns
            ' supplies.
            m_Unique = CLng(Row("IntId"))
        End If

        If SetRow Then m_Row = Row
    End Sub

    Public Sub CopyFrom(ByRef Row As DataRow)
        m_Row = Row
        m_Unique = CLng(Row("IntId"))
        Refresh()
    End Sub

    Public Function EncodePCH() As String
        Dim pLine As String

        ' The line is skill_name, a tab-wrapped =, then the id and a trailing tab.
        pLine = CStr(GetV("skill_name"))
        pLine = pLine & vbTab & "=" & vbTab
        ' Packed id is 256 * skill_id + level, e.g. skill_id 3, level 2 gives 770. It stays unique
        ' only while level is below 256. A skill without skill_id, as in skillacquire.txt, takes the
        ' id skill_pch.txt gives its name.
        If KeyExist("skill_id") Then
            pLine = pLine & CStr(256 * CLng(GetV("skill_id")) + CLng(GetV("level"))) & vbTab
        Else
            pLine = pLine & CStr(GetSkillIdByName(CStr(GetV("skill_name")))) & vbTab
        End If

        EncodePCH = pLine
    End Function

    Public Function EncodePCH2() As String
        Dim pLine As String
        Dim x As Long

        ' Same packing as EncodePCH, e.g. skill_id 3 and level 2 give 770. Missing fields below
        ' fall back to 0, except abnormal_type, which falls back to -1.
        x = 256 * CLng(GetV("skill_id")) + CLng(GetV("level"))
        pLine = x & " "

        pLine = pLine + CStr(IIf(Me.KeyExist("cast_range"), GetV("cast_range"), 0)) + " "

        pLine = pLine + CStr(IIf(KeyExist("hp_consume"), GetV("hp_consume"), 0)) + " "
        'Skill consumes 2 different types of MP ???
        If KeyExist("mp_consume1") Then
            ' With both MP fields present, their values are summed into one figure.
            pLine = pLine + CStr(IIf(KeyExist("mp_consume2"), GetV("mp_consume1") + GetV("mp_consume2"), GetV("mp_consume1"))) + " "
        Else
            pLine = pLine + CStr(IIf(KeyExist("mp_consume2"), GetV("mp_consume2"), 0)) + " "
        End If
        ' Target type, attribute and abnormal type are written as the key the matching sk_ table
        ' holds for the text value.
        pLine = pLine + CStr(IIf(KeyExist("target_type"), sk_target_type.FindKeyByValue(GetV("target_type")), 0)) + " "
        pLine = pLine + CStr(IIf(KeyExist("effect_point"), GetV("effect_point"), 0)) + " "
        pLine = pLine + CStr(IIf(KeyExist("attribute"), sk_attribute.FindKeyByValue(GetV("attribute")), 0)) + " "
        pLine = pLine + CStr(IIf(KeyExist("abnormal_type"), sk_abnormal_type.FindKeyByValue(GetV("abnormal_type")), -1)) + " "
        pLine = pLine + CStr(IIf(KeyExist("abnormal_lv"), GetV("abnormal_lv"), 0)) + " "

        Dim reuse_delay As Double = CDbl(IIf(KeyExist("reuse_delay"), GetV("reuse_delay"), 0))
        Dim skill_hit_time As Double = CDbl(IIf(KeyExist("skill_hit_time"), GetV("skill_hit_time"), 0))
        Dim skill_hit_cancel_time As Double = CDbl(IIf(KeyExist("skill_hit_cancel_time"), GetV("skill_hit_cancel_time"), 0))

        ' Hit time is rounded up and the rest of the reuse delay follows: skill_hit_time 1.2 and
        ' reuse_delay 10 give 2 then 8, so the two fields add back to the delay.
        pLine = pLine & CStr(CLng(Math.Ceiling(skill_hit_time))) & " "
        pLine = pLine & CStr(CLng(reuse_delay - Math.Ceiling(skill_hit_time))) & " "

        pLine = pLine + CStr(IIf(KeyExist("is_magic"), GetV("is_magic"), 0)) + " "

        ' A fixed trailing field ends every line.
        pLine = pLine & "-12345 "

        Return pLine
    End Function





    Public Function Encode() As String
        Dim pLine As String = "skill_begin" + vbTab
        Dim Index As Long

        For Index = 1 To m_Values.Count()
            Dim Enumerator As IDictionaryEnumerator = m_Values.GetEnumerator

            Do While Enumerator.MoveNext
                If CType(Enumerator.Value, ArrayList)(0) = Index Then
                    ' Keys beginning with comment are written as their bare value, without key=.
                    If Left(CStr(Enumerator.Key), 7) = "comment" Then
                        pLine = pLine + (CType(Enumerator.Value, ArrayList)(1) & vbTab)
                        Exit Do
                    End If
                    pLine = pLine + (Enumerator.Key & "=" & CType(Enumerator.Value, ArrayList)(1) & vbTab)
                    Exit Do
                End If
            Loop

        Next Index

        pLine = pLine + "skill_end"
        ' Commas anywhere in the line become dots.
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
    ''' DoAll clears the columns and adds the hidden auto-incrementing IntId first; otherwise only
    ''' missing keys are added. Each column's type is the runtime type of its current value.
    ''' </summary>
    Public Sub ApplyColumns(ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)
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
                        Else
                            .Add(CStr(Enumerator.Key), CType(Enumerator.Value, ArrayList)(1).GetType())
                        End If

                        ' Positions are unique, so the scan stops at the first match.
                        Exit Do 'single match
                    End If
                Loop
            Next Index
        End With
    End Sub
    ''' <summary>
    ''' Passes every non-null cell except IntId back as a property; IntId is named here because this
    ''' class leaves that column editable.
    ''' </summary>
    Public Sub Refresh()
        Dim Col As DataColumn
        For Each Col In m_Row.Table.Columns
            If Not m_Row.IsNull(Col.ColumnName) Then
                If Col.ColumnName <> "IntId" Then
                    AddProperty(Col.ColumnName + "=" & m_Row.Item(Col.ColumnName))
                End If
            End If
        Next
    End Sub

End Class
