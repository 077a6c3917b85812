' STAND-IN for the report viewer and its report templates, which are not rebuilt: a plain preview
' window that shows what a form hands to its report: the report's name, the parameters prtp1-prtp3
' of pubShareHash and the rows of the table.
Public Class ufrmReportView
    Inherits Form
    Friend lbReport As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 60}
    Friend dgvData As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Shared Function ShowReport(ByVal strRepName As String, ByVal tbl As DataTable, ByVal hash As Hashtable) As ufrmReportView
        Dim frm As New ufrmReportView
        frm.Text = "预览 - " & strRepName
        frm.lbReport.Text = strRepName & vbCrLf & hash("prtp1") & vbCrLf & hash("prtp2") & "    " & hash("prtp3")
        frm.dgvData.DataSource = If(tbl Is Nothing, Nothing, tbl.Copy)
        frm.Controls.Add(frm.dgvData)
        frm.Controls.Add(frm.lbReport)
        frm.Size = New Size(800, 500)
        frm.Show()
        Return frm
    End Function
End Class
