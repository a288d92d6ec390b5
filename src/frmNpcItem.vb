''' <summary>
''' Shows two grids side by side, dropped and non-dropped items.
''' </summary>
Public Class frmNpcItem
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Function LoadFiles()

    End Function
End Class
