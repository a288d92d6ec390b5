Option Strict Off
Option Explicit On
Imports System.Text.RegularExpressions
Module modData


    Function RemoveComments(ByVal pStr As String) As String
        Return Regex.Replace(pStr, "/\*.*?\*/", "", RegexOptions.Singleline)

    End Function

    Function FixDelimiters(ByRef pValue As String) As String
        Dim tmpStr As String
        tmpStr = RemoveComments(pValue)
        ' Order matters: tabs become spaces first, and only then can " = " collapse. For example
        ' "a<tab>=<tab>1" becomes "a = 1" and then "a=1", while "a =1" is left as it is.
        Do While tmpStr.IndexOf(" " + vbTab) > -1
            tmpStr = tmpStr.Replace(" " + vbTab, " ")
        Loop

        Do While tmpStr.IndexOf(vbTab + " ") > -1
            tmpStr = tmpStr.Replace(vbTab + " ", " ")
        Loop

        Do While tmpStr.IndexOf(vbTab + vbTab) > -1
            tmpStr = tmpStr.Replace(vbTab + vbTab, " ")
        Loop

        Do While tmpStr.IndexOf(vbTab) > -1
            tmpStr = tmpStr.Replace(vbTab, " ")
        Loop

        Do While tmpStr.IndexOf(" }") > -1
            tmpStr = tmpStr.Replace(" }", "}")
        Loop

        Do While tmpStr.IndexOf("{ ") > -1
            tmpStr = tmpStr.Replace("{ ", "{")
        Loop

        ' Replace makes one non-overlapping pass, so three spaces become two and the loop runs
        ' again until one remains.
        Do While tmpStr.IndexOf("  ") > -1
            tmpStr = tmpStr.Replace("  ", " ")
        Loop


        Do While tmpStr.IndexOf(" = ") > -1
            tmpStr = tmpStr.Replace(" = ", "=")
        Loop

        Do While tmpStr.IndexOf(vbCrLf + vbCrLf) > -1
            tmpStr = tmpStr.Replace(vbCrLf + vbCrLf, vbCrLf)
        Loop

        Return tmpStr
    End Function

    ''' <summary>
    ''' Builds a new list without blank or whitespace-only entries; the input list is left
    ''' unchanged.
    ''' </summary>
    Function RemoveEmptyProperties(ByRef Properties As ArrayList) As ArrayList
        Dim Prop As String
        Dim NewArray As New ArrayList

        For Each Prop In Properties
            If Prop.Trim.Length > 0 Then
                NewArray.Add(Prop)
            End If
        Next
        Return NewArray
    End Function
    Function RemoveProperties(ByVal pStr As String, ByRef Properties As ArrayList) As String
        Dim Prop As String, tmpStr As String
        tmpStr = pStr
        For Each Prop In Properties
            ' A property is removed only when spaces surround it. The space put back keeps the
            ' next token's leading space, so " a=1 b=2 " loses both tokens.
            tmpStr = tmpStr.Replace(" " & Prop & " ", " ")
        Next
        Return FixDelimiters(tmpStr).Trim
    End Function
    Function GetProperties(ByRef pStr As String) As ArrayList
        Dim Matches As MatchCollection
        Dim Match As Match
        Dim Exp As Regex
        Dim Properties As ArrayList = New ArrayList
        ' Each match is a maximal run of non-blank characters that holds an equals sign, so
        ' "{a=1}" is returned whole and a value containing spaces is cut at the first space.
        Exp = New Regex("\S+=\S+", RegexOptions.Singleline + RegexOptions.Compiled + RegexOptions.IgnoreCase)
        Matches = Exp.Matches(" " & pStr & " ")
        For Each Match In Matches
            Properties.Add(Match.Value)
        Next
        Return Properties
    End Function
    Function LoadSplitData(ByVal BlockStart As String, ByVal BlockEnd As String, ByRef pTargetArray As ArrayList, _
                           ByVal ClearArray As Boolean, ByRef pBuffer As String, _
                           Optional ByVal pTitle As String = "Parsing", _
                           Optional ByRef Progress As clsProg = Nothing, _
                           Optional ByVal bRemoveIndicators As Boolean = True) As Boolean
        Dim Matches As MatchCollection
        Dim Match As Match
        Dim Exp As Regex
        Dim tmpStr As String
        Dim tmpData As Object

        If ClearArray Then pTargetArray.Clear()
        ' The markers are used as regex patterns, and the lazy .+? ends each block at the first
        ' end marker after its start, so blocks do not nest.
        Exp = New Regex(BlockStart + ".+?" + BlockEnd, RegexOptions.Singleline + RegexOptions.Compiled + RegexOptions.IgnoreCase)
        Matches = Exp.Matches(pBuffer)
        If Not Progress Is Nothing Then
            With Progress
                .SetValue(0)
                ' Progress is measured in characters of the buffer, and each step passes the
                ' block's start offset.
                .SetMax(pBuffer.Length)
            End With
        End If
        For Each Match In Matches

            tmpStr = FixDelimiters(Match.Value)
            If bRemoveIndicators Then
                tmpStr = tmpStr.Replace(BlockEnd, "").Replace(BlockStart, "").Trim
            End If
            ' The padding lets the space-delimited search in RemoveProperties match the first and
            ' last token.
            tmpStr = " " & tmpStr & " "
            If BlockStart.StartsWith("npc_begin") Then
                tmpData = New clsNpcData(tmpStr)
            ElseIf BlockStart.StartsWith("item_begin") Then
                tmpData = New clsItem(tmpStr)
            ElseIf BlockStart.StartsWith("set_begin") Then
                tmpData = New clsSet(tmpStr)
            ElseIf BlockStart.StartsWith("skill_begin") Then
                tmpData = New clsSkill(tmpStr)
            ElseIf BlockStart.StartsWith("class") Then
                tmpData = New clsClass(tmpStr)
            ElseIf BlockStart.StartsWith("territory_begin") Then
                tmpData = New clsTerritory(tmpStr)
            ElseIf BlockStart.StartsWith("npcmaker_begin") Then
                tmpData = New clsNpcMaker(tmpStr)
            ElseIf BlockStart.StartsWith("parameter_define_begin") Then
                tmpData = New clsParameter(tmpStr)
            ElseIf BlockStart.StartsWith("property_define_begin") Then
                tmpData = New clsProperty(tmpStr)
            ElseIf BlockStart.StartsWith("handler") Then
                tmpData = New clsHandler(tmpStr)
            ElseIf BlockStart.StartsWith("variable_begin") Then
                tmpData = New clsVariables(tmpStr)
            ElseIf BlockStart.StartsWith("buyselllist_begin") Then
                tmpData = New clsBuySell(tmpStr)
            ElseIf BlockStart.StartsWith("telposlist_begin") Then
                tmpData = New clsTelPos(tmpStr)
            Else
                ' An unknown marker returns False on the first block, before anything is added; a
                ' buffer with no blocks at all returns True.
                Return False
            End If
            pTargetArray.Add(tmpData)
            If Not Progress Is Nothing Then
                With Progress
                    .SetInfo(pTitle & vbCrLf & "Current:" & pTargetArray.Count)
                    ' A False step ends parsing with False and leaves the objects already added in
                    ' the list.
                    If Not .PerformStep(Match.Index) Then Return False
                End With
            End If

        Next
        Return True
    End Function
End Module
