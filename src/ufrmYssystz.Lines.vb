Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

' The voucher's lines: the line editor (InsertPanel), its lookups, the totals and the amount in
' Chinese capitals.
Partial Public Class ufrmYssystz
    Private editRow As DataRow

    ''' <summary>
    ''' The row the user chooses in the picker over strTable, or Nothing; the picker opens on the
    ''' rows that hold strFilter (what was typed in the box).
    ''' </summary>
    Private Function Lookup(ByVal strFields As String, ByVal strWhere As String, ByVal strOrder As String, ByVal strTable As String, Optional ByVal strFilter As String = "") As DataGridViewRow
        Dim aForm As New ufrmShowtip
        aForm.thisCheck = False : aForm.thisImport = True : aForm.thisCondition = True : aForm.thisFilter = strFilter.Trim
        aForm.thisSql(strFields, strWhere, strOrder) = strTable
        aForm.Tag = Me.Tag : pubTempHash2.Clear() : aForm.ShowDialog()
        Lookup = Nothing
        For i As Integer = 1 To pubTempHash2.Count
            Lookup = pubTempHash2(i)
        Next
    End Function

    ''' <summary>
    ''' The code, name and id of the chosen row into three boxes; the code first, because changing it
    ''' clears the other two.
    ''' </summary>
    Private Sub Pick(ByVal drw As DataGridViewRow, ByVal boxes As TextBox())
        If drw Is Nothing Then Exit Sub
        For i As Integer = 0 To boxes.Length - 1
            boxes(i).Text = readValue(drw.Cells(i).Value, "")
        Next
    End Sub

    Private Sub txt1KMBH_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1KMBH.DoubleClick
        Dim drw As DataGridViewRow = Lookup("KMBH 编号,KMMC 预算科目,SYSBH,MEMO 科目全称,(case when isnull(ISQMTH,0)=1 then 'T' else 'F' end) 部门对象", _
            "(SYSBH not in (select isnull(EXP3,0) from tbyssyskm))", "order by KMBH", "tbyssyskm", txt1KMBH.Text)
        Pick(drw, {txt1KMBH, txt1KMMC, txt1KMID, SubjectFullNameBox, SubjectTypeBox})
        BudgetFigures()
    End Sub

    Private Sub txt1KMBH1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1KMBH1.DoubleClick
        Pick(Lookup("KMBH 编号,KMMC 预算科目,SYSBH", "(SYSBH not in (select isnull(EXP3,0) from tbyssyskm))", "order by KMBH", "tbyssyskm", txt1KMBH1.Text), {txt1KMBH1, txt1KMMC1, txt1KMID1})
    End Sub

    Private Sub txt1BMBH_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1BMBH.DoubleClick, txt1BMMC.DoubleClick
        Pick(Lookup("DEPNO 编号,DEPNAM 部门,SYSID", "", "order by DEPNO", "departments"), {txt1BMBH, txt1BMMC, txt1BMID})
        BudgetFigures()
    End Sub

    Private Sub txt1EMPNO_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1EMPNO.DoubleClick
        Pick(Lookup("EMPNO 工号,EMPNAM 姓名,SYSID", "", "order by EMPNO", "employees"), {txt1EMPNO, txt1EMPNAM, txt1EMPID})
        BudgetFigures()
    End Sub

    Private Sub txt1GSBH_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1GSBH.DoubleClick
        Pick(Lookup("BH 编号,MC 供商,SYSID", "", "order by BH", "tbgys", txt1GSBH.Text), {txt1GSBH, txt1GSMC, txt1GSID})
    End Sub

    Private Sub txt1CKBH_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1CKBH.DoubleClick, txt1CKMC.DoubleClick
        Pick(Lookup("BH 编号,MC 仓库,SYSID", "", "order by BH", "tbck"), {txt1CKBH, txt1CKMC, txt1CKID})
    End Sub

    Private Sub txt1WLNO_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1WLNO.DoubleClick
        Pick(Lookup("BH 编号,MC 物料,SYSID,DW 单位,DJ 单价", "", "order by BH", "tbwl", txt1WLNO.Text), {txt1WLNO, txt1WLNAM, txt1WLID, txt1DW, txt1DJ})
    End Sub

    Private Sub txtEMPNO_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEMPNO.DoubleClick
        Pick(Lookup("EMPNO 工号,EMPNAM 姓名", "", "order by EMPNO", "employees", txtEMPNO.Text), {txtEMPNO, txtEMPNAM})
    End Sub

    ''' <summary>
    ''' Enter in a code box opens its lookup.
    ''' </summary>
    Private Sub txt1KMBH_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt1KMBH.KeyDown, txt1GSBH.KeyDown, txt1WLNO.KeyDown, txtEMPNO.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If sender Is txt1KMBH Then txt1KMBH_DoubleClick(sender, e)
        If sender Is txt1GSBH Then txt1GSBH_DoubleClick(sender, e)
        If sender Is txt1WLNO Then txt1WLNO_DoubleClick(sender, e)
        If sender Is txtEMPNO Then txtEMPNO_DoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' Enter makes no beep in the code boxes; in the second subject's it opens the lookup.
    ''' </summary>
    Private Sub txt1KMBH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt1KMBH.KeyPress, txt1KMBH1.KeyPress, txtEMPNO.KeyPress
        If e.KeyChar <> vbCr Then Exit Sub
        e.Handled = True
        If sender Is txt1KMBH1 Then txt1KMBH1_DoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' A code typed anew no longer names the chosen row: its name and id are cleared.
    ''' </summary>
    Private Sub txt1KMBH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1KMBH.TextChanged, txt1KMBH1.TextChanged, txt1EMPNO.TextChanged, txt1GSBH.TextChanged
        Dim boxes As TextBox() = {txt1KMMC, txt1KMID, SubjectFullNameBox, SubjectTypeBox, txt1YSJE, txt1YGZE, txt1SYYS, txt1SYYZ}
        If sender Is txt1KMBH1 Then boxes = {txt1KMMC1, txt1KMID1}
        If sender Is txt1EMPNO Then boxes = {txt1EMPNAM, txt1EMPID}
        If sender Is txt1GSBH Then boxes = {txt1GSMC, txt1GSID}
        For Each box As TextBox In boxes
            box.Text = returnStr(box.Name.EndsWith("ID"), "0", "")
        Next
    End Sub

    Private Sub txt1DF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt1DF.KeyPress
        Dim box As TextBox = CType(sender, TextBox)
        If (e.KeyChar = "." And box.Text.Contains(".")) Or (e.KeyChar = "-" And box.Text.Contains("-")) Then
            e.Handled = True
        Else
            e.Handled = Not (IsNumeric(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = "-" Or e.KeyChar = vbBack)
        End If
    End Sub

    ''' <summary>
    ''' The budget of the line's subject for its department or person in the voucher's period, what
    ''' the claims used of it, what is left, and what is left after this line (a claim's debit uses
    ''' the budget, an adjustment's debit adds to it).
    ''' </summary>
    Private Sub BudgetFigures()
        Dim cmd As New OleDbCommand("select sum(DAT02+DAT11),sum(DAT12) from vTbysxmx where EXP3=? and DAT07N in (?,?) and pz_in_period(?,?,DWRATE)", pubConn)
        For Each v As Object In {Val(txt1KMID.Text), Val(txt1BMID.Text), Val(txt1EMPID.Text), txtYER.Text, txtYUE.Text}
            cmd.Parameters.AddWithValue("v", v)
        Next
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        rd.Read()
        txt1YSJE.Text = Val(readValue(rd.GetValue(0), "")) : txt1YGZE.Text = Val(readValue(rd.GetValue(1), ""))
        rd.Close()
        txt1SYYS.Text = Val(txt1YSJE.Text) - Val(txt1YGZE.Text)
        txt1SYYZ.Text = Val(txt1SYYS.Text) + IIf(myhashTab("BH") = "250021", -1, 1) * (Val(txt1JF.Text) - Val(txt1DF.Text))
    End Sub

    ''' <summary>
    ''' 计算: the amount is quantity × price, the home-currency amount amount × rate.
    ''' </summary>
    Private Sub btnJS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnJS.Click
        If Val(txt1SL.Text) <> 0 Then txt1JF.Text = Val(txt1SL.Text) * Val(txt1DJ.Text)
        txtBBJE.Text = (Val(txt1JF.Text) + Val(txt1DF.Text)) * Val(returnStr(txt1HL.Text.Trim = "", "1", txt1HL.Text))
        BudgetFigures()
    End Sub

    ''' <summary>
    ''' 摘要: a summary of the module's kind in tbsystyp.
    ''' </summary>
    Private Sub btnZY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZY.Click
        Dim drw As DataGridViewRow = Lookup("val 摘要", "kind=N" & AddYh(IIf(myhashTab("BH") = "250021", "报销摘要", "调整摘要"), 3), "order by val", "tbsystyp")
        If drw IsNot Nothing Then SummaryCombo.Text = readValue(drw.Cells(0).Value, "")
    End Sub

    ''' <summary>
    ''' 插入: the editor's line into the voucher (or back into the line being edited); a line needs a
    ''' subject and an amount. A blank number is 0, a blank rate 1.
    ''' </summary>
    Private Sub btnIns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIns.Click
        If Val(txt1KMID.Text) = 0 Or (Val(txt1JF.Text) = 0 And Val(txt1DF.Text) = 0) Then
            MessageBox.Show(readValue("请选择预算科目并输入金额！", ShowTyp))
            Exit Sub
        End If
        Dim tbl As DataTable = DsMain.Tables(DetTab)
        Dim drw As DataRow = If(editRow, tbl.NewRow)
        Dim f As Object(,) = LineFields()
        For i As Integer = 0 To f.GetUpperBound(0)
            drw(f(i, 0)) = returnStr(f(i, 1).Text.Trim = "" And tbl.Columns(f(i, 0)).DataType IsNot GetType(String), returnStr(f(i, 0) = "HL", "1", "0"), f(i, 1).Text.Trim)
        Next
        If editRow Is Nothing Then tbl.Rows.Add(drw)
        Totals()
        btnCancellr_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The line's columns and the editor's boxes.
    ''' </summary>
    Private Function LineFields() As Object(,)
        Return New Object(,) {{"KMID", txt1KMID}, {"KMBH", txt1KMBH}, {"KMMC", txt1KMMC}, {"KMID1", txt1KMID1}, {"KMBH1", txt1KMBH1}, {"KMMC1", txt1KMMC1},
            {"BMID", txt1BMID}, {"BMBH", txt1BMBH}, {"BMMC", txt1BMMC}, {"EMPID", txt1EMPID}, {"EMPNO", txt1EMPNO}, {"EMPNAM", txt1EMPNAM},
            {"GSID", txt1GSID}, {"GSBH", txt1GSBH}, {"GSMC", txt1GSMC}, {"CKID", txt1CKID}, {"CKBH", txt1CKBH}, {"CKMC", txt1CKMC},
            {"WLID", txt1WLID}, {"WLNO", txt1WLNO}, {"WLNAM", txt1WLNAM}, {"DW", txt1DW}, {"SL", txt1SL}, {"DJ", txt1DJ}, {"BBMC", txt1BBMC},
            {"HL", txt1HL}, {"BBJE", txtBBJE}, {"JF", txt1JF}, {"DF", txt1DF}, {"ZY", SummaryCombo}, {"MEMO", txt1MEMO}, {"JSH", txt1JSH},
            {"JSFS", SettlementMethodCombo}, {"JBR", txt1JBR}, {"YSJE", txt1YSJE}}
    End Function

    ''' <summary>
    ''' Double-click: the line into the editor, to change it with 插入 or leave it with 取消.
    ''' </summary>
    Private Sub dgvMain_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvMain.DoubleClick
        If dgvMain.CurrentRow Is Nothing Then Exit Sub
        Dim drw As DataRow = CType(dgvMain.CurrentRow.DataBoundItem, DataRowView).Row
        Dim f As Object(,) = LineFields()
        For i As Integer = 0 To f.GetUpperBound(0)
            f(i, 1).Text = readValue(drw(f(i, 0)), "")
        Next
        txt1KMMC.Text = readValue(drw("KMMC"), "") : txt1KMID.Text = readValue(drw("KMID"), "")
        txt1EMPNAM.Text = readValue(drw("EMPNAM"), "") : txt1EMPID.Text = readValue(drw("EMPID"), "")
        txt1GSMC.Text = readValue(drw("GSMC"), "") : txt1GSID.Text = readValue(drw("GSID"), "")
        txt1KMMC1.Text = readValue(drw("KMMC1"), "") : txt1KMID1.Text = readValue(drw("KMID1"), "")
        editRow = drw
    End Sub

    Private Sub btnDelrow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelrow.Click
        If dgvMain.CurrentRow Is Nothing Then Exit Sub
        If MessageBox.Show(readValue("确定删除此明细行？", ShowTyp), Me.Text, MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
        CType(dgvMain.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
        Totals()
    End Sub

    Private Sub btn1Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1Clear.Click
        ClearControl(InsertPanel)
        For Each box As TextBox In {txt1KMID, txt1KMID1, txt1BMID, txt1EMPID, txt1GSID, txt1CKID, txt1WLID, txt1JF, txt1DF, txt1SL, txt1DJ, txtBBJE}
            box.Text = "0"
        Next
        txt1HL.Text = "1"
    End Sub

    Private Sub btnCancellr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancellr.Click
        editRow = Nothing
        btn1Clear_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Clears the other subject (of an adjustment) and its customer.
    ''' </summary>
    Private Sub btnClsone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClsone.Click
        txt1KMBH1.Text = "" : OppositeCustomerCodeBox.Text = "" : OppositeCustomerNameBox.Text = "" : txt1KHID1.Text = "0"
    End Sub

    Private Sub dgvMain_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvMain.CellFormatting
        If e.Value IsNot Nothing AndAlso TypeOf e.Value Is Decimal AndAlso {"JF", "DF", "BBJE", "YSJE"}.Contains(dgvMain.Columns(e.ColumnIndex).Name) Then
            e.Value = Format(e.Value, "#,##0.00")
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub dgvMain_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMain.CellValueChanged
        Try
            Totals()
        Catch ex As Exception
            dgvMain.CancelEdit()
        End Try
    End Sub

    ''' <summary>
    ''' The debit (txtJFE) and credit (txtEXP01) totals of the lines and the amount (txtXX) between.
    ''' </summary>
    Private Sub Totals()
        Dim tbl As DataTable = DsMain.Tables(DetTab)
        txtJFE.Text = Val(readValue(tbl.Compute("sum(JF)", ""), ""))
        txtEXP01.Text = Val(readValue(tbl.Compute("sum(DF)", ""), ""))
        txtXX.Text = Val(txtJFE.Text) - Val(txtEXP01.Text)
    End Sub

    Private Sub txtXX_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXX.TextChanged
        txtDX.Text = ChineseAmount(Val(txtXX.Text))
    End Sub

    ''' <summary>
    ''' An amount in Chinese capitals: 1234.5 is 壹仟贰佰叁拾肆元伍角, 0 is 零.
    ''' </summary>
    Friend Shared Function ChineseAmount(ByVal amount As Decimal) As String
        Const digits As String = "零壹贰叁肆伍陆柒捌玖"
        Dim units As String() = {"", "拾", "佰", "仟"}, groups As String() = {"", "万", "亿", "万亿"}
        Dim fen As Long = CLng(Math.Round(Math.Abs(amount) * 100))
        If fen = 0 Then Return "零"
        Dim strYuan As String = (fen \ 100).ToString, result As String = ""
        Dim zero As Boolean = False, inGroup As Boolean = False
        For i As Integer = 0 To strYuan.Length - 1
            Dim d As Integer = Val(strYuan(i)), p As Integer = strYuan.Length - 1 - i
            If d = 0 Then
                zero = True
            Else
                result &= returnStr(zero, "零", "") & digits(d) & units(p Mod 4)
                zero = False : inGroup = True
            End If
            If p Mod 4 = 0 And p > 0 And inGroup Then result &= groups(p \ 4) : inGroup = False
        Next
        If fen >= 100 Then result &= "元"
        If fen Mod 100 = 0 Then Return returnStr(amount < 0, "负", "") & result & "整"
        If (fen \ 10) Mod 10 > 0 Then result &= digits((fen \ 10) Mod 10) & "角" Else If fen >= 100 Then result &= "零"
        If fen Mod 10 > 0 Then result &= digits(fen Mod 10) & "分"
        Return returnStr(amount < 0, "负", "") & result
    End Function
End Class
