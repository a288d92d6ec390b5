Imports System.Text.RegularExpressions
Module modRegex
    ''' <summary>
    ''' Every match of the pattern, in order. "." does not cross a line end.
    ''' </summary>
    Function SplitRegex(ByVal pStr As String, ByVal pPattern As String) As ArrayList
        Dim pList As New ArrayList
        For Each pMatch As Match In Regex.Matches(pStr, pPattern)
            pList.Add(pMatch.Value)
        Next
        Return pList
    End Function
    ''' <summary>
    ''' The first block from pStart to the nearest pEnd, both words included, across lines; empty
    ''' when there is none.
    ''' </summary>
    Function GetBlock(ByVal pStr As String, ByVal pStart As String, ByVal pEnd As String) As String
        Return Regex.Match(pStr, Regex.Escape(pStart) & ".+?" & Regex.Escape(pEnd), RegexOptions.Singleline).Value
    End Function
    ''' <summary>
    ''' The signed whole numbers in order: "{-84000;150000}" gives -84000 and 150000.
    ''' </summary>
    Function GetNumbers(ByVal pStr As String) As ArrayList
        Dim pList As New ArrayList
        For Each pMatch As Match In Regex.Matches(pStr, "-?\d+")
            pList.Add(CLng(pMatch.Value))
        Next
        Return pList
    End Function
    ''' <summary>
    ''' The text with every pStart ... pEnd block taken out, across lines.
    ''' </summary>
    Function RemoveGroups(ByVal pStr As String, ByVal pStart As String, ByVal pEnd As String) As String
        Return Regex.Replace(pStr, Regex.Escape(pStart) & ".+?" & Regex.Escape(pEnd), "", RegexOptions.Singleline)
    End Function
    ''' <summary>
    ''' The first run of letters, digits and "_"; empty when there is none.
    ''' </summary>
    Function GetFirstWord(ByVal pStr As String) As String
        Return Regex.Match(pStr, "\w+").Value
    End Function
End Module
