<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Bar = New System.Windows.Forms.ProgressBar
        Me.lblInfo = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblInfo2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Bar
        '
        Me.Bar.Location = New System.Drawing.Point(6, 66)
        Me.Bar.Name = "Bar"
        Me.Bar.Size = New System.Drawing.Size(280, 40)
        Me.Bar.Step = 1
        Me.Bar.TabIndex = 0
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(6, 6)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(280, 35)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(6, 108)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(280, 20)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        '
        'lblInfo2
        '
        Me.lblInfo2.Location = New System.Drawing.Point(6, 45)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(280, 18)
        Me.lblInfo2.TabIndex = 3
        Me.lblInfo2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 131)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblInfo2, Me.cmdCancel, Me.lblInfo, Me.Bar})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please wait ..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Bar As System.Windows.Forms.ProgressBar

End Class
