''' <summary>
''' Holds a search string for callers in m_Find: the find button stores the trimmed text box
''' contents, and cancel resets it to an empty string.
''' </summary>
Public Class frmFind
    Inherits System.Windows.Forms.Form
    Public m_Find As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        m_Find = txtText.Text.Trim()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        m_Find = ""
    End Sub

    Private Sub txtText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtText.KeyUp
        ' Enter only moves focus to the find button without clicking it.
        If (e.KeyValue = Keys.Enter) Then cmdFind.Select()
    End Sub
End Class
