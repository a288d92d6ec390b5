''' <summary>
''' Copies ArrayList items in order, either into a new Collection or appended onto another
''' ArrayList, whose existing items are kept.
''' </summary>
Module modCollection
    Function ToCollection(ByRef pArray As ArrayList) As Collection
        Dim pItem As Object

        Dim pCollection As New Collection
        For Each pItem In pArray
            pCollection.Add(pItem)
        Next
        Return pCollection
    End Function
    Sub CopyArray(ByRef SourceArray As ArrayList, ByRef TargetArray As ArrayList)
        Dim pItem As Object

        For Each pItem In SourceArray
            TargetArray.Add(pItem)
        Next
    End Sub
End Module
