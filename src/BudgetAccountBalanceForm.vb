Imports MicoLibrary.sysUtils
Imports System.math
Imports System.Data.OleDb

''' <summary>
''' A budget account balance form: it builds filter and sort text into edtForm, loads matching rows
''' into the MASTTAB table of DsMain, and appends a totals row to that table. oInitData turns the
''' search text, the year/period range, an optional DAT02 comparison and a level limit into
''' edtForm.Buildwhe. tvData_AfterSelect calls it before running its own query, then calls addCount
''' on the refilled table. addCount, txtJFHJ and txtDFHJ all sum over the same in-memory table.
''' cmbFZHS, cmbFZHS1, chkDat, Num1 and Num2 are kept in step by the change handlers, and oInitData
''' reads their state, so those handlers must run before a query.
''' </summary>
Public Class BudgetAccountBalanceForm

    Inherits ufrmRepOne



    ''' <summary>
    ''' Buildwhe starts as "(1=1)" so that every later clause can be appended uniformly as " and
    ''' (...)", whether or not any clause before it was added.
    ''' </summary>
    Friend Overrides Function oInitData() As Boolean
        '主界面打开之前,设置打印文件名与格式,以及操作编号
        edtForm.FormKind = 1
        edtForm.MultiChkBox = False
        edtForm.PrintRepName = "repYsallb"
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        edtForm.Mainsel = "*"
        Dim strLevel As String = ""

        edtForm.Buildwhe = "(1=1)"

        ' Each of the keys ZD1 to ZD5 in myhashTab may name a column. Each one that is not blank
        ' adds " or (column like N...)" with the search text wrapped in % and passed through AddYh
        ' with mode 3. A blank key adds nothing.
        If TextBox1.Text.Trim <> "" Then
            strLevel = strLevel & returnStr(myhashTab.Item("ZD1").ToString.Trim <> "", " or (" & myhashTab.Item("ZD1").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strLevel = strLevel & returnStr(myhashTab.Item("ZD2").ToString.Trim <> "", " or (" & myhashTab.Item("ZD2").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strLevel = strLevel & returnStr(myhashTab.Item("ZD3").ToString.Trim <> "", " or (" & myhashTab.Item("ZD3").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strLevel = strLevel & returnStr(myhashTab.Item("ZD4").ToString.Trim <> "", " or (" & myhashTab.Item("ZD4").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            strLevel = strLevel & returnStr(myhashTab.Item("ZD5").ToString.Trim <> "", " or (" & myhashTab.Item("ZD5").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")

            ' Drops the three characters " or" in front of the first clause. For example, " or (A
            ' like ...) or (B like ...)" becomes " (A like ...) or (B like ...)". If no ZD column
            ' is configured, strLevel stays empty and the search text has no effect.
            If strLevel.Trim <> "" Then strLevel = strLevel.Substring(3, strLevel.Length - 3)
        End If
        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(strLevel.Trim = "", "", " and (" & strLevel & ")")
        strLevel = ""
        ' Start bound: dat1 shows only the year (CustomFormat "yyyy"). For period kind "Y" the
        ' month is padded to two digits, so 3 becomes "03". For "J" the quarter number is used as
        ' it is. When Num1 is hidden (Maximum 1), the year text alone is used. With padding, text
        ' order matches month order: "03" comes before "10", but an unpadded "3" would sort after
        ' "10".
        Dim strDat As String = IIf(cmbFZHS1.Text = "Y" And Num1.Visible, IIf(Num1.Value.ToString.Length = 2, Num1.Value.ToString, "0" & Num1.Value.ToString), "")
        strDat = IIf(cmbFZHS1.Text = "J" And Num1.Visible, Num1.Value.ToString, strDat)
        strDat = dat1.Text & IIf(Num1.Visible, strDat, "")
        strDat = strDat.Replace(" ", "")

        ' End bound, built the same way from dat2 and Num2. Both bounds must be built the same way
        ' so the between comparison lines up.
        Dim strDat1 As String = IIf(cmbFZHS1.Text = "Y" And Num2.Visible, IIf(Num2.Value.ToString.Length = 2, Num2.Value.ToString, "0" & Num2.Value.ToString), "")
        strDat1 = IIf(cmbFZHS1.Text = "J" And Num2.Visible, Num2.Value.ToString, strDat1)
        strDat1 = dat2.Text & IIf(Num2.Visible, strDat1, "")
        strDat1 = strDat1.Replace(" ", "")

        ' The period filter applies only when chkDat is checked, a MASTDAT column is configured
        ' and a period kind is chosen. It keeps rows whose MASTDAT value lies between the two
        ' strings and whose HSWB equals the chosen kind code.
        If chkDat.Checked And myhashTab.Item("MASTDAT").ToString <> "" And cmbFZHS1.Text <> "" Then
            '期间
            strLevel = "(" & myhashTab.Item("MASTDAT").ToString.Trim & " between " & AddYh(strDat, 3) & " and "
            strLevel = strLevel & AddYh(strDat1, 3) & ")" & IIf(cmbFZHS1.Text = "", "", " and (HSWB=" & AddYh(cmbFZHS1.Text, 3) & ")")
        End If
        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(strLevel.Trim = "", "", " and (" & strLevel & ")")

        strLevel = ""
        ' Optional amount filter: cmbBB supplies the operator text and txtBWB the number. For
        ' example, ">" and "100" give (isnull(DAT02,0)>100), so a null DAT02 compares as 0. The
        ' filter is skipped when either box is empty or the text is not numeric.
        strLevel = IIf(cmbBB.Text = "" Or txtBWB.Text = "" Or Not IsNumeric(txtBWB.Text), "", "(isnull(DAT02,0)" & cmbBB.Text & txtBWB.Text & ")")
        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(strLevel.Trim = "", "", " and (" & strLevel & ")")
        ' Level limit: Numjb 0 means no limit. Otherwise a row is kept when tmp5+1 (null counted
        ' as 0) is at most Numjb. For example, Numjb 2 keeps rows with tmp5 of 0, 1 or null.
        strLevel = IIf(Numjb.Value = 0, "", "(isnull(tmp5,0)+1)<=" & Numjb.Text)

        edtForm.Buildwhe = edtForm.Buildwhe & returnStr(strLevel.Trim = "", "", " and (" & strLevel & ")")
        ' tvData_AfterSelect joins Buildord straight onto the end of the WHERE text, so the
        ' ORDERPX value has to carry its own leading spacing and keywords.
        edtForm.Buildord = myhashTab.Item("ORDERPX")

        Return True
    End Function

    ''' <summary>
    ''' Runs the Load handler again with no sender or args. This resets the date pickers and refills
    ''' both period combos from tbsystyp. The Items.Clear calls there stop the lists from doubling
    ''' on each refresh.
    ''' </summary>
    Friend Overrides Function oRefresh() As Boolean
        Call BudgetAccountBalanceForm_Load(Nothing, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Sets two report name and file pairs (the file names come from readValue on fixed labels)
    ''' before the base print routine runs with 10. After it returns, the code fills in report names
    ''' and shared print values.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        edtForm.repNam1 = "repYsallb"
        edtForm.repfileNam1 = readValue("预算科目余额总表(格式一)", ShowTyp)
        edtForm.repNam2 = "repYsallb1"
        edtForm.repfileNam2 = readValue("预算科目余额总表(格式二)", ShowTyp)
        MyBase.oPrtData(10)

        ' The fallback to "repYsall" runs after the base call, so it covers a PrintRepName that
        ' the base left blank.
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYsall", edtForm.PrintRepName.Trim)
        pubStrTmp3 = ""
        ' prtp1 comes from a tbsystyp lookup by kind, prtp2 from pubEmpNam and prtp3 from a fixed
        ' label. All three go into pubShareHash for the print step to read.
        pubShareHash.Item("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash.Item("prtp2") = pubEmpNam
        pubShareHash.Item("prtp3") = readValue("受控", ShowTyp)
        Return True
    End Function

    ''' <summary>
    ''' Returns False without touching any data, so this form deletes no rows.
    ''' </summary>
    Friend Overrides Function oDelData() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Pushes pending changes of the MASTTAB table through MainAdpt only when the table has rows.
    ''' With ContinueUpdateOnError set to False, the first row that fails raises an exception and
    ''' ends the update.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        If edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Rows.Count > 0 Then
            edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).GetChanges()
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab.Item("MASTTAB").ToString.Trim)
        End If

        ' Recomputes the two totals after saving: DAT02 summed over rows with PSYSBH=0, split by
        ' JDBH 0 or 1.
        txtJFHJ.Text = readValue(DsMain.Tables.Item(myhashTab.Item("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0"), "")
        txtDFHJ.Text = readValue(DsMain.Tables.Item(myhashTab.Item("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0"), "")
        Return True
    End Function


    ''' <summary>
    ''' Editing DAT01, DAT02 or DAT05 copies all three into DAT03, DAT04 and DAT06, with a blank
    ''' source written as "0". The copies change columns outside the checked list, so the nested
    ''' CellValueChanged calls only recompute totals and do not copy again. Any exception, such as a
    ''' null cell value, cancels the edit.
    ''' </summary>
    Private Sub dgvView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try
            '编辑
            If dgvView.Columns(e.ColumnIndex).Name = "DAT01" Or dgvView.Columns(e.ColumnIndex).Name = "DAT02" Or dgvView.Columns(e.ColumnIndex).Name = "DAT05" Then
                If dgvView.Rows(e.RowIndex).Cells.Item("DAT01").Value.ToString.Trim = "" Then
                    dgvView.Rows(e.RowIndex).Cells.Item("DAT03").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells.Item("DAT03").Value = dgvView.Rows(e.RowIndex).Cells.Item("DAT01").Value
                End If

                If dgvView.Rows(e.RowIndex).Cells.Item("DAT02").Value.ToString.Trim = "" Then
                    dgvView.Rows(e.RowIndex).Cells.Item("DAT04").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells.Item("DAT04").Value = dgvView.Rows(e.RowIndex).Cells.Item("DAT02").Value
                End If

                If dgvView.Rows(e.RowIndex).Cells.Item("DAT05").Value.ToString.Trim = "" Then
                    dgvView.Rows(e.RowIndex).Cells.Item("DAT06").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells.Item("DAT06").Value = dgvView.Rows(e.RowIndex).Cells.Item("DAT05").Value
                End If
            End If

            ' These totals use the same JDBH and PSYSBH filters as oSavData and the Shown handler,
            ' so all three places show matching figures.
            txtJFHJ.Text = DsMain.Tables.Item(myhashTab.Item("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0")
            txtDFHJ.Text = DsMain.Tables.Item(myhashTab.Item("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0")
        Catch ex As Exception
            dgvView.CancelEdit()
        End Try
    End Sub

    ''' <summary>
    ''' Registers YER, TYPBH and TYPNAM as merged columns; Load has already switched the grid into
    ''' merge mode. Only the lines after On Error Resume Next carry on past failures, so a failure
    ''' while adding merge columns still stops the handler.
    ''' </summary>
    Private Sub BudgetAccountBalanceForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dgvView.MergeColumnNames.Add("YER")
        dgvView.MergeColumnNames.Add("TYPBH")
        dgvView.MergeColumnNames.Add("TYPNAM")
        On Error Resume Next
        dgvView.DefaultCellStyle.ForeColor = Color.Black
        txtJFHJ.Text = readValue(DsMain.Tables.Item(myhashTab.Item("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0"), "")
        txtDFHJ.Text = readValue(DsMain.Tables.Item(myhashTab.Item("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0"), "")
        ' These controls are hidden or disabled once the form is shown. chkDat is disabled, so the
        ' user cannot click it and it changes only through cmbFZHS_SelectedIndexChanged.
        lbSYSBH.Visible = False
        Button1.Enabled = False
        btnAdd.Enabled = False
        Button2.Enabled = False
        chkDat.Enabled = False
        chkHide.Visible = False
        tvData.Visible = False
        tvData.SendToBack()
        ' Appends the totals row to whatever data the table holds when the form first appears.
        Call addCount()
    End Sub

    ''' <summary>
    ''' dat1 is moved back Day-1 days to the first of the month; for example, on the 15th it goes
    ''' back 14 days. Both pickers display only the year, so only the year reaches oInitData through
    ''' dat1.Text and dat2.Text.
    ''' </summary>
    Private Sub BudgetAccountBalanceForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        dat1.Value = Date.Today.AddDays(-Today.Day + 1)
        dat2.Value = Date.Today
        dat1.CustomFormat = "yyyy"
        dat2.CustomFormat = "yyyy"
        dgvView.isMergeModel = True
        cmbFZHS.Items.Clear()
        cmbFZHS1.Items.Clear()
        ' VAL goes into cmbFZHS and MEMO into cmbFZHS1 from the same rows in the same order. This
        ' keeps the two lists parallel by index, which cmbFZHS_SelectedIndexChanged relies on.
        ExecSQL("select VAL,MEMO from tbsystyp where kind=N'预算账期'", 1, pubRead1, True, pubComm1)
        Do While pubRead1.Read
            cmbFZHS.Items.Add(readValue(pubRead1.GetValue(0), ShowTyp))
            cmbFZHS1.Items.Add(readValue(pubRead1.GetValue(1), ShowTyp))
        Loop
        ' A trailing blank entry is added to each list at the same index. Choosing it sets the
        ' period kind to none, which hides Num1 and Num2.
        cmbFZHS1.Items.Add(readValue("", ShowTyp))
        cmbFZHS.Items.Add(readValue("", ShowTyp))
    End Sub
    ''' <summary>
    ''' Appends one summary row labelled with "∑" and "合计:", with zero or empty values in its key
    ''' columns. It exits at once on an empty table, so an empty result gets no totals row.
    ''' </summary>
    Private Sub addCount()
        If Not edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString).Rows.Count > 0 Then Exit Sub

        ' A column missing from the table only skips its own assignment; the row is still added
        ' with whatever values were set.
        On Error Resume Next
        Dim drTmp As DataRow
        drTmp = edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).NewRow
        drTmp.Item("YER") = ""
        drTmp.Item("TYPID") = "0"
        drTmp.Item("TYPBH") = ""
        drTmp.Item("TYPNAM") = "∑"
        drTmp.Item("SYSBH") = "0"
        drTmp.Item("PSYSBH") = "0"
        drTmp.Item("KMBH") = "合计:"
        drTmp.Item("KMMC") = ""
        drTmp.Item("JDBH") = 0
        drTmp.Item("SHJG") = 0


        ' For each amount column, the result is "0" when the sum over all rows is empty. Otherwise
        ' it sums rows with PSYSBH=0, plus child rows (PSYSBH>0) whose tmp5+1 equals Numjb. For
        ' example, with Numjb 2, children with tmp5 1 are included. With Numjb 0, children count
        ' only when tmp5 is -1.
        drTmp.Item("DAT01") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT01)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT01)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT02") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT02)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT02)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT03") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT03)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT03)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT04") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT04)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT04)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))


        drTmp.Item("DAT05") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT05)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT05)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT06") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT06)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT06)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT11") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT11)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT11)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT12") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT12)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT12)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT13") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT13)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT13)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT14") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT14)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT14)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT15") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT15)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT15)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT16") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT16)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT16)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT81") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT81)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT81)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT82") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT82)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT82)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT83") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT83)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT83)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT84") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT84)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT84)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT85") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT85)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT85)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT86") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT86)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT86)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT91") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT91)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT91)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT92") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT92)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT92)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("DAT93") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT93)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(DAT93)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        drTmp.Item("WGZJE") = IIf(readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(WGZJE)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Compute("sum(WGZJE)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & Numjb.Value & ") and (PSYSBH>0))"), ""))
        ' AcceptChanges right after Add marks the summary row as unchanged, so the adapter Update
        ' in oSavData does not send it as an insert.
        edtForm.Mainds.Tables.Item(myhashTab.Item("MASTTAB").ToString.Trim).Rows.Add(drTmp)
        drTmp.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Adds a totals row after the search button is clicked.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Call addCount()
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        Call addCount()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the search box adds a totals row, just as the search buttons do.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then Call addCount()
    End Sub

    ''' <summary>
    ''' Skips grids with fewer than two rows. Child rows (PSYSBH&gt;0) are painted khaki and made
    ''' read-only; other rows become read-only only when SHJG is true. The lock is set while
    ''' formatting, so it takes effect once a row is painted. The totals row has PSYSBH 0 and SHJG
    ''' 0, so neither branch locks it.
    ''' </summary>
    Private Sub dgvView_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        If dgvView.Rows.Count < 2 Then Exit Sub
        If Not dgvView.Rows(e.RowIndex).Cells("SHJG") Is Nothing And Not dgvView.Rows(e.RowIndex).Cells("PSYSBH") Is Nothing Then
            If dgvView.Rows(e.RowIndex).Cells("PSYSBH").Value > 0 Then
                e.CellStyle.BackColor = Color.Khaki
                dgvView.Rows(e.RowIndex).ReadOnly = True

            ElseIf CBool(dgvView.Rows(e.RowIndex).Cells("SHJG").Value) Then
                dgvView.Rows(e.RowIndex).ReadOnly = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the category tree to match the checkbox. The Shown handler hides both the
    ''' tree and chkHide.
    ''' </summary>
    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click
        tvData.Visible = chkHide.Checked
    End Sub

    ''' <summary>
    ''' A leaf gives intLayer 0. A node with children gives 1, because LastNode is its last direct
    ''' child, one level below it. Either way the reload below runs.
    ''' </summary>
    Private Sub tvData_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        If Not tvData.SelectedNode Is Nothing Then

            Dim intLayer As Integer
            Dim strwhe As String
            If tvData.SelectedNode.GetNodeCount(True) <= 0 Then
                intLayer = 0
            ElseIf Not tvData.SelectedNode.LastNode Is Nothing Then
                intLayer = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level
            Else
                intLayer = 2
            End If
            If intLayer <= 1 Then
                ' The output of ParseBH on the node's Tag is appended after "typid=0" and
                ' "preid=0". The resulting filter matches rows whose typid meets it directly, or
                ' whose typid is a tbyskind entry whose parent meets it.
                strwhe = ParseBH(tvData.SelectedNode.Tag, True)
                strwhe = "( " & "(typid=0" & strwhe & ")" & " or " & "(typid in ( select sysid from tbyskind where preid=0" & strwhe & "))" & " )"
                ' oInitData runs first so that Buildwhe reflects the current search, period,
                ' amount and level controls before it is merged into the query.
                If oInitData() Then

                    pubStrTmp2 = " where " & strwhe
                    pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB")
                    pubStrTmp2 = pubStrTmp2 & returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
                    pubStrTmp2 = pubStrTmp2 & returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
                    ' The final WHERE limits MASTKEY (or sysbh when MASTKEY is blank) to CODENAM
                    ' values taken from SEARCHTABNAM under all the filters. For example: " where
                    ' (1=1) and sysbh in (select CODENAM from SEARCHTABNAM where (tree) and
                    ' (Buildwhe))". All the filters therefore run against the search table, not
                    ' the main one.
                    pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"
                    edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord
                    ' Clearing before Fill drops the old rows, including the previous totals row,
                    ' so the new result is not added on top of them.
                    edtForm.Mainds.Tables.Item(myhashTab("MASTTAB")).Clear()
                    ' When ISBILL is "T", the table stays empty and no totals row is added.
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

    ''' <summary>
    ''' Copies the selected index into cmbFZHS1, which works because Load fills both lists in
    ''' parallel. Kind "J" allows 4 periods, "Y" allows 12, and anything else allows 1, which hides
    ''' the pickers.
    ''' </summary>
    Private Sub cmbFZHS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFZHS.SelectedIndexChanged
        cmbFZHS1.SelectedIndex = cmbFZHS.SelectedIndex
        If cmbFZHS1.Text = "J" Then
            Num1.Maximum = 4
            Num2.Maximum = 4
        ElseIf cmbFZHS1.Text = "Y" Then
            Num1.Maximum = 12
            Num2.Maximum = 12
        Else
            Num1.Maximum = 1
            Num2.Maximum = 1
        End If
        Num1.Visible = Num1.Maximum > 1
        Num2.Visible = Num2.Maximum > 1

        ' Setting Checked in code does not raise Click, so chkDat_Click is called directly to
        ' bring Num1 and Num2 in line.
        If Not chkDat.Checked Then
            chkDat.Checked = True
            dat1.Enabled = chkDat.Checked
            dat2.Enabled = chkDat.Checked
            Call chkDat_Click(chkDat, e)
        End If
    End Sub

    ''' <summary>
    ''' Enables Num1 and Num2 to match chkDat. Unchecking forces Maximum to 1, which hides both
    ''' pickers, so oInitData leaves the period suffix off and also skips the period filter.
    ''' </summary>
    Private Sub chkDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDat.Click
        Num1.Enabled = chkDat.Checked
        Num2.Enabled = chkDat.Checked
        If Not chkDat.Checked Then
            Num1.Maximum = 1
            Num2.Maximum = 1
        Else
            If cmbFZHS1.Text = "J" Then
                Num1.Maximum = 4
                Num2.Maximum = 4
            ElseIf cmbFZHS1.Text = "Y" Then
                Num1.Maximum = 12
                Num2.Maximum = 12
            Else
                Num1.Maximum = 1
                Num2.Maximum = 1
            End If
        End If
        Num1.Visible = Num1.Maximum > 1
        Num2.Visible = Num2.Maximum > 1
    End Sub

    ''' <summary>
    ''' Allows digits, backspace, and at most one "." and one "-", wherever they are typed.
    ''' oInitData still checks the text with IsNumeric and drops the amount filter when the check
    ''' fails.
    ''' </summary>
    Private Sub txtBWB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBWB.KeyPress
        If e.KeyChar.ToString.Trim = "." And CType(sender, TextBox).Text.IndexOf(".") >= 0 Then
            e.Handled = True

        ElseIf e.KeyChar.ToString.Trim = "-" And CType(sender, TextBox).Text.IndexOf("-") >= 0 Then
            e.Handled = True
        Else
            If IsNumeric(e.KeyChar) Or e.KeyChar.ToString.Trim = "." Or e.KeyChar = vbBack Or e.KeyChar.ToString.Trim = "-" Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
End Class
