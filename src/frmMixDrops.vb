' Shows four drop tables side by side, each bound to its own grid by a matching Load method. One
' filter dialog, opened from the menu and built over the A table, sends filter text back through a
' callback object. That text is then applied to the default views of all four tables.
Option Strict On
Imports System.Windows.Forms
Public Class frmMixDrops
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' The find form raises UseFilter through this object, which is how filter text comes back into
	''' this form.
	''' </summary>
	Private WithEvents FilterCB As clsCallBack = New clsCallBack
	Private m_DTAG As DataTable
	Private m_DTA As DataTable
	Private m_DTN As DataTable
	Private m_DTS As DataTable
	Private m_frmFind As frmTableFind
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	Public Sub LoadAGDrop(ByRef DT As DataTable)
		m_DTAG = DT
		' Clearing any filter left on the table means a newly loaded table shows all of its rows.
		m_DTAG.DefaultView.RowFilter = ""
		grdAGDrops.DataSource = m_DTAG
		LongestField(Me.grdAGDrops, True)
	End Sub
	Public Sub LoadADrop(ByRef DT As DataTable)
		m_DTA = DT
		m_DTA.DefaultView.RowFilter = ""
		grdADrops.DataSource = m_DTA
		LongestField(Me.grdADrops, True)
	End Sub
	Public Sub LoadNDrop(ByRef DT As DataTable)
		m_DTN = DT
		m_DTN.DefaultView.RowFilter = ""
		grdNDrops.DataSource = m_DTN
		LongestField(Me.grdNDrops, True)
	End Sub
	Public Sub LoadSDrop(ByRef DT As DataTable)
		m_DTS = DT
		m_DTS.DefaultView.RowFilter = ""
		grdSDrops.DataSource = m_DTS
		LongestField(Me.grdSDrops, True)
	End Sub
	Private Sub mnuFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter.Click
		' The find form is created once and reused on later clicks.
		If m_frmFind Is Nothing Then m_frmFind = New frmTableFind()

		AddOwnedForm(m_frmFind)
		With m_frmFind
			.SetFilterCB(FilterCB)
			.LoadTable(m_DTA, frmTableFind.FormStyle.STYLE_FILTER)
			.Show()
		End With
	End Sub
	''' <summary>
	''' Each table has its own Try. If the expression fails on one table, for example because it
	''' names a column that table lacks, or if a table was never loaded, the other tables still get
	''' the filter.
	''' </summary>
	Private Sub FilterCB_UseFilter(ByVal pStr As String) Handles FilterCB.UseFilter
		Try
			m_DTAG.DefaultView.RowFilter = pStr
		Catch
		End Try
		Try
			m_DTA.DefaultView.RowFilter = pStr
		Catch
		End Try
		Try
			m_DTN.DefaultView.RowFilter = pStr
		Catch
		End Try
		Try
			m_DTS.DefaultView.RowFilter = pStr
		Catch
		End Try
	End Sub
End Class
