' Main MDI window that starts the tool and sends each opened file to the editor form for its type.
' On load it appends the product version to the title, sets up the skill lists, then loads the
' shared main files, warning if any are missing. OpenFile lets GetL2FileType classify the chosen
' file and creates the matching child form, keeping it only when that form's LoadFile succeeds.
' Other menu items open floating previews of the shared m_DtItem and m_DtNpc tables, modal geodata
' and server dialogs, MDI layouts, a reload of the main files and a log clear.
Option Strict On
Option Explicit On 

Imports System.IO

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Skill lists are set up before the main files load. The title becomes the designer text
    ''' followed by " - ver " and the product version.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = Me.Text & " - ver " & Application.ProductVersion()

        InitSkillLists()

        LoadMain()

    End Sub

    ''' <summary>
    ''' End stops the process at once, so closing events of open child forms are not raised.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        End
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        OpenFile()
    End Sub

    ''' <summary>
    ''' The dialog result is ignored. Cancelling leaves FileName empty, which the check below treats
    ''' as "nothing to open".
    ''' </summary>
    Public Sub OpenFile()

        Dim [OF] As New OpenFileDialog()
        With [OF]
            .ShowDialog()

            If .FileName <> "" Then

                ' Each recognised type gets its own MDI child. The child is shown only when
                ' LoadFile returns True; otherwise it is closed so a half-loaded editor never
                ' appears.
                Select Case GetL2FileType(.FileName)
                    Case L2FileType.L2FT_SKILLQCQUIRE
                        Dim sf As New frmSkillAcquire
                        sf.MdiParent = Me
                        If sf.LoadFile(.FileName) Then
                            sf.Show()
                        Else
                            sf.Close()
                        End If
                    Case L2FileType.L2FT_AI
                        Dim sf As New frmAI
                        sf.MdiParent = Me
                        If sf.LoadFile(.FileName) Then
                            sf.Show()
                        Else
                            sf.Close()
                        End If
                    Case L2FileType.L2FT_ITEMDATA
                        Dim sf As New frmItemData
                        sf.MdiParent = Me
                        If sf.LoadFile(.FileName) Then
                            sf.Show()
                        Else
                            sf.Close()
                        End If
                    Case L2FileType.L2FT_SKILLDATA
                        Dim sf As New frmSkill
                        sf.MdiParent = Me
                        If sf.LoadFile(.FileName) Then
                            sf.Show()
                        Else
                            sf.Close()
                        End If
                    Case L2FileType.L2FT_NPCDATA
                        Dim sf As New frmNpcData
                        sf.MdiParent = Me
                        If sf.LoadFile(.FileName) Then
                            sf.Show()
                        Else
                            sf.Close()
                        End If
                    Case L2FileType.L2FT_TERRITORYDATA
                        Dim sf As New frmNpcPos
                        sf.MdiParent = Me
                        If sf.LoadFile(.FileName) Then
                            sf.Show()
                        Else
                            sf.Close()
                        End If
                    ' Unknown files only get a notice, and no form is created.
                    Case L2FileType.L2FT_UNKNOWN
                        MsgBox("Unsupported file format, plz inform the Author about your interest in handling this file!", MsgBoxStyle.Information, "Unknown file")
                End Select

            End If
        End With

    End Sub

    ''' <summary>
    ''' A False result means some shared files were not found. The tool keeps running, but features
    ''' that depend on those files may be unavailable.
    ''' </summary>
    Private Sub LoadMain()
        If LoadMainFiles(Me) = False Then
            MsgBox(Application.ProductName & " cant find some files" & vbCrLf & _
            "it has to be executed in \ServerDir\Script\ folder" & vbCrLf & _
            "or some features wont be available !", MsgBoxStyle.Information, "Info")
        End If
    End Sub

    ''' <summary>
    ''' Preview windows are owned forms, not MDI children. They float above the main window and are
    ''' minimised and closed together with it.
    ''' </summary>
    Private Sub mnuPreviewItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviewItem.Click
        Dim DV As New frmDataView
        AddOwnedForm(DV)
        With DV
            .Text = "Items"
            .LoadTable(m_DtItem, True)
            .Show()
        End With
    End Sub

    Private Sub mnuPreviewNpc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviewNpc.Click
        Dim DV As New frmDataView
        AddOwnedForm(DV)
        With DV
            .Text = "Npcs"
            .LoadTable(m_DtNpc, True)
            .Show()
        End With
    End Sub

    Private Sub mnuMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMap.Click
        ShowMap()
    End Sub

    Private Sub mnuGeodata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGeodata.Click
        ' ShowDialog does not dispose the form when it closes, so it is disposed explicitly after
        ' the dialog returns.
        Dim gf As New frmGeodata
        gf.ShowDialog(Me)
        gf.Dispose()
    End Sub

    Private Sub mnuServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServer.Click
        Dim sc As New frmServerCached()
        sc.ShowDialog(Me)
        sc.Dispose()
    End Sub


    ''' <summary>
    ''' These three handlers only rearrange the open MDI children and do not touch their data.
    ''' </summary>
    Private Sub mnuTV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTV.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub mnuTH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTH.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub mnuTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTC.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub mnuReinit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReinit.Click
        ' Reloading ignores the result, so unlike startup no warning appears when files are
        ' missing.
        LoadMainFiles(Me)
    End Sub

    Private Sub mnuClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearLog.Click
        LogClear()
    End Sub
End Class
