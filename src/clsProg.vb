''' <summary>
''' Wraps a frmProgress window for long jobs. The constructor shows it, owned by the parent form
''' when one is given, and each update calls modApp.DoEvents so the window repaints during the work.
''' PerformStep's result lets the caller stop once the window is no longer visible, and ProgEnd
''' closes it.
''' </summary>
Public Class clsProg
    Dim m_Window As frmProgress
    Dim m_pParent As System.Windows.Forms.Form
    Sub New(Optional ByRef pParent As System.Windows.Forms.Form = Nothing)
        Me.m_pParent = pParent
        Me.m_Window = New frmProgress
        ParentEnabled()
        Me.m_Window.Show()
    End Sub
    Sub AllowCancel(ByVal pState As Boolean)
        Me.m_Window.cmdCancel.Enabled = pState
    End Sub
    Sub SetMax(ByVal Max As Long)
        Me.m_Window.Bar.Maximum = Max
        modApp.DoEvents()
    End Sub
    Sub SetValue(ByVal pNow As Long)
        Me.m_Window.Bar.Value = pNow
        modApp.DoEvents()
    End Sub
    ''' <summary>
    ''' Zero advances the bar by its step; any other value sets the bar to that value rather than
    ''' adding it. Returns False once the window is no longer visible.
    ''' </summary>
    Function PerformStep(Optional ByVal pStep As Long = 0) As Boolean
        If pStep = 0 Then
            Me.m_Window.Bar.PerformStep()
        Else
            Me.m_Window.Bar.Value = pStep
        End If
        PerformStep = Me.m_Window.Visible
        modApp.DoEvents()
    End Function
    Sub SetInfo(ByVal pStr As String)
        Me.m_Window.lblInfo.Text = pStr
        modApp.DoEvents()
    End Sub
    Sub SetInfo2(ByVal pStr As String)
        Me.m_Window.lblInfo2.Text = pStr
        modApp.DoEvents()
    End Sub
    Sub ProgEnd()
        Me.m_Window.Close()
        modApp.DoEvents()
    End Sub
    ''' <summary>
    ''' An owned form stays in front of its owner and closes with it.
    ''' </summary>
    Sub ParentEnabled()
        If Not Me.m_pParent Is Nothing Then
            Me.m_pParent.AddOwnedForm(Me.m_Window)
            modApp.DoEvents()
        End If
    End Sub
End Class
