''' <summary>
''' Holds one teleport destination: name, X/Y/Z coordinates, adena cost and one more number. It is
''' read from a {"name";x;y;z;adena;n} entry or a grid row and written back in that entry form.
''' </summary>
Public Class clsTelPosLoc

    Public m_Location As String
    Public m_X As Long, m_Y As Long, m_Z As Long
    Public m_Adena As Long, m_Unk As Long

    Public Sub New(ByVal pStr As String)
        Parse(pStr)
    End Sub

    Public Sub New(ByRef Row As DataRow)
        If Row Is Nothing Then Exit Sub
        With Row
            ' These column names come from clsTelPos.CopyTo. Each cell value is converted
            ' implicitly to Long.
            m_Location = .Item("Location Name")
            m_X = .Item("Loc X")
            m_Y = .Item("Loc Y")
            m_Z = .Item("Loc Z")
            m_Adena = .Item("Adena")
            m_Unk = .Item("--")
        End With
    End Sub

    Public Sub Parse(ByVal pStr As String)
        ' Braces and quotes are stripped, so {"Town";1;2;3;100;0} becomes Town;1;2;3;100;0. With
        ' fewer than six fields, every member stays at its default.
        pStr = pStr.Replace("{", "").Replace("}", "").Replace("""", "").Trim
        Dim pList() As String = pStr.Split(";")
        If pList.Length < 6 Then Exit Sub
        m_Location = pList(0).Trim
        m_X = pList(1)
        m_Y = pList(2)
        m_Z = pList(3)
        m_Adena = pList(4)
        m_Unk = pList(5)
    End Sub

    Public Sub CopyTo(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub
        Dim DR As DataRow = DT.NewRow
        With DR
            .Item("Location Name") = m_Location
            .Item("Loc X") = m_X
            .Item("Loc Y") = m_Y
            .Item("Loc Z") = m_Z
            .Item("Adena") = m_Adena
            .Item("--") = m_Unk
        End With
        DT.Rows.Add(DR)
    End Sub

    Public Sub Write(ByRef SW As System.IO.StreamWriter)
        With SW
            .Write("{")
            ' The name is quoted again so the entry reads back through Parse unchanged.
            .Write("""" & m_Location & """" & ";")
            .Write(m_X & ";")
            .Write(m_Y & ";")
            .Write(m_Z & ";")
            .Write(m_Adena & ";")
            .Write(m_Unk)
            .Write("}")
        End With
    End Sub

End Class
