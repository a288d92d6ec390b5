''' <summary>
''' Loads NPC blocks from a text file into clsNpcData objects held in m_NpcData, then mirrors each
''' NPC and its normal, additional and spoil drops into DataTables joined by relations in one
''' DataSet, shown one table at a time in a DataGrid. The objects are what saving, comparing and
''' drag and drop read, while grid edits reach them through the RowChanged and RowDeleting handlers,
''' which match rows to objects by IntId, MonsterId, GroupId and ItemId. Each of those handlers does
''' nothing while the Loading flag is set, so code that writes rows itself turns the flag on first
''' and off afterwards. The Apply button changes only the objects behind the rows of the grid's
''' current view. LoadFile has to build the table schemas before any row is added and the relations
''' only after all rows are in.
''' </summary>
Public Class frmNpcData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Linear search comparing each object's GetUnique with Id. Callers pass the IntId value (or
    ''' column 0) of a grid row, so this is how a row finds its object. When nothing matches, the
    ''' function runs off its end and returns Nothing.
    ''' </summary>
    Function GetNpc(ByVal Id As Long) As clsNpcData
        For Each pNp As clsNpcData In m_NpcData
            If pNp.GetUnique = Id Then
                Return pNp
            End If
        Next pNp
    End Function
    ''' <summary>
    ''' Keeps the first object of each GetId and drops every later one. For example, with id 5 at
    ''' positions 0 and 3, the outer loop at position 0 meets position 3 in the inner loop and
    ''' removes it. The log line names the kept NPC.
    ''' </summary>
    Sub RemoveDuplicates()
        Dim pNp As clsNpcData = Nothing
        Dim pNp2 As clsNpcData = Nothing

' Removing from an ArrayList inside For Each breaks both enumerators, which throw on the next
' MoveNext, so every removal restarts the scan from the top. The cost grows with the list size
' times the number of duplicates.
lp:
        For Each pNp In m_NpcData
            For Each pNp2 In m_NpcData
                If pNp IsNot pNp2 Then
                    If pNp.GetId = pNp2.GetId Then
                        Log("Duplicate Npc:" & pNp.GetId & " : " & pNp.GetV("name"))
                        m_NpcData.Remove(pNp2)
                        GoTo lp
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Matches on GetId, the value the drop tables store as MonsterId and the relations tie to the
    ''' DTNpc id column. It returns the first match, or Nothing when there is none.
    ''' </summary>
    Function GetNpcById(ByVal id As Long) As clsNpcData
        For Each pNp As clsNpcData In m_NpcData
            If pNp.GetId = id Then
                Return pNp
            End If
        Next
    End Function
    ''' <summary>
    ''' Gives the first loaded NPC, which LoadFile uses as the template for the DTNpc columns. On an
    ''' empty list it returns Nothing.
    ''' </summary>
    Function GetNpcI() As clsNpcData
        If m_NpcData.Count > 0 Then
            Return CType(m_NpcData(0), clsNpcData)
        End If
    End Function
    ''' <summary>
    ''' Registers the fields the filter window can filter on. Each call pairs a caption with a
    ''' column name of DTNpc; name gets a text box, acquire_exp_rate a check box, and the rest
    ''' checked lists. It does nothing until mnuFilters_Click has created the window, and that
    ''' handler calls it right after Show.
    ''' </summary>
    Private Sub InitSecGroups()
        If Not m_pFilters Is Nothing Then
            With m_pFilters
                .AddText("Name", "name")
                .AddCLB("Level", "level", 100, "000")
                .AddCHK("Can Aq XP", "acquire_exp_rate")
                .AddCLB("Type", "type", 100, "")
                .AddCLB("Undying", "undying", 100, "")
                .AddCLB("Can be attacked", "can_be_attacked", 100, "")
                .AddCLB("Race", "race", 100, "")
                .AddCLB("Sex", "sex", 100, "")
                .AddCLB("Guild", "guild", 100, "")
                .AddCLB("Clean", "clan", 100, "")
                .AddCLB("Pledge", "pledge", 100, "")
                .AddCLB("Alliance", "alliance", 100, "")
            End With
        End If
    End Sub

    ''' <summary>
    ''' Defines the four drop tables; DTNpc gets no columns here, because the NPC objects add them
    ''' in LoadFile. Each table starts with MonsterId, which FinalizeTables links to DTNpc.id.
    ''' Adding a column name a table already has throws DuplicateNameException, so this may run only
    ''' once per form.
    ''' </summary>
    Private Sub InitTables()
        With DTNpcADropGroups.Columns
            .Add("MonsterId", GetType(Long))
            ' Monster and Level are read-only in the additional tables, so grid users cannot edit
            ' the copied NPC name and level there.
            With .Add("Monster", GetType(String))
                .ReadOnly = True
            End With
            With .Add("Level", GetType(Long))
                .ReadOnly = True
            End With
            ' With AutoIncrement on, a row typed into the grid gets the next number without the
            ' user entering a GroupId. Rows copied from objects carry their own values.
            With .Add("GroupId", GetType(Long))
                .AutoIncrement = True
            End With
            With .Add("Rate", GetType(Double))
                .DefaultValue = 0
            End With
        End With

        With DTNpcADropGroupItems.Columns
            .Add("MonsterId", GetType(Long))
            With .Add("Monster", GetType(String))
                .ReadOnly = True
            End With
            With .Add("Level", GetType(Long))
                .ReadOnly = True
            End With
            With .Add("GroupId", GetType(Long))
                .AutoIncrement = True
            End With
            With .Add("ItemId", GetType(Long))
                .AutoIncrement = True
            End With
            With .Add("Name", GetType(String))
                .DefaultValue = "NoName"
            End With
            With .Add("Min", GetType(Long))
                .DefaultValue = 1
            End With
            With .Add("Max", GetType(Long))
                .DefaultValue = 1
            End With
            With .Add("Rate", GetType(Double))
                .DefaultValue = 0
            End With
        End With

        ' The normal drop table differs from the additional item table: Monster stays editable,
        ' and ItemId is hidden.
        With DTNpcNDropGroupItems.Columns
            .Add("MonsterId", GetType(Long))
            .Add("Monster", GetType(String))
            With .Add("Level", GetType(Long))
                .ReadOnly = True
            End With
            With .Add("GroupId", GetType(Long))
                .AutoIncrement = True
            End With
            With .Add("ItemId", GetType(Long))
                .AutoIncrement = True
                ' A Hidden mapping leaves ItemId out of the columns that data binding exposes, so
                ' the grid shows no ItemId here. The value is still stored and read by the
                ' handlers for this table.
                .ColumnMapping = MappingType.Hidden
            End With
            With .Add("Name", GetType(String))
                .DefaultValue = "NoName"
            End With
            With .Add("Min", GetType(Long))
                .DefaultValue = 1
            End With
            With .Add("Max", GetType(Long))
                .DefaultValue = 1
            End With
            With .Add("Rate", GetType(Double))
                .DefaultValue = 0
            End With
        End With

        With DTNpcSpoilItems.Columns
            .Add("MonsterId", GetType(Long))
            .Add("Monster", GetType(String))
            With .Add("Level", GetType(Long))
                .ReadOnly = True
            End With
            With .Add("GroupId", GetType(Long))
                .AutoIncrement = True
            End With
            With .Add("ItemId", GetType(Long))
                .AutoIncrement = True
            End With
            With .Add("Name", GetType(String))
                .DefaultValue = "NoName"
            End With
            With .Add("Min", GetType(Long))
                .DefaultValue = 1
            End With
            With .Add("Max", GetType(Long))
                .DefaultValue = 1
            End With
            With .Add("Rate", GetType(Double))
                .DefaultValue = 0
            End With
        End With

    End Sub
    ''' <summary>
    ''' AcceptChanges marks every loaded row Unchanged before the tables join the DataSet. A
    ''' DataTable can belong to only one DataSet, and a DataRelation can be added only when its
    ''' tables share one.
    ''' </summary>
    Private Sub FinalizeTables()
        DTNpc.AcceptChanges()
        DTNpcADropGroups.AcceptChanges()
        DTNpcADropGroupItems.AcceptChanges()
        DTNpcNDropGroupItems.AcceptChanges()
        DTNpcSpoilItems.AcceptChanges()

        DS.Tables.Add(DTNpc)
        DS.Tables.Add(DTNpcADropGroups)
        DS.Tables.Add(DTNpcADropGroupItems)
        DS.Tables.Add(DTNpcNDropGroupItems)
        DS.Tables.Add(DTNpcSpoilItems)

        ' VB array bounds are inclusive, so (1) gives two slots: one for MonsterId and one for
        ' GroupId.
        Dim pPareantKeysG(1) As DataColumn
        Dim pChildKeysG(1) As DataColumn

        ' Passing True creates constraints: a UniqueConstraint on DTNpc.id and a
        ' ForeignKeyConstraint on each child's MonsterId. Relations.Add throws if any id repeats
        ' or any child MonsterId has no NPC. The foreign keys cascade deletes by default, so
        ' deleting an NPC row also deletes its drop rows, and each of those raises its table's
        ' RowDeleting handler.
        relND = New DataRelation("Normal Drop Items", DTNpc.Columns("id"), DTNpcNDropGroupItems.Columns("MonsterId"), True)
        relAD = New DataRelation("Additional Drops", DTNpc.Columns("id"), DTNpcADropGroups.Columns("MonsterId"), True)
        relSD = New DataRelation("Spoil Drops", DTNpc.Columns("id"), DTNpcSpoilItems.Columns("MonsterId"), True)

        pPareantKeysG(0) = DTNpcADropGroups.Columns("MonsterId")
        pPareantKeysG(1) = DTNpcADropGroups.Columns("GroupId")
        pChildKeysG(0) = DTNpcADropGroupItems.Columns("MonsterId")
        pChildKeysG(1) = DTNpcADropGroupItems.Columns("GroupId")
        ' This is a composite key, so each pair of MonsterId and GroupId must be unique among the
        ' group rows. Every item row must then point at an existing pair.
        relADI = New DataRelation("Additional Drop Items", pPareantKeysG, pChildKeysG, True)

        ' This links NPC rows straight to additional drop items. DTNpc_RowChanged uses it to find
        ' an NPC's item rows without going through the groups.
        relADID = New DataRelation("Additional Drops Details", DTNpc.Columns("id"), DTNpcADropGroupItems.Columns("MonsterId"), True)
        DS.Relations.Add(relND)
        DS.Relations.Add(relAD)
        DS.Relations.Add(relADI)
        DS.Relations.Add(relADID)
        DS.Relations.Add(relSD)
    End Sub
    ''' <summary>
    ''' The relations are kept as fields because DTNpc_RowChanged walks child rows through them long
    ''' after FinalizeTables has run.
    ''' </summary>
    Private relND As DataRelation
    Private relAD As DataRelation
    Private relADI As DataRelation
    Private relADID As DataRelation
    Private relSD As DataRelation

    ''' <summary>
    ''' Adds rows for the NPC's normal drop items, additional drop groups and items, and spoil items.
    ''' </summary>
    Private Sub CopyDropRows(ByVal pNpc As clsNpcData)
        pNpc.CopyNDropGroupItemsTo(DTNpcNDropGroupItems)
        ' Groups go in before their items. Once relADI exists, an item row needs a group row with
        ' the same MonsterId and GroupId by the time constraints are checked again.
        pNpc.CopyADropGroupsTo(DTNpcADropGroups)
        pNpc.CopyADropGroupItemsTo(DTNpcADropGroupItems)
        pNpc.CopySpoilItemsTo(DTNpcSpoilItems)
    End Sub

    ''' <summary>
    ''' Builds everything from one file: schemas, parsed objects, rows, then relations. Loading mode
    ''' is on the whole time, so the row handlers do not turn each added row into a second object.
    ''' It returns True on every path that gets to the end.
    ''' </summary>
    Function LoadFile(ByVal Filename As String) As Boolean
        InitTables()

        Me.Text = "NPC_DATA [" & Filename & "]"

        Dim pPpb As New clsProg(Me.ParentForm)
        Dim pBuffer As String = GetFileBuffer(Filename)

        Me.Enabled = False
        Loading(True)


        ' LoadNpc appends to m_NpcData without clearing it. Together with InitTables, this means a
        ' form instance is meant to load a single file.
        LoadNpc(pBuffer, pPpb)
        pPpb.SetInfo("Removing duplicated NPC's")
        ' Duplicates have to be removed before any row exists: FinalizeTables makes DTNpc.id
        ' unique, and Relations.Add would throw on a repeated id.
        RemoveDuplicates()
        pPpb.SetValue(0)
        pPpb.SetMax(m_NpcData.Count)
        ' The first NPC is applied with True, then every NPC again with False just before its row
        ' is built. The DTNpc columns therefore come from the objects themselves.
        GetNpcI.ApplyColumns(DTNpc.Columns, True)
        For Each pNpc As clsNpcData In m_NpcData
            pPpb.SetInfo("Formating NPC's")
            pPpb.SetInfo2(pNpc.GetV("name"))
            ' Cancel is switched off, so the result of PerformStep can be ignored in this loop.
            pPpb.AllowCancel(False)
            pPpb.PerformStep()
            pNpc.ApplyColumns(DTNpc.Columns, False)
            Dim pRowN As DataRow = DTNpc.NewRow
            pNpc.CopyTo(pRowN, True)
            DTNpc.Rows.Add(pRowN)

            CopyDropRows(pNpc)
        Next
        ' The relations are created only once every row exists, so their constraints check the
        ' complete data a single time.
        FinalizeTables()

        pPpb.SetInfo("Formating Step 3")


        ' Setting DataSource raises grdNpcData_DataSourceChanged, which sizes the grid columns.
        grdNpcData.DataSource = DTNpc


        pPpb.ProgEnd()

        Me.Enabled = True

        ' EndLoadData runs here for all tables and checks their constraints once more.
        Loading(False)

        Return True
    End Function

    ''' <summary>
    ''' Copies the DataRows behind the current DataView, in view order and after any filter or sort
    ''' on it. The Apply methods get a fixed list even if the objects change meanwhile. It works on
    ''' whichever table the grid shows at the moment.
    ''' </summary>
    Function GetViewRows() As ArrayList
        Dim pData As IEnumerator = GetView.GetEnumerator
        Dim rows As New ArrayList
        While pData.MoveNext
            Dim pRow As Data.DataRowView = CType(pData.Current, Data.DataRowView)
            rows.Add(pRow.Row)
        End While
        Return rows
    End Function
    ''' <summary>
    ''' After FinalizeTables the DataSet named Npc holds DTNpc, the four drop tables and the five
    ''' relations.
    ''' </summary>
    Private WithEvents DS As New Data.DataSet("Npc")
    Private WithEvents DTNpc As New Data.DataTable("NpcData")
    Private WithEvents DTNpcADropGroups As Data.DataTable = New Data.DataTable("Additional Drop Groups")
    Private WithEvents DTNpcADropGroupItems As Data.DataTable = New Data.DataTable("Additional Drop Items")
    Private WithEvents DTNpcNDropGroupItems As Data.DataTable = New Data.DataTable("Normal Drop Items")
    Private WithEvents DTNpcSpoils As Data.DataTable = New Data.DataTable("Spoils")
    Private WithEvents DTNpcSpoilItems As Data.DataTable = New Data.DataTable("Spoil Items")
    ''' <summary>
    ''' The authoritative NPC list: saves, refresh and rate initialisation read it, not the rows.
    ''' Each handler that adds or removes a row has to add or remove the matching object here.
    ''' </summary>
    Public m_NpcData As New ArrayList
    ''' <summary>
    ''' The field is Nothing while the filter window is closed; mnuFilters_Click switches between
    ''' the two states.
    ''' </summary>
    Private m_pFilters As frmFilters = Nothing


    ''' <summary>
    ''' This is the same DefaultView passed to the filter window, so any RowFilter set there narrows
    ''' GetViewRows. Before LoadFile assigns DataSource, GetTable returns Nothing.
    ''' </summary>
    Function GetView() As Data.DataView
        Return GetTable().DefaultView
    End Function

    ''' <summary>
    ''' The cast fails with InvalidCastException if the grid is ever bound to something other than a
    ''' DataTable.
    ''' </summary>
    Function GetTable() As Data.DataTable
        Return CType(grdNpcData.DataSource, Data.DataTable)
    End Function

    Function GetGrid() As System.Windows.Forms.DataGrid
        Return Me.grdNpcData
    End Function

    Private WithEvents DV As System.Data.DataView
    ''' <summary>
    ''' Runs the seven adjustments in a fixed order over the NPCs of the visible rows. While they
    ''' run, the row handlers ignore any row change. Spoil, drops and adena skip a zero value, and
    ''' each MinMax pair skips only when both values are zero. XP and SP have no zero check, so
    ''' AdjustXP and AdjustSP are called for every visible NPC even at 0.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click

        Me.Enabled = False
        Loading(True)

        ApplyXP(numXP.Value)
        ApplySP(numSP.Value)
        ApplyAdena(numAdena.Value)
        ApplyDrops(numDrops.Value)
        ApplyDropsMinMax(numDropMin.Value, numDropMax.Value)
        ApplySpoil(numSpoil.Value)
        ApplySpoilMinMax(numSpoilMin.Value, numSpoilMax.Value)

        Loading(False)
        Me.Enabled = True

        ' Refresh only repaints the grid; the rows are not rebuilt from the objects.
        Me.grdNpcData.Refresh()

    End Sub

    ''' <summary>
    ''' Column 0 of each visible row is passed to GetNpc. The view rows are read twice, once for the
    ''' progress maximum and once for the loop.
    ''' </summary>
    Sub ApplySpoil(ByVal Ammount As Single)
        Dim pProgress As New clsProg(Me.ParentForm)
        pProgress.SetMax(GetViewRows.Count)
        pProgress.SetInfo("Spoil" & vbCrLf & "Processing ...")

        If Not Ammount = 0 Then
            For Each row As DataRow In GetViewRows()
                ' A false result from PerformStep means the user cancelled. NPCs already adjusted
                ' keep the change, and the rest are left as they were.
                If pProgress.PerformStep() = False Then
                    GoTo Finished
                End If
                GetNpc(CLng(row.Item(0))).AdjustSpoil(Ammount)
            Next
        End If
' Both the cancel path and the zero path arrive here, so the progress window is always closed.
Finished:
        pProgress.ProgEnd()
    End Sub
    ''' <summary>
    ''' Not binds more loosely than =, so this reads (Not Min = 0) Or (Not Max = 0). For Min 0 and
    ''' Max 2 the loop runs, and AdjustSpoilMinMax still gets 0 for Min.
    ''' </summary>
    Sub ApplySpoilMinMax(ByVal Min As Single, ByVal Max As Single)
        Dim pProgress As New clsProg(Me.ParentForm)
        pProgress.SetMax(GetViewRows.Count)
        pProgress.SetInfo("Spoil" & vbCrLf & "Processing ...")

        If Not Min = 0 Or Not Max = 0 Then
            For Each row As DataRow In GetViewRows()
                If pProgress.PerformStep() = False Then
                    GoTo Finished
                End If
                GetNpc(CLng(row.Item(0))).AdjustSpoilMinMax(Min, Max)
            Next
        End If
Finished:
        pProgress.ProgEnd()
    End Sub
    ''' <summary>
    ''' Same pattern as ApplySpoilMinMax, for the drop lists.
    ''' </summary>
    Sub ApplyDropsMinMax(ByVal Min As Single, ByVal Max As Single)
        Dim pProgress As New clsProg(Me.ParentForm)
        pProgress.SetMax(GetViewRows.Count)
        pProgress.SetInfo("Drops" & vbCrLf & "Processing ...")

        If Not Min = 0 Or Not Max = 0 Then
            For Each row As DataRow In GetViewRows()
                If pProgress.PerformStep() = False Then
                    GoTo Finished
                End If
                GetNpc(CLng(row.Item(0))).AdjustDropsMinMax(Min, Max)
            Next
        End If
Finished:
        pProgress.ProgEnd()
    End Sub
    ''' <summary>
    ''' Same pattern as ApplySpoil, for the drop rate.
    ''' </summary>
    Sub ApplyDrops(ByVal Ammount As Single)
        Dim pProgress As New clsProg(Me.ParentForm)
        pProgress.SetMax(GetViewRows.Count)
        pProgress.SetInfo("Drops" & vbCrLf & "Processing ...")

        If Not Ammount = 0 Then
            For Each row As DataRow In GetViewRows()
                If pProgress.PerformStep() = False Then
                    GoTo Finished
                End If
                GetNpc(CLng(row.Item(0))).AdjustDrops(Ammount)
            Next
        End If
Finished:
        pProgress.ProgEnd()
    End Sub
    ''' <summary>
    ''' Same pattern as ApplySpoil, for adena.
    ''' </summary>
    Sub ApplyAdena(ByVal Ammount As Single)
        Dim pProgress As New clsProg(Me.ParentForm)
        pProgress.SetMax(GetViewRows.Count)
        pProgress.SetInfo("Adena" & vbCrLf & "Processing ...")

        If Not Ammount = 0 Then
            For Each row As DataRow In GetViewRows()
                If pProgress.PerformStep() = False Then
                    GoTo Finished
                End If
                GetNpc(CLng(row.Item(0))).AdjustAdena(Ammount)
            Next
        End If
Finished:
        pProgress.ProgEnd()
    End Sub
    ''' <summary>
    ''' It shows no progress, has no zero check and cannot be cancelled. The lookup uses the IntId
    ''' column by name, so the shown table must have that column, or Item throws ArgumentException.
    ''' </summary>
    Sub ApplyXP(ByVal Ammount As Single)
        For Each row As DataRow In GetViewRows()
            GetNpc(CLng(row.Item("IntId"))).AdjustXP(Ammount)
        Next
    End Sub
    ''' <summary>
    ''' Like ApplyXP, it shows no progress and has no zero check, but it reads the key by position,
    ''' from column 0.
    ''' </summary>
    Sub ApplySP(ByVal Ammount As Single)
        For Each row As DataRow In GetViewRows()
            GetNpc(CLng(row.Item(0))).AdjustSP(Ammount)
        Next
    End Sub

    ''' <summary>
    ''' GetCurrentRow takes no argument, so VB calls it and then indexes the returned DataRowView,
    ''' here by column 0 of the grid's current record.
    ''' </summary>
    Private Function GetMonsterId() As Long
        Return CLng(GetCurrentRow(0))
    End Function
    Private Function GetMonsterName() As String
        Return CStr(GetCurrentRow("name"))
    End Function
    ''' <summary>
    ''' BindingContext is keyed by the DataSource object. Only that same table gives the
    ''' CurrencyManager that tracks the grid's current position.
    ''' </summary>
    Private Function GetGridCurrency() As Windows.Forms.CurrencyManager
        Return CType(Me.BindingContext(Me.grdNpcData.DataSource), System.Windows.Forms.CurrencyManager)
    End Function
    ''' <summary>
    ''' Current is a DataRowView because the grid is bound to a DataTable. When the bound list is
    ''' empty, Current throws IndexOutOfRangeException.
    ''' </summary>
    Private Function GetCurrentRow() As Data.DataRowView
        Return CType(GetGridCurrency.Current, Data.DataRowView)
    End Function



#Region "SAVE MENU"
    ''' <summary>
    ''' Writes every loaded NPC, not only the visible ones, with one Encode result per WriteLine.
    ''' When the dialog is cancelled the file name stays empty, nothing is written and the function
    ''' returns its default False.
    ''' </summary>
    Private Function DoSave() As Boolean
        Dim pFD As New System.Windows.Forms.SaveFileDialog
        With pFD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [NPCDATA] format file"
            .ShowDialog(Me.ParentForm)
            If Not .FileName = "" Then

                Me.Enabled = False
                ' Encode writes the drop texts into each NPC's row; loading mode keeps the row
                ' handlers from parsing them back into new, unbound drop objects.
                Loading(True)

                Dim pPPB As clsProg
                Dim pWriter As System.IO.StreamWriter
                Dim pNpc As clsNpcData

                pPPB = New clsProg(Me.ParentForm)
                pPPB.SetMax(m_NpcData.Count)
                pPPB.SetInfo("Saving" & vbCrLf & .FileName)

                ' FileMode.Create truncates an existing file. Encoding.Unicode makes the
                ' StreamWriter write UTF-16 little-endian text, starting with its byte order mark.
                pWriter = New System.IO.StreamWriter(New System.IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                For Each pNpc In m_NpcData
                    If pPPB.PerformStep = False Then
                        pWriter.Close()
                        ' On cancel the partly written file is closed and then deleted, so no
                        ' truncated save is left behind.
                        Kill(.FileName)
                        DoSave = False
                        GoTo Finished
                    Else
                        pWriter.WriteLine(pNpc.Encode)
                    End If
                Next pNpc
                pWriter.Close()
                DoSave = True
Finished:
                pPPB.ProgEnd()
                Loading(False)
                Me.Enabled = True
            End If
        End With
    End Function
    ''' <summary>
    ''' Same loop as DoSave, writing EncodePCH for every loaded NPC. Its dialog is owned by this
    ''' form rather than the parent form, and loading mode stays off while it writes.
    ''' </summary>
    Private Function DoSavePCH() As Boolean
        Dim pFD As New System.Windows.Forms.SaveFileDialog
        With pFD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [npc_pch] format file"
            .ShowDialog(Me)
            If Not .FileName = "" Then

                Me.Enabled = False

                Dim pPPB As clsProg
                Dim pWriter As System.IO.StreamWriter
                Dim pNpc As clsNpcData

                pPPB = New clsProg(Me.ParentForm)
                pPPB.SetMax(m_NpcData.Count)
                pPPB.SetInfo("Saving PCH" & vbCrLf & .FileName)

                pWriter = New System.IO.StreamWriter(New System.IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                For Each pNpc In m_NpcData
                    If pPPB.PerformStep = False Then
                        pWriter.Close()
                        Kill(.FileName)
                        DoSavePCH = False
                        GoTo Finished
                    Else
                        pWriter.WriteLine(pNpc.EncodePCH)
                    End If
                Next pNpc
                DoSavePCH = True
                pWriter.Close()
Finished:
                pPPB.ProgEnd()
                Me.Enabled = True
            End If
        End With
    End Function
#End Region

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The PCH file is offered only after the NPCDATA save returns True, so cancelling the first
    ''' dialog or the progress skips the question.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        If DoSave() Then
            If MsgBox("Save PCH file to ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Save") = MsgBoxResult.Yes Then
                DoSavePCH()
            End If
        End If
    End Sub

    Private Sub mnuSavePch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePch.Click
        DoSavePCH()
    End Sub

    ''' <summary>
    ''' Hands the buffer to LoadSplitData with the npc_begin and npc_end markers, and new objects
    ''' are appended to m_NpcData. LoadFile ignores the returned value.
    ''' </summary>
    Function LoadNpc(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing) As Object

        Return LoadSplitData("npc_begin", "npc_end", m_NpcData, True, pBuffer, "Parsing Npc's", Progress, True)

    End Function
    ''' <summary>
    ''' Entering any rate box selects the first ten characters of its text, so typing replaces the
    ''' value; a value such as 1.5 is selected in full.
    ''' </summary>
    Private Sub Rates_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDrops.Enter, numAdena.Enter, numXP.Enter, numSP.Enter, numSpoil.Enter, numSpoilMax.Enter, numSpoilMin.Enter, numDropMax.Enter, numDropMin.Enter
        CType(sender, NumericUpDown).Select(0, 10)
    End Sub

#Region "Vars"
    ''' <summary>
    ''' This is the flag every row handler checks. Loading sets it, so there is one shared state and
    ''' no nesting count.
    ''' </summary>
    Dim m_IsLoading As Boolean = False

#End Region
    ''' <summary>
    ''' The first click creates the filter window, hands it the view of the table shown at that
    ''' moment and then registers the fields. InitSecGroups needs m_pFilters set, so it comes after
    ''' Show. The next click closes the window. A later switch of table leaves the filter window on
    ''' the view it was given.
    ''' </summary>
    Private Sub mnuFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilters.Click
        If m_pFilters Is Nothing Then
            m_pFilters = New frmFilters
            m_pFilters.Tag = "NPC Filters"
            m_pFilters.SetView(GetView)
            Me.AddOwnedForm(m_pFilters)
            m_pFilters.Show()
            InitSecGroups()
        Else
            Me.RemoveOwnedForm(m_pFilters)
            m_pFilters.Close()
            m_pFilters = Nothing
        End If

    End Sub
#Region "[ Handlers ]"

    ''' <summary>
    ''' An Add creates a fresh object from the row and appends it to m_NpcData. A Change finds the
    ''' object by IntId and overwrites it from the row. Commit and Rollback, raised for instance by
    ''' AcceptChanges, leave at the Case Else.
    ''' </summary>
    Private Sub DTNpc_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpc.RowChanged
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData
        Select Case e.Action
            Case DataRowAction.Add
                pNpc = New clsNpcData("")
                pNpc.CopyFrom(e.Row)
                m_NpcData.Add(pNpc)
            Case DataRowAction.Change
                pNpc = GetNpc(CLng(e.Row.Item("IntId")))
                pNpc.CopyFrom(e.Row)
            Case Else
                Exit Sub
        End Select
        ' CopyFrom parsed the drop lists anew, so the NPC's drop rows are replaced by rows of the new
        ' drop objects, copied as LoadFile copies them.
        Loading(True)
        ' GetChildRows returns an array, so removing rows inside the loop does not disturb it.
        ' Items are listed before groups, so no item row is left after its group row is gone.
        ' Loading mode keeps the RowDeleting handlers from touching the freshly parsed objects.
        For Each pRel As DataRelation In New DataRelation() {relADID, relAD, relND, relSD}
            For Each pDrop As DataRow In e.Row.GetChildRows(pRel)
                pDrop.Table.Rows.Remove(pDrop)
            Next
        Next
        CopyDropRows(pNpc)
        Loading(False)
    End Sub

    ''' <summary>
    ''' Only an actual Delete removes the object, found by IntId. A row with no matching object is
    ''' passed over, and the list is left as it is.
    ''' </summary>
    Private Sub DTNpc_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpc.RowDeleting
        If IsLoading() Then
            Exit Sub
        End If
        Select Case e.Action
            Case DataRowAction.Delete
                Dim pNpc As clsNpcData = GetNpc(CLng(e.Row.Item("IntId")))
                If Not pNpc Is Nothing Then
                    m_NpcData.Remove(pNpc)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The NPC is found by MonsterId, so a row naming a monster id that is not loaded changes
    ''' nothing. For any other action, pNpc keeps its default Nothing and the handler ends. An added
    ''' row gets an empty group, which is attached to the NPC and then filled by CopyFrom.
    ''' </summary>
    Private Sub DTNpcADropGroups_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcADropGroups.RowChanged
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData
        If e.Action = DataRowAction.Add Or e.Action = DataRowAction.Change Then
            pNpc = GetNpcById(CLng(e.Row.Item("MonsterId")))
        End If
        Dim pGroup As clsDropGroup
        If Not pNpc Is Nothing Then
            Select Case e.Action
                Case DataRowAction.Add
                    pGroup = New clsDropGroup("")
                    pNpc.m_AdditionalDrops.AddDropGroup(pGroup)
                Case DataRowAction.Change
                    pGroup = pNpc.m_AdditionalDrops.FindGroup(CLng(e.Row.Item("GroupId")))

            End Select
            ' A GroupId edited to one that no group has finds no group, and is passed over.
            If pGroup Is Nothing Then Exit Sub
            pGroup.CopyFrom(e.Row)
            ' Marks the grid as possibly stale by enabling the Refresh button; DoRefresh disables
            ' it again.
            EnableRefresh()
        End If
    End Sub

    ''' <summary>
    ''' The group is found by the GroupId of the row being deleted, and then taken out of the NPC's
    ''' additional drops.
    ''' </summary>
    Private Sub DTNpcADropGroups_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcADropGroups.RowDeleting
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData = GetNpcById(CLng(e.Row.Item("MonsterId")))
        If Not pNpc Is Nothing Then
            Dim pGroup As clsDropGroup
            Select Case e.Action
                Case DataRowAction.Delete
                    pGroup = pNpc.m_AdditionalDrops.FindGroup(CLng(e.Row.Item("GroupId")))
                    pNpc.m_AdditionalDrops.m_Groups.Remove(pGroup)
                    EnableRefresh()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The NPC is found by MonsterId and the group by GroupId; if either is missing, the row stays
    ''' in the table with no object behind it. An added row becomes a new item appended to the group
    ''' and filled from the row. A changed row is found by ItemId.
    ''' </summary>
    Private Sub DTNpcADropGroupItems_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcADropGroupItems.RowChanged
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData
        Dim pGroup As clsDropGroup
        If e.Action = DataRowAction.Add Or e.Action = DataRowAction.Change Then
            pNpc = GetNpcById(CLng(e.Row.Item("MonsterId")))
            If pNpc Is Nothing Then Exit Sub
            pGroup = pNpc.m_AdditionalDrops.GetDropGroup(CLng(e.Row.Item("GroupId")))
            If pGroup Is Nothing Then Exit Sub
        End If
        Dim pDrop As clsDropItem
        Select Case e.Action
            Case DataRowAction.Add
                pDrop = New clsDropItem("")
                pGroup.AddDropItem(pDrop)
            Case DataRowAction.Change
                pDrop = pGroup.FindItem(CLng(e.Row.Item("ItemId")))
        End Select
        If Not pDrop Is Nothing Then
            pDrop.CopyFrom(e.Row)
            EnableRefresh()
        End If

    End Sub

    ''' <summary>
    ''' A missing item is logged with its three keys. The Refresh button is enabled even when the
    ''' group is not found.
    ''' </summary>
    Private Sub DTNpcADropGroupItems_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcADropGroupItems.RowDeleting
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData = GetNpcById(CLng(e.Row.Item("MonsterId")))
        If Not pNpc Is Nothing Then
            Dim pGroup As clsDropGroup = pNpc.m_AdditionalDrops.GetDropGroup(CLng(e.Row.Item("GroupId")))
            Dim pDrop As clsDropItem

            Select Case e.Action
                Case DataRowAction.Delete
                    If Not pGroup Is Nothing Then
                        pDrop = pGroup.FindItem(CLng(e.Row.Item("ItemId")))
                        If pDrop Is Nothing Then
                            Log("Not Found ADrop:" & e.Row.Item("MonsterId") & ":" & e.Row.Item("GroupId") & ":" & e.Row.Item("ItemId"))
                        End If
                        pGroup.m_DropItems.Remove(pDrop)
                    End If
            End Select
            EnableRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the additional item handler, but groups come from m_NormalDrops.
    ''' </summary>
    Private Sub DTNpcNDropGroupItems_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcNDropGroupItems.RowChanged
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData
        Dim pGroup As clsDropGroup
        If e.Action = DataRowAction.Add Or e.Action = DataRowAction.Change Then
            pNpc = GetNpcById(CLng(e.Row.Item("MonsterId")))
            If pNpc Is Nothing Then Exit Sub
            pGroup = pNpc.m_NormalDrops.GetDropGroup(CLng(e.Row.Item("GroupId")))
            If pGroup Is Nothing Then Exit Sub
        End If
        Dim pDrop As clsDropItem
        Select Case e.Action
            Case DataRowAction.Add
                pDrop = New clsDropItem("")
                pGroup.AddDropItem(pDrop)
            Case DataRowAction.Change
                pDrop = pGroup.FindItem(CLng(e.Row.Item("ItemId")))
        End Select
        If Not pDrop Is Nothing Then
            pDrop.CopyFrom(e.Row)
            EnableRefresh()
        End If

    End Sub

    ''' <summary>
    ''' Unlike the additional item handler, a missing group here ends the handler before the Refresh
    ''' button is enabled.
    ''' </summary>
    Private Sub DTNpcNDropGroupItems_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcNDropGroupItems.RowDeleting
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData = GetNpcById(CLng(e.Row.Item("MonsterId")))
        If Not pNpc Is Nothing Then
            Dim pGroup As clsDropGroup = pNpc.m_NormalDrops.GetDropGroup(CLng(e.Row.Item("GroupId")))
            If pGroup Is Nothing Then Exit Sub
            Dim pDrop As clsDropItem

            Select Case e.Action
                Case DataRowAction.Delete
                    pDrop = pGroup.FindItem(CLng(e.Row.Item("ItemId")))
                    pGroup.m_DropItems.Remove(pDrop)
            End Select
            EnableRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the additional item handler, but groups come from m_SpoilDrops.
    ''' </summary>
    Private Sub DTNpcSpoilItems_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcSpoilItems.RowChanged
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData
        Dim pGroup As clsDropGroup
        If e.Action = DataRowAction.Add Or e.Action = DataRowAction.Change Then
            pNpc = GetNpcById(CLng(e.Row.Item("MonsterId")))
            If pNpc Is Nothing Then Exit Sub
            pGroup = pNpc.m_SpoilDrops.GetDropGroup(CLng(e.Row.Item("GroupId")))
            If pGroup Is Nothing Then Exit Sub
        End If
        Dim pDrop As clsDropItem
        Select Case e.Action
            Case DataRowAction.Add
                pDrop = New clsDropItem("")
                pGroup.AddDropItem(pDrop)
            Case DataRowAction.Change
                pDrop = pGroup.FindItem(CLng(e.Row.Item("ItemId")))
        End Select
        If Not pDrop Is Nothing Then
            pDrop.CopyFrom(e.Row)
            EnableRefresh()
        End If

    End Sub

    ''' <summary>
    ''' A missing item is logged, then the removal is attempted on the group's item list.
    ''' </summary>
    Private Sub DTNpcSpoilItems_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTNpcSpoilItems.RowDeleting
        If IsLoading() Then
            Exit Sub
        End If
        Dim pNpc As clsNpcData = GetNpcById(CLng(e.Row.Item("MonsterId")))
        If Not pNpc Is Nothing Then
            Dim pGroup As clsDropGroup = pNpc.m_SpoilDrops.GetDropGroup(CLng(e.Row.Item("GroupId")))
            If pGroup Is Nothing Then Exit Sub
            Dim pDrop As clsDropItem

            Select Case e.Action
                Case DataRowAction.Delete
                    pDrop = pGroup.FindItem(CLng(e.Row.Item("ItemId")))
                    If pDrop Is Nothing Then
                        Log("Not Found Spoil:" & e.Row.Item("MonsterId") & ":" & e.Row.Item("GroupId") & ":" & e.Row.Item("ItemId"))
                    End If
                    pGroup.m_DropItems.Remove(pDrop)
            End Select
            EnableRefresh()
        End If
    End Sub
#End Region
    Private Sub mnuNoDrops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNoDrops.Click
        ' This menu shows the list built by ShowNoDropOld.
        ShowNoDropOld()
    End Sub

    Private Sub mnuDrops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDrops.Click
        ShowDrops()
    End Sub
    ''' <summary>
    ''' Copies the column layout of the global item table, then keeps each global item whose Name
    ''' appears in no additional drop item row; FindInTable returns -1 for such names.
    ''' </summary>
    Sub ShowNoDrops()
        If Not L2Control.GItemLoaded Then
            MsgBox("Please Create Global Item List", MsgBoxStyle.Critical, "Warning")
        Else
            Dim pTable As New Data.DataTable("No Drops")
            For Each pCol As System.Data.DataColumn In L2Control.m_gItemData.Columns
                pTable.Columns.Add(pCol.ColumnName, pCol.DataType)
            Next
            Dim pIndex As Long
            For Each pRow As Data.DataRow In L2Control.m_gItemData.Rows
                pIndex = FindInTable(Me.DTNpcADropGroupItems, "Name", pRow.Item("Name"))
                If pIndex = -1 Then
                    pTable.Rows.Add(pRow.ItemArray)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists every item in the item table whose name appears in no additional drop item row. Normal
    ''' and spoil drops are not searched, so an item dropped only there is still listed. The result
    ''' opens in a data view window owned by this form.
    ''' </summary>
    Sub ShowNoDropOld()
        Dim pTable As New Data.DataTable("No Drops")
        With pTable.Columns
            .Add("Id", GetType(String))
            .Add("Item", GetType(String))
        End With

        Dim pIndex As Long
        For Each pRow As System.Data.DataRow In L2Control.m_DtItem.Rows
            pIndex = FindInTable(DTNpcADropGroupItems, "Name", pRow.Item("Item"))
            If pIndex = -1 Then
                pTable.Rows.Add(New Object() {pRow.Item("Id"), pRow.Item("Item")})
            End If
        Next

        Dim pF As New frmDataView
        Me.AddOwnedForm(pF)
        With pF
            .Text = "No Drop Items"
            .LoadTable(pTable, True)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' The mixed drop window gets the four drop tables themselves, not copies.
    ''' </summary>
    Sub ShowDrops()
        Dim pF As New frmMixDrops
        Me.AddOwnedForm(pF)
        With pF
            .LoadAGDrop(Me.DTNpcADropGroups)
            .LoadADrop(DTNpcADropGroupItems)
            .LoadNDrop(DTNpcNDropGroupItems)
            .LoadSDrop(DTNpcSpoilItems)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' After clearing, Apply skips spoil, drops, adena and both MinMax pairs, but it still calls
    ''' the XP and SP adjustments with 0.
    ''' </summary>
    Private Sub cmdClearRates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearRates.Click
        Me.numXP.Value = 0
        Me.numSP.Value = 0
        Me.numAdena.Value = 0
        Me.numDrops.Value = 0
        Me.numDropMin.Value = 0
        Me.numDropMax.Value = 0
        Me.numSpoil.Value = 0
        Me.numSpoilMin.Value = 0
        Me.numSpoilMax.Value = 0

    End Sub

    ''' <summary>
    ''' Runs on every change of DataSource, including each switch of view from the menu, so column
    ''' widths follow the table shown.
    ''' </summary>
    Private Sub grdNpcData_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdNpcData.DataSourceChanged
        LongestField(Me.grdNpcData, True)
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        DoRefresh()
    End Sub
    ''' <summary>
    ''' Pushes the object values back into their rows for every loaded NPC. Cancel is off, and the
    ''' button is disabled afterwards until a handler calls EnableRefresh again.
    ''' </summary>
    Sub DoRefresh()

        Dim pPPB As New clsProg(Me.ParentForm)
        Dim pN As clsNpcData


        pPPB.SetValue(0)
        pPPB.SetMax(m_NpcData.Count)
        pPPB.AllowCancel(False)
        ' Refresh copies every value into the NPC's row; the row handlers would read the row back
        ' half written.
        Loading(True)

        For Each pN In m_NpcData
            pPPB.SetInfo("Refreshing NPC's")
            pPPB.SetInfo2(pN.GetV("name"))
            pPPB.PerformStep()
            pN.Refresh()
        Next pN
        Loading(False)
        pPPB.ProgEnd()
        Me.cmdRefresh.Enabled = False


    End Sub
    ''' <summary>
    ''' The drop row handlers call this after changing an object, as a sign that the rows may no
    ''' longer match the objects.
    ''' </summary>
    Sub EnableRefresh()
        cmdRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Only NPCs whose type is exactly warrior are touched; Select Case compares strings with case.
    ''' Each SetItemRate call pairs two category strings with one rate box. Additional group 2 also
    ''' gets a group rate lowered by level. Additional group 3 gets the plain rate, and normal group
    ''' 1 gets only item rates. Spoil group 1 gets each item rate times the spoil box, for example
    ''' weapon 2 times spoil 1.5 gives 3. Nothing here refreshes the rows.
    ''' </summary>
    Private Sub cmdInitRates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInitRates.Click
        If Not L2Control.GItemLoaded Then
            MsgBox("Please Create Global Item List before using Init Rates", MsgBoxStyle.Critical, "Warning")
            Exit Sub
        End If
        Me.Loading(True)
        Dim pPPB As New clsProg(Me.ParentForm)
        Dim pN As clsNpcData
        Dim pG As clsDropGroup
        pPPB.SetValue(0)
        pPPB.SetMax(m_NpcData.Count)
        pPPB.SetInfo("Changing NPC's Drop rates")

        For Each pN In m_NpcData
            pPPB.SetInfo2(pN.GetV("name"))
            pPPB.PerformStep()
            Select Case pN.GetV("type")
                Case "warrior"

                    'General/Drop group 2

                    pG = pN.m_AdditionalDrops.GetDropGroup(2)

                    If Not pG Is Nothing Then
                        ' The level text goes through CLng, so it must be numeric. With
                        ' numARateDrop at 70 and level 40, the rate is 70 - 40 * 0.65 = 44.
                        pG.SetRate(numARateDrop.Value - (CLng(pN.GetV("level")) * 0.65))
                        pG.SetItemRate("weapon", "none", Me.numWeaponRate.Value)
                        pG.SetItemRate("armor", "none", Me.numArmorRate.Value)
                        pG.SetItemRate("accessary", "none", Me.numAccessaryRate.Value)

                        pG.SetItemRate("etcitem", "material", Me.numMaterialRate.Value)
                        pG.SetItemRate("etcitem", "recipe", Me.numRecipeRate.Value)
                        pG.SetItemRate("etcitem", "scroll", Me.numScrollRate.Value)
                        pG.SetItemRate("etcitem", "arrow", Me.numArrowRate.Value)
                        pG.SetItemRate("etcitem", "potion", Me.numPotionRate.Value)
                        pG.SetItemRate("etcitem", "none", Me.numNoneRate.Value)
                        pG.SetItemRate("etcitem", "pet_collar", Me.numPetCollarRate.Value)
                    End If

                    'Boss/Drop group 3

                    pG = pN.m_AdditionalDrops.GetDropGroup(3)

                    If Not pG Is Nothing Then
                        pG.SetRate(numARateDrop.Value)
                        pG.SetItemRate("weapon", "none", Me.numWeaponRate.Value)
                        pG.SetItemRate("armor", "none", Me.numArmorRate.Value)
                        pG.SetItemRate("accessary", "none", Me.numAccessaryRate.Value)

                        pG.SetItemRate("etcitem", "material", Me.numMaterialRate.Value)
                        pG.SetItemRate("etcitem", "recipe", Me.numRecipeRate.Value)
                        pG.SetItemRate("etcitem", "scroll", Me.numScrollRate.Value)
                        pG.SetItemRate("etcitem", "arrow", Me.numArrowRate.Value)
                        pG.SetItemRate("etcitem", "potion", Me.numPotionRate.Value)
                        pG.SetItemRate("etcitem", "none", Me.numNoneRate.Value)
                        pG.SetItemRate("etcitem", "pet_collar", Me.numPetCollarRate.Value)
                    End If

                    'Common/Drop group 1

                    pG = pN.m_NormalDrops.GetDropGroup(1)

                    If Not pG Is Nothing Then
                        pG.SetItemRate("weapon", "none", Me.numWeaponRate.Value)
                        pG.SetItemRate("armor", "none", Me.numArmorRate.Value)
                        pG.SetItemRate("accessary", "none", Me.numAccessaryRate.Value)

                        pG.SetItemRate("etcitem", "material", Me.numMaterialRate.Value)
                        pG.SetItemRate("etcitem", "recipe", Me.numRecipeRate.Value)
                        pG.SetItemRate("etcitem", "scroll", Me.numScrollRate.Value)
                        pG.SetItemRate("etcitem", "arrow", Me.numArrowRate.Value)
                        pG.SetItemRate("etcitem", "potion", Me.numPotionRate.Value)
                        pG.SetItemRate("etcitem", "none", Me.numNoneRate.Value)
                        pG.SetItemRate("etcitem", "pet_collar", Me.numPetCollarRate.Value)
                    End If

                    'Spoil Group/1

                    pG = pN.m_SpoilDrops.GetDropGroup(1)

                    If Not pG Is Nothing Then
                        pG.SetItemRate("weapon", "none", Me.numWeaponRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("armor", "none", Me.numArmorRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("accessary", "none", Me.numAccessaryRate.Value * Me.numSpoilRate.Value)

                        pG.SetItemRate("etcitem", "material", Me.numMaterialRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("etcitem", "recipe", Me.numRecipeRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("etcitem", "scroll", Me.numScrollRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("etcitem", "arrow", Me.numArrowRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("etcitem", "potion", Me.numPotionRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("etcitem", "none", Me.numNoneRate.Value * Me.numSpoilRate.Value)
                        pG.SetItemRate("etcitem", "pet_collar", Me.numPetCollarRate.Value * Me.numSpoilRate.Value)
                    End If
            End Select
        Next pN

        pPPB.ProgEnd()
        Me.Loading(False)

    End Sub
    ''' <summary>
    ''' The row handlers check this first, so rows written by the form's own code are not read back
    ''' into objects.
    ''' </summary>
    Function IsLoading() As Boolean
        Return m_IsLoading
    End Function
    ''' <summary>
    ''' BeginLoadData suspends notifications, index maintenance and constraints on each table.
    ''' EndLoadData turns them back on and checks the constraints, which can throw
    ''' ConstraintException. The flag is a plain Boolean, so an inner Loading(False) also ends
    ''' loading mode for an outer caller.
    ''' </summary>
    Sub Loading(ByVal State As Boolean)
        m_IsLoading = State
        If State Then
            Me.DTNpc.BeginLoadData()
            Me.DTNpcSpoils.BeginLoadData()
            Me.DTNpcNDropGroupItems.BeginLoadData()
            DTNpcADropGroups.BeginLoadData()
            Me.DTNpcADropGroupItems.BeginLoadData()
            Me.DTNpcSpoilItems.BeginLoadData()
        Else
            Me.DTNpc.EndLoadData()
            Me.DTNpcSpoils.EndLoadData()
            Me.DTNpcNDropGroupItems.EndLoadData()
            DTNpcADropGroups.EndLoadData()
            Me.DTNpcADropGroupItems.EndLoadData()
            Me.DTNpcSpoilItems.EndLoadData()
        End If
    End Sub

    Private Sub grdNpcData_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdNpcData.MouseDown
        ' Dragging starts only from the NPC table; the drop tables have no IntId column.
        If CType(Me.grdNpcData.DataSource, Data.DataTable) IsNot DTNpc Then
            Exit Sub
        End If

        Dim pRows As ArrayList = GetSelectedRows(Me, Me.grdNpcData)
        If pRows.Count > 0 Then
            Dim pNpcs As New ArrayList
            Dim pRow As Data.DataRow
            For Each pRow In pRows
                pNpcs.Add(GetNpc(CLng(pRow.Item("IntId"))))
            Next
            ' The window they are dropped on encodes them, which writes into their rows here.
            Loading(True)
            ' DoDragDrop blocks until the drop is finished, so loading mode covers everything the
            ' drop target does with these objects.
            grdNpcData.DoDragDrop(pNpcs, DragDropEffects.Copy Or DragDropEffects.Link)
            Loading(False)
        End If
    End Sub
    ''' <summary>
    ''' Parses a second file into a local list and lists each of its NPCs that has no equal loaded
    ''' NPC, as decided by NpcExist. Nothing is added to this form's objects or tables. The table
    ''' headers come from the first parsed NPC, through a late-bound call on the ArrayList element.
    ''' </summary>
    Function CompareNpc(ByVal Filename As String) As Boolean
        Dim pProgress As New clsProg(Me.ParentForm)
        Dim pNpc As clsNpcData
        Dim pBuffer As String
        pBuffer = GetFileBuffer(Filename)
        Dim pData As New ArrayList

        Dim pTable As New Data.DataTable("CompareNpcData")


        Me.Enabled = False
        Dim pResult As Boolean

        LoadSplitData("npc_begin", "npc_end", pData, True, pBuffer, "Parsing Npc's", pProgress, True)

        pProgress.SetValue(0)
        pProgress.SetMax(pData.Count)
        pData(0).ApplyColumns(pTable.Columns)
        For Each pNpc In pData
            pProgress.SetInfo("Comparing NPC's")

            pProgress.AllowCancel(False)
            pProgress.PerformStep()
            If Not NpcExist(pNpc) Then
                pProgress.SetInfo2("missing:" & pNpc.GetV("name"))
                pNpc.ApplyColumns(pTable.Columns, False)
                Dim pRowN As DataRow = pTable.NewRow
                pNpc.CopyTo(pRowN, True)
                pTable.Rows.Add(pRowN)
            End If
        Next
        pTable.AcceptChanges()
        pProgress.SetInfo("Formating Step 3")

        Dim pF As New frmDataView
        Me.AddOwnedForm(pF)
        With pF
            .Text = "Missing npc's"
            .LoadTable(pTable, True)
            .Show()
        End With

        pProgress.ProgEnd()

        Me.Enabled = True
        Return pResult

    End Function

    Private Sub mnuCompareNpc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompareNpc.Click
        ' Only a file that GetL2FileType reports as NPCDATA is compared; any other choice is
        ' ignored without a message.
        With New OpenFileDialog
            .ShowDialog()
            If Not .FileName = "" Then
                Dim pType As L2FileType = GetL2FileType(.FileName)
                If pType = L2FileType.L2FT_NPCDATA Then
                    CompareNpc(.FileName)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' True as soon as a loaded NPC with the same id reports IsEqual with pNpc.
    ''' </summary>
    Function NpcExist(ByRef pNpc As clsNpcData) As Boolean
        ' An NPC with the same id that is not equal does not end the search, so a later NPC with
        ' that id can still match. It returns False when nothing matches.
        For Each pN As clsNpcData In m_NpcData
            If pN.GetId = pNpc.GetId Then
                If pN.IsEqual(pNpc) Then
                    Return True
                End If
            End If
        Next
    End Function

    Private Sub mnuSaveVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveVisible.Click
        DoSaveVisible()
    End Sub
    ''' <summary>
    ''' Writes only the NPCs behind the rows of the current view, in view order, each found by
    ''' IntId. The NPC table must therefore be the one shown. Cancelling works as in DoSave: the
    ''' file is closed and deleted.
    ''' </summary>
    Function DoSaveVisible() As Boolean
        Dim pFD As New System.Windows.Forms.SaveFileDialog
        With pFD
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [NPCDATA] format file"
            .ShowDialog(Me.ParentForm)
            If Not .FileName = "" Then

                Me.Enabled = False
                ' Encode writes the drop texts into each NPC's row; loading mode keeps the row
                ' handlers from parsing them back into new, unbound drop objects.
                Loading(True)

                Dim pPPB As clsProg
                Dim pWriter As System.IO.StreamWriter
                Dim pRows As ArrayList
                Dim pNpc As clsNpcData

                pPPB = New clsProg(Me.ParentForm)
                pPPB.SetMax(m_NpcData.Count)
                pPPB.SetInfo("Saving" & vbCrLf & .FileName)

                pWriter = New System.IO.StreamWriter(New System.IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)
                pRows = GetViewRows()
                For Each pRow As Data.DataRow In pRows
                    pNpc = GetNpc(CLng(pRow.Item("IntId")))
                    If pPPB.PerformStep = False Then
                        pWriter.Close()
                        Kill(.FileName)
                        DoSaveVisible = False
                        GoTo Finished
                    Else
                        pWriter.WriteLine(pNpc.Encode)
                    End If
                Next pRow
                pWriter.Close()
                DoSaveVisible = True
Finished:
                pPPB.ProgEnd()
                Loading(False)
                Me.Enabled = True
            End If
        End With
    End Function


    Private Sub grdNpcData_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdNpcData.DragOver
        ' HitTest needs client coordinates, while DragEventArgs gives screen coordinates.
        Dim p As System.Drawing.Point = Me.grdNpcData.PointToClient(New System.Drawing.Point(e.X, e.Y))
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.grdNpcData.HitTest(p.X, p.Y)
        ' Mono's X11 drag and drop passes no key state; it is then read from the mouse and Ctrl key.
        Dim pKeyState As Integer = e.KeyState
        ' KeyState is a bit set in which 1 is the left button and 8 is Ctrl, so 9 means a left
        ' drag with Ctrl held. Without Ctrl the result is 1, and the drop is refused.
        If pKeyState = 0 AndAlso Control.MouseButtons = MouseButtons.Left Then pKeyState = If(Control.ModifierKeys = Keys.Control, 9, 1)
        If e.Data.GetDataPresent(GetType(ArrayList)) Then
            Dim pDragged As ArrayList = CType(e.Data.GetData(GetType(ArrayList)), ArrayList)
            If pDragged.Count > 0 Then
                ' The type of the first element decides how the whole list is treated. A list that
                ' is not an ArrayList leaves the effect unchanged.
                Select Case pDragged(0).GetType.ToString
                    Case GetType(clsItem).ToString
                        If pKeyState = 9 Then
                            ' Clears the selection and selects the row under the pointer, so the
                            ' drop adds to the NPC the pointer is over.
                            GridSelect(Me, Me.grdNpcData, False)
                            Me.grdNpcData.Select(hti.Row)
                            e.Effect = DragDropEffects.Copy
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                    Case GetType(clsNpcData).ToString
                        If pKeyState = 9 Then
                            e.Effect = DragDropEffects.Copy
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                End Select
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub grdNpcData_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdNpcData.DragDrop

        If e.Data.GetDataPresent(GetType(ArrayList)) Then
            ' Loading mode keeps the RowChanged handlers from creating a second object for each
            ' row added here, since the objects are attached directly.
            Me.Loading(True)
            If e.Effect = DragDropEffects.Copy Then
                Dim pDragged As ArrayList = CType(e.Data.GetData(GetType(ArrayList)), ArrayList)
                If pDragged.Count > 0 Then

                    Select Case pDragged(0).GetType.ToString
                        Case GetType(clsItem).ToString
                            Dim pI As clsItem
                            Dim pN As clsNpcData
                            Log("Start Adding items")
                            Dim pRows As ArrayList = GetSelectedRows(Me, Me.grdNpcData)
                            For Each pRow As Data.DataRow In pRows
                                pN = GetNpc(CLng(pRow.Item("IntId")))
                                For Each pI In pDragged
                                    ' Dropped items always go into additional drop group 2, with
                                    ' min and max 1. An NPC without that group is logged and
                                    ' skipped.
                                    Dim pG As clsDropGroup = pN.m_AdditionalDrops.GetDropGroup(2)
                                    If Not pG Is Nothing Then
                                        Dim pD As New clsDropItem("")
                                        With pD
                                            .SetName(pI.GetV("name"))
                                            .SetMin(1)
                                            .SetMax(1)
                                        End With
                                        pG.AddDropItem(pD)
                                        ' The object is attached to the group first and then
                                        ' copied into the table, so the new row matches an object
                                        ' already in place.
                                        pD.CopyTo(DTNpcADropGroupItems)
                                        Log("Item:" & pD.m_Name & " added to:" & pD.m_MonsterName)
                                    Else
                                        Log("Monster: " & pN.GetV("name") & " dont contains a valid drop group! skiping ...")
                                    End If
                                Next pI
                            Next pRow

                            Log("Stop Adding items")
                        Case GetType(clsNpcData).ToString
                            For Each pN As clsNpcData In pDragged
                                If Not pN Is Nothing Then
                                    If e.Effect = DragDropEffects.Copy Then
                                        If GetNpcById(pN.GetId) Is Nothing Then
                                            ' The copy is rebuilt from the encoded text, so it
                                            ' shares no objects with the dragged NPC. An NPC whose
                                            ' id already exists here is skipped. The text is read as
                                            ' LoadFile reads a file.
                                            Dim pCopy As New ArrayList
                                            LoadSplitData("npc_begin", "npc_end", pCopy, True, pN.Encode)
                                            Dim pNewNpc As clsNpcData = pCopy(0)
                                            Me.m_NpcData.Add(pNewNpc)
                                            Dim pRowN As DataRow = DTNpc.NewRow
                                            pNewNpc.CopyTo(pRowN, True)
                                            DTNpc.Rows.Add(pRowN)
                                            CopyDropRows(pNewNpc)
                                        Else
                                            Log("Skipping NPC, id:" & pN.GetId & " name:" & pN.GetV("name") & " reason:already exist!")
                                        End If
                                    End If
                                End If
                            Next
                    End Select
                End If
            End If
            Me.Loading(False)
        End If
    End Sub


    ''' <summary>
    ''' Switching DataSource changes which table GetView, GetViewRows, the Apply methods and
    ''' DoSaveVisible work on, and whether dragging from the grid is possible.
    ''' </summary>
    Private Sub mnuViewNpc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewNpc.Click
        grdNpcData.DataSource = DTNpc
    End Sub

    Private Sub mnuViewADrops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewADrops.Click
        grdNpcData.DataSource = DTNpcADropGroups
    End Sub

    Private Sub mnuViewADropsD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewADropsD.Click
        grdNpcData.DataSource = DTNpcADropGroupItems
    End Sub

    Private Sub mnuViewNDrops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewNDrops.Click
        grdNpcData.DataSource = DTNpcNDropGroupItems
    End Sub

    Private Sub mnuViewSpoil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSpoil.Click
        grdNpcData.DataSource = DTNpcSpoilItems
    End Sub

End Class
