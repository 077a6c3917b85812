Imports MicoLibrary.sysUtils

''' <summary>
''' Query form that gathers filter settings from its controls into the shared edtForm object, loads
''' the main table through edtForm's adapter, and appends a summary row of column totals. oInitData
''' builds the select list, where clause and order; tvData_AfterSelect turns those into the
''' adapter's SQL and fills; addCount then adds the totals row.
''' </summary>
Public Class FundBudgetSummaryForm

    Friend Overrides Function oInitData() As Boolean

        edtForm.FormKind = 1
        edtForm.MultiChkBox = False
        edtForm.PrintRepName = "repZjallb1"
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        ' Adds two computed columns: DATH sums the fourteen columns ending in 1 and DATT the
        ' fourteen ending in 2. isnull wraps the whole sum, and in SQL a NULL in any one column
        ' makes the sum NULL. So with M11=5, M21 NULL and the rest 0, DATH becomes 0, not 5.
        edtForm.Mainsel = "*,isnull((M11+M21+M31+M41+M51+M61+M71+M81+M91+MA1+MB1+MC1+MD1+ME1),0) DATH,"
        edtForm.Mainsel += "isnull((M12+M22+M32+M42+M52+M62+M72+M82+M92+MA2+MB2+MC2+MD2+ME2),0) DATT "


        Dim xtmp As String = ""
        Dim strDat1, strDat2 As String

        ' Seeding with "(1=1)" lets each later filter be appended as " and (...)" whether or not
        ' an earlier filter was added.
        edtForm.Buildwhe = "(1=1)"

        '构过滤条件
        If TextBox1.Text.Trim <> "" Then
            ' Each ZD1 to ZD5 entry names a column to search; a blank entry adds nothing. A filled
            ' one adds " or (col like N...)" with the box text wrapped in % on both sides, so any
            ' substring match counts.
            xtmp = xtmp & returnStr(myhashTab("ZD1").ToString.Trim <> "", " or (" & myhashTab("ZD1").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            xtmp = xtmp & returnStr(myhashTab("ZD2").ToString.Trim <> "", " or (" & myhashTab("ZD2").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            xtmp = xtmp & returnStr(myhashTab("ZD3").ToString.Trim <> "", " or (" & myhashTab("ZD3").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            xtmp = xtmp & returnStr(myhashTab("ZD4").ToString.Trim <> "", " or (" & myhashTab("ZD4").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            xtmp = xtmp & returnStr(myhashTab("ZD5").ToString.Trim <> "", " or (" & myhashTab("ZD5").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            ' Substring(3) removes the leading " or" of the first term. For example " or (A like
            ' ...) or (B like ...)" becomes " (A like ...) or (B like ...)", which is ready to be
            ' wrapped in parentheses.
            If xtmp.Trim <> "" Then xtmp = xtmp.Substring(3, xtmp.Length - 3)
        End If
        ' The OR group is parenthesised so it combines with the preceding "(1=1)" by AND as a
        ' single condition.
        edtForm.Buildwhe += returnStr(xtmp.Trim = "", "", " and (" & xtmp & ")")

        xtmp = ""
        '取时间限制
        strDat1 = dat1.Text
        ' Spaces are stripped from the picker text before it is quoted into the SQL.
        strDat1 = strDat1.Replace(" ", "")

        strDat2 = dat2.Text
        strDat2 = strDat2.Replace(" ", "")
        ' The date range applies only when MASTDAT names a column; between includes both end
        ' values.
        If myhashTab("MASTDAT").ToString <> "" Then
            xtmp = "(" & readValue(myhashTab("MASTDAT"), "").ToString.Trim & " between " & AddYh(strDat1, 3) & " and "
            xtmp = xtmp & AddYh(strDat2, 3) & ")"
        End If
        edtForm.Buildwhe += returnStr(xtmp.Trim = "", "", " and (" & xtmp & ")")

        xtmp = ""
        ' The period filter needs chkDat checked, which PeriodComboBox_SelectedIndexChanged sets.
        ' It compares HSWB with the mirror list's text, that is, the MEMO value paired with the
        ' chosen period.
        If chkDat.Checked And (PeriodMirrorComboBox.Text <> "") Then
            xtmp = IIf(PeriodMirrorComboBox.Text = "", "", " (HSWB=" & AddYh(PeriodMirrorComboBox.Text, 3) & ")")
        End If
        edtForm.Buildwhe += returnStr(xtmp.Trim = "", "", " and (" & xtmp & ")")

        ' A level of 0 means no depth limit. Otherwise rows pass when isnull(tmp5,0)+1 does not
        ' exceed the level. With level 2, rows whose tmp5 is NULL, 0 or 1 pass, and rows with tmp5
        ' of 2 do not.
        xtmp = IIf(LevelNumeric.Value = 0, "", "(isnull(tmp5,0)+1)<=" + LevelNumeric.Text)
        edtForm.Buildwhe += returnStr(xtmp.Trim = "", "", " and (" & xtmp & ")")

        '排序字段
        edtForm.Buildord = myhashTab("ORDERPX")

        ' Always returns True, so tvData_AfterSelect goes ahead with the query every time.
        Return True
    End Function

    ''' <summary>
    ''' Refresh only reruns the Load handler: the date pickers are reset and both period lists are
    ''' reloaded, but no query runs here.
    ''' </summary>
    Friend Overrides Function oRefresh() As Boolean
        FundBudgetSummaryForm_Load(Nothing, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' The three report names and their file names are set before the base print routine runs. The
    ''' base is called with 10 whatever intStart holds.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean

        edtForm.repNam1 = "repZjallb1"
        edtForm.repfileNam1 = readValue("资金预算申请一览表", ShowTyp)

        edtForm.repNam2 = "repZjallb2"
        edtForm.repfileNam2 = readValue("资金预算报销一览表", ShowTyp)

        edtForm.repNam3 = "repZjallb3"
        edtForm.repfileNam3 = readValue("资金预算申请-报销一览表", ShowTyp)

        MyBase.oPrtData(10)
        ' Falls back to "repYsall" when PrintRepName is blank after the base call.
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYsall", edtForm.PrintRepName.Trim)

        pubStrTmp3 = ""

        '设置默认参数（标题栏公司名称，第二栏为操作员，第三栏固定内容"受控"）
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash("prtp2") = pubEmpNam
        pubShareHash("prtp3") = readValue("受控", ShowTyp)

        Return True
    End Function

    Friend Overrides Function oDelData() As Boolean
        ' Deleting is not offered on this form; the result is always False.
        Return False
    End Function

    Friend Overrides Function oSavData() As Boolean

        ' The adapter is only asked to save when the table holds rows.
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Count() > 0 Then

            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).GetChanges()

            ' With ContinueUpdateOnError False, the first row that fails to save throws and stops
            ' the update.
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB").ToString.Trim)

        End If

        ' Debit and credit totals sum DAT02 over top-level rows (PSYSBH=0), split by JDBH 0 and
        ' JDBH 1.
        DebitTotalBox.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0"), "")
        CreditTotalBox.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0"), "")

        Return True
    End Function


    Private Sub dgvView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellValueChanged

        Try

        Catch ex As Exception
            dgvView.CancelEdit()

        End Try

    End Sub

    Private Sub FundBudgetSummaryForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Names the columns whose repeated adjacent values the grid merges; merge mode itself is
        ' switched on in the Load handler.
        dgvView.MergeColumnNames.Add("TYPBH")
        dgvView.MergeColumnNames.Add("TYPNAM")

        ' From here on, a failing statement is skipped and the next one runs, so a missing table
        ' or control does not stop the form from showing.
        On Error Resume Next

        dgvView.DefaultCellStyle.ForeColor = Color.Black
        ' The totals are computed before addCount appends the summary row at the end of this
        ' handler.
        DebitTotalBox.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=0 and PSYSBH=0"), "")
        CreditTotalBox.Text = readValue(DsMain.Tables(myhashTab("MASTTAB").ToString).Compute("sum(DAT02)", "JDBH=1 and PSYSBH=0"), "")

        lbSYSBH.Visible = False

        Button1.Enabled = False
        btnAdd.Enabled = False
        Button2.Enabled = False

        ' chkDat cannot be clicked directly; it is driven only by the period selection in
        ' PeriodComboBox_SelectedIndexChanged.
        chkDat.Enabled = False
        dat1.Enabled = True
        dat2.Enabled = True

        ' The tree and its toggle are hidden and pushed behind the other controls.
        chkHide.Visible = False
        tvData.Visible = False
        tvData.SendToBack()

        ' Appends the totals row to whatever data is loaded when the form first shows.
        addCount()

    End Sub


    Private Sub FundBudgetSummaryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Moves back Today.Day - 1 days to the first of the current month; on the 15th it
        ' subtracts 14 and lands on the 1st.
        dat1.Value = Today.AddDays(-(Today.Day - 1))
        dat2.Value = Today
        ' Both pickers display only the year.
        dat1.CustomFormat = "yyyy"
        dat2.CustomFormat = "yyyy"
        dgvView.isMergeModel = True

        ' Both lists are cleared first so a rerun from oRefresh does not add the entries twice.
        PeriodComboBox.Items.Clear()
        PeriodMirrorComboBox.Items.Clear()

        ExecSQL("select VAL,MEMO from tbsystyp where kind=N'预算账期'", True, pubRead1, True, pubComm1)
        While pubRead1.Read
            ' VAL and MEMO from the same record go in at the same index, keeping the two lists
            ' aligned. PeriodComboBox_SelectedIndexChanged copies the index from one list to the
            ' other and relies on this.
            PeriodComboBox.Items.Add(readValue(pubRead1.GetValue(0), ShowTyp))
            PeriodMirrorComboBox.Items.Add(readValue(pubRead1.GetValue(1), ShowTyp))

        End While

        ' A final entry is added to both lists at the same index, so the alignment still holds.
        PeriodMirrorComboBox.Items.Add(readValue("", ShowTyp))
        PeriodComboBox.Items.Add(readValue("", ShowTyp))


    End Sub

    ''' <summary>
    ''' Builds one summary row from the loaded rows and appends it to the main table.
    ''' </summary>
    Private Sub addCount()

        ' An empty table gets no summary row.
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString).Rows.Count() <= 0 Then Exit Sub

        ' Any column that is missing from the table makes its assignment fail; that assignment is
        ' skipped and the remaining columns are still filled.
        On Error Resume Next

        Dim dRow As DataRow

        dRow = edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).NewRow()

        ' The summary row is marked top-level (PSYSBH 0), unaudited (SHJG 0) with JDBH 0, and
        ' labelled with the sum sign and a total caption.
        dRow("Y") = ""
        dRow("TYPID") = "0"
        dRow("TYPBH") = ""
        dRow("TYPNAM") = "∑"
        dRow("SYSBH") = "0"
        dRow("PSYSBH") = "0"
        dRow("KMBH") = ""
        dRow("KMMC") = "合计:"
        dRow("JDBH") = 0
        dRow("SHJG") = 0

        ' When the unfiltered sum comes back blank, the cell is "0". Otherwise it sums rows that
        ' are top-level, plus child rows whose level isnull(tmp5,0)+1 equals LevelNumeric. AND
        ' binds tighter than OR. With level 2 and rows A (PSYSBH 0, 100), B (PSYSBH 5, tmp5 1, 40)
        ' and C (PSYSBH 5, tmp5 2, 10), the total is 140.
        dRow("DAT02") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT02)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT02)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))

        dRow("DATH") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DATH)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DATH)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("DATT") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DATT)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DATT)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))

        ' The same rule is applied to each of the 28 columns M11 through ME2, one line per column.
        dRow("M11") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M11)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M11)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M12") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M12)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M12)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M21") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M21)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M21)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M22") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M22)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M22)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M31") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M31)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M31)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M32") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M32)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M32)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M41") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M41)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M41)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M42") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M42)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M42)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M51") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M51)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M51)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M52") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M52)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M52)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M61") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M61)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M61)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M62") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M62)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M62)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M71") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M71)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M71)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M72") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M72)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M72)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M81") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M81)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M81)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M82") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M82)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M82)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M91") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M91)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M91)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("M92") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M92)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M92)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MA1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA1)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MA2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA2)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MB1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB1)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MB2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB2)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MC1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC1)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MC2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC2)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MD1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD1)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("MD2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD2)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("ME1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME1)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))
        dRow("ME2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME2)", "(PSYSBH=0 or ((isnull(tmp5,0)+1)=" & LevelNumeric.Value & ") and (PSYSBH>0))"), ""))

        edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Add(dRow)
        ' AcceptChanges marks the appended row Unchanged, so the adapter's Update in oSavData does
        ' not send it to the database.
        dRow.AcceptChanges()

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Here the search buttons and the Enter key only append the summary row.
        addCount()
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        addCount()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then addCount()
    End Sub

    Private Sub dgvView_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting

        ' Grids with fewer than two rows are not styled.
        If dgvView.Rows.Count < 2 Then Exit Sub

        If (dgvView.Rows(e.RowIndex).Cells("SHJG") IsNot Nothing) And (dgvView.Rows(e.RowIndex).Cells("PSYSBH") IsNot Nothing) Then

            ' Child rows (PSYSBH above 0) are shaded khaki and locked. A top-level row is locked
            ' when SHJG reads True. This handler never clears ReadOnly once it is set.
            If dgvView.Rows(e.RowIndex).Cells("PSYSBH").Value > 0 Then
                e.CellStyle.BackColor = Color.Khaki
                dgvView.Rows(e.RowIndex).ReadOnly = True
            Else
                If CType(dgvView.Rows(e.RowIndex).Cells("SHJG").Value, Boolean) Then
                    dgvView.Rows(e.RowIndex).ReadOnly = True
                End If
            End If

        End If

    End Sub

    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click

        tvData.Visible = chkHide.Checked

    End Sub

    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect

        ' Without a selected node there is nothing to filter by.
        If tvData.SelectedNode Is Nothing Then Exit Sub
        Dim i As Integer
        Dim xDigLen As String
        Dim xCodSql As String

        ' A leaf gives 0. A node with children gives the level of its last child minus its own
        ' level, so a node with direct children gives 1. Only values up to 1 go on to run the
        ' query.
        If tvData.SelectedNode.GetNodeCount(True) <= 0 Then
            i = 0
        Else
            If tvData.SelectedNode.LastNode IsNot Nothing Then
                i = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level
            Else
                i = 2
            End If
        End If
        If i <= 1 Then
            xDigLen = ParseBH(tvData.SelectedNode.Tag, True)
            ' Matches rows whose typid is the node's number, or whose type has that number as its
            ' preid in tbyskind. In both places the number is appended after a literal 0.
            xCodSql = "( (typid=0" & xDigLen & ") or (typid in ( select sysid from tbyskind where preid=0" & xDigLen & ")) )"


            ' Rebuilds the select list, filters and order from the current control values before
            ' composing the SQL.
            If oInitData() Then

                pubStrTmp2 = " where " & xCodSql

                pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB")

                pubStrTmp2 += returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
                pubStrTmp2 += returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
                ' The tree clause and all filters are moved into a subquery on SEARCHTABNAM. Rows
                ' from MGRDTAB are kept when their MASTKEY column, or sysbh when MASTKEY is blank,
                ' appears in that subquery's CODENAM column.
                pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"

                edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord

                ' The table is cleared first so the fill replaces the old rows instead of merging
                ' with them.
                edtForm.Mainds.Tables.Item(myhashTab("MASTTAB")).Clear()

                ' When ISBILL is "T", the table stays empty and no summary row is added.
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

    Private Sub PeriodComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodComboBox.SelectedIndexChanged
        ' Keeps the mirror list on the same index, so the MEMO paired with the chosen VAL is what
        ' oInitData compares with HSWB.
        PeriodMirrorComboBox.SelectedIndex = PeriodComboBox.SelectedIndex
        ' A non-blank period checks chkDat, which turns on the HSWB filter in oInitData.
        chkDat.Checked = PeriodComboBox.Text.Trim <> ""
        chkDat_Click(chkDat, e)
    End Sub

    Private Sub chkDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDat.Click
    End Sub

    Private Sub AmountTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AmountTextBox.KeyPress

        ' Only one "." and one "-" are accepted. For example, with "12.5" already typed, another
        ' "." is rejected. A "-" can be typed at any position.
        If (e.KeyChar.ToString.Trim = ".") And (CType(sender, TextBox).Text.IndexOf(".") >= 0) Then
            e.Handled = True
        ElseIf (e.KeyChar.ToString.Trim = "-") And (CType(sender, TextBox).Text.IndexOf("-") >= 0) Then
            e.Handled = True
        Else

            ' Digits, ".", "-" and backspace pass through. Every other key, including a space
            ' (which trims to an empty string), is swallowed.
            If (IsNumeric(e.KeyChar) = True) Or (e.KeyChar.ToString.Trim = ".") Or (e.KeyChar = vbBack) Or (e.KeyChar.ToString.Trim = "-") Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If

    End Sub

End Class
