''' <summary>
''' Turns "key=value" text into entries of a clsHash, where each key maps to an ArrayList holding
''' its first-insertion position and a typed value, and fills the code-to-name tables for skill
''' values. AddPropertyValue splits the text with SplitPropertyString, lower-cases the key and turns
''' numeric text into a number. The sk_ tables are filled only by InitSkillLists.
''' </summary>
Module modValues

#Region " String Property Splitter "
    ''' <summary>
    ''' Gives its results through pLeft and pRight only; with no "=" in pStr, pRight keeps the value
    ''' it came in with.
    ''' </summary>
    Public Function SplitPropertyString(ByVal pStr As String, ByRef pLeft As String, ByRef pRight As String)
        Dim p() As String = Split(pStr, "=")
        If p.Length > 0 Then pLeft = p(0)
        If p.Length = 2 Then
            pRight = p(1)
        ElseIf p.Length > 2 Then
            ' Keeps everything after the first "=", so "a=b=c" gives pLeft "a" and pRight "b=c".
            pRight = pStr.Substring(pLeft.Length + 1)
        End If
    End Function
#End Region
#Region " Property Value Adder "
    Public Sub AddPropertyValue(ByRef Arr As clsHash, ByVal pStr As String)
        If pStr = "" Then Exit Sub
        ' pR starts as "", so text with no "=" is stored with an empty value.
        Dim pL As String, pR As Object = ""
        SplitPropertyString(pStr, pL, pR)
        pL = pL.Trim
        If Left(pStr, 2) = "/*" And Right(pStr, 2) = "*/" Then
            pL = "comment"
            pR = pStr
        End If
        pL = pL.ToLower
        Dim Param As New ArrayList

        If IsNumeric(pR) Then
            ' Text such as "1.5" goes to DbFloat, while "15" becomes a Long.
            If InStr(pR, ".") > 0 Or InStr(pR, ",") > 0 Then
                pR = DbFloat(pR)
            Else
                pR = CLng(pR)
            End If
        Else
            pR = CStr(pR).Trim
        End If
        ' A repeated key keeps its first position and only has its value replaced.
        If Arr.ContainsKey(pL) Then
            CType(Arr.Item(pL), ArrayList).Item(1) = pR
        Else
            ' Positions count from 1, so the first key added to an empty hash gets 1.
            Param.Add(Arr.Count + 1)
            Param.Add(pR)
            Arr.Add(pL, Param)
        End If
    End Sub
#End Region

#Region " Skill Value Lists "
    ''' <summary>
    ''' Each list maps a numeric code, the key written into a PCH2 line, to the value name as
    ''' skilldata.txt spells it. A code is the name's position in its list, from 0.
    ''' </summary>
    Public sk_target_type As New clsHash
    Public sk_attribute As New clsHash
    Public sk_abnormal_type As New clsHash

    Public Sub InitSkillLists()
        FillList(sk_target_type, New String() {"target", "self", "pet", "summon", "others", "enemy_only", "holything", "door_treasure", "item", "none"})
        FillList(sk_attribute, New String() {"attr_none", "attr_fire", "attr_water", "attr_wind", "attr_earth", "attr_holy", "attr_unholy"})
        FillList(sk_abnormal_type, New String() {"none", "pa_up", "pa_down", "pd_up", "pd_down", "ma_up", "ma_down", "md_up", "md_down", _
            "speed_up", "speed_down", "attack_time_up", "attack_time_down", "casting_time_up", "casting_time_down", _
            "hp_regen_up", "mp_regen_up", "poison", "bleeding", "stun", "sleep", "root", "silence", "paralyze"})
    End Sub

    Private Sub FillList(ByRef Arr As clsHash, ByVal pNames() As String)
        ' Clearing first means a repeated InitSkillLists call rebuilds each table rather than
        ' adding to it.
        Arr.Clear()
        For i As Long = 0 To pNames.Length - 1
            ' For example, sk_attribute code 1 maps to "attr_fire".
            Arr.Add(i, pNames(i))
        Next
    End Sub
#End Region

End Module
