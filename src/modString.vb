Imports System.Text.RegularExpressions
Module modString
    ''' <summary>
    ''' Splits at every occurrence of the whole delimiter and keeps empty pieces, so "a  b" split on
    ''' " " gives "a", "" and "b".
    ''' </summary>
    Function SplitString(ByVal pStr As String, ByVal pDelimiter As String) As ArrayList
        Return New ArrayList(Split(pStr, pDelimiter))
    End Function
    ''' <summary>
    ''' The words between white space and the characters : ; { }. "{57;0}" gives 57 and 0, and
    ''' "guard_npc : default_npc" gives guard_npc and default_npc.
    ''' </summary>
    Function GetWords(ByVal pStr As String) As ArrayList
        Dim pWords As New ArrayList
        For Each pWord As String In Regex.Split(pStr, "[\s:;{}]+")
            If pWord.Length > 0 Then pWords.Add(pWord)
        Next
        Return pWords
    End Function
    ''' <summary>
    ''' The text as a LIKE pattern reads it, letter for letter: quotes doubled and [ ] * % each in
    ''' brackets, so "[orc's]" gives "[[]orc''s[]]".
    ''' </summary>
    Function LikeText(ByVal pStr As String) As String
        Return Regex.Replace(pStr.Replace("'", "''"), "[\[\]*%]", "[$0]")
    End Function
End Module
