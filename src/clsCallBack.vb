''' <summary>
''' Passes a filter string to any UseFilter handlers when DoFilter is called.
''' </summary>
Public Class clsCallBack

    Public Event UseFilter(ByVal pStr As String)

    Public Sub DoFilter(ByVal pStr As String)
        RaiseEvent UseFilter(pStr)
    End Sub

End Class
