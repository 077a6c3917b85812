Imports MicoLibrary.sysUtils

' Budget status (250080), expense status (250090) and the fund budget summary (250070), with the
' grouped summary dialogs.
Public Class StatusTests
    Public Sub New()
        TestDb.Open()
        BudgetData()
        ' Adds posted voucher 41 for 350 on 6602 (dept 101) and S voucher 42 for 50 on 660101
        ' (dept 100), alongside BudgetData's 60 on item 31.
        Exec("insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH,GZZT) values (41,'2026-12-06','2026','12','Z',2,N'已过账');" &
             "insert into tbyssyspzmx (PZID,KMID,BMID,EMPID,JF) values (41,12,101,0,350);" &
             "insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH) values (42,'2026-12-07','2026','12','S',1);" &
             "insert into tbyssyspzmx (PZID,KMID,BMID,EMPID,JF) values (42,11,100,0,50)")
    End Sub

    Private Function Column(ByVal frm As MYERP.ufrmRepOne, ByVal strColumn As String, ByVal strFilter As String) As String()
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        ' The column's values as text, filtered and sorted by that column.
        Return tbl.Select(strFilter, strColumn).Select(Function(r) r(strColumn).ToString).ToArray
    End Function

    <Fact>
    Public Sub BudgetStatusListsBudgetUsedAndRemainingWithTotalsAndOverBudgetRows()
        Dim frm As MYERP.BudgetStatusForm = OpenModule("250080")
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        Dim item30 As DataRow = tbl.Select("SYSBH=30").Single
        ' Item 30's S adjustment of 50 raises 400 to 450. Item 32 has used 350 of 300, all posted,
        ' which leaves −50.
        Assert.Equal({400D, 50D, 0D, 450D}, {item30("DAT02"), item30("DAT11"), item30("DAT12"), item30("DAT15")}.Cast(Of Decimal).ToArray)
        Dim item32 As DataRow = tbl.Select("SYSBH=32").Single
        Assert.Equal({350D, 350D, 0D, -50D}, {item32("DAT12"), item32("DAT14"), item32("WGZJE"), item32("DAT15")}.Cast(Of Decimal).ToArray)
        Dim total As DataRow = tbl.Select("KMBH='∑'").Single
        ' The budget total is 400 + 100 + 300 = 800, and the used total is 60 + 350 = 410.
        Assert.Equal({800D, 410D}, {total("DAT02"), total("DAT12")}.Cast(Of Decimal).ToArray)
        Assert.Equal(Drawing.Color.Pink, RowColor(frm.dgvView, "SYSBH", "32"))
        Assert.NotEqual(Drawing.Color.Pink, RowColor(frm.dgvView, "SYSBH", "31"))
        ' Label1, the debit total box and Label2 must sit in that order from left to right.
        Assert.True(frm.Label1.Left < frm.DebitTotalBox.Left And frm.DebitTotalBox.Left < frm.Label2.Left)
        ' An item with no budget amount and claims against it is over it.
        Exec("update tbyssysxm set DAT02=null where SYSBH=31")
        frm.btnFind.PerformClick()
        Assert.Equal(Drawing.Color.Pink, RowColor(frm.dgvView, "SYSBH", "31"))
        Exec("update tbyssysxm set DAT02=100 where SYSBH=31")
        frm.btnFind.PerformClick()

        Answer(DialogResult.Cancel)
        ' The group dialog lists each item under its parent subject with budget and used amounts,
        ' and Cancel closes it.
        frm.btnCount.PerformClick()
        Dim group As DataTable = CType(Seen.OfType(Of MYERP.ufrmYsgroup).Single.dgvGroup.DataSource, DataTable)
        Assert.Equal({"差旅费|业务部|400.00|0", "差旅费|张三|100.00|60.00", "办公费|销售科|300.00|350.00"},
                     group.Select().Select(Function(r) r("KM") & "|" & r("KMMC") & "|" & r("DAT02") & "|" & r("DAT12")).ToArray)
    End Sub

    <Fact>
    Public Sub BudgetStatusFiltersAndDepartmentLevels()
        Dim frm As MYERP.BudgetStatusForm = OpenModule("250080")
        Dim Find As Func(Of String()) = Function()
                                            frm.btnFind.PerformClick()
                                            Return Column(frm, "SYSBH", "KMBH<>'∑'")
                                        End Function
        frm.TextBox1.Text = "张三"
        ' The keyword matches item 31 by name. Scope index 1 keeps items 30 and 32, and over 350
        ' keeps item 30 with 400.
        Assert.Equal({"31"}, Find())
        frm.TextBox1.Text = ""
        frm.ScopeBox.SelectedIndex = 1
        Assert.Equal({"30", "32"}, Find())
        frm.ScopeBox.SelectedIndex = 0
        frm.CompareOperatorBox.Text = ">" : frm.CompareValueBox.Text = "350"
        Assert.Equal({"30"}, Find())
        frm.CompareValueBox.Text = ""
        frm.PeriodBox.SelectedIndex = 0
        ' All items are in month 12, so the range 11–11 finds none and 11–12 finds all three.
        frm.Num1.Value = 11 : frm.Num2.Value = 11
        Assert.Empty(Find())
        frm.Num2.Value = 12
        Assert.Equal({"30", "31", "32"}, Find())
        frm.PeriodBox.SelectedIndex = frm.PeriodBox.Items.Count - 1

        ' The D11 node under D10 shows item 32 and the item of employee 102, who belongs to
        ' department 101.
        frm.tvData.SelectedNode = frm.tvData.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "[D10]业务部").Nodes(0)
        Assert.Equal({"31", "32"}, Column(frm, "SYSBH", "KMBH<>'∑'"))

        ' Level 1 folds departments into D10, which gives 6602 at 300 and 660101 at 400 + 100 =
        ' 500.
        frm.udDept.Value = 1
        frm.btnFind.PerformClick()
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        Assert.Equal({"办公费:300.00", "国内差旅:500.00"}, tbl.Select("KMBH<>'∑'", "EXP2").Select(Function(r) r("EXP2") & ":" & r("DAT02")).ToArray)
        Assert.True(Column(frm, "KMMC", "KMBH<>'∑'").All(Function(k) k = "业务部"))
    End Sub

    <Fact>
    Public Sub ExpenseStatusRatesMonthsAndGroupedSummary()
        Dim frm As MYERP.ExpenseStatusForm = OpenModule("250090")
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        Dim item31 As DataRow = tbl.Select("SYSBH=31").Single
        ' Item 31 has used 60 of 100, which is 60.00%.
        Assert.Equal({"60.00", "100.00", "60.00%", "60.00%"}, {item31("DAT31"), item31("DAT32"), item31("DATH"), item31("DATT")}.Select(Function(v) v.ToString).ToArray)
        Assert.Equal(Drawing.Color.Pink, RowColor(frm.dgvView, "SYSBH", "32"))
        ' The last row is the total, 60 + 350 = 410.
        Assert.Equal(410D, CDec(tbl.Rows(tbl.Rows.Count - 1)("DAT31")))

        ' Months 1 to 11 hold no items, while 1 to 12 holds all three. SYSBH>0 leaves out the
        ' total rows.
        ClickOn(frm.MonthRangeCheck)
        frm.Num3.Value = 1 : frm.Num4.Value = 11
        frm.btnFind.PerformClick()
        Assert.Equal(0, tbl.Select("SYSBH>0").Length)
        frm.Num4.Value = 12
        frm.btnFind.PerformClick()
        Assert.Equal(3, tbl.Select("SYSBH>0").Length)

        Answer(DialogResult.Cancel)
        frm.btnCount.PerformClick()
        Dim group As DataTable = CType(Seen.OfType(Of MYERP.ufrmYsgroup_Y).Single.dgvGroup.DataSource, DataTable)
        ' The group dialog shows rates with one decimal.
        Assert.Equal("166.7%", group.Select("KMMC='张三'").Single()("DATH"))

        ' An item whose budget was cleared has no DAT32 and is not over it.
        Exec("update tbyssysxm set DAT02=null where SYSBH=31")
        frm.btnFind.PerformClick()
        Assert.NotEqual(Drawing.Color.Pink, RowColor(frm.dgvView, "SYSBH", "31"))
    End Sub

    <Fact>
    Public Sub FundSummaryListsRequestsAndClaimsPerSubject()
        Dim frm As MYERP.FundBudgetSummaryForm = OpenModule("250070")
        Dim tbl As DataTable = frm.edtForm.Mainds.Tables(0)
        ' 660101's budget of 400 + 100, its 60 used and its 50 adjustment also appear on its
        ' parent 6601. The total's 800 is 500 + 300, so the child is not counted twice.
        Assert.Equal({"6601:500.00:60.00:50.00", "660101:500.00:60.00:50.00", "6602:300.00:350.00:0"},
                     tbl.Select("KMMC<>'合计:'", "KMBH").Select(Function(r) r("KMBH") & ":" & r("MC1") & ":" & r("MC2") & ":" & r("ME1")).ToArray)
        Dim total As DataRow = tbl.Select("KMMC='合计:'").Single
        Assert.Equal({800D, 410D, 800D}, {total("MC1"), total("MC2"), total("DAT02")}.Cast(Of Decimal).ToArray)
        ' Level 1 keeps the top-level subjects.
        frm.LevelNumeric.Value = 1
        frm.btnFind.PerformClick()
        Assert.Equal({"6601", "6602"}, Column(frm, "KMBH", "KMMC<>'合计:'"))
    End Sub
End Class
