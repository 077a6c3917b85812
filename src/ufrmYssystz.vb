' Drives a voucher-entry form that records either an expense reimbursement or a budget adjustment,
' with myhashTab("BH") = "250021" selecting the reimbursement variant throughout. The Load handler
' fills the voucher-group and lookup combos, and oRefresh re-runs it to reload them. oAddData then
' seeds a new record from those lists and from parameter tables. oPrtData chooses report templates
' by the same switch and places shared print values for the report. The order of Z then S in
' cmbPZZ is shared state that oAddData's index choice depends on.
Imports MicoLibrary
Imports MicoLibrary.sysUtils

Partial Public Class ufrmYssystz
    Inherits ufrmMore

    ''' <summary>
    ''' Controls are declared WithEvents so that handlers elsewhere in the partial class can attach
    ''' to them with Handles clauses.
    ''' </summary>
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txt1SYYS As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txt1YGZE As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txt1SYYZ As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents BudgetPeriodBox As System.Windows.Forms.TextBox
    Friend WithEvents txt1MEMO As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtFHE As System.Windows.Forms.TextBox
    Friend WithEvents ApproverComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AmountLabel As System.Windows.Forms.Label
    Friend WithEvents txt1KMMC1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt1KMBH1 As System.Windows.Forms.TextBox
    Friend WithEvents CustomerNameBox As System.Windows.Forms.TextBox
    Friend WithEvents txt1KHID1 As System.Windows.Forms.TextBox
    Friend WithEvents CustomerCodeBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt1KMID1 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents SettlementNoBox As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents SelectSubjectButton As System.Windows.Forms.Button
    Friend WithEvents btnDelrow As System.Windows.Forms.Button
    Friend WithEvents btnClsone As System.Windows.Forms.Button
    Friend WithEvents SelectPayeeButton As System.Windows.Forms.Button
    Friend WithEvents btnCancellr As System.Windows.Forms.Button
    Friend WithEvents SelectBudgetSubjectButton As System.Windows.Forms.Button
    Friend WithEvents SelectCaseButton As System.Windows.Forms.Button
    Friend WithEvents SelectCaseTwoButton As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btn1Clear As System.Windows.Forms.Button
    Friend WithEvents txtEXP01 As System.Windows.Forms.TextBox

    Friend Overrides Function oAddData() As Boolean
        MyBase.oAddData()

        ' A new number is generated only when the AUTOBH setting is exactly "1"; otherwise the
        ' number control keeps whatever the base add left in it.
        If myhashTab("AUTOBH") = "1" Then
            Me.edtForm.StrbhControl.Text = edtForm.GetNewNO(6)
        End If
        Me.txtXX.Text = "0"
        Me.txtDX.Text = "零"
        Me.txtFJS.Text = "0"
        Me.txtJFE.Text = "0"
        Me.txtEXP01.Text = "0"
        ' Index 0 is "Z" and index 1 is "S", matching the order the Load handler adds them, so
        ' reimbursements land in group Z and adjustments in group S.
        Me.cmbPZZ.SelectedIndex = IIf(myhashTab("BH") = "250021", 0, 1)
        ' Year and month come from the valstr column of tbcwparam, while txtYERS and txtYUES take
        ' the valnum column of the same two rows.
        Me.txtYER.Text = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
        Me.txtYUE.Text = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
        Me.txtYERS.Text = readValue(getFieldValue("tbcwparam", "valnum", " where namstr='ysnownian'"), "")
        Me.txtYUES.Text = readValue(getFieldValue("tbcwparam", "valnum", " where namstr='ysnowyue'"), "")
        ' The month range is plain concatenation, so year "2024" and month "05" give "202405" with
        ' no separator.
        Me.MonthRangeBox.Text = Me.txtYER.Text & Me.txtYUE.Text

        ' The next voucher sequence is the highest pzxh for this year and voucher group plus one,
        ' so Z and S are numbered independently.
        Me.txtPZXH.Text = readValue(getFieldValue("tbyssyspz", "max(isnull(pzxh,0))+1", " where yer=" & AddYh(Me.txtYER.Text, 3) & " and (pzz=" & AddYh(IIf(myhashTab("BH") = "250021", "Z", "S"), 3) & ")"), "")
        ' When the lookup comes back empty, for example when no voucher exists yet for that year
        ' and group, numbering starts at 1.
        Me.txtPZXH.Text = IIf(Me.txtPZXH.Text = "", "1", Me.txtPZXH.Text)
        Me.TextBox38.Text = pubEmpNo
        Me.TextBox37.Text = pubEmpNam
        ' The creation stamp joins the date and the long time string, trimmed, with a single space
        ' between them.
        Me.TextBox36.Text = Format(Date.Today, "yyyy-MM-dd") & " " & TimeOfDay.ToLongTimeString.Trim
        Me.txtSHZT.Text = myhashTab("HJ1_KSZT")
        Me.txtFHZT.Text = myhashTab("HJ2_KSZT")
        Me.txtGZZT.Text = myhashTab("HJ3_KSZT")
        Me.txtYWRQ.Text = Format(Today.Date, "yyyy-MM-dd")
        Me.txtPZRQ.Text = Format(Today.Date, "yyyy-MM-dd")

        Me.tabEdit.SelectedTab = Me.tabMain

        Me.edtForm.StrbhControl.Focus()
        Return True
    End Function

    ''' <summary>
    ''' Both the button and a double-click on the text box route to the same handler for the voucher
    ''' date.
    ''' </summary>
    Private Sub btnPZRQ_Click(sender As Object, e As System.EventArgs) Handles btnPZRQ.Click, txtPZRQ.DoubleClick
        Me.showDat(Me.txtPZRQ)
    End Sub

    Private Sub btnYWRQ_Click(sender As Object, e As System.EventArgs) Handles btnYWRQ.Click, txtYWRQ.DoubleClick
        Me.showDat(Me.txtYWRQ)
    End Sub

    Friend Overrides Function oRefresh() As Boolean
        ' The handler ignores sender and e, so passing Nothing simply reloads every combo list.
        Call Me.ufrmYssystz_Load(Nothing, Nothing)
        Return True
    End Function

    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        ' Report names and template files are assigned before the base print runs, so the base
        ' call sees the variant chosen here.
        If myhashTab("BH") = "250021" Then
            Me.edtForm.repNam1 = "repYsbxd"
            Me.edtForm.repfileNam1 = sysUtils.readValue("费用报销单(格式一)", ShowTyp)
            Me.edtForm.repNam2 = "repYsbxd1"
            Me.edtForm.repfileNam2 = sysUtils.readValue("费用报销单(格式二)", ShowTyp)
            MyBase.oPrtData(10)
            ' If the base print left no report name, the first template of the current variant
            ' becomes the default.
            Me.edtForm.PrintRepName = IIf(Me.edtForm.PrintRepName.Trim = "", "repYsbxd", Me.edtForm.PrintRepName.Trim)
        Else
            Me.edtForm.repNam1 = "repYstzd"
            Me.edtForm.repfileNam1 = sysUtils.readValue("预算调整单(格式一)", ShowTyp)
            Me.edtForm.repNam2 = "repYstzd1"
            Me.edtForm.repfileNam2 = sysUtils.readValue("预算调整单(格式二)", ShowTyp)
            MyBase.oPrtData(10)
            Me.edtForm.PrintRepName = IIf(Me.edtForm.PrintRepName.Trim = "", "repYstzd", Me.edtForm.PrintRepName.Trim)
        End If
        pubStrTmp3 = ""
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        ' prtp2 carries the amount-in-words field, which a new record starts as 零 (zero).
        pubShareHash("prtp2") = txtDX.Text
        pubShareHash("prtp3") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司地址'"), ShowTyp)

        Return True
    End Function

    Private Sub ufrmYssystz_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.cmbPZZ.Items.Clear()
        ' Items must stay in this order, because oAddData selects the group by index rather than
        ' by text.
        Me.cmbPZZ.Items.Add("Z")
        Me.cmbPZZ.Items.Add("S")

        getFieldValues("tbsystyp", "val", "where kind=N'财务结算'", True, pubTempHash2, SettlementMethodCombo)
        getFieldValues("tbsystyp", "val", "where kind=N" & AddYh(IIf(myhashTab("BH") = "250021", "报销摘要", "调整摘要"), 3), True, pubTempHash2, SummaryCombo)

        Me.BudgetPeriodMemoCombo.Items.Clear()
        Me.BudgetPeriodShowCombo.Items.Clear()
        Me.BudgetPeriodCombo.Items.Clear()
        ' SHOW falls back to '1' when it is null or blank, so every budget-period row yields a
        ' non-empty display flag.
        ExecSQL("select VAL,MEMO,(case when isnull(SHOW,'')<>'' then isnull(SHOW,'') else '1' end) EXP from tbsystyp where kind=N'预算账期'", True, pubRead1, True, pubComm1)
        ' The three budget-period combos are filled from the same row on each pass, so a given
        ' index refers to the same record in all three.
        Do While pubRead1.Read
            Me.BudgetPeriodCombo.Items.Add(readValue(pubRead1.GetValue(0), ShowTyp))
            Me.BudgetPeriodMemoCombo.Items.Add(readValue(pubRead1.GetValue(1), ShowTyp))
            Me.BudgetPeriodShowCombo.Items.Add(readValue(pubRead1.GetValue(2), ShowTyp))
        Loop
        Me.CurrencyLabel.Tag = "N"
    End Sub

End Class
