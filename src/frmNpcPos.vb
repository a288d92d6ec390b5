''' <summary>
''' Shows an NPC position file as a tree of territories and an editable territory grid, and writes
''' the territories back out. LoadFile reads the file into one buffer and parses the territory and
''' npc maker blocks into two lists. It then builds a tree node and a table row for each territory.
''' The territory list and the grid's table are kept in step by the table's row events, which do
''' nothing while m_IsLoading is set. Selecting a tree node fills a second grid from the npc maker
''' that names that territory, and saving writes an encoded line for each listed territory.
''' </summary>
Public Class frmNpcPos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LoadTerritory and LoadNpcMaker fill these lists. DoSave writes m_TerritoryData, so grid
    ''' edits reach the file only through the row event handlers below.
    ''' </summary>
    Public m_TerritoryData As New ArrayList, m_NpcMakerData As New ArrayList
    ''' <summary>
    ''' Each LoadFile call adds a new root node, and its children are the territory nodes.
    ''' </summary>
    Public MainNode As TreeNode

    ''' <summary>
    ''' While this is True, the row event handlers ignore changes, so rows built from existing
    ''' territories are not added to m_TerritoryData a second time.
    ''' </summary>
    Public m_IsLoading As Boolean = False
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Search"
    ''' <summary>
    ''' Returns the first territory whose GetUnique equals Id, or Nothing when none does, since a VB
    ''' function that ends without Return yields Nothing.
    ''' </summary>
    Public Function GetTerritory(ByVal Id As Long) As clsTerritory
        For Each Territory As clsTerritory In m_TerritoryData
            If (Territory.GetUnique = Id) Then
                Return Territory
            End If
        Next
    End Function

    ''' <summary>
    ''' Matches the territory name without regard to case; the first match in load order wins, and
    ''' Nothing is returned if none matches.
    ''' </summary>
    Public Function GetTerritoryByName(ByVal Name As String) As clsTerritory
        For Each Territory As clsTerritory In m_TerritoryData
            If Territory.m_Name.ToLower.Equals(Name.ToLower) Then
                Return Territory
            End If
        Next
    End Function
    ''' <summary>
    ''' Territories are tried in list order and, for each one, every name of the maker, so if two
    ''' territories match, the one loaded first is returned whatever the order of the maker's names.
    ''' </summary>
    Public Function GetTerritoryByNpcMaker(ByRef pNpcMaker As clsNpcMaker) As clsTerritory
        For Each Territory As clsTerritory In m_TerritoryData
            For Each pName As String In pNpcMaker.m_Name
                If pName.ToLower().Equals(Territory.m_Name.ToLower()) Then
                    Return Territory
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Passes the name lowercased and returns the first maker in load order for which
    ''' ExistInTerritory is true, or Nothing.
    ''' </summary>
    Public Function GetNpcMaker(ByVal Name As String) As clsNpcMaker
        For Each pNpcMaker As clsNpcMaker In m_NpcMakerData
            If pNpcMaker.ExistInTerritory(Name.ToLower) Then
                Return pNpcMaker
            End If
        Next
    End Function
#End Region
#Region "Return Data"
    Public Function GetTerritoryI() As clsTerritory
        ' Throws when no territories are loaded, so LoadFile asks for the count first.
        Return m_TerritoryData(0)
    End Function
    ''' <summary>
    ''' Like GetTerritoryI, this fails when no npc makers were loaded.
    ''' </summary>
    Public Function GetNpcMakerI() As clsNpcMaker
        Return m_NpcMakerData(0)
    End Function
#End Region
#Region "Form Control"
    Public Function LoadFile(ByVal Filename As String) As Boolean
        MainNode = Tree.Nodes.Add("Territory")
        Me.Text = "NPCPOS [" & Filename & "]"

        Dim Progress As New clsProg(Me)
        Dim Buffer As String = GetFileBuffer(Filename)

        ' The form is disabled and m_IsLoading is set before parsing and row building. Without the
        ' flag, each row added below would raise RowChanged, which would append a new territory to
        ' m_TerritoryData while the loop is enumerating it.
        Me.Enabled = False
        m_IsLoading = True
        LoadTerritory(Buffer, Progress)
        LoadNpcMaker(Buffer, Progress)

        Progress.SetValue(0)
        Progress.SetMax(m_TerritoryData.Count)
        ' Columns come from the first territory only, so every territory is expected to fill the
        ' same set of columns.
        If m_TerritoryData.Count > 0 Then GetTerritoryI.ApplyColumns(DTTErritory.Columns)

        For Each Territory As clsTerritory In m_TerritoryData
            Progress.SetInfo("Formating Territory's")
            Progress.SetInfo2(Territory.m_Name)
            Progress.PerformStep(0)

            Territory.AddOnNode(MainNode.Nodes)
            Dim Row As DataRow = DTTErritory.NewRow
            Territory.CopyTo(Row)
            DTTErritory.Rows.Add(Row)
        Next
        ' Marks the loaded rows as unchanged, so only later edits count as changes in the table.
        DTTErritory.AcceptChanges()
        grdTerritory.DataSource = DTTErritory
        LongestField(grdTerritory, True)

        Progress.ProgEnd()

        Me.Enabled = True
        m_IsLoading = False

        Return True
    End Function
#End Region
#Region "Grid Control"
    ''' <summary>
    ''' Rows come in default view order, so they reflect any sort or filter set on that view, for
    ''' example by the filter window.
    ''' </summary>
    Public Function GetViewRows() As ArrayList
        Dim ReturnValue As New ArrayList
        For Each Item As DataRowView In GetView()
            ReturnValue.Add(Item.Row)
        Next
        Return ReturnValue
    End Function
    Public Function GetView() As DataView
        Return GetTable().DefaultView
    End Function
    Public Function GetTable() As DataTable
        ' This is Nothing until LoadFile binds DTTErritory to the grid, so the view and row
        ' helpers need a loaded file.
        Return CType(GetGrid().DataSource, DataTable)
    End Function
    Public Function GetGrid() As DataGrid
        Return grdTerritory
    End Function
    Private Function GetItemId() As Long
    End Function
    Private Function GetItemName() As String
        Return GetCurrentRow().Item("name")
    End Function
    Private Function GetGridCurrency() As CurrencyManager

    End Function
    Private Function GetCurrentRow() As DataRowView
        Return GetGridCurrency.Current
    End Function
    Private Function DoSave() As Boolean
        Dim SaveDiag As New SaveFileDialog, DidIt As Boolean
        With SaveDiag
            .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .DefaultExt = "txt"
            .Title = "Save [NPCPOS] format file"
            .ShowDialog(Me)

            ' A cancelled dialog leaves FileName empty, so nothing is written and False is
            ' returned.
            If .FileName <> "" Then
                Dim Stream As System.IO.StreamWriter, Territory As clsTerritory

                Me.Enabled = False
                Dim Progress As New clsProg(Me.ParentForm)
                Progress.SetMax(m_TerritoryData.Count)
                Progress.SetInfo("Saving Items" & vbNewLine & .FileName)
                ' FileMode.Create overwrites an existing file, and Encoding.Unicode writes UTF-16
                ' with a byte order mark.
                Stream = New System.IO.StreamWriter(New System.IO.FileStream(.FileName, IO.FileMode.Create), System.Text.Encoding.Unicode)

                ' Writes one encoded line per territory in m_TerritoryData list order, not in the
                ' grid's sorted or filtered order.
                For Each Territory In m_TerritoryData
                    Progress.PerformStep(0)

                    Stream.WriteLine(Territory.Encode)
                Next
                Stream.Close()

                DidIt = True

                Progress.ProgEnd()
                Me.Enabled = True
            End If
        End With
        Return DidIt
    End Function
#End Region
#Region "DataTable Control"
    Private WithEvents DTTErritory As New DataTable("Territory")
    Private WithEvents DTNpcMaker As New DataTable("NpcMaker")
    Private Sub DTTerritory_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTTErritory.RowChanged
        If Not m_IsLoading Then
            Select Case e.Action
                ' A row added to the table after loading becomes a new territory built from the
                ' row's values.
                Case DataRowAction.Add
                    Dim pTerritory As New clsTerritory("")
                    pTerritory.CopyFrom(e.Row)
                    m_TerritoryData.Add(pTerritory)
                Case DataRowAction.Change
                    ' The value in column 0 is matched against GetUnique to find the territory
                    ' behind the edited row.
                    Dim pTerritory As clsTerritory = GetTerritory(e.Row.Item(0))
                    If Not (pTerritory Is Nothing) Then
                        pTerritory.Refresh()
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' This is handled on RowDeleting rather than after deletion because the row's values can still
    ''' be read here to find the territory.
    ''' </summary>
    Private Sub DTTerritory_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DTTErritory.RowDeleting
        If Not (m_IsLoading) Then
            Select Case e.Action
                Case DataRowAction.Delete
                    Dim pTerritory As clsTerritory = GetTerritory(e.Row.Item(0))
                    If Not (pTerritory Is Nothing) Then
                        m_TerritoryData.Remove(pTerritory)
                    End If
            End Select
        End If
    End Sub
#End Region

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        DoSave()
    End Sub

    Private m_pFilters As frmFilters = Nothing
    ''' <summary>
    ''' Toggles the filter window over the territory grid, as in the other windows.
    ''' </summary>
    Private Sub mnuFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilters.Click
        ' A second click closes the open filter window instead of opening another.
        If m_pFilters Is Nothing Then
            m_pFilters = New frmFilters
            m_pFilters.Tag = "Territory Filters"
            m_pFilters.SetView(GetView)
            Me.AddOwnedForm(m_pFilters)
            m_pFilters.AddText("Name", "Name")
            m_pFilters.Show()
        Else
            Me.RemoveOwnedForm(m_pFilters)
            m_pFilters.Close()
            m_pFilters = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Both loaders scan the same buffer for their own begin and end markers and append to their
    ''' own list.
    ''' </summary>
    Public Function LoadTerritory(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing)
        Return LoadSplitData("territory_begin", "territory_end", m_TerritoryData, True, pBuffer, "Parsing Territory's", Progress, False)
    End Function
    Public Function LoadNpcMaker(ByRef pBuffer As String, Optional ByRef Progress As clsProg = Nothing)
        Return LoadSplitData("npcmaker_begin", "npcmaker_end", m_NpcMakerData, True, pBuffer, "Parsing Npc Maker's", Progress, False)
    End Function


    Private Sub Tree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree.AfterSelect
        Dim pTerritory As clsTerritory = e.Node.Tag
        ' The root node added by LoadFile has no Tag, so selecting it leaves the npc grid as it
        ' was.
        If pTerritory Is Nothing Then Exit Sub
        ' The grid shows the npcs that the npcmaker naming this territory spawns.
        Dim pNpcMaker As clsNpcMaker = GetNpcMaker(pTerritory.m_Name)
        ' A fresh table for each selection keeps out columns from a previously shown maker; when
        ' no maker is found, the grid shows an empty table.
        DTNpcMaker = New DataTable("NpcMaker")
        If Not pNpcMaker Is Nothing Then pNpcMaker.CopyTo(DTNpcMaker)
        grdTerritoryNpc.DataSource = DTNpcMaker
        LongestField(grdTerritoryNpc, True)
    End Sub

    Private Sub frmNpcPos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
