Module modCollection
    ''' <summary>
    ''' This adds references in order to a VB Collection, which indexes from 1.
    ''' </summary>
    Function ToCollection(ByRef pArray As ArrayList) As Collection
        Dim strValue As Object

        Dim tmpArray As New Collection
        For Each strValue In pArray
            tmpArray.Add(strValue)
        Next
        Return tmpArray
    End Function
    ''' <summary>
    ''' This appends, and the target is not cleared first.
    ''' </summary>
    Sub CopyArray(ByRef SourceArray As ArrayList, ByRef TargetArray As ArrayList)
        Dim strValue As Object

        For Each strValue In SourceArray
            TargetArray.Add(strValue)
        Next
    End Sub
End Module
