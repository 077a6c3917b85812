Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' The grouped summary (汇总) of a status report: runs the grouped query its caller left in
''' pubStrTmp2 and shows the rows.
''' </summary>
Public Class ufrmYsgroup
    Inherits Form
    Friend WithEvents dgvGroup As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Me.Text = readValue("汇总", ShowTyp)
        Me.Size = New Size(900, 500)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(dgvGroup)
    End Sub

    Private Sub ufrmYsgroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tbl As New DataTable
        Dim adt As New OleDbDataAdapter(New OleDbCommand(pubStrTmp2, pubConn))
        adt.Fill(tbl)
        dgvGroup.DataSource = tbl
    End Sub
End Class

''' <summary>
''' The grouped summary of the expense status report.
''' </summary>
Public Class ufrmYsgroup_Y
    Inherits ufrmYsgroup
End Class
