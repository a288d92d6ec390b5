Public Class clsProg
    Dim Bar As frmProgress
    Dim m_pParent As System.Windows.Forms.Form
    ''' <summary>
    ''' The owner is set before Show so the window stays with its parent.
    ''' </summary>
    Sub New(Optional ByRef pParent As System.Windows.Forms.Form = Nothing)
        Me.m_pParent = pParent
        Me.Bar = New frmProgress
        ParentEnabled()
        Me.Bar.Show()
    End Sub
    Sub AllowCancel(ByVal pState As Boolean)
        Me.Bar.cmdCancel.Enabled = pState
    End Sub
    Sub SetMax(ByVal Max As Long)
        Me.Bar.Bar.Maximum = Max
        ' DoEvents after each change lets the window repaint and take a Cancel click during long
        ' work.
        modApp.DoEvents()
    End Sub
    Sub SetValue(ByVal pNow As Long)
        Me.Bar.Bar.Value = pNow
        modApp.DoEvents()
    End Sub
    ''' <summary>
    ''' With 0 the bar advances by its Step; any other value is set as the absolute position.
    ''' Returns False once the window is no longer visible, so callers can stop. A value outside the
    ''' bar's range throws.
    ''' </summary>
    Function PerformStep(Optional ByVal pStep As Long = 0) As Boolean
        If pStep = 0 Then
            Me.Bar.Bar.PerformStep()
        Else
            Me.Bar.Bar.Value = pStep
        End If
        PerformStep = Me.Bar.Visible
        modApp.DoEvents()
    End Function
    Sub SetInfo(ByVal pStr As String)
        Me.Bar.lblInfo.Text = pStr
        modApp.DoEvents()
    End Sub
    Sub SetInfo2(ByVal pStr As String)
        Me.Bar.lblInfo2.Text = pStr
        modApp.DoEvents()
    End Sub
    Sub ProgEnd()
        Me.Bar.Close()
        modApp.DoEvents()
    End Sub
    Sub ParentEnabled()
        If Not Me.m_pParent Is Nothing Then
            Me.m_pParent.AddOwnedForm(Me.Bar)
            modApp.DoEvents()
        End If
    End Sub
End Class
