Partial Public Class frmTableFind
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents lstFields As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdUse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstFields = New System.Windows.Forms.ListBox
        Me.txtText = New System.Windows.Forms.TextBox
        Me.cmdUse = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lstFields
        '
        Me.lstFields.IntegralHeight = False
        Me.lstFields.Location = New System.Drawing.Point(0, 18)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(115, 114)
        Me.lstFields.TabIndex = 0
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(117, 18)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(174, 20)
        Me.txtText.TabIndex = 1
        Me.txtText.Text = ""
        '
        'cmdUse
        '
        Me.cmdUse.Location = New System.Drawing.Point(120, 111)
        Me.cmdUse.Name = "cmdUse"
        Me.cmdUse.Size = New System.Drawing.Size(69, 21)
        Me.cmdUse.TabIndex = 2
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(222, 111)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(69, 21)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Fields"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(120, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Value"
        '
        'frmTableFind
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 135)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdUse)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.lstFields)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTableFind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Table Find"
        Me.ResumeLayout(False)

    End Sub
End Class
