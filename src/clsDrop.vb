''' <summary>
''' Holds a monster's drop table as a list of drop groups, parsed from a brace-delimited string and
''' encoded back into one. A multi-group string holds groups shaped like {{item;item};rate}.
''' Otherwise a flat list of {item} entries goes into one group. The monster id, name and level are
''' pushed down into each group, and the Adjust and Copy methods forward to every group. Encode
''' picks the nesting from m_IsMultiGroup.
''' </summary>
Public Class clsDrop
    Public m_Groups As New ArrayList
    Public m_IsMultiGroup As Boolean = False

    Public m_MonsterId As Long
    Public m_MonsterName As String
    Public m_MonsterLevel As Long
    Public Sub SetMonsterId(ByVal MonsterId As Long, ByVal Name As String, ByVal Level As Long)
        Dim Grp As clsDropGroup
        ' Existing groups are updated, and the stored values let AddDropGroup give the same
        ' monster data to groups added later.
        For Each Grp In m_Groups
            Grp.SetMonsterId(MonsterId, Name, Level)
        Next

        m_MonsterId = MonsterId
        m_MonsterName = Name
        m_MonsterLevel = Level
    End Sub

    Public Function GetDropGroup(ByVal Id As Long) As clsDropGroup
        Dim Grp As clsDropGroup
        ' Returns the first group whose id matches, or Nothing; FindGroup does the same.
        For Each Grp In m_Groups
            If Grp.m_Id = Id Then
                Return Grp
            End If
        Next

        Return Nothing
    End Function

    Public Sub New(ByVal pStr As String)
        Parse(pStr)
    End Sub

    Public Function AddDropGroup(ByRef pGroup As clsDropGroup) As clsDropGroup
        m_Groups.Add(pGroup)
        pGroup.SetMonsterId(m_MonsterId, m_MonsterName, m_MonsterLevel)
        ' Ids are 1-based positions at the time of adding: the third group added gets 3.
        pGroup.SetId(m_Groups.Count)

        Return pGroup
    End Function

    Public Sub Parse(ByVal pStr As String)
        Dim pList As ArrayList

        m_Groups.Clear()
        ' An empty string or "{}" leaves no groups.
        If pStr.Length > 0 And pStr <> "{}" Then
            ' Left and Right drop the first and last characters, which are the outer braces.
            pStr = Left(pStr, pStr.Length - 1)
            pStr = Right(pStr, pStr.Length - 1)

            ' The pattern looks for "{...}};rate}" pieces. For "{{{a};{b}};10};{{c}};20}}", the
            ' stripped text "{{{a};{b}};10};{{c}};20}" gives "{{{a};{b}};10}" and "{{c}};20}".
            pList = SplitRegex(pStr, "\{.+?}};.+?}")
            If pList.Count > 0 Then
                m_IsMultiGroup = True
                For Each pStr In pList
                    AddDropGroup(New clsDropGroup(pStr))
                Next
            Else
                ' In the flat form, "{{a};{b}}" is stripped to "{a};{b}", and each "{...}" piece
                ' becomes an item of one group created from empty text.
                pList = SplitRegex(pStr, "{.+?}")
                If pList.Count > 0 Then
                    Dim DropGroup As clsDropGroup = AddDropGroup(New clsDropGroup(""))

                    For Each pStr In pList
                        DropGroup.AddDropItem(New clsDropItem(pStr))
                    Next
                End If
            End If
        End If
    End Sub

    Public Function FindGroup(ByVal GroupId As Long) As clsDropGroup
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            If Grp.m_Id = GroupId Then
                Return Grp
            End If
        Next

        Return Nothing
    End Function

    Public Sub AdjustMinMax(ByVal Min As Single, ByVal Max As Single)
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            Grp.AdjustMinMax(Min, Max)
        Next
    End Sub

    Public Sub AdjustRate(ByVal Ammount As Single)
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            Grp.AdjustRate(Ammount)
        Next
    End Sub
    Public Sub AdjustGroupRate(ByVal Ammount As Single)
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            Grp.AdjustGroupRate(Ammount)
        Next
    End Sub

    Public Sub AdjustAdena(ByVal Ammount As Single)
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            Grp.AdjustAdena(Ammount)
        Next
    End Sub

    Public Function Encode() As String
        Dim pRes As String

        If m_IsMultiGroup Then
            pRes = "{"

            Dim Grp As clsDropGroup
            For Each Grp In m_Groups
                ' A group with items A and B and rate 10 encodes as "{{A;B};10}". Groups are
                ' joined by ";" inside one more pair of braces, which mirrors the parse form.
                pRes &= "{{"

                Dim pItem As clsDropItem
                For Each pItem In Grp.m_DropItems
                    pRes &= pItem.Encode
                    ' The last item is detected by reference, so no ";" follows it.
                    If pItem IsNot Grp.m_DropItems(Grp.m_DropItems.Count - 1) Then
                        pRes &= ";"
                    End If
                Next

                pRes &= "};" & Grp.m_GroupRate & "}"

                If Grp IsNot m_Groups(m_Groups.Count - 1) Then
                    pRes &= ";"
                End If
            Next

            pRes &= "}"
        Else
            ' The flat form writes only the items and leaves out group rates.
            pRes = "{"

            Dim Grp As clsDropGroup
            For Each Grp In m_Groups
                Dim pItem As clsDropItem
                For Each pItem In Grp.m_DropItems
                    pRes &= pItem.Encode
                    If pItem IsNot Grp.m_DropItems(Grp.m_DropItems.Count - 1) Then
                        pRes &= ";"
                    End If
                Next
            Next

            pRes &= "}"
        End If

        ' Commas become dots, so a value formatted under a comma-decimal culture, such as "0,5",
        ' is written as "0.5".
        Return pRes.Replace(",", ".")
    End Function


    Public Sub CopyDropGroupsTo(ByRef DT As DataTable)
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            Grp.CopyTo(DT)
        Next
    End Sub

    Public Sub CopyDropGroupItemsTo(ByRef DT As DataTable)
        Dim Grp As clsDropGroup
        For Each Grp In m_Groups
            Grp.CopyDropGroupItemsTo(DT)
        Next
    End Sub

End Class
