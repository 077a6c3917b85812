Imports MicoLibrary.sysUtils

' The reports on ufrmRepOne: subject balances (250040) and subject detail tracking (250050).
Public Class ReportTests
    Public Sub New()
        TestDb.Open()
        ' Seeds 6601 (debit side, 1000), its child 660101 (600) and 6602 (credit side, 300). It
        ' also seeds D01 items for 660101 of 300 in 202611 and 400 in 202612, a J item on 6602,
        ' and voucher lines of 120 (posted), 80 and 50 on 660101.
        Exec("delete from tbyskind; delete from tbyssyskm; delete from tbyssysxm; delete from tbyssyspz; delete from tbyssyspzmx;" &
             "insert into tbyskind (SYSID,PREID,TYPBH,TYPNAM) values (1,0,'FY',N'费用类');" &
             "insert into tbyssyskm (SYSBH,YER,KMBH,KMMC,EASYCODE,TYPID,EXP3,JDBH,DAT02) values (10,'2026','6601',N'差旅费','CLF',1,0,0,1000),(11,'2026','660101',N'国内差旅','GNCL',1,10,0,600),(12,'2026','6602',N'办公费','BGF',1,0,1,300);" &
             "insert into tbyssysxm (YER,DWRATE,HSWB,EXP3,EXP2,DAT07N,KMBH,KMMC,DAT02) select '2026',p,'Y',11,N'国内差旅',SYSID,'D01',N'财务部',a from departments, (values ('202611',300),('202612',400)) v(p,a) where DEPNO='D01';" &
             "insert into tbyssysxm (YER,DWRATE,HSWB,EXP3,DAT07N,DAT02) values ('2026','20261','J',12,0,300);" &
             "insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH,GZZT) values (20,'2026-12-03','2026','12','Z',1,N'已过账'),(21,'2026-12-09','2026','12','Z',2,null),(22,'2026-11-09','2026','11','Z',3,null);" &
             "insert into tbyssyspzmx (PZID,KMID,BMID,JF,ZY) select p,11,SYSID,a,z from departments, (values (20,120,N'出差北京'),(21,80,N'出差上海'),(22,50,N'十一月')) v(p,a,z) where DEPNO='D01'")
    End Sub

    Private Function Rows(ByVal frm As MYERP.ufrmRepOne) As DataRow()
        ' Rows of the table that myhashTab names under MASTTAB, sorted by KMBH.
        Return frm.edtForm.Mainds.Tables(frm.myhashTab("MASTTAB")).Select("", "KMBH")
    End Function

    <Fact>
    Public Sub BalancesListSubjectsWithTotalsAndPreview()
        Dim frm As MYERP.BudgetAccountBalanceForm = OpenModule("250040")
        Dim tbl As DataTable = frm.DsMain.Tables("vTbyssyskmye")
        ' Three subjects plus the total row. The total's 1300 counts only the top levels, 1000 +
        ' 300, and its 250 is 120 + 80 + 50.
        Assert.Equal(4, tbl.Rows.Count)
        Dim total As DataRow = tbl.Select("KMBH='合计:'").Single
        Assert.Equal(1300D, CDec(total("DAT02")))
        Assert.Equal(250D, CDec(total("DAT11")))
        Assert.Equal(1000D, CDec(frm.txtJFHJ.Text))
        Assert.Equal(300D, CDec(frm.txtDFHJ.Text))
        Dim child As DataRow = tbl.Select("KMBH='660101'").Single
        ' The child's 130 is the two unposted lines, 80 + 50, and its 350 equals 600 less the 250.
        Assert.Equal(130D, CDec(child("DAT13")))
        Assert.Equal(350D, CDec(child("DAT12")))

        ' The format choice is queued before printing because oPrtData shows a modal list of
        ' formats.
        ChooseFormat(1)
        frm.oPrtData()
        Assert.Equal("repYsallb1", frm.edtForm.PrintRepName)
        Assert.Equal("受控", pubShareHash("prtp3"))
    End Sub

    <Fact>
    Public Sub BalanceFiltersKeywordPeriodAmountAndLevel()
        Dim frm As MYERP.BudgetAccountBalanceForm = OpenModule("250040")
        Dim Find As Func(Of String()) = Function()
                                            frm.btnFind.PerformClick()
                                            Return frm.DsMain.Tables("vTbyssyskmye").Select("KMBH<>'合计:'", "KMBH").Select(Function(r) r("KMBH").ToString).ToArray
                                        End Function
        frm.TextBox1.Text = "国内"
        Assert.Equal({"660101"}, Find())
        frm.TextBox1.Text = ""
        ' Over 500 keeps 6601 (1000) and 660101 (600). Level 1 keeps the two top-level subjects.
        frm.cmbBB.Text = ">" : frm.txtBWB.Text = "500"
        Assert.Equal({"6601", "660101"}, Find())
        frm.cmbBB.SelectedIndex = 0 : frm.Numjb.Value = 1
        Assert.Equal({"6601", "6602"}, Find())
        frm.Numjb.Value = 0
        ' The J kind with months 1 to 4 builds the period range 20261 to 20264, which holds the J
        ' item 20261 on 6602.
        frm.cmbFZHS.SelectedIndex = 1
        frm.Num1.Value = 1 : frm.Num2.Value = 4
        Assert.Equal({"6602"}, Find())
        Assert.Contains("(DWRATE between '20261' and '20264') and (HSWB='J')", frm.edtForm.Buildwhe)
        frm.cmbFZHS.SelectedIndex = 0
        ' Y items in month 11 match 660101, and its parent 6601 is listed with it.
        frm.Num1.Value = 11 : frm.Num2.Value = 11
        Assert.Equal({"6601", "660101"}, Find())
    End Sub

    <Fact>
    Public Sub BalanceEditCopiesTheAmounts()
        Dim frm As MYERP.BudgetAccountBalanceForm = OpenModule("250040")
        Dim row As DataGridViewRow = frm.dgvView.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("KMBH").Value = "6602")
        ' Editing the amounts copies DAT01 to DAT03 and DAT02 to DAT04. 6602 is on the credit
        ' side, so the credit total follows the new 350.
        row.Cells("DAT01").Value = 55D
        Assert.Equal(55D, CDec(row.Cells("DAT03").Value))
        row.Cells("DAT02").Value = 350D
        Assert.Equal(350D, CDec(row.Cells("DAT04").Value))
        Assert.Equal(350D, CDec(frm.txtDFHJ.Text))
    End Sub

    <Fact>
    Public Sub DetailListsTheOpeningBudgetAndTheVoucherLines()
        Exec("insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH) values (23,'2026-12-10','2026','12','S',1);" &
             "insert into tbyssyspzmx (PZID,KMID,BMID,JF,ZY) select 23,11,SYSID,100,N'调增' from departments where DEPNO='D01'")
        Dim frm As MYERP.BudgetDetailForm = OpenModule("250050")
        ' Searching with no subject chosen gives a reminder.
        Answer(DialogResult.OK)
        frm.btnFind.PerformClick()
        Assert.StartsWith("提醒", MessageText(Seen.Single))

        ' Each picker is queued before its button opens it, and choosing the subject fills in the
        ' current period.
        Pick("编号", "660101")
        frm.SelectSubjectButton.PerformClick()
        Assert.Equal("国内差旅", frm.SubjectNameBox.Text)
        Assert.Equal("2026年12月份", frm.PeriodBox.Text)
        Pick("编号", "D01")
        frm.SelectObjectButton.PerformClick()
        Assert.Equal("财务部", frm.ObjectNameBox.Text)
        frm.PeriodBox.SelectedIndex = 0
        frm.btnFind.PerformClick()
        Dim lines As DataRow() = frm.DsMain.Tables("vTbysledger").Select("", "PZRQ")
        Assert.Equal({"期初预算", "出差北京", "出差上海", "调增"}, lines.Select(Function(r) r("ZY").ToString).ToArray)
        ' The running balance starts at the 400 budget and runs 400 − 120 = 280, 280 − 80 = 200,
        ' then the S voucher adds 100 for 300.
        Assert.Equal({400D, 280D, 200D, 300D}, lines.Select(Function(r) CDec(r("YE"))).ToArray)
    End Sub
End Class
