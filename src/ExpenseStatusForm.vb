' The form turns its filter controls into SQL for a budget-versus-actual expense report, loads the
' matching rows into the main dataset and appends a totals row. oInitData builds edtForm.Mainsel,
' Buildwhe and Buildord and picks the view name kept in myhashTab("MGRDTAB"). tvData_AfterSelect
' then adds a clause for the selected tree node, puts the full SELECT on MainAdpt, fills the table
' named by myhashTab("MASTTAB") and calls addCount. The radio buttons rebuild the tree, and udDept
' events rebuild the tbysdept helper table through SQL batches. State is shared through edtForm,
' myhashTab and the pubStrTmp and pubShareHash values.
Imports MicoLibrary.sysUtils
Imports System.Data.OleDb
Public Class ExpenseStatusForm
    Inherits MYERP.ufrmRepOne

    ''' <summary>
    ''' Only builds the select list, WHERE text and ORDER text; it runs no query and always returns
    ''' True, so tvData_AfterSelect can rely on these edtForm values right after calling it.
    ''' </summary>
    Friend Overrides Function oInitData() As Boolean
        edtForm.FormKind = 1
        edtForm.MultiChkBox = False
        edtForm.PrintRepName = "repBxall"
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        ' DATH and DATT give DAT31 as a percentage of DAT32 and DAT33, rounded to two places. A
        ' null or zero divisor yields just '%'. For example, DAT31 250 with DAT32 1000 gives 25
        ' followed by '%'.
        edtForm.Mainsel = "*," +
            "(case when isnull(dat32,0)>0 then " +
            "convert( varchar,round(100*isnull(dat31,0)/isnull(dat32,0),2) )+'%' else '%' end) DATH,"
        edtForm.Mainsel += "(case when isnull(dat33,0)>0 then " +
            "convert( varchar,round(100*isnull(dat31,0)/isnull(dat33,0),2) )+'%' else '%' end) DATT "
        Dim strTmp2 As String, strTmp3 As String
        Dim strTmp1 As String
        strTmp1 = ""
        ' Starting from (1=1) lets every later filter be appended as " and (...)" without checking
        ' whether it is the first one.
        edtForm.Buildwhe = "(1=1)"
        If TextBox1.Text.Trim <> "" Then
            ' Each of the keys ZD1 to ZD5 that names a column adds " or (column like N...)", with
            ' the keyword wrapped in '%'. A key with no column name adds nothing.
            strTmp1 += returnStr(myhashTab("ZD1").ToString.Trim <> "", " or (" + myhashTab("ZD1").ToString.Trim + " like N" + AddYh("%" + TextBox1.Text.Trim + "%", 3) + ")", "")
            strTmp1 += returnStr(myhashTab("ZD2").ToString.Trim <> "", " or (" + myhashTab("ZD2").ToString.Trim + " like N" + AddYh("%" + TextBox1.Text.Trim + "%", 3) + ")", "")
            strTmp1 += returnStr(myhashTab("ZD3").ToString.Trim <> "", " or (" + myhashTab("ZD3").ToString.Trim + " like N" + AddYh("%" + TextBox1.Text.Trim + "%", 3) + ")", "")
            strTmp1 += returnStr(myhashTab("ZD4").ToString.Trim <> "", " or (" + myhashTab("ZD4").ToString.Trim + " like N" + AddYh("%" + TextBox1.Text.Trim + "%", 3) + ")", "")
            strTmp1 += returnStr(myhashTab("ZD5").ToString.Trim <> "", " or (" + myhashTab("ZD5").ToString.Trim + " like N" + AddYh("%" + TextBox1.Text.Trim + "%", 3) + ")", "")
            If strTmp1.Trim <> "" Then
                ' Drops the leading " or", which is three characters. For example, " or (A like x)
                ' or (B like x)" becomes " (A like x) or (B like x)".
                strTmp1 = strTmp1.Substring(3, strTmp1.Length - 3)
            End If
        End If
        edtForm.Buildwhe += returnStr(strTmp1.Trim = "", "", " and (" + strTmp1 + ")")
        ' Reset so that, if the period test below fails, nothing from the keyword step is appended
        ' a second time.
        strTmp1 = ""
        '选择账期的数据范围
        strTmp2 = IIf(PeriodTypeComboBox.Text = "Y" And Num1.Visible, IIf(Num1.Value.ToString.Length = 2, Num1.Value.ToString, "0" + Num1.Value.ToString), "")
        strTmp2 = IIf(PeriodTypeComboBox.Text = "J" And Num1.Visible, Num1.Value.ToString, strTmp2)
        ' dat1 shows only the year, so the bound is the year text followed by the suffix. For
        ' example, the year text plus "03" is the start of a monthly range.
        strTmp2 = dat1.Text & IIf(Num1.Visible, strTmp2, "")
        strTmp2 = strTmp2.Replace(" ", "")
        strTmp3 = IIf(PeriodTypeComboBox.Text = "Y" And Num2.Visible, IIf(Num2.Value.ToString.Length = 2, Num2.Value.ToString, "0" + Num2.Value.ToString), "")
        strTmp3 = IIf(PeriodTypeComboBox.Text = "J" And Num2.Visible, Num2.Value.ToString, strTmp3)
        strTmp3 = dat2.Text & IIf(Num2.Visible, strTmp3, "")
        strTmp3 = strTmp3.Replace(" ", "")
        ' The period range is applied only when chkDat is checked, a period type is chosen and
        ' MASTDAT names a column. Both bounds are inclusive through between.
        If chkDat.Checked And PeriodTypeComboBox.Text <> "" And myhashTab("MASTDAT").ToString <> "" Then
            strTmp1 = "(" & myhashTab("MASTDAT").ToString.Trim & " between " & AddYh(strTmp2, 3) & " and "
            ' The outer test already requires a non-empty period type, so the HSWB match is always
            ' added here.
            strTmp1 = strTmp1 & AddYh(strTmp3, 3) & ")" & IIf(PeriodTypeComboBox.Text = "", "", " and (HSWB=" & AddYh(PeriodTypeComboBox.Text, 3) & ")")
        End If
        edtForm.Buildwhe += returnStr(strTmp1.Trim = "", "", " and (" + strTmp1 + ")")
        '选择月份的数据范围
        strTmp2 = IIf(MonthRangeCheck.Checked And Num3.Visible, IIf(Num3.Value.ToString.Length = 2, Num3.Value.ToString, "0" + Num3.Value.ToString), "")
        strTmp3 = IIf(MonthRangeCheck.Checked And Num4.Visible, IIf(Num4.Value.ToString.Length = 2, Num4.Value.ToString, "0" + Num4.Value.ToString), "")
        strTmp2 = MonthStartPicker.Text & strTmp2
        strTmp3 = MonthEndPicker.Text & strTmp3
        strTmp2 = strTmp2.Replace(" ", "")
        strTmp3 = strTmp3.Replace(" ", "")
        If MonthRangeCheck.Checked Then
            strTmp1 = "(YER between " & AddYh(strTmp2, 3) & " and " & AddYh(strTmp3, 3) & ")"
        End If
        edtForm.Buildwhe += returnStr(strTmp1.Trim = "", "", " and (" + strTmp1 + ")")
        Dim decAmount As Decimal
        ' Parsing with the invariant culture means '.' is the decimal separator. Text that does
        ' not parse, such as "1-2", gives no amount filter at all.
        Dim blnAmount As Boolean = Decimal.TryParse(AmountFilterBox.Text.Trim, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, decAmount)
        ' The operator text goes directly between the amount and the number. For example, ">=" and
        ' "1500" give (isnull(DAT31,0)>=1500).
        strTmp2 = IIf(AmountOperatorBox.Text = "" Or Not blnAmount, "", "(isnull(DAT31,0)" & AmountOperatorBox.Text & decAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")")
        edtForm.Buildwhe += returnStr(strTmp2.Trim = "", "", " and (" + strTmp2 + ")")
        ' The range choice applies only when udDept is empty or 0. Index 1 keeps isqmth=1 rows,
        ' index 2 keeps isqmth=0 rows, and index 0 adds no filter. Shown adds the items in that
        ' order.
        If readValue(udDept.Value, "") = "" Or udDept.Value = 0 Then
            If RangeComboBox.SelectedIndex = 1 Then
                strTmp2 = "(isnull(isqmth,0)=1)"
            ElseIf RangeComboBox.SelectedIndex = 2 Then
                strTmp2 = "(isnull(isqmth,0)=0)"
            Else
                strTmp2 = ""
            End If
            edtForm.Buildwhe += returnStr(strTmp2.Trim = "", "", " and (" + strTmp2 + ")")
        End If

        ' udDept values 1 to 5 each pick a view ending in that number, and any other value picks
        ' the base view. In department mode, tvData_AfterSelect switches back to the base view
        ' afterwards.
        If udDept.Value = 1 Then
            myhashTab("MGRDTAB") = "vtbyssysxmyebY_Y1"
        ElseIf udDept.Value = 2 Then
            myhashTab("MGRDTAB") = "vtbyssysxmyebY_Y2"
        ElseIf udDept.Value = 3 Then
            myhashTab("MGRDTAB") = "vtbyssysxmyebY_Y3"
        ElseIf udDept.Value = 4 Then
            myhashTab("MGRDTAB") = "vtbyssysxmyebY_Y4"
        ElseIf udDept.Value = 5 Then
            myhashTab("MGRDTAB") = "vtbyssysxmyebY_Y5"
        Else
            myhashTab("MGRDTAB") = "vTbyssysxmyebY_Y"
        End If
        ' tvData_AfterSelect appends Buildord directly after the WHERE text, so ORDERPX must
        ' include its own "order by".
        edtForm.Buildord = myhashTab("ORDERPX")
        Return True
    End Function
    Friend Overrides Function oRefresh() As Boolean
        ' Rerunning the Load handler resets both year pickers to today and reloads the period
        ' lists. Those lists are cleared first, so they do not grow.
        ExpenseStatusForm_Load(Nothing, Nothing)
        Return True
    End Function
    ''' <summary>
    ''' Sets the report names before the base print call and always passes 10 to it, whatever
    ''' intStart is. Afterwards it falls back to repYsall when no report name is set and fills prtp1
    ''' to prtp3 in pubShareHash.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        edtForm.repNam1 = "repBxall"
        edtForm.repfileNam1 = readValue("费用月报销状况一览表", ShowTyp)
        MyBase.oPrtData(10)
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYsall", edtForm.PrintRepName.Trim)
        pubStrTmp3 = ""
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp) '公司名称
        pubShareHash("prtp2") = pubEmpNam '制表员
        pubShareHash("prtp3") = readValue("受控", ShowTyp) '报表受控
        Return True
    End Function
    Friend Overrides Function oDelData() As Boolean
        Return False '删除单据
    End Function
    ''' <summary>
    ''' Sends the master table's changes through MainAdpt only when the table has rows. Because
    ''' ContinueUpdateOnError is False, the first failing row raises an exception. The totals row
    ''' from addCount was accepted, so it is not sent.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Count > 0 Then
            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).GetChanges()
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB").ToString.Trim)
        End If
        Return True
    End Function

    Private Sub dgvView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try
        Catch ex As System.Exception
            dgvView.CancelEdit()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the department tree, fills RangeComboBox in the order oInitData's index tests expect,
    ''' and marks the grid columns whose equal neighbouring cells are merged.
    ''' </summary>
    Private Sub ExpenseStatusForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ReadNode(tvData.Nodes, 0, "vdepartments", "")
        If tvData.GetNodeCount(True) > 0 Then
            ReadChild(tvData.Nodes, 0, "vdepartments")
            If tvData.TopNode IsNot Nothing Then
                tvData.TopNode.Expand()
            End If
        End If
        RangeComboBox.Items.Add(readValue("全部", ShowTyp))
        RangeComboBox.Items.Add(readValue("部门预算", ShowTyp))
        RangeComboBox.Items.Add(readValue("个体预算", ShowTyp))
        RangeComboBox.SelectedIndex = 0
        dgvView.MergeColumnNames.Add("EXP1")
        dgvView.MergeColumnNames.Add("EXP2")
        dgvView.MergeColumnNames.Add("KMMC")
        lbSYSBH.Visible = False
        Button1.Enabled = False
        btnAdd.Enabled = False
        Button2.Enabled = False
        chkDat.Enabled = False
        ' From here on, a failing statement is skipped, which includes errors raised inside
        ' addCount.
        On Error Resume Next
        dgvView.DefaultCellStyle.ForeColor = Color.Black
        lbSYSBH.Visible = False
        SubjectRadio.Visible = True
        DepartmentRadio.Visible = True
        Num1.Visible = False
        Num2.Visible = False
        pnlTree.SendToBack()
        Panel2.SendToBack()
        addCount()

    End Sub

    ''' <summary>
    ''' Both year pickers use the "yyyy" format, so their Text is just the year that oInitData uses
    ''' as the prefix of each range bound.
    ''' </summary>
    Private Sub ExpenseStatusForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dat1.Value = Date.Today
        dat2.Value = Date.Today
        dat1.CustomFormat = "yyyy"
        dat2.CustomFormat = "yyyy"
        MonthStartPicker.CustomFormat = "yyyy"
        MonthEndPicker.CustomFormat = "yyyy"
        AmountOperatorBox.Items.Add("")
        dgvView.isMergeModel = True
        PeriodComboBox.Items.Clear()
        PeriodTypeComboBox.Items.Clear()
        ' Each tbsystyp row adds VAL to PeriodComboBox and MEMO to PeriodTypeComboBox at the same
        ' index. PeriodComboBox_SelectedIndexChanged depends on that matching order to keep the
        ' two lists in step.
        ExecSQL("select VAL,MEMO from tbsystyp where kind=N'预算账期'", True, pubRead1, True, pubComm1)
        Do While pubRead1.Read
            PeriodComboBox.Items.Add(readValue(pubRead1.GetValue(0), ShowTyp))
            PeriodTypeComboBox.Items.Add(readValue(pubRead1.GetValue(1), ShowTyp))
        Loop
        ' The trailing blank items keep both lists the same length. Choosing the blank entry
        ' unchecks chkDat, which removes the period filter.
        PeriodTypeComboBox.Items.Add(readValue("", ShowTyp))
        PeriodComboBox.Items.Add(readValue("", ShowTyp))
    End Sub
    ''' <summary>
    ''' Appends a totals row after the rows already in the master table, but only when the table has
    ''' rows. Each DAT column holds the DataTable.Compute sum of that column, and an all-null sum
    ''' becomes "0".
    ''' </summary>
    Private Sub addCount()
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString).Rows.Count <= 0 Then Exit Sub
        ' Any column the table lacks makes its assignment fail silently, so the row is still added
        ' with the remaining values.
        On Error Resume Next
        Dim rTmp As DataRow
        rTmp = edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).NewRow
        rTmp("EXP1") = readValue("合计", ShowTyp)
        rTmp("EXP2") = " "
        rTmp("TYPID") = 0
        rTmp("EXP3") = 0
        rTmp("SYSBH") = 0
        rTmp("PSYSBH") = 0
        rTmp("EXP3") = 0
        rTmp("KMBH") = "∑"
        rTmp("KMMC") = ""
        rTmp("DWRATE") = "0"
        rTmp("DWRATE1") = ""
        rTmp("ISQMTH") = 0
        rTmp("MEMO") = ""
        rTmp("TYPBH") = ""
        rTmp("TYPNAM") = ""
        rTmp("JDBH") = 1 '是否汇总行
        rTmp("TMP5") = 0
        rTmp("SHJG") = 0
        rTmp("HSWB") = ""
        rTmp("DAT31") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT31)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT31)", ""), ""))
        rTmp("DAT32") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT32)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT32)", ""), ""))
        rTmp("DAT33") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT33)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT33)", ""), ""))
        edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Add(rTmp)
        ' Accepting the new row marks it Unchanged, so MainAdpt.Update in oSavData does not try to
        ' insert it.
        rTmp.AcceptChanges()
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        addCount()
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        addCount()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            addCount()
        End If
    End Sub

    Private Sub dgvView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        ' The highlight is skipped for grids with one row or fewer and for the last grid row.
        If dgvView.Rows.Count <= 1 Or e.RowIndex = dgvView.Rows.Count - 1 Then Exit Sub
        If dgvView.Rows(e.RowIndex).Cells("DAT31") IsNot Nothing And dgvView.Rows(e.RowIndex).Cells("DAT32") IsNot Nothing And dgvView.Rows(e.RowIndex).Cells("DAT33") IsNot Nothing Then
            ' A row turns pink when actual DAT31 exceeds DAT32, or else DAT33, and only when that
            ' budget is positive. Example: 1200 against a DAT32 of 1000 is pink; against a DAT32
            ' of 0 it is not. A null amount counts as 0.
            If Val(dgvView.Rows(e.RowIndex).Cells("DAT31").Value.ToString) > Val(dgvView.Rows(e.RowIndex).Cells("DAT32").Value.ToString) And Val(dgvView.Rows(e.RowIndex).Cells("DAT32").Value.ToString) > 0 Then
                e.CellStyle.BackColor = Color.Pink
            ElseIf Val(dgvView.Rows(e.RowIndex).Cells("DAT31").Value.ToString) > Val(dgvView.Rows(e.RowIndex).Cells("DAT33").Value.ToString) And Val(dgvView.Rows(e.RowIndex).Cells("DAT33").Value.ToString) > 0 Then
                e.CellStyle.BackColor = Color.Pink
            End If
        End If
    End Sub

    Private Sub chkHide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHide.Click
        pnlTree.Visible = chkHide.Checked
    End Sub

    ''' <summary>
    ''' Reloads the grid for the selected tree node. A leaf gives a depth of 0, and a node with
    ''' children gives 1 because LastNode is a direct child, so both pass the test at or below 1.
    ''' </summary>
    Private Sub tvData_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        Dim lngLevel As Integer
        Dim strWhere As String, strTmp As String
        If tvData.SelectedNode Is Nothing Then
        Else
            If tvData.SelectedNode.GetNodeCount(True) <= 0 Then
                lngLevel = 0
            ElseIf tvData.SelectedNode.LastNode IsNot Nothing Then
                lngLevel = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level
            Else
                lngLevel = 2
            End If
            If lngLevel <= 1 Then
                ' lngLevel is reused as the position of "]", and the trimmed text after it is the
                ' node name. For example, "[01] Sales" gives "Sales". Without a "]", IndexOf
                ' returns -1 and the whole text is used.
                lngLevel = tvData.SelectedNode.Text.IndexOf("]")
                strWhere = tvData.SelectedNode.Text.Substring(lngLevel + 1, tvData.SelectedNode.Text.Length - lngLevel - 1).Trim
                strTmp = readValue(ParseBH(tvData.SelectedNode.Tag, True), "")
                '取得当前根的值
                If DepartmentRadio.Checked Then
                    ' In department mode a tag value of "0" shows everything. Otherwise, isqmth=0
                    ' rows must match the type id and isqmth=1 rows must have kmmc equal to the
                    ' node name. Prefixing "0" leaves the number's value unchanged, so tag 12
                    ' gives typid=012.
                    strWhere = IIf(strTmp = "0", "(1=1)", "( (( (typid=0" + strTmp + ") ) and (isnull(isqmth,0)=0)) or ((isnull(kmmc,N'')=N" + AddYh(strWhere, 3) + ") and (isnull(isqmth,0)=1)) )")
                ElseIf tvData.SelectedNode.Level = 0 Then
                    ' In subject mode, a root node matches exp3 against every subject of that
                    ' type, a level-1 node matches exp3 directly, and deeper nodes match nothing
                    ' through (1=2).
                    strWhere = "(isnull(exp3,0) in (select sysbh from tbyssyskm where typid=0" + strTmp + "))"
                ElseIf tvData.SelectedNode.Level = 1 Then
                    strWhere = "(isnull(exp3,0)=0" + strTmp + ")"
                Else
                    strWhere = "(1=2)"
                End If
                If oInitData() Then
                    If DepartmentRadio.Checked = True Then
                        myhashTab("MGRDTAB") = "vTbyssysxmyebY_Y"
                    End If
                    pubStrTmp2 = " where " + strWhere
                    pubStrTmp1 = "select " + returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) +
                                " from " & myhashTab("MGRDTAB")
                    pubStrTmp2 = pubStrTmp2 + returnStr(edtForm.Limitwhe = "", "", " and (" + edtForm.Limitwhe + ")")
                    pubStrTmp2 = pubStrTmp2 + returnStr(edtForm.Buildwhe.Trim = "", "", " and (" + edtForm.Buildwhe.Trim + ")")
                    ' The node filter and the built filters run inside a subquery on SEARCHTABNAM,
                    ' which returns CODENAM values. The outer query takes its columns from MGRDTAB
                    ' rows whose key, MASTKEY or else sysbh, is in that list.
                    pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " + "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"
                    edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 + pubStrTmp2 + edtForm.Buildord
                    ' Both @EmpNo and @EmpNO are replaced because String.Replace is
                    ' case-sensitive.
                    edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNo", pubEmpNo)
                    edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNO", pubEmpNo)
                    edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNam", pubEmpNam)
                    edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNo", pubDepNo)
                    edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNam", pubDepNam)
                    edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepId", pubDepId)
                    ' Clearing first stops rows from earlier selections building up. When ISBILL
                    ' is "T", the table stays empty and no totals row is added.
                    edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
                    If myhashTab("ISBILL") <> "T" Then
                        edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB"))
                        addCount()
                    End If
                    If chkFormat.Checked Then
                        dgvView.AutoResizeRows()
                        dgvView.AutoResizeColumns()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub PeriodComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodComboBox.SelectedIndexChanged
        ' The type list is selected by index, which relies on the matching order set up in Load.
        ' Type J allows up to 4 and type Y up to 12. Any other type gets a maximum of 1, which
        ' hides the spinners.
        PeriodTypeComboBox.SelectedIndex = PeriodComboBox.SelectedIndex
        If PeriodTypeComboBox.Text = "J" Then
            Num1.Maximum = 4
            Num2.Maximum = 4
        ElseIf PeriodTypeComboBox.Text = "Y" Then
            Num1.Maximum = 12
            Num2.Maximum = 12
        Else
            Num1.Maximum = 1
            Num2.Maximum = 1
        End If
        Num1.Visible = (Num1.Maximum > 1)
        Num2.Visible = (Num2.Maximum > 1)
        chkDat.Checked = (PeriodComboBox.Text.Trim <> "")
        dat1.Enabled = chkDat.Checked
        dat2.Enabled = chkDat.Checked
        ' Setting Checked in code does not raise Click, so chkDat_Click is called directly to
        ' bring the spinner limits in line.
        chkDat_Click(chkDat, e)
    End Sub

    ''' <summary>
    ''' chkDat is disabled in Shown, so this mostly runs from PeriodComboBox_SelectedIndexChanged.
    ''' When unchecked, the maximum drops to 1, which hides Num1 and Num2, and oInitData then leaves
    ''' off the period suffix.
    ''' </summary>
    Private Sub chkDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDat.Click
        Num1.Enabled = chkDat.Checked
        Num2.Enabled = chkDat.Checked
        If chkDat.Checked = False Then
            Num1.Maximum = 1
            Num2.Maximum = 1
        Else
            If PeriodTypeComboBox.Text = "J" Then
                Num1.Maximum = 4
                Num2.Maximum = 4
            ElseIf PeriodTypeComboBox.Text = "Y" Then
                Num1.Maximum = 12
                Num2.Maximum = 12
            Else
                Num1.Maximum = 1
                Num2.Maximum = 1
            End If
        End If
        Num1.Visible = (Num1.Maximum > 1)
        Num2.Visible = (Num2.Maximum > 1)
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, always shows the tree panel and rebuilds the tree from
    ''' departments or from subject types.
    ''' </summary>
    Private Sub DepartmentRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepartmentRadio.Click, SubjectRadio.Click
        Dim objT As TreeNode, strT As String
        chkHide.Checked = True
        chkHide_Click(chkHide, e)
        tvData.Nodes.Clear()
        If DepartmentRadio.Checked Then
            ReadNode(tvData.Nodes, 0, "vdepartments", "")
            If tvData.GetNodeCount(True) > 0 Then
                ReadChild(tvData.Nodes, 0, "vdepartments")
            End If
            If tvData.TopNode IsNot Nothing Then
                tvData.TopNode.Expand()
            End If
        Else
            ReadNode(tvData.Nodes, 0, "vtbyskind", "((sysbh in (select typid from tbyssyskm)))")
            For Each objT In tvData.Nodes
                objT.ImageIndex = 0
                strT = readValue(ParseBH(objT.Tag, True), "")
                ' A root with an empty tag uses -1 as its id, so CInt does not fail.
                strT = IIf(strT = "", "-1", strT)
                ReadChild(tvData.Nodes, CInt(strT), "vtbyskind_")
            Next
            If tvData.TopNode IsNot Nothing Then
                tvData.TopNode.Expand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a grouped SQL statement in pubStrTmp2 and then opens ufrmYsgroup_Y. If
    ''' edtForm.Lastwhe is Nothing or contains "—", the statement has no filter.
    ''' </summary>
    Private Sub btnCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCount.Click
        pubStrTmp1$ = edtForm.Lastwhe
        If pubStrTmp1$ Is Nothing Then
            pubStrTmp1$ = ""
            pubStrTmp2$ = ""
        ElseIf readValue(pubStrTmp1$, "").IndexOf("—") > 0 Then
            pubStrTmp1$ = ""
            pubStrTmp2$ = ""
        Else
            pubStrTmp2$ = pubStrTmp1$
        End If
        Dim strWhere$
        strWhere = "select sysbh from vTbyssysxmyebY_Y " + pubStrTmp1$
        pubStrTmp2 = "select isnull((select kmmc from tbyssyskm where sysbh=b.px1),'') KM,a.KMMC,"
        pubStrTmp2 += "sum(isnull(a.DAT31,0)) DAT31,sum(isnull(a.DAT32,0)) DAT32,sum(isnull(a.DAT33,0)) DAT33,"
        ' These ratios run the other way from oInitData: DAT32 and DAT33 over DAT31, rounded to
        ' one place. For example, DAT31 200 and DAT32 150 give 75 followed by '%'.
        pubStrTmp2 += "(case when sum(isnull(a.DAT31,0))>0 then convert( varchar,round(sum(isnull(a.DAT32,0))*100/sum(isnull(a.DAT31,0)),1) )+'%' else '%' end) DATH,"
        pubStrTmp2 += "(case when sum(isnull(a.DAT31,0))>0 then convert( varchar,round(sum(isnull(a.DAT33,0))*100/sum(isnull(a.DAT31,0)),1) )+'%' else '%' end) DATT "
        pubStrTmp2 += " from vTbyssysxmyebY_Y a inner join tbyssyskm b on isnull(a.exp3,0)=isnull(b.sysbh,0) where (a.sysbh in (" + strWhere + ")) "
        ' Unless pubEmpTrant is "1", rows are limited to those whose KMMC or TYPNAM equals the
        ' user's department name. Single quotes in that name are doubled.
        If pubEmpTrant <> "1" Then pubStrTmp2 += " and ((a.KMMC=N'" + Replace(pubDepNam, "'", "''") + "') or (isnull(a.TYPNAM,N'')=N'" + Replace(pubDepNam, "'", "''") + "')) "
        pubStrTmp2 += "group by b.px1,a.KMMC "
        pubStrTmp2 += "order by b.px1,a.KMMC"
        Dim ufrmT As New ufrmYsgroup_Y
        ufrmT.ShowDialog()
        ufrmT.Dispose()
    End Sub

    Private Sub MonthStartPicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonthStartPicker.ValueChanged

    End Sub

    Private Sub Num3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Num3.ValueChanged

    End Sub

    ''' <summary>
    ''' oInitData reads Num3 and Num4 only while they are visible, so unchecking the box here
    ''' removes their month suffixes from the range bounds.
    ''' </summary>
    Private Sub MonthRangeCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MonthRangeCheck.Click
        MonthStartPicker.Visible = MonthRangeCheck.Checked
        MonthEndPicker.Visible = MonthRangeCheck.Checked
        Num3.Visible = MonthRangeCheck.Checked
        Num4.Visible = MonthRangeCheck.Checked
        Num3.Enabled = MonthRangeCheck.Checked
        Num4.Enabled = MonthRangeCheck.Checked
        ToMonthLabel.Visible = MonthRangeCheck.Checked
    End Sub

    ''' <summary>
    ''' Allows digits, backspace and at most one '.' and one '-'. For example, a second '.' is
    ''' rejected. A misplaced '-' gets through here, but oInitData's TryParse then rejects it.
    ''' </summary>
    Private Sub AmountFilterBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AmountFilterBox.KeyPress
        If e.KeyChar.ToString.Trim = "." And CType(sender, TextBox).Text.IndexOf(".") >= 0 Then
            e.Handled = True
        ElseIf e.KeyChar.ToString.Trim = "-" And CType(sender, TextBox).Text.IndexOf("-") >= 0 Then
            e.Handled = True
        ElseIf IsNumeric(e.KeyChar) Or e.KeyChar.ToString.Trim = "." Or e.KeyChar = vbBack Or e.KeyChar.ToString.Trim = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub udDept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udDept.Click, udDept.ValueChanged
        Dim strSQL As String, objComm As OleDbCommand
        Dim objDataRow As DataRow
        Dim strPar As String = ""
        ' The TBCWPARAM lookup can only return a value when tbysdept is empty or has an ISUP=1
        ' row. A non-empty result triggers a full rebuild.
        strPar = readValue(getFieldValue("TBCWPARAM", "NAMSTR", " where exists(select ITEMID from tbysdept where isnull(ISUP,0)=1) or (not exists(select ITEMID from tbysdept))"), "")
        If strPar <> "" Then
            strSQL = "delete from tbysdept"
            ' Each department first gets a row linking it to itself, with its level.
            strSQL += ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select SYSID A,SYSID B,isnull(部門級別,0) LEV,0,0,0,0,0,0,0,0 from departments"
            ExecSQL(strSQL, False, pubRead2, True, pubComm2)

            strSQL = "select SYSID,SUBID,LEV,ISUP from tbysdept"
            pubComm2.CommandText = strSQL
            ' adtMain's SelectCommand is swapped out only for this fill and then put back, so the
            ' report query is unchanged.
            objComm = Me.adtMain.SelectCommand
            Me.adtMain.SelectCommand = pubComm2
            If Me.DsMain.Tables("tbDept") IsNot Nothing Then Me.DsMain.Tables("tbDept").Clear()
            Me.adtMain.Fill(Me.DsMain, "tbDept")
            Me.adtMain.SelectCommand = objComm

            For Each objDataRow In DsMain.Tables("tbDept").Rows
                ' Clearing tmp stops the level markers from the previous department feeding into
                ' this department's chain.
                strSQL = "update tbysdept set tmp=0"
                ExecSQL(strSQL, False, pubRead1, True, pubComm1)

                ' Direct children are tagged tmp=1. Each following insert adds the children of the
                ' rows tagged at the previous level, which reaches descendants down to tmp=6.
                strSQL = "insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select PREID A,SYSID B,isnull(部門級別,0) C,0 D,1 E,0,0,0,0,0,0 from departments where preid=0" + objDataRow("SYSID").ToString.Trim() + " and sysid<>0" + objDataRow("SYSID").ToString.Trim()
                strSQL += ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" + objDataRow("SYSID").ToString.Trim() + " A,SYSID B,isnull(部門級別,0) C,0,2,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=1)) "
                strSQL += ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" + objDataRow("SYSID").ToString.Trim() + " A,SYSID B,isnull(部門級別,0) C,0,3,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=2)) "
                strSQL += ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" + objDataRow("SYSID").ToString.Trim() + " A,SYSID B,isnull(部門級別,0) C,0,4,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=3)) "
                strSQL += ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" + objDataRow("SYSID").ToString.Trim() + " A,SYSID B,isnull(部門級別,0) C,0,5,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=4)) "
                strSQL += ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" + objDataRow("SYSID").ToString.Trim() + " A,SYSID B,isnull(部門級別,0) C,0,6,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=5)) "
                ' Only the department's own row, where SYSID equals SUBID, gets C0 to C5. Ck is
                ' its own id when its level is k or less. Otherwise Ck is looked up among the
                ' level-k departments whose rows list it as a SUBID.
                strSQL += ";update tbysdept set C0=0 where SYSID=0" + objDataRow("SYSID").ToString.Trim() + " and SUBID=0" + objDataRow("SYSID").ToString.Trim()
                strSQL += ";update tbysdept set C1=(case when isnull(lev,0)<=1 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=1)) and sysid<>subid and subid=0" + objDataRow("SYSID").ToString.Trim() + "),0) end) where SYSID=0" + objDataRow("SYSID").ToString.Trim() + " and SUBID=0" + objDataRow("SYSID").ToString.Trim()
                strSQL += ";update tbysdept set C2=(case when isnull(lev,0)<=2 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=2)) and sysid<>subid and subid=0" + objDataRow("SYSID").ToString.Trim() + "),0) end) where SYSID=0" + objDataRow("SYSID").ToString.Trim() + " and SUBID=0" + objDataRow("SYSID").ToString.Trim()
                strSQL += ";update tbysdept set C3=(case when isnull(lev,0)<=3 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=3)) and sysid<>subid and subid=0" + objDataRow("SYSID").ToString.Trim() + "),0) end) where SYSID=0" + objDataRow("SYSID").ToString.Trim() + " and SUBID=0" + objDataRow("SYSID").ToString.Trim()
                strSQL += ";update tbysdept set C4=(case when isnull(lev,0)<=4 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=4)) and sysid<>subid and subid=0" + objDataRow("SYSID").ToString.Trim() + "),0) end) where SYSID=0" + objDataRow("SYSID").ToString.Trim() + " and SUBID=0" + objDataRow("SYSID").ToString.Trim()
                strSQL += ";update tbysdept set C5=(case when isnull(lev,0)<=5 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=5)) and sysid<>subid and subid=0" + objDataRow("SYSID").ToString.Trim() + "),0) end) where SYSID=0" + objDataRow("SYSID").ToString.Trim() + " and SUBID=0" + objDataRow("SYSID").ToString.Trim()
                ExecSQL(strSQL, False, pubRead1, True, pubComm1)
            Next
        End If
    End Sub

End Class
