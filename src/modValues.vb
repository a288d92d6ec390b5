Module modValues

#Region " String Property Splower "
    Public Function SplitPropertyString(ByVal pStr As String, ByRef pLeft As String, ByRef pRight As String)
        Dim p() As String = Split(pStr, "=")
        If p.Length > 0 Then pLeft = p(0)
        If p.Length = 2 Then
            pRight = p(1)
        ElseIf p.Length > 2 Then
            ' Value is everything after the first "=", so "a=b=c" gives "b=c".
            pRight = pStr.Substring(pLeft.Length + 1)
        End If
    End Function
#End Region
#Region " Property Value Adder "
    Public Sub AddPropertyValue(ByRef Arr As clsHash, ByVal pStr As String)
        If pStr = "" Then Exit Sub
        Dim pL As String, pR
        SplitPropertyString(pStr, pL, pR)
        pL = pL.Trim
        If Left(pStr, 2) = "/*" And Right(pStr, 2) = "*/" Then
            pL = "comment"
            pR = pStr
        End If
        pL = pL.ToLower
        Dim Param As New ArrayList

        If IsNumeric(pR) Then
            If InStr(pR, ".") > 0 Or InStr(pR, ",") > 0 Then
                pR = DbFloat(pR)
            Else
                pR = CLng(pR)
            End If
        Else
            pR = CStr(pR).Trim
        End If
        If Arr.ContainsKey(pL) Then
            ' An existing key keeps its order number; only the value slot changes.
            CType(Arr.Item(pL), ArrayList).Item(1) = pR
        Else
            ' Each entry is {order, value}; order is Count + 1, so the first key gets 1.
            Param.Add(Arr.Count + 1)
            Param.Add(pR)
            Arr.Add(pL, Param)
        End If
    End Sub
#End Region

End Module
