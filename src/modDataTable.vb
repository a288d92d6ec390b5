Module modDataTable
    ''' <summary>
    ''' Columns for a value list whose entries are {position, value}, in position order. DoAll
    ''' rebuilds them after an auto-numbered IntId; otherwise only missing columns are added. Each
    ''' column takes the type of its value.
    ''' </summary>
    Sub DoApplyColumns(ByRef pValues As clsHash, ByRef DC As DataColumnCollection, Optional ByVal DoAll As Boolean = True)
        With DC
            If DoAll Then
                .Clear()
                .Add("IntId", GetType(Long))
                With .Item("IntId")
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                End With
            End If

            For Position As Long = 1 To pValues.Count
                Dim k As IDictionaryEnumerator = pValues.GetEnumerator
                While k.MoveNext()
                    If CType(k.Value, ArrayList).Item(0) = Position Then
                        If DoAll OrElse Not .Contains(k.Key) Then .Add(k.Key, CType(k.Value, ArrayList).Item(1).GetType)
                        Exit While
                    End If
                End While
            Next
        End With
    End Sub

    ''' <summary>
    ''' Sizes every column of the grid's table to its longest text; with bHeader the caption counts
    ''' too.
    ''' </summary>
    Sub LongestField(ByVal Grid As DataGrid, Optional ByVal bHeader As Boolean = True)
        Dim pTable As DataTable = TryCast(Grid.DataSource, DataTable)
        If pTable Is Nothing Then Exit Sub
        Dim pStyle As New DataGridTableStyle
        pStyle.MappingName = pTable.TableName
        Using pG As Graphics = Grid.CreateGraphics
            For Each pCol As DataColumn In pTable.Columns
                Dim pWidth As Single = 0
                If bHeader Then pWidth = pG.MeasureString(pCol.Caption, Grid.Font).Width
                For Each pRow As DataRow In pTable.Rows
                    If pRow.RowState <> DataRowState.Deleted Then pWidth = Math.Max(pWidth, pG.MeasureString(Convert.ToString(pRow(pCol)), Grid.Font).Width)
                Next
                Dim pColumn As New DataGridTextBoxColumn
                pColumn.MappingName = pCol.ColumnName
                pColumn.HeaderText = pCol.Caption
                pColumn.ReadOnly = pCol.ReadOnly
                pColumn.Width = CInt(pWidth) + 10
                pStyle.GridColumnStyles.Add(pColumn)
            Next
        End Using
        Grid.TableStyles.Clear()
        Grid.TableStyles.Add(pStyle)
    End Sub

    ''' <summary>
    ''' The DataRows of the rows selected in the grid, in grid order.
    ''' </summary>
    Function GetSelectedRows(ByVal pForm As Form, ByVal Grid As DataGrid) As ArrayList
        Dim pRows As New ArrayList
        Dim pCM As CurrencyManager = CType(pForm.BindingContext(Grid.DataSource, Grid.DataMember), CurrencyManager)
        For i As Integer = 0 To pCM.Count - 1
            If Grid.IsSelected(i) Then pRows.Add(CType(pCM.List(i), DataRowView).Row)
        Next
        Return pRows
    End Function

    ''' <summary>
    ''' Selects every row of the grid, or with False unselects them.
    ''' </summary>
    Sub GridSelect(ByVal pForm As Form, ByVal Grid As DataGrid, ByVal pState As Boolean)
        Dim pCM As CurrencyManager = CType(pForm.BindingContext(Grid.DataSource, Grid.DataMember), CurrencyManager)
        For i As Integer = 0 To pCM.Count - 1
            If pState Then Grid.Select(i) Else Grid.UnSelect(i)
        Next
    End Sub

    ''' <summary>
    ''' The index of the first row whose column equals pValue, or -1. Deleted rows are passed over.
    ''' </summary>
    Function FindInTable(ByVal pTable As DataTable, ByVal pColumn As String, ByVal pValue As Object) As Long
        For i As Integer = 0 To pTable.Rows.Count - 1
            If pTable.Rows(i).RowState <> DataRowState.Deleted AndAlso Object.Equals(pTable.Rows(i)(pColumn), pValue) Then Return i
        Next
        Return -1
    End Function
End Module
