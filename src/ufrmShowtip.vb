Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' The picker: lists "select fields from table where … order …", lets the user filter the rows
''' and choose; the chosen rows come back in pubTempHash2 under the keys 1..n.
''' thisCheck: several rows may be chosen; thisImport: the rows are chosen for the caller (else the
''' list is only shown); thisCondition: the filter box is offered, starting with thisFilter.
''' </summary>
Public Class ufrmShowtip
    Inherits Form
    Public thisCheck, thisImport, thisCondition As Boolean
    Public thisFilter As String = ""
    Private strSql As String
    Friend WithEvents txtFilter As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents dgvList As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Friend WithEvents btnOK As New Button With {.Text = "确定", .Dock = DockStyle.Right}
    Friend WithEvents btnClear As New Button With {.Text = "清除", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "取消", .Dock = DockStyle.Right}

    Public WriteOnly Property thisSql(ByVal strFields As String, ByVal strWhere As String, ByVal strOrder As String) As String
        Set(ByVal value As String)
            strSql = "select " & strFields & " from " & value & returnStr(strWhere.Trim = "", "", " where " & strWhere) & " " & strOrder
        End Set
    End Property

    Public Sub New()
        Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnl.Controls.AddRange(New Control() {btnOK, btnClear, btnCancel})
        Me.Controls.AddRange(New Control() {dgvList, txtFilter, pnl})
        Me.Size = New Size(640, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnCancel
        Me.Text = readValue("选择", ShowTyp)
    End Sub

    Private Sub ufrmShowtip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tbl As New DataTable
        Dim adt As New OleDbDataAdapter(New OleDbCommand(strSql, pubConn))
        adt.Fill(tbl)
        dgvList.DataSource = tbl
        dgvList.MultiSelect = thisCheck
        txtFilter.Visible = thisCondition
        txtFilter.Text = thisFilter
        btnOK.Visible = thisImport
        btnClear.Visible = thisImport
    End Sub

    ''' <summary>
    ''' Keeps the rows in which any column contains the filter text.
    ''' </summary>
    Private Sub txtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        Dim tbl As DataTable = CType(dgvList.DataSource, DataTable)
        If tbl Is Nothing Then Exit Sub
        Dim strLike As String = txtFilter.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
        Dim parts As New List(Of String)
        For Each col As DataColumn In tbl.Columns
            parts.Add("convert([" & col.ColumnName & "], 'System.String') like '%" & strLike & "%'")
        Next
        tbl.DefaultView.RowFilter = returnStr(txtFilter.Text = "", "", String.Join(" or ", parts.ToArray))
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click, dgvList.CellDoubleClick
        If Not thisImport Then Exit Sub
        pubTempHash2.Clear()
        For Each drw As DataGridViewRow In dgvList.SelectedRows
            pubTempHash2(pubTempHash2.Count + 1) = drw
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        pubTempHash2.Clear()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
