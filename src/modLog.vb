Module modLog
    ''' <summary>
    ''' Appends the text as one line to the main window's log box. Does nothing before the main
    ''' window exists.
    ''' </summary>
    Sub Log(ByVal pStr As String)
        If MainForm Is Nothing Then Exit Sub
        MainForm.txtLog.AppendText(pStr & vbCrLf)
    End Sub
    Sub LogClear()
        If MainForm Is Nothing Then Exit Sub
        MainForm.txtLog.Clear()
    End Sub
End Module
