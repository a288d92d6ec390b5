''' <summary>
''' Draws a territory polygon over whatever it is placed on, with a blue fill and a red outline. Its
''' background is fully transparent, and it fills its parent.
''' </summary>
Public Class ctlTerritory

    Public m_Points() As System.Drawing.Point
    Public m_Brush As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
    Public m_Pen As New System.Drawing.Pen(System.Drawing.Color.Red, 1)

    Public Sub New()
        InitializeComponent()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        BackColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
        Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' With Winding mode, areas where the outline crosses itself are still filled.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
        pe.Graphics.FillPolygon(m_Brush, m_Points, System.Drawing.Drawing2D.FillMode.Winding)
        pe.Graphics.DrawPolygon(m_Pen, m_Points)
    End Sub

    ''' <summary>
    ''' Grows the array by one on each call. Points keep the order they were added in, so the
    ''' polygon joins them in turn and closes from the last back to the first.
    ''' </summary>
    Public Sub AddPoint(ByVal pX As Long, ByVal pY As Long)
        If m_Points Is Nothing Then
            ReDim Preserve m_Points(0)
        Else
            ReDim Preserve m_Points(m_Points.Length)
        End If
        m_Points(m_Points.Length - 1) = New System.Drawing.Point(pX, pY)
    End Sub

End Class
