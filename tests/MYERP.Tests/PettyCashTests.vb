Imports MicoLibrary.sysUtils

' Petty-cash accounts and their settlements (250110) and the yearly expense summary (250120).
Public Class PettyCashTests
    ''' <summary>
    ''' The settlement window, reopened by the constructor for each test.
    ''' </summary>
    Private frm As MYERP.PettyCashSettlementForm

    Public Sub New()
        TestDb.Open()
        BudgetData()
        ' Employee 102 gets confirmed loans of 500 in 202612 and 100 in 202611, and signed voucher
        ' 43 gives B007 a claim of 80. These numbers feed every balance checked below.
        Exec("delete from TBYSMONEY; delete from TBYSJK; delete from TBYSJSD;" &
             "insert into TBYSJK (EMPID,YER,ZJLB,ISJ,QRZT) values (102,'202612',N'定额备用金借款',500,N'已确认'),(102,'202611',N'定额备用金借款',100,N'已确认');" &
             "insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH,EMPNO,XX,SHZT) values (43,'2026-12-08','2026','12','Z',9,'B007',80,N'已审核')")
        frm = OpenModule("250110")
    End Sub

    Private Function Account() As DataGridViewRow
        ' First throws when the employee has no row. Once a second account is opened there are two
        ' rows, so the reopen check filters on FREOK instead.
        Return frm.dgvView.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("EMPNAM").Value = "张三")
    End Function

    Private Sub OpenAccount()
        ' The dialog handler is registered before the click because btnAdd shows ufrmAdduser
        ' modally. Index 1 is the account kind and 1000 the limit. Clicking the row afterwards
        ' makes it the account that later buttons act on.
        OnDialog(Of MYERP.ufrmAdduser)(Sub(d)
                                           d.txtEMPNO.Text = "B007"
                                           d.cmbHSTYP.SelectedIndex = 1
                                           d.txtE4.Text = "1000"
                                           d.btnOK.PerformClick()
                                       End Sub)
        frm.btnAdd.PerformClick()
        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
    End Sub

    Private Sub Settle(ByVal hk As String, ByVal zf As String, ByVal cj As String)
        ' Button10 opens ufrmBill modally. The three amounts go into the repay, pay and offset
        ' boxes.
        OnDialog(Of MYERP.ufrmBill)(Sub(d)
                                        d.txtHKJE.Text = hk : d.txtZFJE.Text = zf : d.txtCJJE.Text = cj
                                        d.btnOK.PerformClick()
                                    End Sub)
        frm.Button10.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenLendSettleVoidAndClose()
        OpenAccount()
        Dim row As DataGridViewRow = Account()
        ' The owed balance 600 is the 100 from the earlier period plus the 500 from this one. The
        ' claim balance is the voucher's 80.
        Assert.Equal({"100.00", "500.00", "600.00", "80.00", "80.00"}, {"DAT11", "DAT12", "DAT11234", "DAT22", "DAT21234"}.Select(Function(c) row.Cells(c).Value.ToString).ToArray)
        Assert.Equal(Drawing.Color.Pink, RowColor(frm.dgvView, "EMPNAM", "张三"))
        ' The grid's last row is the total row.
        Assert.Equal("∑", frm.dgvView.Rows(frm.dgvView.RowCount - 1).Cells("EMPNAM").Value)

        Settle("200", "30", "50")
        row = Account()
        ' Repaying 200 and offsetting 50 leave 600 − 200 − 50 = 350 owed. Paying 30 and offsetting
        ' 50 leave 80 − 30 − 50 = 0 in claims. The row colour changes from Pink to SkyBlue.
        Assert.Equal({"200.00", "50.00", "350.00", "30.00", "0.00"}, {"DAT13", "DAT14", "DAT11234", "DAT23", "DAT21234"}.Select(Function(c) row.Cells(c).Value.ToString).ToArray)
        Assert.Equal(Drawing.Color.SkyBlue, RowColor(frm.dgvView, "EMPNAM", "张三"))
        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        Assert.Equal(1, frm.dgvJSD.Rows.Count)
        ' The bill number is the period followed by a sequence. The previous-month filter hides
        ' the bill and the all-months filter shows it again.
        Assert.Equal("202612-001", frm.dgvJSD.Rows(0).Cells("DJNO").Value)
        frm.PreviousMonthButton.PerformClick()
        Assert.Equal(0, frm.dgvJSD.Rows.Count)
        frm.AllMonthsButton.PerformClick()
        Assert.Equal(1, frm.dgvJSD.Rows.Count)

        ' Closing an account that still owes is refused with one message box.
        Answer(DialogResult.OK)
        frm.Button2.PerformClick()
        Assert.StartsWith("此账户不可注销", MessageText(Seen.Single))

        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        ' Clicking the bill's BTN cell opens ufrmBill, and its OK voids the bill, which restores
        ' the 600 balance.
        OnDialog(Of MYERP.ufrmBill)(Sub(d) d.btnOK.PerformClick())
        ClickCell(frm.dgvJSD, frm.dgvJSD.Rows(0).Cells("BTN"))
        Assert.Equal("已作废", getFieldValue("TBYSJSD", "SHZT", "where 1=1"))
        Assert.Equal("600.00", Account().Cells("DAT11234").Value.ToString)
        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        ' Voiding a bill that is already void is refused.
        Answer(DialogResult.OK)
        ClickCell(frm.dgvJSD, frm.dgvJSD.Rows(0).Cells("BTN"))
        Assert.StartsWith("已作废的结算单", MessageText(Seen.Single))

        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        ' Settling the full 600 and 80 leaves nothing owed, so the close dialog's OK sets FREOK to
        ' 1.
        Settle("600", "80", "0")
        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        OnDialog(Of MYERP.ufrmAdduser)(Sub(d) d.btnOK.PerformClick())
        frm.Button2.PerformClick()
        Assert.Equal("1", getFieldValue("TBYSMONEY", "FREOK", "where EMPID=102"))

        ' Reopened: the new account owes only the new loan, the closed one nothing.
        Exec("insert into TBYSJK (EMPID,YER,ZJLB,ISJ,QRZT) values (102,'202612',N'定额备用金借款',70,N'已确认')")
        OpenAccount()
        ' The rows are ordered by ITEMID, with the closed account first at 0.00 and the new one at
        ' 70.00.
        Assert.Equal({"0.00", "70.00"}, frm.dgvView.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("EMPNAM").Value = "张三").OrderBy(Function(r) r.Cells("ITEMID").Value).Select(Function(r) r.Cells("DAT11234").Value.ToString).ToArray)
        ClickCell(frm.dgvView, frm.dgvView.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("EMPNAM").Value = "张三" AndAlso Not r.Cells("FREOK").Value).Cells("EMPNAM"))
        Dim owed As String = ""
        ' The bill dialog's opening boxes show what the open account owes. Cancel leaves without
        ' writing a bill.
        OnDialog(Of MYERP.ufrmBill)(Sub(d)
                                        owed = d.txtBEFJK.Text & "|" & d.txtBEFBX.Text
                                        d.btnCancel.PerformClick()
                                    End Sub)
        frm.Button10.PerformClick()
        Assert.Equal("70.00|0.00", owed)
    End Sub

    <Fact>
    Public Sub SettlementOnlyInTheCurrentPeriodAndClaimsBlockClosing()
        OpenAccount()
        ' With QRZT cleared the loans are no longer confirmed, which leaves only the 80 claim, so
        ' the refusal is the claims variant.
        Exec("update TBYSJK set QRZT=null")
        frm.btnFind.PerformClick()
        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        Answer(DialogResult.OK)
        frm.Button2.PerformClick()
        Assert.StartsWith("此账户不可注销！因其报销", MessageText(Seen.Single))

        ' Moving the account to 202611 makes the settlement stop at the data-changed message, and
        ' no bill is written.
        Exec("update TBYSMONEY set YER=202611")
        frm.btnFind.PerformClick()
        ClickCell(frm.dgvView, Account().Cells("EMPNAM"))
        Answer(DialogResult.OK)
        frm.Button10.PerformClick()
        Assert.StartsWith("其他用户更新了数据", MessageText(Seen.Single))
        Assert.Equal("0", getFieldValue("TBYSJSD", "count(*)", "where 1=1"))
    End Sub

    ' Opening an account that the rules refuse: the message, and the dialog left with 取消.
    Private Function Refused(ByVal strEmpNo As String, ByVal intKind As Integer) As String
        OnDialog(Of MYERP.ufrmAdduser)(Sub(d)
                                           d.txtEMPNO.Text = strEmpNo
                                           d.cmbHSTYP.SelectedIndex = intKind
                                           ' Answer clears Seen, and adding the dialog to Seen
                                           ' afterwards keeps Answer's timer off it, so only the
                                           ' message box raised by OK gets answered. Cancel then
                                           ' closes the dialog, and Seen.Last is that message box.
                                           Answer(DialogResult.OK)
                                           Seen.Add(d)
                                           d.btnOK.PerformClick()
                                           d.btnCancel.PerformClick()
                                       End Sub)
        frm.btnAdd.PerformClick()
        Return MessageText(Seen.Last)
    End Function

    <Fact>
    Public Sub AccountKindsInTheTreeAndOneOpenAccountAPersonAndOneCashier()
        OpenAccount()
        frm.AccountRadio.PerformClick()
        ' Selects kind node intKind under the root and returns the listed names without the total
        ' row.
        Dim Names As Func(Of Integer, String()) = Function(intKind)
                                                      frm.tvData.SelectedNode = frm.tvData.Nodes(0).Nodes(intKind)
                                                      Return frm.dgvView.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("EMPNAM").Value.ToString).Where(Function(n) n <> "∑").ToArray
                                                  End Function
        Assert.Equal({"张三"}, Names(1))
        Assert.Empty(Names(2))

        ' B007 already has a kind 1 account, so a kind 2 one is refused.
        Assert.StartsWith("每人只能开通一个账户", Refused("B007", 2))
        Assert.Equal("1", getFieldValue("TBYSMONEY", "count(*)", "where EMPID=102"))
        Exec("insert into employees (SYSID,EMPNO,EMPNAM,DEPID) values (103,'B008',N'李四',101)")
        OnDialog(Of MYERP.ufrmAdduser)(Sub(d)
                                           d.txtEMPNO.Text = "B008"
                                           d.cmbHSTYP.SelectedIndex = 0
                                           d.btnOK.PerformClick()
                                       End Sub)
        ' B008 takes the only kind 0 (HSTYP A) account, so A001 is refused the same kind.
        frm.btnAdd.PerformClick()
        Assert.StartsWith("每人只能开通一个账户", Refused("A001", 0))
        Assert.Equal("1", getFieldValue("TBYSMONEY", "count(*)", "where HSTYP='A'"))
    End Sub

    <Fact>
    Public Sub YearlyExpenseSummaryByKindAndSubject()
        ' Voucher 44 puts a 40 claim on 660101 in 2025.
        Exec("insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH) values (44,'2025-06-01','2025','06','Z',1);" &
             "insert into tbyssyspzmx (PZID,KMID,BMID,EMPID,JF) values (44,11,101,102,40)")
        Dim rep As MYERP.ufrmYsKmyeb_Y = OpenModule("250120")
        Dim tbl As DataTable = rep.edtForm.Mainds.Tables(0)
        Dim row As DataRow = tbl.Select("YER='2026' and KMBH='660101'").Single
        ' For 2026, 60 against a budget of 400 + 100 = 500 gives 12.00%, and 60 against last
        ' year's 40 gives 150.00%. The total's 100 is 60 + 40.
        Assert.Equal({"60.00", "500.00", "40.00", "12.00%", "150.00%"}, {"DAT31", "DAT32", "DAT33", "DATH", "DATT"}.Select(Function(c) row(c).ToString).ToArray)
        Assert.Equal(2, tbl.Select("KMBH='660101'").Length)
        Assert.Equal(100D, CDec(tbl.Select("KMMC='合计:'").Single()("DAT31")))
        ' The month range 6–6 with 2025 dates leaves only 2025 rows.
        ClickOn(rep.chkM)
        rep.Num3.Value = 6 : rep.Num4.Value = 6
        rep.datM1.Value = New Date(2025, 1, 1) : rep.datM2.Value = New Date(2025, 1, 1)
        rep.btnFind.PerformClick()
        Assert.Equal({"2025"}, tbl.Select("KMMC<>'合计:'").Select(Function(r) r("YER").ToString).Distinct.ToArray)
    End Sub
End Class
