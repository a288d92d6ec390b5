''' <summary>
''' Progress dialog whose cancel button hides it instead of closing it, and receives focus on load.
''' </summary>
Public Class frmProgress

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Hide only makes the form invisible, so the instance stays open and usable.
        Me.Hide()
    End Sub

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdCancel.Select()
    End Sub
End Class
