' Splits a brace-delimited text into its {…} groups, braces kept, in a Collection exposed through
' Spoils.
Option Explicit On

Public Class clsSpoil

    Private m_Spoils As New Microsoft.VisualBasic.Collection


    Public Sub New(ByVal pStr As String)
        Dim x As Integer = 0
        Dim e As Integer = 0

        ' Strings of two characters or fewer give an empty list.
        If pStr.Length <= 2 Then Exit Sub

        ' Doubled braces are collapsed first: {{a;1};{b;2}} becomes {a;1};{b;2}, giving the items
        ' {a;1} and {b;2}.
        pStr = pStr.Replace("{{", "{")
        pStr = pStr.Replace("}}", "}")

        With pStr
            Dim itm
            Do While x >= 0
                x = .IndexOf("{", x)
                If x >= 0 Then
                    e = .IndexOf("}", x)
                    itm = .Substring(x, e - x + 1)
                    m_Spoils.Add(itm)
                    x = x + 1
                End If
            Loop
        End With

    End Sub

    Public ReadOnly Property Spoils As Collection
        Get
            Return m_Spoils
        End Get
    End Property

End Class
