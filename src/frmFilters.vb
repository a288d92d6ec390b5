''' <summary>
''' Builds a filter panel at run time for a DataView given through SetView. Callers then add
''' controls with AddText, AddCHK and AddCLB, which stack them downward using CurHeight, and each
''' control's Tag holds the column it filters. Any change to a control makes FilterData rebuild the
''' RowFilter from all controls and show the matching row count after the form's Tag in the caption.
''' SetView must come before AddCLB, because the list values are read from m_DV.
''' </summary>
Public Class frmFilters
    Inherits System.Windows.Forms.Form
    Public m_DV As DataView
    ''' <summary>
    ''' Next free top position in pixels; each Add call moves it down by its control's height plus a
    ''' gap (label 15, text box or check box 23, list pHeight + 3).
    ''' </summary>
    Private CurHeight As Long = 27

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


#End Region

    Public Sub SetView(ByRef DV As DataView)
        m_DV = DV
    End Sub
    Private Sub AddLabel(ByVal pText As String)
        Dim L As New Label
        With L
            .Top = CurHeight
            .Left = 5
            .Height = 12
            ' Width is taken from the form at the time of the call, leaving 25 pixels on the
            ' right; later resizing does not refit the control.
            .Width = Me.Width - .Left - 25
            .Visible = True
            .Text = pText
        End With
        Me.Controls.Add(L)
        CurHeight = CurHeight + 15
    End Sub

    Public Sub AddText(ByVal Caption As String, ByVal pField As String)
        AddLabel(Caption)
        Dim T As New TextBox
        With T
            .Top = CurHeight
            .Left = 5
            .Height = 20
            .Width = Me.Width - .Left - 25
            .Visible = True
            .Tag = pField
            AddHandler .TextChanged, AddressOf TextBoxTextChanged
        End With
        Me.Controls.Add(T)
        CurHeight = CurHeight + 23
    End Sub
    Public Sub AddCHK(ByVal Caption As String, ByVal pField As String)
        Dim C As New CheckBox
        With C
            ' Indeterminate adds no condition, Checked adds "column <> 0", Unchecked adds "column
            ' = 0".
            .ThreeState = True
            .Top = CurHeight
            .Left = 5
            .Height = 20
            .Width = Me.Width - .Left - 25
            .Visible = True
            .Tag = pField
            .Text = Caption
            .CheckState = CheckState.Indeterminate
            AddHandler .CheckStateChanged, AddressOf CheckBox_CheckedChanged
        End With
        Me.Controls.Add(C)
        CurHeight = CurHeight + 23
    End Sub
    Public Sub AddCLB(ByVal Caption As String, ByVal pField As String, Optional ByVal pHeight As Long = 100, Optional ByVal pFormat As String = "")
        AddLabel(Caption)
        Dim CB As New CheckedListBox
        ' The items are the column's distinct values as strings, so Sort orders them as text:
        ' values 1, 2 and 10 appear as "1", "10", "2".
        Dim AL As ArrayList = GetFilterItems(pField, pFormat)
        AL.Sort()
        With CB
            .CheckOnClick = True
            .Top = CurHeight
            .Left = 5
            .Height = pHeight
            .Width = Me.Width - .Left - 25
            .Visible = True
            .Tag = pField
            .IntegralHeight = False
            ' The filter refreshes on a left mouse-up, by which time CheckOnClick has updated
            ' CheckedItems; keyboard toggles do not refilter by themselves.
            AddHandler .MouseUp, AddressOf MouseUpHandler
            .DataSource = AL
        End With
        Me.Controls.Add(CB)
        CurHeight = CurHeight + pHeight + 3
    End Sub
    Private Function GetFilterItems(ByVal pField As String, Optional ByVal pFormat As String = "") As ArrayList
        Dim DR As DataRow
        Dim AL As New ArrayList
        Dim Item As String
        ' A column not in the table gives an empty list.
        If m_DV.Table.Columns.Contains(pField) Then
            For Each DR In m_DV.Table.Rows
                ' A row deleted in the grid stays in Rows until AcceptChanges, and cannot be read.
                If DR.RowState = DataRowState.Deleted Then Continue For
                If DR.IsNull(pField) = False Then
                    If pFormat.Length = 0 Then
                        Item = DR.Item(pField)
                    Else
                        Item = Format(DR.Item(pField), pFormat)
                    End If
                    ' Duplicates are found after formatting, so values that format alike appear
                    ' once.
                    If AL.Contains(Item) = False Then
                        AL.Add(Item)
                    End If
                End If
            Next
        End If
        Return AL
    End Function
    Private Sub MouseUpHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Call FilterData()
        End If
    End Sub
    Private Sub TextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Call FilterData()
    End Sub
    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call FilterData()
    End Sub
    ''' <summary>
    ''' Joins conditions with AND, and the checked items of one list with OR, e.g. "(name LIKE
    ''' '%orc%') AND (level = '1' OR level = '2' )". Single quotes in values are doubled, and typed
    ''' text matches letter for letter. With no conditions the filter is cleared.
    ''' </summary>
    Private Sub FilterData()
        Dim C As Control
        Dim sFilter As String, sTMP As String
        ' Controls are visited in the order added; labels and any other control types fall through
        ' the Select Case and add nothing.
        For Each C In Me.Controls
            Select Case C.GetType.ToString
                Case GetType(CheckBox).ToString
                    With DirectCast(C, CheckBox)
                        Select Case .CheckState
                            Case CheckState.Checked
                                If sFilter <> "" Then sFilter = sFilter + " AND "
                                sFilter = sFilter + "(" & C.Tag & " <> 0)"
                            Case CheckState.Unchecked
                                If sFilter <> "" Then sFilter = sFilter + " AND "
                                sFilter = sFilter + "(" & C.Tag & " = 0)"
                        End Select
                    End With
                Case GetType(TextBox).ToString
                    With DirectCast(C, TextBox)
                        If .Text <> "" Then
                            If sFilter <> "" Then sFilter = sFilter + " AND "
                            sFilter = sFilter + "(" & C.Tag & " LIKE '%" & LikeText(.Text) & "%')"
                        End If
                    End With
                Case GetType(CheckedListBox).ToString
                    With DirectCast(C, CheckedListBox)
                        Dim o As Object
                        For Each o In .CheckedItems
                            ' List items are distinct, so only the first checked item equals
                            ' CheckedItems(0); it opens the bracket, and the rest join with OR.
                            If .CheckedItems.Item(0) = o Then
                                sTMP = sTMP & "(" & C.Tag & " = '" & CStr(o).Replace("'", "''") & "'"
                            Else
                                sTMP = sTMP & " OR " & C.Tag & " = '" & CStr(o).Replace("'", "''") & "'"
                            End If
                        Next
                        If sTMP <> "" Then
                            sTMP = sTMP & " )"
                            If sFilter <> "" Then
                                sFilter = sFilter & " AND " & sTMP
                            Else
                                sFilter = sTMP
                            End If
                            ' Reset so the next list starts its own bracketed group.
                            sTMP = ""
                        End If
                    End With
            End Select
        Next
        ' A filter expression the DataView rejects is logged instead of raised.
        Try
            m_DV.RowFilter = sFilter
        Catch
            modLog.Log("Filters Error")
        End Try
        ' m_DV.Count is the number of rows passing the filter.
        Me.Text = Me.Tag & " Count:" & m_DV.Count
    End Sub

    ''' <summary>
    ''' Sets every filter control back to empty, which clears the view's filter.
    ''' </summary>
    Private Sub cmdRemoveFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFilter.Click
        ' Changing a check box or non-empty text box fires its own handler and refilters, but
        ' SetItemChecked raises no MouseUp, so the final FilterData call is what clears the list
        ' conditions.
        For Each C As Control In Me.Controls
            If TypeOf C Is CheckedListBox Then
                For i As Integer = 0 To DirectCast(C, CheckedListBox).Items.Count - 1
                    DirectCast(C, CheckedListBox).SetItemChecked(i, False)
                Next
            ElseIf TypeOf C Is CheckBox Then
                DirectCast(C, CheckBox).CheckState = CheckState.Indeterminate
            ElseIf TypeOf C Is TextBox Then
                C.Text = ""
            End If
        Next
        Call FilterData()
    End Sub

    Private Sub frmFilters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caller sets Tag before showing the form; FilterData later appends the count to the
        ' same text.
        Me.Text = Me.Tag
    End Sub
End Class
