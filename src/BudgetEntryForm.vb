Imports MicoLibrary.sysUtils

''' <summary>
''' Budget-entry grid form built on edtForm, which binds adtMain and DsMain and calls the o* hook
''' methods overridden here. When the form's Tag reads 250030 it runs in budget mode, with a
''' department or subject tree, budget columns and publish/unpublish buttons. With any other Tag it
''' runs in the auxiliary-accounting mode, with a fixed tree of type codes and COM01/COM02 balance
''' checks.
''' </summary>
Public Class BudgetEntryForm

    ''' <summary>
    ''' Configures edtForm and rebuilds its Buildwhe filter from the quick-search box and the
    ''' optional date range. tvData_AfterSelect calls this before composing its select, so the
    ''' filter must be complete when this returns. Buildwhe starts as "(1=1)" so each later clause
    ''' can always be appended with " and ".
    ''' </summary>
    Friend Overrides Function oInitData() As Boolean
        edtForm.FormKind = 1
        edtForm.MultiChkBox = False
        edtForm.PrintRepName = "repYsbzb0"
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        edtForm.Mainsel = "*"
        Dim strWhe As String = ""
        edtForm.Buildwhe = "(1=1)"

        '特殊查询字
        If TextBox1.Text.Trim <> "" Then
            ' Each non-blank ZD1..ZD5 entry in myhashTab names a column that adds " or (col like
            ' N<pattern>)", with the pattern "%text%" passed through AddYh. For example, ZD1=KMMC,
            ' ZD2 blank and the text "abc" produce " or (KMMC like N...%abc%...)".
            strWhe &= returnStr(myhashTab("ZD1").ToString.Trim <> "", " or (" & myhashTab("ZD1").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strWhe &= returnStr(myhashTab("ZD2").ToString.Trim <> "", " or (" & myhashTab("ZD2").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strWhe &= returnStr(myhashTab("ZD3").ToString.Trim <> "", " or (" & myhashTab("ZD3").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strWhe &= returnStr(myhashTab("ZD4").ToString.Trim <> "", " or (" & myhashTab("ZD4").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strWhe &= returnStr(myhashTab("ZD5").ToString.Trim <> "", " or (" & myhashTab("ZD5").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            ' Drops the first three characters, the leading " or", so the group starts with a
            ' condition: " or (A..) or (B..)" becomes " (A..) or (B..)".
            If strWhe.Trim <> "" Then strWhe = strWhe.Substring(3, strWhe.Length - 3)
        End If
        ' The OR group is wrapped in parentheses before being ANDed on, so its ORs cannot bind
        ' with the other AND terms. When no ZD column is set, nothing is added.
        edtForm.Buildwhe &= returnStr(strWhe.Trim = "", "", " and (" & strWhe & ")")
        ' Cleared so the date clause below starts empty and never carries the search text.
        strWhe = ""
        '固定日期
        If chkDat.Checked And myhashTab("MASTDAT").ToString <> "" Then
            strWhe = "(" & myhashTab("MASTDAT").ToString.Trim & " between " & AddYh(dat1.Text, 3) & " and "
            strWhe &= AddYh(dat2.Text, 3) & ")"
        End If
        edtForm.Buildwhe &= returnStr(strWhe.Trim = "", "", " and (" & strWhe & ")")

        ' ORDERPX is later concatenated straight after the where text in tvData_AfterSelect, so
        ' any keyword or spacing it needs must be in the stored value.
        edtForm.Buildord = myhashTab("ORDERPX")
        Return True
    End Function
    ''' <summary>
    ''' Only re-runs the Load handler, which just switches on merge mode; no query is re-executed
    ''' here.
    ''' </summary>
    Friend Overrides Function oRefresh() As Boolean
        BudgetEntryForm_Load(Nothing, Nothing)
        Return True
    End Function
    ''' <summary>
    ''' Only in budget mode: registers three report names with their captions, then calls the base
    ''' print with 10. Afterwards it fills the shared header values prtp1 (company name from
    ''' tbsystyp), prtp2 (the employee name) and prtp3.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        If readValue(Me.Tag, "") = "250030" Then
            edtForm.repNam1 = "repYsbzb0"
            edtForm.repfileNam1 = readValue("预算资金申请表", ShowTyp)

            edtForm.repNam2 = "repYsbzb"
            edtForm.repfileNam2 = readValue("当前预算编制表", ShowTyp)

            edtForm.repNam3 = "repYsbzb1"
            edtForm.repfileNam3 = readValue("预算定额对比表", ShowTyp)

            MyBase.oPrtData(10)
            ' A blank report choice falls back to repYsbzb0, so the prtp3 test below always sees a
            ' name.
            edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYsbzb0", edtForm.PrintRepName.Trim)

            pubStrTmp3 = ""
            ' The budget year and month come from tbcwparam rows ysnownian and ysnowyue. Year N
            ' with month M gives "N年M月", which is used as prtp3 only for repYsbzb0.
            pubStrTmp3 = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "") & readValue("年", ShowTyp)
            pubStrTmp3 &= readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "") & readValue("月", ShowTyp)
            pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
            pubShareHash("prtp2") = pubEmpNam
            If edtForm.PrintRepName = "repYsbzb0" Then
                pubShareHash("prtp3") = pubStrTmp3
            Else
                ' The other two reports get the "受控" label as their third header value instead of
                ' the period.
                pubShareHash("prtp3") = readValue("受控", ShowTyp)
            End If
            ' pubStrTmp3 is a shared scratch string, so it is emptied once prtp3 has been taken
            ' from it.
            pubStrTmp3 = ""

        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletion is always refused, because the hook returns False.
    ''' </summary>
    Friend Overrides Function oDelData() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Writes grid edits back through the main adapter, refreshes the three footer totals, then
    ''' rolls item amounts up into leaf subjects. With ContinueUpdateOnError False, the first row
    ''' that fails to update raises an exception and stops the update.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean

        ' An empty main table skips the adapter update, but the totals and the roll-up below still
        ' run.
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Count > 0 Then
            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).GetChanges()
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB").ToString.Trim)
        End If
        txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
        txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
        txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
        Dim strSql As String
        ' Each subject's DAT02 and DAT04 become the sum of DAT02 over tbyssysxm items whose EXP3
        ' equals its SYSBH, or 0 when it has no items. For example, items of 100 and 50 under
        ' subject 5 give DAT02 = DAT04 = 150.
        strSql = "update tbyssyskm set DAT02=isnull((select sum(isnull(DAT02,0)) from tbyssysxm where EXP3=tbyssyskm.SYSBH),0),"
        strSql &= "DAT04=isnull((select sum(isnull(DAT02,0)) from tbyssysxm where EXP3=tbyssyskm.SYSBH),0) "
        ' Only subjects that are no other subject's parent (EXP3) are updated. isnull(EXP3,0)
        ' keeps NULL parents out of the NOT IN list, since a single NULL there would make the test
        ' exclude every row.
        strSql &= "where (sysbh not in (select isnull(EXP3,0) from tbyssyskm))"
        ExecSQL(strSql, False, Nothing, True, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' An edit in DAT01, DAT02 or DAT05 is mirrored into DAT03, DAT04 or DAT06. A blank DAT01 or
    ''' DAT02 writes "0" to its mirror instead. DBNull values turn into "" through ToString, so they
    ''' count as blank.
    ''' </summary>
    Private Sub dgvView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try
            If dgvView.Columns(e.ColumnIndex).Name = "DAT01" Or dgvView.Columns(e.ColumnIndex).Name = "DAT02" Or dgvView.Columns(e.ColumnIndex).Name = "DAT05" Then
                If dgvView.Rows(e.RowIndex).Cells("DAT01").Value.ToString.Trim = "" Then
                    ' Setting these cells raises CellValueChanged again, but DAT03, DAT04 and
                    ' DAT06 fail the column test above, so the handler does not loop.
                    dgvView.Rows(e.RowIndex).Cells("DAT03").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells("DAT03").Value = dgvView.Rows(e.RowIndex).Cells("DAT01").Value
                End If
                If dgvView.Rows(e.RowIndex).Cells("DAT02").Value.ToString.Trim = "" Then
                    dgvView.Rows(e.RowIndex).Cells("DAT04").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells("DAT04").Value = dgvView.Rows(e.RowIndex).Cells("DAT02").Value
                End If
                If dgvView.Rows(e.RowIndex).Cells("DAT05").Value.ToString.Trim = "" Then
                    dgvView.Rows(e.RowIndex).Cells("DAT05").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells("DAT06").Value = dgvView.Rows(e.RowIndex).Cells("DAT05").Value
                End If
            End If
            ' Footer totals are recomputed over the whole DsMain table after any cell change, not
            ' only after changes to the three source columns.
            txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
            txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
            txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
        Catch ex As Exception
            ' Any exception in the handler cancels the pending grid edit rather than propagating.
            dgvView.CancelEdit()
        End Try
    End Sub

    ''' <summary>
    ''' Acts only for the "预算发布" (publish) action and returns True at once for any other caption.
    ''' The branch taken depends on pubEmpTrant and on the tbcwparam switch ysysegl. Afterwards the
    ''' grid is reloaded so approved rows show their new state.
    ''' </summary>
    Friend Overrides Function oChkData(ByVal grdRow As DataGridViewRow, ByVal chkFlag As String, Optional ByVal chkFlagNam As String = "") As Boolean
        Dim strSql As String
        If readValue(chkFlagNam.Trim, ShowTyp) <> readValue("预算发布", ShowTyp) Then Return True
        Dim xitong As String
        xitong = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysysegl'"), "").Trim
        If pubEmpTrant <> "1" Then
            If xitong = "1" Then
                ' With the per-row mode active, an empty grid is rejected and the method returns
                ' False without touching the database.
                If dgvView.RowCount <= 0 Then
                    MessageBox.Show(readValue("检查错误:表格中无内容，请点击查询按钮", ShowTyp), "") : Return False
                End If
                For Each drow As DataGridViewRow In dgvView.Rows
                    strSql = " update tbyssysxm set SHJG=1,SHZT=N'已审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
                    ' The "0" prefix keeps the SQL valid when SYSBH is empty, giving "SYSBH=0". A
                    ' value of 12 becomes "SYSBH=012", which compares equal to 12.
                    strSql &= " where SYSBH=0" & readValue(drow.Cells("SYSBH").Value, "")
                    ExecSQL(strSql, False, Nothing, True, Nothing)
                Next
            Else
                ' No where clause, so every subject and every item row is stamped approved with
                ' the current employee and today's date.
                strSql = "update tbyssyskm set SHJG=1,SHZT=N'启用',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
                strSql &= ";update tbyssysxm set SHJG=1,SHZT=N'已审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
                ExecSQL(strSql, False, Nothing, True, Nothing)
            End If
        ElseIf xitong <> "1" Then
            strSql = " update tbyssyskm set SHJG=1,SHZT=N'启用',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
            strSql &= ";update tbyssysxm set SHJG=1,SHZT=N'已审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
            ExecSQL(strSql, False, Nothing, True, Nothing)
        Else
            ' With pubEmpTrant "1" and ysysegl "1", only the subject table is stamped; the item
            ' rows are left as they are.
            strSql = " update tbyssyskm set SHJG=1,SHZT=N'启用',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
            ExecSQL(strSql, False, Nothing, True, Nothing)
        End If
        ' The table is cleared before refilling, so the Fill does not leave stale rows next to the
        ' refreshed ones.
        edtForm.Mainds.Tables.Item(myhashTab("MASTTAB")).clear()
        edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB"))
        Return True
    End Function
    ''' <summary>
    ''' Undoes publishing for the "撤消发布" action by setting SHJG=0 and 未审核, using the same branch
    ''' structure as oChkData. Here only pubEmpTrant not "1" with ysysegl "1" works row by row;
    ''' every other combination runs the table-wide statements.
    ''' </summary>
    Friend Overrides Function oUnChkData(ByVal chkFlag As String, Optional ByVal chkFlagNam As String = "") As Boolean
        Dim strSql As String
        If readValue(chkFlagNam.Trim, ShowTyp) <> readValue("撤消发布", ShowTyp) Then Return True
        Dim xitong As String
        xitong = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysysegl'"), "").Trim
        If pubEmpTrant <> "1" And xitong = "1" Then
            If dgvView.RowCount <= 0 Then
                MessageBox.Show(readValue("检查错误:表格中是空白，请点击查询", ShowTyp), "") : Return False
            End If
            For Each drow As DataGridViewRow In dgvView.Rows
                strSql = " update tbyssysxm set SHJG=0,SHZT=N'未审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
                strSql &= " where SYSBH=0" & readValue(drow.Cells("SYSBH").Value, "")
                ExecSQL(strSql, False, Nothing, True, Nothing)
            Next
        Else
            If xitong <> "1" Then
                strSql = "update tbyssyskm set SHJG=0,SHZT=N'未审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
                strSql &= ";update tbyssysxm set SHJG=0,SHZT=N'未审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
            Else
                ' Reached when ysysegl is "1" and pubEmpTrant is "1": only the subject table is
                ' reset.
                strSql = "update tbyssyskm set SHJG=0,SHZT=N'未审核',SHGH=" & AddYh(pubEmpNo, 3) & ",SHNAM=" & AddYh(pubEmpNam, 3) & ",SHDAT=" & AddYh(Format(Today, "yyyy-MM-dd"), 3)
            End If
            ExecSQL(strSql, False, Nothing, True, Nothing)
        End If
        edtForm.Mainds.Tables.Item(myhashTab("MASTTAB")).clear()
        edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB"))
        Return True
    End Function

    ''' <summary>
    ''' Sets labels and the tree for the current mode, adjusts the adapter and grid headers, then
    ''' shows the footer totals. The tree node texts and tags built here are what tvData_AfterSelect
    ''' parses.
    ''' </summary>
    Private Sub BudgetEntryForm_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        tvData.Nodes.Clear()
        lb2T.Text = readValue(IIf(readValue(Me.Tag, "") = "250030", "超出预算", "往来与总账不平衡"), ShowTyp)
        lbBBBQ.Text = readValue(IIf(readValue(Me.Tag, "") = "250030", "本期预算", "期初金额"), ShowTyp)
        lbSLSQ.Text = readValue(IIf(readValue(Me.Tag, "") = "250030", "上期预算", "期初数量"), ShowTyp)
        lbYBTQ.Text = readValue(IIf(readValue(Me.Tag, "") = "250030", "同期预算", "期初原币"), ShowTyp)
        rbBM.Visible = (readValue(Me.Tag, "") = "250030")
        rbKM.Visible = (readValue(Me.Tag, "") = "250030")
        If readValue(Me.Tag, "") = "250030" Then '其他的在初始化中赋值
            Button5.Text = readValue("发布", ShowTyp) : Button6.Text = readValue("反发布", ShowTyp)
            ReadNode(Me.tvData.Nodes, 0, "vdepartments", "")
            If Me.tvData.GetNodeCount(True) > 0 Then
                ReadChild(Me.tvData.Nodes, 0, "vdepartments")
                If Me.tvData.TopNode IsNot Nothing Then Me.tvData.TopNode.Expand()
            End If
            ' Retargets the adapter's update statement from tbcwsysxm to tbyssysxm. String.Replace
            ' is case-sensitive, so both spellings are replaced. Every "(SHJG" in the statement
            ' becomes "(0".
            edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("TBCWSYSXM", "tbyssysxm")
            edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("tbcwsysxm", "tbyssysxm")
            edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("(SHJG", "(0")
            edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("(SHJG", "(0")

            Me.dgvView.MergeColumnNames.Add("EXP2") : Me.dgvView.MergeColumnNames.Add("KMMC")
            Me.dgvView.AddSpanHeader(4, 3, "最近三个月预算额")

            ' top 1 has no order by, so this shows whichever sysbh the server returns first. It
            ' falls back to "0" when the table has no rows.
            lbSYSBH.Text = readValue(getFieldValue("tbyssysxm", "top 1 sysbh", "where 1=1"), "")
            lbSYSBH.Text = IIf(lbSYSBH.Text = "", "0", lbSYSBH.Text)
        Else
            ' Each child's text carries a code in brackets. tvData_AfterSelect takes the text
            ' between "[" and "]" as the typbh filter, so "[KH]客户" filters on KH.
            Dim TreeNode1 As TreeNode = Me.tvData.Nodes.Add(readValue("[0]辅助核算", ShowTyp))
            '----------------------------------------------单位设求查询字 st---------------------
            TreeNode1.Nodes.Add(1, readValue("[KH]客户", ShowTyp))
            TreeNode1.Nodes.Add(2, readValue("[GS]供商", ShowTyp))
            TreeNode1.Nodes.Add(3, readValue("[BM]部门", ShowTyp))
            TreeNode1.Nodes.Add(4, readValue("[RY]人员", ShowTyp))
            TreeNode1.Nodes.Add(5, readValue("[CK]仓库", ShowTyp))
            TreeNode1.Nodes.Add(6, readValue("[WL]物料", ShowTyp))

            Me.tvData.TopNode.Expand()
            Me.dgvView.MergeColumnNames.Add("TYPBH") : Me.dgvView.MergeColumnNames.Add("TYPNAM") : Me.dgvView.MergeColumnNames.Add("EXP1") : Me.dgvView.MergeColumnNames.Add("EXP2")
            Me.dgvView.MergeColumnNames.Add("COM01") : Me.dgvView.MergeColumnNames.Add("COM02")
        End If
        Dim pubStrTmp1, pubStrTmp2 As String
        Dim pubIntTmp1 As Integer
        ' DAT34 is headed with the current budget year and month, and DAT35 and DAT36 with the
        ' next two months, rolling the year over after month 12. For example, year N and month 11
        ' give the headers N11月, N12月 and (N+1)01月.
        pubStrTmp1 = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
        pubStrTmp2 = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
        dgvView.Columns("DAT34").HeaderText = (pubStrTmp2 & pubStrTmp1 & readValue("月", ShowTyp)).Replace(" ", "")
        If pubStrTmp1 = "12" Then
            pubStrTmp1 = "01" : pubIntTmp1 = CType(pubStrTmp2, Integer) + 1
            pubStrTmp2 = pubIntTmp1.ToString
        Else
            ' Pads to two digits by prefixing "00" and keeping the last two characters. Month 4
            ' gives "005", then "05"; month 9 gives "0010", then "10".
            pubStrTmp1 = "00" + (CType(pubStrTmp1, Integer) + 1).ToString.Replace(" ", "")
            pubStrTmp1 = pubStrTmp1.Substring(Len(pubStrTmp1) - 2, 2)
        End If
        dgvView.Columns("DAT35").HeaderText = (pubStrTmp2 & pubStrTmp1 & readValue("月", ShowTyp)).Replace(" ", "")
        If pubStrTmp1 = "12" Then
            pubStrTmp1 = "01" : pubIntTmp1 = CType(pubStrTmp2, Integer) + 1
            pubStrTmp2 = pubIntTmp1.ToString.Replace(" ", "")
        Else
            pubStrTmp1 = "00" + (CType(pubStrTmp1, Integer) + 1).ToString.Replace(" ", "")
            pubStrTmp1 = pubStrTmp1.Substring(Len(pubStrTmp1) - 2, 2)
        End If
        dgvView.Columns("DAT36").HeaderText = (pubStrTmp2 & pubStrTmp1 & readValue("月", ShowTyp)).Replace(" ", "")

        txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
        txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
        txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
        dgvView.DefaultCellStyle.ForeColor = Color.Black
        AddHandler dgvView.Scroll, AddressOf Me.dgvRefreshTitle
        ' New rows cannot be added from this form.
        Me.btnAdd.Enabled = False
        Me.tvData.SendToBack()
        Call addCount()

    End Sub

    ''' <summary>
    ''' Turns on the grid's merge mode, which uses the MergeColumnNames registered in the Shown
    ''' handler.
    ''' </summary>
    Private Sub BudgetEntryForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        dgvView.isMergeModel = True
    End Sub
    Private Sub addCount()
    End Sub
    ''' <summary>
    ''' Totals are always taken from the whole DsMain table, the same way as in the other handlers.
    ''' </summary>
    Private Sub btnFind_Click(sender As System.Object, e As System.EventArgs) Handles btnFind.Click
        txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
        txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
        txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
        addCount()
    End Sub
    Private Sub btnAdvance_Click(sender As System.Object, e As System.EventArgs) Handles btnAdvance.Click
        txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
        txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
        txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
        addCount()
    End Sub
    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
            txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
            txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
            addCount()
        End If
    End Sub

    ''' <summary>
    ''' Approved rows (SHJG true) are painted khaki and made read-only. In budget mode a row turns
    ''' pink when DAT12 exceeds DAT02 + DAT11; in the other mode it turns pink when COM01 differs
    ''' from COM02. Pink is set after khaki, so it wins on an approved row.
    ''' </summary>
    Private Sub dgvView_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        Dim intRowCou As Integer
        intRowCou = dgvView.Rows.Count
        If intRowCou < 1 Then Return
        If readValue(Me.Tag, "") = "250030" Then
            If dgvView.Rows(e.RowIndex).Cells("SHJG") IsNot Nothing And dgvView.Rows(e.RowIndex).Cells("DAT11") IsNot Nothing And dgvView.Rows(e.RowIndex).Cells("DAT12") IsNot Nothing Then
                If CType(dgvView.Rows(e.RowIndex).Cells("SHJG").Value, Boolean) Then
                    e.CellStyle.BackColor = Color.Khaki
                    dgvView.Rows(e.RowIndex).ReadOnly = True
                End If
                ' Val reads blank text as 0. With DAT02 100, DAT11 20 and DAT12 130, the test is
                ' 130 > 120, so the row turns pink.
                If Val(dgvView.Rows(e.RowIndex).Cells("DAT12").Value.ToString) > Val(dgvView.Rows(e.RowIndex).Cells("DAT02").Value.ToString) + Val(dgvView.Rows(e.RowIndex).Cells("DAT11").Value.ToString) Then
                    e.CellStyle.BackColor = Color.Pink '超出预算
                End If
            End If
        Else
            If dgvView.Rows(e.RowIndex).Cells("SHJG") IsNot Nothing And dgvView.Rows(e.RowIndex).Cells("COM01") IsNot Nothing And dgvView.Rows(e.RowIndex).Cells("COM02") IsNot Nothing Then
                If CType(dgvView.Rows(e.RowIndex).Cells("SHJG").Value, Boolean) Then
                    e.CellStyle.BackColor = Color.Khaki
                    dgvView.Rows(e.RowIndex).ReadOnly = True
                End If
                If dgvView.Rows(e.RowIndex).Cells("COM01").Value <> dgvView.Rows(e.RowIndex).Cells("COM02").Value Then
                    e.CellStyle.BackColor = Color.Pink '科目不平衡
                End If
            End If
        End If
    End Sub
    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click
        Me.tvData.Visible = Me.chkHide.Checked
    End Sub

    ''' <summary>
    ''' Turns the selected node into a where fragment and rebuilds the adapter's select around it.
    ''' The fragment is the bracketed code in the other mode, or the id parsed from the node Tag in
    ''' budget mode.
    ''' </summary>
    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        Dim intTmp1 As Integer
        Dim strTmp1, strTmp2 As String
        If Not (tvData.SelectedNode Is Nothing) Then
            intTmp1 = tvData.SelectedNode.Text.IndexOf("]")
            strTmp1 = tvData.SelectedNode.Text.Substring(1, intTmp1 - 1).Trim
            If readValue(Me.Tag, "") = "250030" Then
                strTmp2 = readValue(ParseBH(tvData.SelectedNode.Tag, True), "")
                '0全部-1未知数-客户02
                If rbBM.Checked Then
                    ' Department view: id "0" means all rows. Otherwise a row matches when typid
                    ' equals the id and isqmth is 0, or when dat07n equals the id and isqmth is 1.
                    ' The "0" prefix keeps an empty id valid SQL.
                    strTmp1 = IIf(strTmp2 = "0", "(1=1)", "( (((typid=0" & strTmp2 & ") ) and (isnull(isqmth,0)=0)) or ((isnull(dat07n,0)=0" & strTmp2 & ") and (isnull(isqmth,0)=1)) )")
                Else
                    ' Subject view: a level-0 category node matches items under any subject of
                    ' that category. A level-1 subject node matches its own items. Deeper nodes
                    ' get "(1=2)", which matches nothing.
                    If tvData.SelectedNode.Level = 0 Then
                        strTmp1 = "(isnull(exp3,0) in (select sysbh from tbyssyskm where typid=0" & strTmp2 & "))"
                    ElseIf tvData.SelectedNode.Level = 1 Then
                        strTmp1 = "(isnull(exp3,0)=0" & strTmp2 & ")"
                    Else
                        strTmp1 = "(1=2)"
                    End If
                End If
            Else
                strTmp1 = "(typbh=" & AddYh(strTmp1, 3) & ")"
            End If
            If oInitData() Then
                pubStrTmp2 = " where " & strTmp1
                ' The result has the shape "select <Mainsel> from MGRDTAB where (1=1) and <MASTKEY
                ' or sysbh> in (select CODENAM from SEARCHTABNAM where <node> and <Limitwhe> and
                ' (<Buildwhe>))", followed by Buildord.
                pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB")

                pubStrTmp2 &= returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
                pubStrTmp2 &= returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
                pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"
                edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord
                ' Session placeholders are replaced as plain text. Because Replace is
                ' case-sensitive, both @EmpNo and @EmpNO are handled.
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNo", pubEmpNo) : edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNO", pubEmpNo)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNam", pubEmpNam)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNo", pubDepNo) : edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNam", pubDepNam)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepId", pubDepId)
                edtForm.Mainds.Tables.Item(myhashTab("MASTTAB")).Clear()
                ' When ISBILL is "T", the table stays cleared and is not refilled.
                If myhashTab("ISBILL") <> "T" Then
                    edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB"))
                    Call addCount()
                End If
                If chkFormat.Checked Then
                    dgvView.AutoResizeRows()
                    dgvView.AutoResizeColumns()
                End If

            End If
        End If
        txtDAT01HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT01)", ""), "")
        txtDAT02HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", ""), "")
        txtDAT05HJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT05)", ""), "")
    End Sub

    ''' <summary>
    ''' Switches the tree between departments (rbBM) and budget categories with their subjects
    ''' (rbKM). Category nodes are level 0 and subjects level 1, matching the level tests in
    ''' tvData_AfterSelect.
    ''' </summary>
    Private Sub rbBM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbKM.Click, rbBM.Click
        chkHide.Checked = True
        ' Setting Checked in code does not raise Click, so the handler is called directly to show
        ' the tree.
        chkHide_Click(chkHide, e)

        Me.tvData.Nodes.Clear()
        If Me.rbBM.Checked Then
            ReadNode(Me.tvData.Nodes, 0, "vdepartments", "")
            If Me.tvData.GetNodeCount(True) > 0 Then
                ReadChild(Me.tvData.Nodes, 0, "vdepartments")
                If Me.tvData.TopNode IsNot Nothing Then Me.tvData.TopNode.Expand()
            End If
        Else
            ' Lists only categories that own at least one subject in tbyssyskm. A category whose
            ' tag yields no id is passed as "-1" when its children are read.
            ReadNode(Me.tvData.Nodes, 0, "vtbyskind", "((sysbh in (select typid from tbyssyskm)))")
            For Each dtv As TreeNode In tvData.Nodes
                dtv.ImageIndex = 0
                Dim tmpstr As String = readValue(ParseBH(dtv.Tag, True), "")
                tmpstr = IIf(tmpstr = "", "-1", tmpstr)
                ReadChild(Me.tvData.Nodes, tmpstr, "vtbyskind_")
            Next
            If Me.tvData.TopNode IsNot Nothing Then Me.tvData.TopNode.Expand()
        End If
    End Sub
End Class
