Imports MicoLibrary.sysUtils

' Budget entry and publishing (250030, and its opening check 250031) and the yearly fund
' summary (250060), with departments on two levels.
Public Class BudgetEntryTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from freshly loaded budget
    ''' data.
    ''' </summary>
    Public Sub New()
        TestDb.Open()
        BudgetData()
    End Sub

    Private Function Items(ByVal frm As MYERP.ufrmRepOne) As String()
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        ' Returns the SYSBH values of the form's first data table, sorted by that column, so an
        ' assertion can compare them with a fixed array.
        Return tbl.Select("", "SYSBH").Select(Function(r) r("SYSBH").ToString).ToArray
    End Function

    <Fact>
    Public Sub EntryListsSavesAndRollsUpTheBudget()
        Dim frm As MYERP.BudgetEntryForm = OpenModule("250030")
        Assert.Equal({"30", "31", "32"}, Items(frm))
        Assert.Equal({"202612月", "202701月", "202702月"}, {"DAT34", "DAT35", "DAT36"}.Select(Function(c) frm.dgvView.Columns(c).HeaderText).ToArray)
        Assert.Equal(4, frm.dgvView.Columns("DAT34").Index)
        Assert.Equal(800D, CDec(frm.txtDAT02HJ.Text))
        Assert.Contains("[D10]业务部", frm.tvData.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))

        ' The amount is edited directly in the cell, and DAT04 is expected to follow DAT02
        ' straight away, before any save.
        Dim row As DataGridViewRow = frm.dgvView.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("SYSBH").Value = 31)
        row.Cells("DAT02").Value = 150D
        Assert.Equal(150D, CDec(row.Cells("DAT04").Value))
        frm.dgvView.CurrentCell = row.Cells("DAT35")
        ' The DAT35 edit is left open in the editing control, so pressing Button1 must commit that
        ' pending text as part of the save.
        frm.dgvView.BeginEdit(True)
        frm.dgvView.EditingControl.Text = "20"
        frm.Button1.PerformClick()
        Assert.Equal("150.00", getFieldValue("tbyssysxm", "DAT02", " where SYSBH=31"))
        Assert.Equal("20.00", getFieldValue("tbyssysxm", "DAT35", " where SYSBH=31"))
        ' The subject rows are checked after the save to show that the item amounts were rolled up
        ' into them.
        Assert.Equal("550.00", getFieldValue("tbyssyskm", "DAT02", " where SYSBH=11"))
        Assert.Equal("0.00", getFieldValue("tbyssyskm", "DAT02", " where SYSBH=10"))

        ' The first child node of [D10]业务部 is a sub-department, and selecting it narrows the list
        ' to its items 31 and 32.
        Dim dept As TreeNode = frm.tvData.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "[D10]业务部").Nodes(0)
        frm.tvData.SelectedNode = dept
        Assert.Equal({"31", "32"}, Items(frm))
        ' Without a master key the tree finds the rows by sysbh.
        frm.myhashTab("MASTKEY") = ""
        frm.tvData.SelectedNode = dept.Parent
        Assert.Equal({"30"}, Items(frm))

        ' An item with no budget amount is not over it.
        Exec("update tbyssysxm set DAT02=null where SYSBH=32")
        frm.btnFind.PerformClick()
        Assert.NotEqual(Drawing.Color.Pink, RowColor(frm.dgvView, "SYSBH", "32"))
    End Sub

    <Fact>
    Public Sub PublishAndUnpublishFollowTheUserAndTheSetting()
        Dim frm As MYERP.BudgetEntryForm = OpenModule("250030")
        Assert.Equal("发布", frm.Button5.Text)
        ' Button5 publishes every listed item, setting SHJG=1 and SHZT=已审核, and enables the
        ' subjects; the form's own table must show SHJG=1 as well, not just the database.
        frm.Button5.PerformClick()
        Assert.Equal("3", getFieldValue("tbyssysxm", "count(*)", " where SHJG=1 and SHZT=N'已审核'"))
        Assert.Equal("3", getFieldValue("tbyssyskm", "count(*)", " where SHZT=N'启用'"))
        Assert.True(frm.edtForm.Mainds.Tables(0).Rows.Cast(Of DataRow).All(Function(r) r("SHJG") = 1))
        frm.Button6.PerformClick()
        Assert.Equal("0", getFieldValue("tbyssysxm", "count(*)", " where SHJG=1"))

        ' A published item alone in the list is khaki and read-only too.
        frm.tvData.SelectedNode = frm.tvData.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "[D10]业务部")
        frm.Button5.PerformClick()
        Assert.Equal({"30"}, Items(frm))
        Assert.Equal(Drawing.Color.Khaki, RowColor(frm.dgvView, "SYSBH", "30"))
        frm.dgvView.CurrentCell = frm.dgvView.Rows(0).Cells("DAT02")
        Assert.False(frm.dgvView.BeginEdit(True))
        frm.Button6.PerformClick()

        ' When the ysysegl setting is 1, publishing marks the subjects and leaves the items
        ' unpublished.
        Exec("update tbcwparam set valstr='1' where namstr='ysysegl'")
        frm.Button5.PerformClick()
        Assert.Equal("0", getFieldValue("tbyssysxm", "count(*)", " where SHJG=1"))
        Assert.Equal("3", getFieldValue("tbyssyskm", "count(*)", " where SHJG=1"))

        ' pubEmpTrant is shared global state, so it is set back to 1 in Finally to keep later
        ' tests unaffected. While it is 0, publishing and unpublishing act only on the selected
        ' sub-department's items 31 and 32.
        pubEmpTrant = "0"
        Try
            frm.tvData.SelectedNode = frm.tvData.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "[D10]业务部").Nodes(0)
            frm.Button5.PerformClick()
            Assert.Equal("31,32", getFieldValue("tbyssysxm", "string_agg(cast(SYSBH as varchar),',' order by SYSBH)", " where SHJG=1"))
            frm.Button6.PerformClick()
            Assert.Equal("", getFieldValue("tbyssysxm", "string_agg(cast(SYSBH as varchar),',')", " where SHJG=1"))
        Finally
            pubEmpTrant = "1"
        End Try
    End Sub

    <Fact>
    Public Sub OpeningCheckComparesItemsWithTheSubject()
        ' Subject 11 is given a known amount before the form opens, and both 国内差旅 rows are then
        ' expected to show 500 in COM01 and COM02.
        Exec("update tbyssyskm set DAT02=500 where SYSBH=11")
        Dim frm As MYERP.BudgetEntryForm = OpenModule("250031")
        Dim rows As DataRow() = frm.edtForm.Mainds.Tables(0).Select("EXP2='国内差旅'")
        Assert.Equal(2, rows.Length)
        Assert.True(rows.All(Function(r) r("COM01") = 500D And r("COM02") = 500D))
        frm.tvData.SelectedNode = frm.tvData.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "[RY]人员")
        Assert.Equal({"31"}, Items(frm))
    End Sub

    <Fact>
    Public Sub FundSummaryByObjectScopeYearAndDepartmentLevel()
        Dim frm As MYERP.BudgetFundSummaryForm = OpenModule("250060")
        ' tbl is captured once, so the later assertions rely on btnFind refilling this same
        ' DataTable rather than replacing it.
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        Assert.Equal(4, tbl.Rows.Count)
        ' The total row sums the other rows: MC1 is 800, and all 60 of MC2 comes from subject
        ' B007.
        Dim total As DataRow = tbl.Select("EXP2='合计(∑)'").Single
        Assert.Equal(800D, CDec(total("MC1")))
        Assert.Equal(60D, CDec(total("MC2")))
        Assert.Equal(60D, CDec(tbl.Select("KMBH='B007'").Single()("MC2")))

        ' With the second scope, the rows are keyed by department, D10 and D11, instead of by
        ' subject.
        frm.ScopeCombo.SelectedIndex = 1
        frm.btnFind.PerformClick()
        Assert.Equal({"D10", "D11"}, tbl.Select("EXP2<>'合计(∑)'", "KMBH").Select(Function(r) r("KMBH").ToString).ToArray)
        frm.ScopeCombo.SelectedIndex = 0
        ' A range limited to 2025 finds no budget, so even the total row is gone; the dates are
        ' then set back to 2026 for the rest of the test.
        frm.dat1.Value = New Date(2025, 1, 1) : frm.dat2.Value = New Date(2025, 1, 1)
        frm.btnFind.PerformClick()
        Assert.Equal(0, tbl.Rows.Count)
        frm.dat1.Value = New Date(2026, 1, 1) : frm.dat2.Value = New Date(2026, 1, 1)

        ' Department level 1 groups the rows under the level-one department. The query first
        ' checks that the level column in the seed data reads 100, since the D10 grouping below
        ' depends on it.
        frm.udDept.Value = 1
        Assert.Equal("100", getFieldValue("tbysdept", "C1", " where SYSID=101 and SUBID=101"))
        frm.btnFind.PerformClick()
        Dim rows As DataRow() = tbl.Select("EXP2<>'合计(∑)'", "EXP2")
        Assert.Equal({"办公费", "国内差旅"}, rows.Select(Function(r) r("EXP2").ToString).ToArray)
        Assert.True(rows.All(Function(r) r("KMBH") = "D10"))
        Assert.Equal({300D, 500D}, rows.Select(Function(r) CDec(r("MC1"))).ToArray)
    End Sub
End Class
