<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilters
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents cmdRemoveFilter As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdRemoveFilter = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdRemoveFilter
        '
        Me.cmdRemoveFilter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRemoveFilter.Location = New System.Drawing.Point(3, 3)
        Me.cmdRemoveFilter.Name = "cmdRemoveFilter"
        Me.cmdRemoveFilter.Size = New System.Drawing.Size(129, 20)
        Me.cmdRemoveFilter.TabIndex = 3
        Me.cmdRemoveFilter.Text = "Remove Filters"
        '
        'frmFilters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(156, 362)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdRemoveFilter})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFilters"
        Me.ShowInTaskbar = False
        Me.Text = "Filters"
        Me.ResumeLayout(False)

    End Sub

End Class
