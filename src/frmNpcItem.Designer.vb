Partial Class frmNpcItem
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
    Friend WithEvents grdNonDropItem As System.Windows.Forms.DataGrid
    Friend WithEvents grdDropItem As System.Windows.Forms.DataGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdDropItem = New System.Windows.Forms.DataGrid()
        Me.grdNonDropItem = New System.Windows.Forms.DataGrid()
        CType(Me.grdDropItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdNonDropItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdDropItem
        '
        Me.grdDropItem.CaptionText = "DROP ITEM"
        Me.grdDropItem.DataMember = ""
        Me.grdDropItem.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDropItem.Location = New System.Drawing.Point(24, 63)
        Me.grdDropItem.Name = "grdDropItem"
        Me.grdDropItem.Size = New System.Drawing.Size(234, 150)
        Me.grdDropItem.TabIndex = 13
        '
        'grdNonDropItem
        '
        Me.grdNonDropItem.CaptionText = "NO DROP ITEM"
        Me.grdNonDropItem.DataMember = ""
        Me.grdNonDropItem.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdNonDropItem.Location = New System.Drawing.Point(300, 93)
        Me.grdNonDropItem.Name = "grdNonDropItem"
        Me.grdNonDropItem.Size = New System.Drawing.Size(234, 150)
        Me.grdNonDropItem.TabIndex = 14
        '
        'frmNpcItem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(508, 360)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdNonDropItem, Me.grdDropItem})
        Me.Name = "frmNpcItem"
        Me.ShowInTaskbar = False
        Me.Text = "Npc - Item Manager"
        CType(Me.grdDropItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdNonDropItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
