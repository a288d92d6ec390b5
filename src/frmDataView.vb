''' <summary>
''' Shows a DataTable in a grid, opens a frmTableFind dialog in filter style on the same table, and
''' saves the rows that pass the current view filter to a tab-separated Unicode text file. LoadTable
''' must run before the menu or closing handlers, since they all read m_DT. On closing, changes are
''' committed and the filter cleared on m_DT, which is the caller's own table when LoadTable was
''' called with bCopy False.
''' </summary>
Public Class frmDataView
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private m_DT As DataTable 'Table/View to open
    Private m_frmFind As frmTableFind 'Table Find Dialog

    ''' <summary>
    ''' With bCopy True the form works on its own copy, so grid edits and filters leave the caller's
    ''' table alone; with False they act on it directly.
    ''' </summary>
    Public Sub LoadTable(ByRef DT As DataTable, Optional ByVal bCopy As Boolean = True)
        If bCopy = True Then
            m_DT = DT.Copy()
        Else
            'NO COPY
            m_DT = DT
        End If
        ' Clears any filter already on the table's default view, so the grid first shows every
        ' row.
        m_DT.DefaultView.RowFilter = ""
        Me.Grid.DataSource = m_DT
        LongestField(Grid, True)
    End Sub

    Private Sub mnuFilterFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilter.Click
        If m_frmFind Is Nothing Then
            m_frmFind = New frmTableFind
        End If
        ' The same dialog instance is kept across clicks and is reloaded with m_DT each time it is
        ' shown.
        Me.AddOwnedForm(m_frmFind)
        With m_frmFind
            .LoadTable(m_DT, frmTableFind.FormStyle.STYLE_FILTER)
            .Show()
        End With
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        DoSave()
    End Sub
    ''' <summary>
    ''' Walks DefaultView rather than Rows, so only rows passing the current RowFilter are returned,
    ''' in view order.
    ''' </summary>
    Public Function GetViewRows() As ArrayList
        Dim HR As DataRowView
        Dim AL As New ArrayList
        For Each HR In m_DT.DefaultView
            AL.Add(HR.Row)
        Next
        Return AL
    End Function
    Private Function DoSave() As Boolean
        Dim DR As DataRow
        Dim [OF] As New SaveFileDialog
        With [OF]
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [m_NpcData] format file"
            .ShowDialog(Me)
            ' A cancelled dialog leaves FileName empty, so nothing is written and the function
            ' returns its default False.
            If .FileName <> "" Then
                Me.Enabled = False
                Dim pB As New clsProg(Me)
                Dim AL As ArrayList = GetViewRows()
                pB.SetMax(AL.Count)
                pB.SetInfo("Saving" & vbCrLf & .FileName)
                Dim T As New IO.StreamWriter(New IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                Dim bCancel As Boolean = False
                For Each DR In AL
                    ' A False from PerformStep is treated as a cancel: the partial file is closed
                    ' and deleted.
                    If pB.PerformStep(0) = False Then
                        T.Close()
                        Kill(.FileName)
                        DoSave = False
                        bCancel = True
                        Exit For
                    End If
                    For Each obj As Object In DR.ItemArray
                        T.Write(obj & vbTab)
                    Next
                    T.WriteLine()
                Next
                If bCancel = False Then
                    T.Close()
                    DoSave = True
                End If
                pB.ProgEnd()
                Me.Enabled = True
            End If

        End With
    End Function

    Private Sub frmDataView_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Commits grid edits and drops rows deleted in the grid.
        m_DT.AcceptChanges()
        m_DT.DefaultView.RowFilter = ""
    End Sub
End Class
