Imports MicoLibrary.sysUtils

' The voucher form ufrmYssystz on ufrmMore: expense claims (250021) and budget adjustments (250022).
Public Class VoucherTests
    ''' <summary>
    ''' Form under test; the constructor opens a fresh expense-claim module (250021) for each test,
    ''' since xUnit builds a new class instance per test.
    ''' </summary>
    Private frm As MYERP.ufrmYssystz

    Public Sub New()
        TestDb.Open()
        BudgetData()
        ' Emptying both voucher tables lets the bill-number and voucher-sequence assertions expect
        ' first values such as 000001 and 1.
        Exec("delete from tbyssyspz; delete from tbyssyspzmx")
        frm = OpenModule("250021")
    End Sub

    ''' <summary>
    ''' Adds one voucher line: picks a subject, then a department, enters the debit amount and
    ''' inserts it; each Pick is set up before the double-click that opens its lookup.
    ''' </summary>
    Private Sub AddLine(ByVal strSubject As String, ByVal strDept As String, ByVal strAmount As String)
        Pick("编号", strSubject)
        ClickOn(frm.txt1KMBH, "OnDoubleClick")
        Pick("编号", strDept)
        ClickOn(frm.txt1BMBH, "OnDoubleClick")
        frm.txt1JF.Text = strAmount
        frm.btnIns.PerformClick()
    End Sub

    <Fact>
    Public Sub NewClaimWithLinesTotalsCapitalsSaveSignAndPrint()
        frm.tsbNew.PerformClick()
        ' The bill number is the current year-month plus a six-digit sequence, e.g. 202612
        ' followed by 000001 on empty tables.
        Assert.Equal(Format(Today, "yyyyMM") & "000001", frm.txtBILLXH.Text)
        Assert.Equal({"2026", "12", "Z", "1", "A001", "未审核", "零"}, {frm.txtYER.Text, frm.txtYUE.Text, frm.cmbPZZ.Text, frm.txtPZXH.Text, frm.TextBox38.Text, frm.txtSHZT.Text, frm.txtDX.Text})
        Pick("工号", "B007")
        ClickOn(frm.txtEMPNO, "OnDoubleClick")
        Assert.Equal("张三", frm.txtEMPNAM.Text)

        Pick("编号", "6602")
        ClickOn(frm.txt1KMBH, "OnDoubleClick")
        Pick("编号", "D11")
        ClickOn(frm.txt1BMBH, "OnDoubleClick")
        ' With nothing yet claimed, budget 300 minus used 0 leaves 300 remaining.
        Assert.Equal({"300", "0", "300"}, {frm.txt1YSJE.Text, frm.txt1YGZE.Text, frm.txt1SYYS.Text})
        frm.txt1JF.Text = "234.5"
        frm.btnIns.PerformClick()
        AddLine("660101", "D10", "1000")
        ' 234.5 + 1000 = 1234.5, which appears in both totals and in Chinese capitals.
        Assert.Equal({"1234.5", "1234.5", "壹仟贰佰叁拾肆元伍角"}, {frm.txtJFE.Text, frm.txtXX.Text, frm.txtDX.Text})

        ' Double-clicking a grid row loads it back into the editors, so btnIns then replaces that
        ' line rather than adding one: 234.5 + 900 = 1134.5.
        frm.dgvMain.CurrentCell = frm.dgvMain.Rows(1).Cells("KMBH")
        ClickOn(frm.dgvMain, "OnDoubleClick")
        Assert.Equal("1000", frm.txt1JF.Text)
        frm.txt1JF.Text = "900"
        frm.btnIns.PerformClick()
        Assert.Equal("1134.5", frm.txtXX.Text)
        AddLine("6602", "D11", "50")
        ' The 50 line is removed after a Yes answer to the confirmation, so the total returns to
        ' 1134.5.
        frm.dgvMain.CurrentCell = frm.dgvMain.Rows(2).Cells("KMBH")
        Answer(DialogResult.Yes)
        frm.btnDelrow.PerformClick()
        Assert.Equal("1134.5", frm.txtXX.Text)

        frm.tsbSave.PerformClick()
        Dim sysbh As String = frm.lbSysbh.Text
        ' The total is stored with two decimals (1134.50), and the review, check and posting
        ' states start unset.
        Assert.Equal("张三|1134.50|壹仟壹佰叁拾肆元伍角|未审核|未复核|未过账", getFieldValue("tbyssyspz", "EMPNAM||'|'||XX||'|'||DX||'|'||SHZT||'|'||FHZT||'|'||GZZT", " where SYSBH=" & sysbh))
        ' Only the two remaining lines are saved, ordered by amount, each with rate 1.0000.
        Assert.Equal("234.50/1.0000,900.00/1.0000", getFieldValue("tbyssyspzmx", "string_agg(cast(JF as varchar)||'/'||HL,',' order by JF)", " where PZID=" & sysbh))

        Answer(DialogResult.OK)
        frm.edtForm.ChkData(frm.tsMain)
        ' Approval runs through the popup menu item tagged "A" after ChkData.
        frm.cmsPop.Items.Cast(Of ToolStripItem).Single(Function(i) i.Tag = "A").PerformClick()
        Assert.Equal("已审核", getFieldValue("tbyssyspz", "SHZT", " where SYSBH=" & sysbh))

        ChooseFormat(1)
        frm.tsbPrint.PerformClick()
        Dim view As MYERP.ufrmReportView = Application.OpenForms.OfType(Of MYERP.ufrmReportView).Last
        Assert.StartsWith("repYsbxd1", view.lbReport.Text)
        Assert.Contains("壹仟壹佰叁拾肆元伍角", view.lbReport.Text)
        view.Close()

        frm.tsbNew.PerformClick()
        ' After one saved voucher, the next one in group Z gets sequence 2.
        Assert.Equal({"2", "Z"}, {frm.txtPZXH.Text, frm.cmbPZZ.Text})
    End Sub

    <Fact>
    Public Sub LineRulesAndCapitals()
        frm.tsbNew.PerformClick()
        Answer(DialogResult.OK)
        frm.txt1JF.Text = "10"
        frm.btnIns.PerformClick()
        ' Inserting without a subject raises exactly one message.
        Assert.StartsWith("请选择预算科目", MessageText(Seen.Single))
        Pick("编号", "6602")
        ClickOn(frm.txt1KMBH, "OnDoubleClick")
        frm.txt1JF.Text = "0"
        Answer(DialogResult.OK)
        frm.btnIns.PerformClick()
        ' A zero amount is rejected and no row is added.
        Assert.Equal(0, frm.dgvMain.Rows.Count)
        ' Each capital amount is checked, including zero, inner zeros (100100) and fractional
        ' units (0.05, 1.05).
        Assert.Equal({"零", "壹拾万零壹佰元整", "伍分", "壹元零伍分", "壹万元整"}, {0D, 100100D, 0.05D, 1.05D, 10000D}.Select(Function(a) MYERP.ufrmYssystz.ChineseAmount(a)).ToArray)
    End Sub

    <Fact>
    Public Sub TypedCodeOpensThePickerOnItAndClearingTheOtherSide()
        frm.tsbNew.PerformClick()
        frm.txtEMPNO.Text = "B007"
        ' The dialog handler is registered before Enter, because the Enter key opens the picker on
        ' the typed code.
        OnDialog(Of MYERP.ufrmShowtip)(Sub(d) d.btnOK.PerformClick())
        PressKey(frm.txtEMPNO, Keys.Enter)
        Assert.Equal("张三", frm.txtEMPNAM.Text)

        frm.CustomerCodeBox.Text = "C1" : frm.txt1KMBH1.Text = "6602" : frm.OppositeCustomerCodeBox.Text = "C2" : frm.OppositeCustomerNameBox.Text = "客户二"
        ' btnClsone clears the subject and opposite-customer fields but leaves the customer code.
        frm.btnClsone.PerformClick()
        Assert.Equal({"C1", "", "", ""}, {frm.CustomerCodeBox.Text, frm.txt1KMBH1.Text, frm.OppositeCustomerCodeBox.Text, frm.OppositeCustomerNameBox.Text})
    End Sub

    <Fact>
    Public Sub BudgetAdjustmentRaisesTheBudgetAndIsNotCountedAsUsed()
        Dim adj As MYERP.ufrmYssystz = OpenModule("250022")
        adj.tsbNew.PerformClick()
        Assert.Equal("S", adj.cmbPZZ.Text)
        Assert.Equal({"预算追加", "预算调减"}, adj.SummaryCombo.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray)
        Pick("编号", "660101")
        ClickOn(adj.txt1KMBH, "OnDoubleClick")
        Pick("编号", "D10")
        ClickOn(adj.txt1BMBH, "OnDoubleClick")
        adj.txt1JF.Text = "500"
        adj.btnJS.PerformClick()
        ' Remaining budget 400 on 660101/D10 plus the 500 adjustment gives 900.
        Assert.Equal({"400", "900"}, {adj.txt1SYYS.Text, adj.txt1SYYZ.Text})
        adj.btnIns.PerformClick()
        adj.tsbSave.PerformClick()
        Answer(DialogResult.Cancel)
        adj.tsbPrint.PerformClick()
        Dim view As MYERP.ufrmReportView = Application.OpenForms.OfType(Of MYERP.ufrmReportView).Last
        Assert.StartsWith("repYstzd", view.lbReport.Text)
        view.Close()

        Dim rep As MYERP.BudgetAccountBalanceForm = OpenModule("250040")
        Dim row As DataRow = rep.DsMain.Tables("vTbyssyskmye").Select("KMBH='660101'").Single
        ' In the balance report, the 1000 shows under DAT15 and DAT11 stays 0.
        Assert.Equal({1000D, 0D}, {CDec(row("DAT15")), CDec(row("DAT11"))})
    End Sub
End Class
