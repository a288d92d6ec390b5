' Hashtable with a reverse lookup: FindKeyByValue scans the entries and returns the key of the
' first one whose value equals pValue, or Nothing if none does.
Option Strict Off
Option Explicit On
Public Class clsHash

    Inherits System.Collections.Hashtable

    Public Function FindKeyByValue(ByVal pValue As Object) As String

        Dim [mE] As IDictionaryEnumerator = Me.GetEnumerator()

        While [mE].MoveNext()

            If [mE].Value = pValue Then

                FindKeyByValue = CStr([mE].Key)
                Exit While

            Else

                'Keep finding

            End If

        End While

    End Function

End Class
