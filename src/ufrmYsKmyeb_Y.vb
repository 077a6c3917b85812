' Shows a budget account balance grid whose rows come from a query string that oInitData assembles
' from the filter controls and settings read from myhashTab. tvData_AfterSelect adds a type filter
' from the chosen tree node, fills the main table through edtForm.MainAdpt and then calls
' addCount. addCount appends a "合计" row after each load or search. DsMain is the dataset that
' oInitData hands to edtForm.Mainds, so both names refer to the same tables. The period combos,
' check boxes and spinners drive which period suffixes are added to the date filters.
Imports MicoLibrary
Public Class ufrmYsKmyeb_Y
#Region "加载"
    ''' <summary>
    ''' Adds one total row when the main table has any rows. The row has zeroed key fields, so
    ''' PSYSBH=0 treats it as top level in the totals and formatting code.
    ''' </summary>
    Private Sub addCount()
        '增加最後一行汇总
        If DsMain.Tables(myhashTab("MASTTAB").ToString).Rows.Count > 0 Then
            ' From here on, any failing statement (for example a missing column) is skipped and
            ' execution continues with the next line.
            On Error Resume Next
            Dim NW As DataRow
            NW = edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).NewRow()
            NW("YER") = ""
            NW("TYPID") = "0"
            NW("TYPBH") = ""
            NW("TYPNAM") = "∑"
            NW("SYSBH") = "0"
            NW("PSYSBH") = "0"
            NW("KMBH") = ""
            NW("KMMC") = "合计:"
            NW("JDBH") = 0
            NW("SHJG") = 0
            ' If the unfiltered sum is empty the cell gets "0". Otherwise it sums top-level rows
            ' (PSYSBH=0) plus child rows whose level tmp5+1 equals Numjb, because And binds
            ' tighter than Or. With Numjb 2, children with tmp5=1 are counted. The filtered sum is
            ' what is stored.
            NW("DAT31") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT31)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT31)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
            NW("DAT32") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT32)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT32)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
            NW("DAT33") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT33)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT33)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Add(NW)
            ' AcceptChanges marks the added row Unchanged, so oSavData's adapter Update does not
            ' try to insert the total row.
            NW.AcceptChanges()
        End If
    End Sub
    Private Sub ufrmYsKmyeb_Y_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dgvView.MergeColumnNames.Add("TYPBH")
        dgvView.MergeColumnNames.Add("TYPNAM")

        On Error Resume Next

        dgvView.DefaultCellStyle.ForeColor = Color.Black
        ' Debit (JDBH=0) and credit (JDBH=1) totals of DAT02, counted only over top-level rows so
        ' child amounts are not added twice.
        txtJFHJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0"), "")
        txtDFHJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0"), "")
        lbSYSBH.Visible = False
        Button1.Enabled = False : btnAdd.Enabled = False : Button2.Enabled = False
        chkDat.Enabled = False : chkHide.Visible = False : tvData.Visible = False

        tvData.SendToBack()
        ' Adds the total row after the data loaded before the form was shown.
        addCount()
    End Sub

    Private Sub ufrmYsKmyeb_Y_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' dat1 is set to the first day of the current month. The year-only format below means only
        ' its year text is used in filters.
        dat1.Value = Date.Today.AddDays(1 - Today.Day)
        dat2.Value = Date.Today
        dat1.CustomFormat = "yyyy" : dat2.CustomFormat = "yyyy"
        datM1.CustomFormat = "yyyy" : datM2.CustomFormat = "yyyy"

        dgvView.isMergeModel = True

        cmbFZHS.Items.Clear()
        cmbFZHS1.Items.Clear()
        ' The two combos are filled in step from the same reader, VAL into cmbFZHS and MEMO into
        ' cmbFZHS1, so equal indexes pair up; cmbFZHS_SelectedIndexChanged relies on this.
        ExecSQL("select VAL,MEMO from tbsystyp where kind=N'预算账期'", True, pubRead1, True, pubComm1)
        Do While pubRead1.Read()
            cmbFZHS.Items.Add(readValue(pubRead1.GetValue(0), ShowTyp))
            cmbFZHS1.Items.Add(readValue(pubRead1.GetValue(1), ShowTyp))
        Loop
        ' A blank entry is appended to both lists at the same index; picking it clears the period
        ' code and so turns off the period filter.
        cmbFZHS1.Items.Add(readValue("", ShowTyp))
        cmbFZHS.Items.Add(readValue("", ShowTyp))


    End Sub
#End Region

#Region "主体函数"

    Friend Overrides Function oInitData() As Boolean
        edtForm.FormKind = 1
        edtForm.MultiChkBox = False
        edtForm.PrintRepName = "repBxallb"
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        ' DATH and DATT show DAT31 as a percentage of DAT32 and DAT33, rounded to 2 places with
        ' "%" appended. For example, 50 and 200 give 25 followed by "%". A zero, negative or null
        ' denominator yields just "%".
        edtForm.Mainsel = "*,(case when isnull(dat32,0)>0 then convert( varchar,round(100*isnull(dat31,0)/isnull(dat32,0),2) )+'%' else '%' end) DATH,"
        edtForm.Mainsel &= "(case when isnull(dat33,0)>0 then convert( varchar,round(100*isnull(dat31,0)/isnull(dat33,0),2) )+'%' else '%' end) DATT "

        Dim tmp1 As String = "", tmp2 As String, tmp3 As String

        ' Starts with (1=1) so every later clause can be appended uniformly as " and (...)".
        edtForm.Buildwhe = "(1=1)"
        If TextBox1.Text.Trim() <> "" Then
            tmp1 = tmp1 & returnStr(myhashTab("ZD1").ToString.Trim <> "", " or (" & myhashTab("ZD1").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            tmp1 = tmp1 & returnStr(myhashTab("ZD2").ToString.Trim <> "", " or (" & myhashTab("ZD2").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            tmp1 = tmp1 & returnStr(myhashTab("ZD3").ToString.Trim <> "", " or (" & myhashTab("ZD3").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            tmp1 = tmp1 & returnStr(myhashTab("ZD4").ToString.Trim <> "", " or (" & myhashTab("ZD4").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            tmp1 = tmp1 & returnStr(myhashTab("ZD5").ToString.Trim <> "", " or (" & myhashTab("ZD5").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            If tmp1.Trim <> "" Then
                ' Each configured ZD column adds " or (col like ...)". Cutting the first three
                ' characters removes the leading " or", so "  or (A ...) or (B ...)" becomes " (A
                ' ...) or (B ...)".
                tmp1 = tmp1.Substring(3, tmp1.Length - 3)
            End If
        End If

        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(tmp1.Trim() = "", "", " and (" & tmp1 & ")")
        ' tmp1 is reused for the period clause. Without this reset, the keyword clause would be
        ' appended a second time at the next returnStr.
        tmp1 = ""

        ' Period start key: the year text plus a suffix. For "Y" the month is padded to two digits
        ' (3 becomes "03", giving yyyy03). For "J" the quarter is one digit. When the spinner is
        ' hidden there is no suffix.
        tmp2 = IIf(cmbFZHS1.Text = "Y" And Num1.Visible, IIf(Num1.Value.ToString.Length = 2, Num1.Value.ToString, "0" & Num1.Value.ToString), "")
        tmp2 = IIf(cmbFZHS1.Text = "J" And Num1.Visible, Num1.Value.ToString, tmp2)
        tmp2 = dat1.Text & IIf(Num1.Visible, tmp2, "")
        tmp2 = tmp2.Replace(" ", "")

        tmp3 = IIf(cmbFZHS1.Text = "Y" And Num2.Visible, IIf(Num2.Value.ToString.Length = 2, Num2.Value.ToString, "0" & Num2.Value.ToString), "")
        tmp3 = IIf(cmbFZHS1.Text = "J" And Num2.Visible, Num2.Value.ToString, tmp3)
        tmp3 = dat2.Text & IIf(Num2.Visible, tmp3, "")
        tmp3 = tmp3.Replace(" ", "")

        ' The period range applies only when chkDat is on, a MASTDAT column is configured and a
        ' period code is selected; it also restricts HSWB to that code.
        If chkDat.Checked And myhashTab("MASTDAT").ToString() <> "" And cmbFZHS1.Text <> "" Then
            tmp1 = "(" & myhashTab("MASTDAT").ToString.Trim & " between " & AddYh(tmp2, 3) & " and "
            tmp1 = tmp1 & AddYh(tmp3, 3) & ")" & IIf(cmbFZHS1.Text = "", "", " and (HSWB=" & AddYh(cmbFZHS1.Text, 3) & ")")
        End If
        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(tmp1.Trim() = "", "", " and (" & tmp1 & ")")


        ' The month range on YER uses the datM years plus two-digit months from Num3/Num4. It is
        ' added only when chkM is checked.
        tmp2 = IIf(chkM.Checked And Num3.Visible, IIf(Num3.Value.ToString.Length = 2, Num3.Value.ToString, "0" & Num3.Value.ToString), "")
        tmp3 = IIf(chkM.Checked And Num4.Visible, IIf(Num4.Value.ToString.Length = 2, Num4.Value.ToString, "0" & Num4.Value.ToString), "")

        tmp2 = datM1.Text & tmp2 : tmp3 = datM2.Text & tmp3
        tmp2 = tmp2.Replace(" ", "") : tmp3 = tmp3.Replace(" ", "")

        If chkM.Checked Then
            tmp1 = "(YER between " & AddYh(tmp2, 3) & " and " & AddYh(tmp3, 3) & ")"
        End If

        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(tmp1.Trim() = "", "", " and (" & tmp1 & ")")
        ' cmbBB supplies the comparison operator and txtBWB the amount. Invariant formatting keeps
        ' "." as the decimal separator, so ">=" and "100.5" give (isnull(DAT31,0)>=100.5).
        tmp1 = IIf(cmbBB.Text = "" Or txtBWB.Text = "", "", "(isnull(DAT31,0)" & cmbBB.Text & Val(txtBWB.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")")
        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(tmp1.Trim() = "", "", " and (" & tmp1 & ")")

        ' Level cap: Numjb 0 means no cap. Otherwise only rows with tmp5+1 ≤ Numjb are kept, with
        ' a null tmp5 counting as level 0. This matches the level used for the sums in addCount.
        tmp1 = IIf(Numjb.Value = 0, "", "(isnull(tmp5,0)+1)<=" & Numjb.Text)
        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(tmp1.Trim() = "", "", " and (" & tmp1 & ")")

        '模块排序
        edtForm.Buildord = CType(myhashTab("ORDERPX"), String)

        Return True
    End Function

    Friend Overrides Function oRefresh() As Boolean
        ' Refreshing reruns Load, which resets both date pickers to today's year and refills the
        ' period combos.
        ufrmYsKmyeb_Y_Load(Nothing, Nothing)
        Return True
    End Function
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        edtForm.repNam1 = "repBxallb"
        edtForm.repfileNam1 = readValue("费用报销分级汇总表", ShowTyp)
        MyBase.oPrtData(10)
        ' Falls back to "repYsall" when the base call leaves the report name blank.
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYsall", edtForm.PrintRepName.Trim)
        '设置共享哈希表数值
        pubStrTmp3 = ""
        ' The prtp keys are read from the shared hash by the report: company name from tbsystyp,
        ' the current employee name and a fixed label.
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash("prtp2") = pubEmpNam
        pubShareHash("prtp3") = readValue("受控", ShowTyp)
        '设置共享哈希表数值
        Return True
    End Function
    Friend Overrides Function oDelData() As Boolean
        ' Always returns False, so this form performs no deletion.
        Return False
    End Function
    Friend Overrides Function oSavData() As Boolean
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Count > 0 Then
            '更新主表
            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).GetChanges()
            ' With ContinueUpdateOnError off, the first row that fails to save raises an error
            ' instead of being flagged and skipped.
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB").ToString.Trim)
        End If
        ' The debit and credit totals are recomputed after saving, using the same top-level
        ' filters as the Shown handler.
        txtJFHJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0"), "")
        txtDFHJ.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0"), "")
        Return True
    End Function

    Private Sub dgvView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try

        Catch ex As Exception
            dgvView.CancelEdit()
        End Try

    End Sub
#End Region

#Region "间接调用模块"

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        addCount()
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        addCount()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            addCount()
        End If
    End Sub

#End Region

#Region "特效"
    Private Sub dgvView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        ' A grid with fewer than two rows gets no styling or locking.
        If dgvView.Rows.Count < 2 Then Exit Sub
        If Not (dgvView.Rows(e.RowIndex).Cells("SHJG") Is Nothing) And Not (dgvView.Rows(e.RowIndex).Cells("PSYSBH") Is Nothing) Then
            ' Child rows (PSYSBH>0) are tinted and locked. Top-level rows are locked only when
            ' SHJG is true. Locking happens as each row is formatted for display.
            If dgvView.Rows(e.RowIndex).Cells("PSYSBH").Value > 0 Then
                e.CellStyle.BackColor = Color.Khaki
                dgvView.Rows(e.RowIndex).ReadOnly = True
            Else
                If dgvView.Rows(e.RowIndex).Cells("SHJG").Value Then
                    dgvView.Rows(e.RowIndex).ReadOnly = True
                End If
            End If
        End If
    End Sub

    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click
        tvData.Visible = chkHide.Checked
    End Sub


    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        Dim tmp As Integer, tmp1 As String
        If tvData.SelectedNode Is Nothing Then Exit Sub
        ' Measures depth below the selected node: a leaf gives 0, and a node with children gives
        ' the level gap to its last child. Only values up to 1 trigger a reload.
        If tvData.SelectedNode.GetNodeCount(True) <= 0 Then
            tmp = 0
        ElseIf Not tvData.SelectedNode.LastNode Is Nothing Then
            tmp = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level
        Else
            tmp = 2
        End If
        If tmp <= 1 Then
            tmp1 = ParseBH(tvData.SelectedNode.Tag, True)
            tmp1 = "( (typid=0" & tmp1 & ") or (typid in ( select sysid from tbyskind where preid=0" & tmp1 & ")) )"
            ' oInitData rebuilds Buildwhe from the filter controls first; the node's type filter
            ' is then combined with it inside the subquery.
            If oInitData() Then
                pubStrTmp2 = " where " & tmp1

                '生成查询命令，并获取数据至内存表中
                pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB")
                pubStrTmp2 = pubStrTmp2 & returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
                pubStrTmp2 = pubStrTmp2 & returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
                '双模块
                pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"
                edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord
                edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
                ' Bill-type modules (ISBILL "T") are cleared but not refilled here, so no total
                ' row is added for them.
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
    End Sub

    Private Sub cmbFZHS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFZHS.SelectedIndexChanged
        ' Mirrors the selection into cmbFZHS1, whose paired text ("J" or "Y") decides the period
        ' spinner range.
        cmbFZHS1.SelectedIndex = cmbFZHS.SelectedIndex
        If cmbFZHS1.Text = "J" Then
            ' Quarters run 1–4 and months 1–12. Any other code sets Maximum 1, which hides the
            ' spinners so oInitData adds no period suffix.
            Num1.Maximum = 4 : Num2.Maximum = 4
        ElseIf cmbFZHS1.Text = "Y" Then
            Num1.Maximum = 12 : Num2.Maximum = 12
        Else
            Num1.Maximum = 1 : Num2.Maximum = 1
        End If
        Num1.Visible = Num1.Maximum > 1 : Num2.Visible = Num2.Maximum > 1

        If Not chkDat.Checked Then
            chkDat.Checked = True
            dat1.Enabled = chkDat.Checked
            dat2.Enabled = chkDat.Checked

            ' Setting Checked in code does not raise Click, so the handler is called directly to
            ' apply the spinner state.
            chkDat_Click(chkDat, e)
        End If

    End Sub

    Private Sub chkDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDat.Click
        Num1.Enabled = chkDat.Checked : Num2.Enabled = chkDat.Checked
        If Not chkDat.Checked Then
            ' An unchecked date filter hides the spinners by setting Maximum to 1, the same rule
            ' used for an unknown period code.
            Num1.Maximum = 1 : Num2.Maximum = 1
        Else
            If cmbFZHS1.Text = "J" Then
                Num1.Maximum = 4 : Num2.Maximum = 4
            ElseIf cmbFZHS1.Text = "Y" Then
                Num1.Maximum = 12 : Num2.Maximum = 12
            Else
                Num1.Maximum = 1 : Num2.Maximum = 1
            End If
        End If
        Num1.Visible = Num1.Maximum > 1 : Num2.Visible = Num2.Maximum > 1
    End Sub

    Private Sub chkM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkM.Click
        ' Visibility of Num3/Num4 also controls whether oInitData adds a two-digit month to the
        ' YER range.
        datM1.Visible = chkM.Checked : datM2.Visible = chkM.Checked : Num3.Visible = chkM.Checked : Num4.Visible = chkM.Checked
        Num3.Enabled = chkM.Checked : Num4.Enabled = chkM.Checked : lbtoM.Visible = chkM.Checked
    End Sub

    Private Sub txtBWB_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBWB.KeyPress
        ' Blocks a second "." or "-" once the text already contains one. The minus sign is not
        ' restricted to the first position.
        If e.KeyChar.ToString.Trim = "." And CType(sender, TextBox).Text.IndexOf(".") >= 0 Then e.Handled = True : Exit Sub
        If e.KeyChar.ToString.Trim = "-" And CType(sender, TextBox).Text.IndexOf("-") >= 0 Then e.Handled = True : Exit Sub

        ' Only digits, ".", "-" and backspace reach the box; every other key is swallowed.
        If IsNumeric(e.KeyChar) Or e.KeyChar.ToString.Trim = "." Or e.KeyChar = vbBack Or e.KeyChar.ToString.Trim = "-" Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub
#End Region
End Class
