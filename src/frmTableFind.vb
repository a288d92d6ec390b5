Option Strict Off
Option Explicit On
Partial Public Class frmTableFind
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private m_DT As DataTable
    Private m_Delegate As clsCallBack
    Dim m_Style As FormStyle = FormStyle.STYLE_FIND

    Public Enum FormStyle
        STYLE_FIND = 0
        STYLE_FILTER = 1
    End Enum

    Sub SetFilterCB(ByRef pDelegate As clsCallBack)
        m_Delegate = pDelegate
    End Sub
    ''' <summary>
    ''' Callers that omit Style get filter behaviour, not the find default held in m_Style. The list
    ''' shows column captions, which later serve as column names in Sort and filter expressions.
    ''' This only works while each caption equals its column name.
    ''' </summary>
    Sub LoadTable(ByRef DT As DataTable, Optional ByVal Style As FormStyle = FormStyle.STYLE_FILTER)
        Dim fldDef As DataColumn
        m_Style = Style
        Select Case m_Style
            Case FormStyle.STYLE_FILTER

                Me.Text = "Filter"
                cmdUse.Text = "Filter"
            Case FormStyle.STYLE_FIND

                Me.Text = "Find"
                cmdUse.Text = "Find"
        End Select
        m_DT = DT

        lstFields.Items.Clear()
        For Each fldDef In DT.Columns
            lstFields.Items.Add(fldDef.Caption)
        Next
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdUse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUse.Click
        DoUse()
    End Sub

    Private Sub txtText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtText.TextChanged
        DoUse()
    End Sub
    ''' <summary>
    ''' This runs on every keystroke, on a change of field and on the button. In find style the
    ''' table's shared DefaultView is sorted on the field, which every control bound to that view
    ''' follows, and the owner's grid moves to the row found. With no field selected, or text that the field can't
    ''' hold, nothing is found and this is only logged.
    ''' </summary>
    Sub DoUse()
        Select Case m_Style
            Case FormStyle.STYLE_FILTER

                DoFilter()
            Case FormStyle.STYLE_FIND

                Dim pView As DataView = m_DT.DefaultView
                Try
                    pView.Sort = CStr(lstFields.SelectedItem)
                    Dim pPos As Integer = pView.Find(txtText.Text)
                    If pPos >= 0 Then Me.Owner.BindingContext(m_DT).Position = pPos
                Catch
                    Log("Find Error")
                End Try

        End Select
    End Sub
    Private Sub lstFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFields.SelectedIndexChanged
        DoUse()
    End Sub

    ''' <summary>
    ''' Numeric text filters by equality and any other text by substring. For example, field Id with
    ''' 57 gives "Id = 57", and field Item with sword gives "Item LIKE '%sword%'". Empty text is not
    ''' numeric, so it gives LIKE '%%'. Any exception, such as an expression the parser rejects, is
    ''' only logged.
    ''' </summary>
    Sub DoFilter()
        Try
            ' When a callback is set, it receives the expression in place of the table's own
            ' RowFilter being set.
            If Not m_Delegate Is Nothing Then
                If IsNumeric(txtText.Text) Then
                    m_Delegate.DoFilter(lstFields.SelectedItem & " = " & txtText.Text)
                Else
                    m_Delegate.DoFilter(lstFields.SelectedItem & " LIKE '%" & LikeText(txtText.Text) & "%'")
                End If
            Else
                If IsNumeric(txtText.Text) Then
                    m_DT.DefaultView.RowFilter = lstFields.SelectedItem & " = " & txtText.Text
                Else
                    m_DT.DefaultView.RowFilter = lstFields.SelectedItem & " LIKE '%" & LikeText(txtText.Text) & "%'"
                End If
            End If
        Catch
            Log("Filters Error")
        End Try
    End Sub
End Class
