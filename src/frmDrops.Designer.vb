<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDrops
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
    Friend WithEvents grdDrops As System.Windows.Forms.DataGrid
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdDrops = New System.Windows.Forms.DataGrid
        CType(Me.grdDrops, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdDrops
        '
        Me.grdDrops.DataMember = ""
        Me.grdDrops.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDrops.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDrops.Name = "grdDrops"
        Me.grdDrops.Size = New System.Drawing.Size(792, 473)
        Me.grdDrops.TabIndex = 0
        '
        'frmDrops
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 473)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdDrops})
        Me.Name = "frmDrops"
        Me.Text = "Npc Drops"
        CType(Me.grdDrops, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
