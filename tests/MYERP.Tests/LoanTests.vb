Imports MicoLibrary.sysUtils

' The loan module (LoanAdvanceForm on ufrmTabOne and ufrmFindOne), opened from the main menu.
Public Class LoanTests
    ''' <summary>
    ''' The module window, reopened by the constructor, which xUnit runs once per test; every helper
    ''' below acts on it.
    ''' </summary>
    Private frm As MYERP.LoanAdvanceForm

    Public Sub New()
        ' Seeds two accounts for period 202612: empid 9 of kind A with E4 and E5 at 0, and empid 7
        ' of kind B with E4 1000 and E5 2. The sign test rewrites E4 and E5 to reach each rule.
        TestDb.Open()
        Exec("delete from TBYSJK; delete from TBYSMONEY; delete from tbsysevent; delete from t_cusfiles;" &
             "insert into TBYSMONEY (YER,EMPID,EMPNAM,HSTYP,E4,E5) values (202612,9,N'出纳','A',0,0),(202612,7,N'张三','B',1000,2)")
        ' OpenModule closes every open child window first, so each test starts on a fresh form.
        frm = OpenModule("250101")
    End Sub

    ' New, fill and save a loan of empid 7 in the current period.
    Private Function NewLoan(ByVal amount As String) As String
        ' The number label reads "0" until the first save, and NewLoan returns the number shown
        ' after saving as the record's SYSBH.
        frm.tsbNew.PerformClick()
        Assert.Equal("0", frm.lbSysbh.Text)
        Assert.Equal("", frm.txtNAM.Text)
        frm.txtGH.Text = "B007" : frm.txtNAM.Text = "张三" : frm.txtEMPID.Text = "7" : frm.txtYER.Text = "202612"
        frm.FundTypeCombo.Text = "定额备用金借款" : frm.txtISJ.Text = amount : frm.txtNR.Text = "出差"
        frm.tsbSave.PerformClick()
        Return frm.lbSysbh.Text
    End Function

    ''' <summary>
    ''' Answers are queued before the click because the menu item shows modal dialogs that block
    ''' until they are answered. Items are found by Tag, so "A" signs and "E" undoes; Single fails
    ''' unless exactly one item carries the tag.
    ''' </summary>
    Private Sub Sign(ByVal tag As String, ByVal ParamArray answers As DialogResult())
        Answer(answers)
        frm.edtForm.ChkData(frm.tsMain)
        frm.cmsPop.Items.Cast(Of ToolStripItem).Single(Function(i) i.Tag = tag).PerformClick()
    End Sub

    <Fact>
    Public Sub NewSaveFindSignUndoAndFlow()
        Dim sysbh As String = NewLoan("300")
        Assert.NotEqual("0", sysbh)
        Assert.Equal("张三", getFieldValue("TBYSJK", "NAM", " where SYSBH=" & sysbh))
        ' The list search matches on the name: the saved name gives one row, an unknown name gives
        ' none, and tmsFindFirst brings the full list back.
        frm.tabEdit.SelectedTab = frm.tabList
        frm.TextBox1.Text = "张三"
        frm.btnFind.PerformClick()
        Assert.Equal(1, frm.dgvView.Rows.Count)
        frm.TextBox1.Text = "李四"
        frm.btnFind.PerformClick()
        Assert.Equal(0, frm.dgvView.Rows.Count)
        frm.tmsFindFirst.PerformClick()
        Assert.Equal(1, frm.dgvView.Rows.Count)
        Assert.Equal({"已审核", "已确认", "已批准", "撤消已审核", "撤消已确认", "撤消已批准"}, frm.cmsPop.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray)

        ' One OK answers the sign dialog, which writes the status, the logged-in user's code and
        ' name, and a tbsysevent row.
        Sign("A", DialogResult.OK)
        Assert.Equal("已审核", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))
        Assert.Equal("A001", frm.txtSHGH.Text)
        Assert.Equal("管理员", frm.txtSHNAM.Text)
        Assert.Equal("[处理->已审核]", getFieldValue("tbsysevent", "shtyp", " where sysbh=" & sysbh))

        ' Undoing clears the status and signer and adds a second event row, which is picked out by
        ' its "[反" prefix.
        Sign("E", DialogResult.OK)
        Assert.Equal("未审核", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))
        Assert.Equal("", frm.txtSHGH.Text)
        Assert.Equal("[反处理->撤消已审核]", getFieldValue("tbsysevent", "shtyp", " where sysbh=" & sysbh & " and shtyp like '[反%'"))

        ' The flow dialog lists both event rows and is left with Cancel.
        Answer(DialogResult.Cancel)
        frm.tsbFlow.PerformClick()
        Dim flow As MYERP.ufrmShowtip = Seen.OfType(Of MYERP.ufrmShowtip).Single
        Assert.Equal(2, CType(flow.dgvList.DataSource, DataTable).Rows.Count)
    End Sub

    ' Types into a box as the user does: the cursor moves into it first.
    Private Sub TypeIn(ByVal box As Control, ByVal strText As String)
        ' Focus comes first so that the box holds the cursor when its text changes, which is the
        ' case 保存 must still pick up.
        box.Focus()
        box.Text = strText
    End Sub

    ' 保存 takes the box with the cursor, and the boxes after a blank number box, also after a delete.
    <Fact>
    Public Sub SaveTakesEveryBoxAsTyped()
        frm.tsbNew.PerformClick()
        TypeIn(frm.txtBH, "L4") : TypeIn(frm.txtISJ, "44")
        frm.tsbSave.PerformClick()
        ' The amount is stored with two decimals, so 44 becomes 44.00.
        Assert.Equal("L4|44.00", getFieldValue("TBYSJK", "BH||'|'||ISJ", " where SYSBH=" & frm.lbSysbh.Text))
        Answer(DialogResult.Yes)
        frm.tsbDel.PerformClick()
        frm.tsbNew.PerformClick()
        TypeIn(frm.txtBH, "L5") : TypeIn(frm.txtGH, "B007") : TypeIn(frm.txtNR, "出差") : TypeIn(frm.txtMemo, "备注")
        frm.tsbSave.PerformClick()
        ' string_agg over the whole table yields a single value, which shows that the deleted
        ' record is gone and that all four boxes of the new one were saved.
        Assert.Equal("L5|B007|出差|备注", getFieldValue("TBYSJK", "string_agg(BH||'|'||GH||'|'||NR||'|'||MEMO, ',')", " where 1=1"))
    End Sub

    <Fact>
    Public Sub SignFollowsTheLimitRulesThePeriodAndTheAccounts()
        ' A confirmed loan of 800 plus the new 500 makes 1300, which is over the 1000 in E4, so
        ' signing is refused after two dialogs.
        Exec("insert into TBYSJK (EMPID,YER,ZJLB,ISJ,QRZT) values (7,'202612',N'定额备用金借款',800,N'已确认')")
        Dim sysbh As String = NewLoan("500")
        Sign("A", DialogResult.OK, DialogResult.OK)
        Assert.Equal("超额度拒绝", Seen(0).Text)
        Assert.Equal("", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))

        ' E4 at 0 lifts the limit, but the loan moves to 202611 while the accounts stay in 202612,
        ' so signing is refused again.
        Exec("update TBYSMONEY set E4=0")
        frm.txtYER.Text = "202611"
        frm.tsbSave.PerformClick()
        Sign("A", DialogResult.OK)
        Assert.Equal("", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))

        ' Back in 202612 with E5 at 3, signing is refused with the outstanding-loan message.
        Exec("update TBYSMONEY set E4=1000, E5=3")
        frm.txtYER.Text = "202612"
        frm.tsbSave.PerformClick()
        Sign("A", DialogResult.OK, DialogResult.OK)
        Assert.Equal("前款未清 不得再借", Seen(0).Text)
        Assert.Equal("", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))

        ' With E5 at 0 and no kind A account, a non-numeric amount is refused as well.
        Exec("update TBYSMONEY set E5=0 where HSTYP='B'; delete from TBYSMONEY where HSTYP='A'")
        frm.txtISJ.Text = "abc"
        Sign("A", DialogResult.OK)
        Assert.Equal("", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))
        frm.txtISJ.Text = "500"

        ' With E5 at 1 and the kind A account back, the 1300-against-1000 case becomes a question:
        ' No leaves the loan unsigned and Yes signs it.
        Exec("update TBYSMONEY set E5=1; insert into TBYSMONEY (YER,EMPID,EMPNAM,HSTYP) values (202612,9,N'出纳','A')")
        Sign("A", DialogResult.No, DialogResult.OK)
        Assert.Equal("超额度提醒", Seen(0).Text)
        Assert.Equal("", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))
        Sign("A", DialogResult.Yes, DialogResult.OK)
        Assert.Equal("已审核", getFieldValue("TBYSJK", "SHZT", " where SYSBH=" & sysbh))
    End Sub

    <Fact>
    Public Sub SignerPictureTransposeAndPrint()
        ' A 4x4 PNG is stored through a bound parameter as user A001's picture, and it shows in
        ' picSH after signing.
        Dim png As New IO.MemoryStream
        Dim bmp As New Drawing.Bitmap(4, 4)
        bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        Dim cmd As Common.DbCommand = pubConn.CreateCommand()
        cmd.CommandText = "insert into t_cusfiles (cus,files) values ('A001',?)"
        Dim p As Common.DbParameter = cmd.CreateParameter()
        p.Value = png.ToArray
        cmd.Parameters.Add(p)
        cmd.ExecuteNonQuery()
        NewLoan("100")
        Sign("A", DialogResult.OK)
        Assert.NotNull(frm.picSH.Image)

        ' Releasing the middle button on the grid transposes it, so its first column becomes the
        ' item column.
        frm.GridMouseUp(frm.dgvView, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
        Assert.Equal("项目", CType(frm.dgvView.DataSource, DataTable).Columns(0).ColumnName)

        frm.tsbPrint.PerformClick()
        ' The newest report window carries the company name and one row. It is closed so that
        ' later scans of open forms skip it.
        Dim view As MYERP.ufrmReportView = Application.OpenForms.OfType(Of MYERP.ufrmReportView).Last
        Assert.Contains("示例公司", view.lbReport.Text)
        Assert.Equal(1, view.dgvData.Rows.Count)
        view.Close()
    End Sub
End Class
