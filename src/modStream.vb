Module modStream
    Enum L2FileType
        L2FT_UNKNOWN
        L2FT_SKILLQCQUIRE
        L2FT_AI
        L2FT_ITEMDATA
        L2FT_SKILLDATA
        L2FT_NPCDATA
        L2FT_TERRITORYDATA
    End Enum

    Sub AddTabs(ByRef SW As IO.StreamWriter, ByVal Count As Long)
        SW.Write(New String(vbTab, Count))
    End Sub

    ''' <summary>
    ''' The whole text of a script file, its encoding taken from the byte order mark. Line ends are
    ''' kept as they are.
    ''' </summary>
    Function GetFileBuffer(ByVal Filename As String) As String
        Return IO.File.ReadAllText(Filename)
    End Function

    Function GetFileLines(ByVal Filename As String) As Collection
        Return ToCollection(New ArrayList(IO.File.ReadAllLines(Filename)))
    End Function

    ''' <summary>
    ''' Tells the kind of script file from its first word: npc_begin, item_begin, skill_begin,
    ''' territory_begin; class or SharedFactoryVersion for ai.obj; any other ..._begin, such as
    ''' fighter_begin, for skillacquire.txt.
    ''' </summary>
    Function GetL2FileType(ByVal Filename As String) As L2FileType
        Dim pWord As String = GetFirstWord(GetFileBuffer(Filename))
        Select Case pWord
            Case "npc_begin"
                Return L2FileType.L2FT_NPCDATA
            Case "item_begin"
                Return L2FileType.L2FT_ITEMDATA
            Case "skill_begin"
                Return L2FileType.L2FT_SKILLDATA
            Case "territory_begin"
                Return L2FileType.L2FT_TERRITORYDATA
            Case "class", "SharedFactoryVersion"
                Return L2FileType.L2FT_AI
        End Select
        If pWord.EndsWith("_begin") Then Return L2FileType.L2FT_SKILLQCQUIRE
        Return L2FileType.L2FT_UNKNOWN
    End Function
End Module
