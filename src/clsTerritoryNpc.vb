Public Class clsTerritoryNpc
    ''' <summary>
    ''' Each entry holds its column position at index 0 and its value at index 1.
    ''' </summary>
    Public m_Values As New clsHash 'of ArrayList
    Private m_Row As DataRow

    Public Function GetUnique() As Long
        Return m_Row.Item(0)
    End Function

#Region "File Functions"
    Public Sub New(Optional ByVal NpcLine As String = "")
        Parse(NpcLine)
    End Sub

    Public Sub AddProperty(ByVal pStr As String)
        modValues.AddPropertyValue(m_Values, pStr)
    End Sub

    ''' <summary>
    ''' Fields are separated by spaces, as LoadSplitData leaves them. Field 0 (npc_begin) and the
    ''' last field (npc_end) are skipped and field 1 is stored as Name. Every field between is passed
    ''' on as a property string.
    ''' </summary>
    Public Sub Parse(ByVal NpcLine As String)
        ' An empty line, as the constructor's default, leaves an empty entry.
        If NpcLine = "" Then Exit Sub
        Dim Fields() As String = NpcLine.Split(" "c)
        AddProperty("Name=" & Fields(1))
        For x As Long = 2 To Fields.Length - 2
            AddProperty(Fields(x))
        Next
    End Sub

    ''' <summary>
    ''' Every key must already be a column; ApplyColumns creates them.
    ''' </summary>
    Public Sub CopyTo(ByRef Row As DataRow)
        Dim eX As System.Collections.IDictionaryEnumerator = m_Values.GetEnumerator
        While eX.MoveNext
            Row.Item(eX.Key) = DirectCast(eX.Value, ArrayList).Item(1)
        End While

        m_Row = Row
    End Sub

    Public Sub CopyFrom(ByRef Row As DataRow)
        m_Row = Row
        Refresh()
    End Sub

    Public Function Encode() As String
        Stop
    End Function

    ''' <summary>
    ''' DoAll rebuilds the table with IntId. Otherwise only missing keys are added, so several NPCs
    ''' can share one table.
    ''' </summary>
    Public Sub ApplyColumns(ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)
        With DC
            If DoAll Then
                .Clear()
                .Add("IntId", GetType(Long))
                With .Item("IntId")
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                    .ColumnMapping = MappingType.Hidden
                End With
            End If

            'Order matters here !
            For x As Long = 1 To m_Values.Count
                ' The hash has no order, so each position 1..Count scans all entries for its
                ' match. The column type follows the value's type.
                Dim eX As System.Collections.IDictionaryEnumerator = m_Values.GetEnumerator
                While eX.MoveNext
                    If DirectCast(eX.Value, ArrayList).Item(0) = x Then
                        If DoAll Then
                            .Add(eX.Key, DirectCast(eX.Value, ArrayList).Item(1).GetType)
                            Exit While
                        End If
                        If Not .Contains(eX.Key) Then
                            .Add(eX.Key, DirectCast(eX.Value, ArrayList).Item(1).GetType)
                            Exit While
                        End If
                    End If
                End While
            Next
        End With
    End Sub

    Public Sub Refresh()
        Stop
    End Sub
#End Region
End Class
