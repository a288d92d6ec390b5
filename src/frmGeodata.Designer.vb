<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeodata
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Map = New System.Windows.Forms.PictureBox
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Map
        '
        Me.Map.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Map.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Map.Location = New System.Drawing.Point(3, 27)
        Me.Map.Name = "Map"
        Me.Map.Size = New System.Drawing.Size(531, 318)
        Me.Map.TabIndex = 0
        Me.Map.TabStop = False
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(3, 3)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(63, 18)
        Me.cmdLoad.TabIndex = 1
        Me.cmdLoad.Text = "Load"
        '
        'frmGeodata
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(537, 348)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdLoad, Me.Map})
        Me.Name = "frmGeodata"
        Me.Text = "frmGeodata"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Map As System.Windows.Forms.PictureBox
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
End Class
