''' <summary>
''' Form holding only a docked drops grid, with no code of its own.
''' </summary>
Public Class frmDrops
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub



#End Region

End Class
