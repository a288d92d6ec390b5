''' <summary>
''' Holds one buy/sell entry made of an Id and a Tax, read from a text line or a grid row and
''' written back as "{Id;Tax}".
''' </summary>
Public Class clsBuySellItem
    Public m_Id As Long
    Public m_Tax As Long
    Public m_ItemName As String

    Public Sub New(ByVal pStr As String)
        Parse(pStr)
    End Sub

    Public Sub New(ByRef Row As DataRow)
        ' A Nothing row leaves Id and Tax at 0.
        If Row Is Nothing Then Exit Sub

        With Row
            m_Id = .Item("Id")
            m_Tax = .Item("Tax")
        End With
    End Sub

    Public Sub Parse(ByVal pStr As String)
        Dim pList As ArrayList = GetWords(pStr)
        ' Lines with fewer than two words leave both values at 0. Otherwise the first two words
        ' are converted implicitly, so "5 10" gives Id 5 and Tax 10.
        If pList.Count >= 2 Then
            m_Id = pList(0)
            m_Tax = pList(1)
        End If
    End Sub

    Public Sub CopyTo(ByRef DT As DataTable)
        If DT Is Nothing Then Exit Sub

        Dim Row As DataRow
        Row = DT.NewRow()

        With Row
            .Item("Id") = m_Id
            .Item("Tax") = m_Tax
            ' The name is resolved from the Id each time the item is copied, not taken from
            ' m_ItemName.
            .Item("Item Name") = GetItemNameById(m_Id)
        End With

        DT.Rows.Add(Row)
    End Sub

    Public Sub Write(ByRef SW As IO.StreamWriter)
        With SW
            .Write("{")
            .Write(m_Id & ";")
            .Write(m_Tax & "}")
        End With
    End Sub
End Class
