' Pumps pending window messages and discards any exception raised while doing so.
Option Strict Off
Option Explicit On
Module modApp
    Sub DoEvents()
        Try
            System.Windows.Forms.Application.DoEvents()
        Catch
        End Try
    End Sub
End Module
