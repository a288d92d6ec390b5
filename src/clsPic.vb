#Region "Imports"
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
#End Region

Public Class clsPic
    Inherits ScrollableControl

#Region "Private Fields"
    ' The image being displayed
    Private _image As Image
    ' The zoom factor
    Private _zoom As Single = 1.0F
    ' The interpolation mode
    Private _interpolationMode As InterpolationMode = InterpolationMode.High

#End Region

#Region "Properties"
    <Category("Appearance")> _
    <Description("The image to be displayed")> _
    Public Property Image() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
            UpdateScaleFactor()
            Invalidate()
        End Set
    End Property
    <Category("Appearance")> _
    <Description("The zoom factor. Less than 1 to reduce. More than 1 to mag" + _
     "nify.")> _
    Public Property Zoom() As Single
        Get
            Return _zoom
        End Get
        Set(ByVal value As Single)
            ' The floor keeps the zoom above zero. OnPaint divides by it, and the scroll size is
            ' scaled by it.
            If value < 0.00001 Then
                value = 0.00001F
            End If

            _zoom = value
            UpdateScaleFactor()
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' The scroll area is the zoomed image size, rounded. A 1000 px image at zoom 1.5 gives 1500.
    ''' Without an image, the margin is set and the scroll area is emptied.
    ''' </summary>
    Private Sub UpdateScaleFactor()
        If _image Is Nothing Then
            AutoScrollMargin = Size
            AutoScrollMinSize = New Size(0, 0)
        Else
            AutoScrollMinSize = New Size( _
             CInt(_image.Width * _zoom + 0.5F), _
             CInt(_image.Height * _zoom + 0.5F))
        End If

    End Sub

    <Category("Appearance")> _
    <Description("The interpolation mode used to smooth the drawing")> _
    Public Property InterpolationMode() As InterpolationMode
        Get
            Return _interpolationMode
        End Get
        Set(ByVal value As InterpolationMode)
            ' No Invalidate here, so the change shows at the next repaint.
            _interpolationMode = value
        End Set

    End Property
#End Region
#Region "Overrides"
    ''' <summary>
    ''' Left empty so the background is not erased before every paint, which avoids flicker. OnPaint
    ''' clears it in its double buffer.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If _image Is Nothing Then
            MyBase.OnPaintBackground(e)
            Return
        End If
        e.Graphics.Clear(BackColor)
        ' Translate prepends by default, so the offset gets multiplied by the zoom afterwards. A
        ' scroll of -300 at zoom 2 becomes -150 here and lands at -300 on screen.
        Dim mat As New Matrix(_zoom, 0, 0, _zoom, 0, 0)
        mat.Translate(AutoScrollPosition.X / _zoom, AutoScrollPosition.Y / _zoom)
        e.Graphics.Transform = mat
        mat.Dispose()
        e.Graphics.InterpolationMode = _interpolationMode
        e.Graphics.DrawImage(_image, New Rectangle(0, 0, _image.Width, _image.Height), _
         0, 0, _image.Width, _image.Height, GraphicsUnit.Pixel)

        MyBase.OnPaint(e)
    End Sub
#End Region

#Region "Ctor"
    Public Sub New()
        ' Double buffering with all painting in WM_PAINT avoids flicker. ResizeRedraw repaints the
        ' whole control on resize.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or _
         ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)
        Me.AutoScroll = True
    End Sub
#End Region

End Class
