' Shows a budget-status report grid and lets the user narrow it by a department or subject tree, a
' period range, a keyword, an amount comparison and a scope. oInitData turns the filter controls
' into edtForm.Buildwhe and picks the source view in myhashTab("MGRDTAB"). tvData_AfterSelect adds
' the selected node's condition, builds the SELECT on edtForm.MainAdpt, refills the MASTTAB table
' and calls addCount to append a total row. The Load, PeriodBox and chkDat handlers keep the
' period controls in the state oInitData reads. btnCount and udDept run separate summary and
' department-hierarchy SQL through the shared sysUtils command objects and strings.
Imports MicoLibrary
Imports MicoLibrary.sysUtils
Public Class BudgetStatusForm
    Inherits ufrmRepOne

#Region "按钮处理"

#Region "新"
    ''' <summary>
    ''' Sets up edtForm and then rebuilds Buildwhe from scratch. It starts from "(1=1)" so every
    ''' later clause can be joined with " and (...)" whether or not earlier ones were added. It also
    ''' sets myhashTab("MGRDTAB") and Buildord, and it always returns True.
    ''' </summary>
    Friend Overrides Function oInitData() As Boolean
        With Me.edtForm
            .FormKind = 1
            .MultiChkBox = False
            .PrintRepName = "repYsall"
            .MainAdpt = adtMain
            .Mainds = DsMain
            .Mainsel = "*"
        End With
        ' strxx holds one clause at a time and is reset between clauses, so a clause that is not
        ' built leaves nothing behind.
        Dim strxx As String = ""
        Dim strBBY, strTMP As String
        With Me.edtForm
            .Buildwhe = "(1=1)"
            ' The keyword becomes an OR across whichever of the ZD1..ZD5 entries name a column; a
            ' blank entry contributes nothing.
            If Me.TextBox1.Text.Trim <> "" Then
                strxx = ""
                strxx &= returnStr(myhashTab("ZD1").ToString.Trim <> "", " or (" & myhashTab("ZD1").ToString.Trim & " like N" & AddYh("%" & Me.TextBox1.Text.Trim & "%", 3) & ")", "")
                strxx &= returnStr(myhashTab("ZD2").ToString.Trim <> "", " or (" & myhashTab("ZD2").ToString.Trim & " like N" & AddYh("%" & Me.TextBox1.Text.Trim & "%", 3) & ")", "")
                strxx &= returnStr(myhashTab("ZD3").ToString.Trim <> "", " or (" & myhashTab("ZD3").ToString.Trim & " like N" & AddYh("%" & Me.TextBox1.Text.Trim & "%", 3) & ")", "")
                strxx &= returnStr(myhashTab("ZD4").ToString.Trim <> "", " or (" & myhashTab("ZD4").ToString.Trim & " like N" & AddYh("%" & Me.TextBox1.Text.Trim & "%", 3) & ")", "")
                strxx &= returnStr(myhashTab("ZD5").ToString.Trim <> "", " or (" & myhashTab("ZD5").ToString.Trim & " like N" & AddYh("%" & Me.TextBox1.Text.Trim & "%", 3) & ")", "")
                If strxx.Trim <> "" Then
                    ' Each piece starts with " or (", so dropping the first three characters
                    ' removes the leading " or". For example, " or (A like ...) or (B like ...)"
                    ' becomes " (A like ...) or (B like ...)".
                    strxx = strxx.Substring(3, strxx.Length - 3)
                End If
            End If
            ' Adds the keyword clause only when at least one ZD column produced a term.
            .Buildwhe = .Buildwhe & returnStr(strxx.Trim = "", "", " and (" & strxx & ")")
            strxx = ""
            ' Builds the period start. For kind "Y" the month is padded to two digits (Num1 = 3
            ' gives "03", 12 stays "12"); for kind "J" the quarter number is used as is. dat1
            ' shows only the year (CustomFormat "yyyy"), so the result is the year text followed
            ' by that suffix.
            strTMP = IIf(PeriodKindBox.Text = "Y" And Num1.Visible = True, IIf(Num1.Value.ToString.Length = 2, Num1.Value.ToString, "0" & Num1.Value.ToString), "")
            strTMP = IIf(PeriodKindBox.Text = "J" And Num1.Visible = True, Num1.Value.ToString, strTMP)
            ' When Num1 is hidden, the start is the year text alone. The later Replace strips any
            ' spaces left from the formatting.
            strTMP = dat1.Text & IIf(Num1.Visible = True, strTMP, "")
            strTMP = strTMP.Replace(" ", "")
            ' Builds the period end from dat2 and Num2 with the same rules as the start.
            strBBY = IIf(PeriodKindBox.Text = "Y" And Num2.Visible = True, IIf(Num2.Value.ToString.Length = 2, Num2.Value.ToString, "0" & Num2.Value.ToString), "")
            strBBY = IIf(PeriodKindBox.Text = "J" And Num2.Visible = True, Num2.Value.ToString, strBBY)
            strBBY = dat2.Text & IIf(Num2.Visible = True, strBBY, "")
            strBBY = strBBY.Replace(" ", "")
            ' The period clause needs chkDat checked, a period kind chosen and a MASTDAT column
            ' name. It is an inclusive between on that column plus a match of HSWB against the
            ' kind letter.
            If chkDat.Checked = True And PeriodKindBox.Text <> "" And myhashTab("MASTDAT").ToString <> "" Then
                strxx = "(" & myhashTab("MASTDAT").ToString.Trim & " between " & AddYh(strTMP, 3) & " and "
                strxx = strxx & AddYh(strBBY, 3) & ")" & IIf(PeriodKindBox.Text = "", "", " and (HSWB=" & AddYh(PeriodKindBox.Text, 3) & ")")
            End If
            .Buildwhe = .Buildwhe & returnStr(strxx.Trim = "", "", " and (" & strxx & ")")

            ' Compares DAT02 with nulls read as 0. Val keeps the leading numeric part of the text,
            ' and the invariant culture always writes "." as the decimal point. For example,
            ' operator ">" with "1500.5" gives "(isnull(DAT02,0)>1500.5)". A blank operator or
            ' value adds nothing.
            strxx = IIf(CompareOperatorBox.Text = "" Or CompareValueBox.Text = "", "", "(isnull(DAT02,0)" & CompareOperatorBox.Text & Val(CompareValueBox.Text).ToString(Globalization.CultureInfo.InvariantCulture) & ")")
            .Buildwhe = .Buildwhe & returnStr(strxx.Trim = "", "", " and (" & strxx & ")")
            ' The scope filter is used only when udDept is empty or 0. ScopeBox index 1 keeps
            ' isqmth = 1, index 2 keeps isqmth 0 or null, and index 0 adds no filter; the order of
            ' the three items is set in the Shown handler.
            If readValue(udDept.Value, "") = "" Or udDept.Value = 0 Then
                If ScopeBox.SelectedIndex = 1 Then
                    strxx = "(isnull(isqmth,0)=1)"
                ElseIf ScopeBox.SelectedIndex = 2 Then
                    strxx = "(isnull(isqmth,0)=0)"
                Else
                    strxx = ""
                End If
                .Buildwhe = .Buildwhe & returnStr(strxx.Trim = "", "", " and (" & strxx & ")")
            End If
            ' udDept values 1 to 5 select the view with that digit appended; any other value
            ' selects the base view. tvData_AfterSelect reads this entry when it builds the FROM
            ' clause.
            If udDept.Value = 1 Then
                myhashTab("MGRDTAB") = "vtbyssysxmyebY1"
            ElseIf udDept.Value = 2 Then
                myhashTab("MGRDTAB") = "vtbyssysxmyebY2"
            ElseIf udDept.Value = 3 Then
                myhashTab("MGRDTAB") = "vtbyssysxmyebY3"
            ElseIf udDept.Value = 4 Then
                myhashTab("MGRDTAB") = "vtbyssysxmyebY4"
            ElseIf udDept.Value = 5 Then
                myhashTab("MGRDTAB") = "vtbyssysxmyebY5"
            Else
                myhashTab("MGRDTAB") = "vtbyssysxmyebY"
            End If
            ' The ORDERPX text is stored as is and later appended after the WHERE clause.
            .Buildord = myhashTab("ORDERPX")
        End With
        Return True

    End Function

    ''' <summary>
    ''' Refresh reruns the Load handler. That resets both dates to today and reloads the period
    ''' lists; it does not re-query the grid.
    ''' </summary>
    Friend Overrides Function oRefresh() As Boolean
        BudgetStatusForm_Load(Nothing, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Assigns the two report layouts and their titles, passed through readValue with ShowTyp,
    ''' before the base print runs. If no report name was chosen, "repYsall" is used. The three
    ''' pubShareHash entries are header values: the company name read from tbsystyp, the current
    ''' employee name and a fixed label.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        Me.edtForm.repNam1 = "repYsall"
        Me.edtForm.repfileNam1 = sysUtils.readValue("预算执行状况管控表(格式一)", ShowTyp)
        Me.edtForm.repNam2 = "repYsall1"
        Me.edtForm.repfileNam2 = sysUtils.readValue("预算执行状况对比表(格式二)", ShowTyp)
        MyBase.oPrtData(10)
        Me.edtForm.PrintRepName = IIf(Me.edtForm.PrintRepName.Trim = "", "repYsall", Me.edtForm.PrintRepName.Trim)

        pubStrTmp3 = ""
        pubShareHash("prtp1") = sysUtils.readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash("prtp2") = pubEmpNam
        pubShareHash("prtp3") = sysUtils.readValue("受控", ShowTyp)
        Return True
    End Function
#End Region
#Region "删、存、审、反"
    ''' <summary>
    ''' Deleting rows is not supported on this report, so this always returns False.
    ''' </summary>
    Friend Overrides Function oDelData() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Writes pending MASTTAB edits back through the main adapter. With ContinueUpdateOnError off,
    ''' the first row that fails raises an exception and stops the update. An empty table is
    ''' skipped.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        If Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Count > 0 Then
            Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).GetChanges()
            Me.edtForm.MainAdpt.ContinueUpdateOnError = False
            Me.edtForm.MainAdpt.Update(Me.edtForm.Mainds, myhashTab("MASTTAB").ToString.Trim)
        End If
        Return True
    End Function

#End Region
#End Region
    ''' <summary>
    ''' Keeps the mirror columns in step: DAT01 is copied to DAT03, DAT02 to DAT04 and DAT05 to
    ''' DAT06, and a blank DAT01 or DAT02 puts "0" in its mirror. Any exception, such as a cell
    ''' whose Value is Nothing, cancels the current edit.
    ''' </summary>
    Private Sub dgvView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try
            If Me.dgvView.Columns(e.ColumnIndex).Name = "DAT01" Or Me.dgvView.Columns(e.ColumnIndex).Name = "DAT02" Or Me.dgvView.Columns(e.ColumnIndex).Name = "DAT05" Then
                If Me.dgvView.Rows(e.RowIndex).Cells("DAT01").Value.ToString.Trim = "" Then
                    Me.dgvView.Rows(e.RowIndex).Cells("DAT03").Value = "0"
                Else
                    Me.dgvView.Rows(e.RowIndex).Cells("DAT03").Value = Me.dgvView.Rows(e.RowIndex).Cells("DAT01").Value
                End If
                If Me.dgvView.Rows(e.RowIndex).Cells("DAT02").Value.ToString.Trim = "" Then
                    Me.dgvView.Rows(e.RowIndex).Cells("DAT04").Value = "0"
                Else
                    Me.dgvView.Rows(e.RowIndex).Cells("DAT04").Value = Me.dgvView.Rows(e.RowIndex).Cells("DAT02").Value
                End If
                ' A blank DAT05 is set to "0" in place. That assignment raises CellValueChanged
                ' again for DAT05, and the second pass copies the "0" into DAT06.
                If Me.dgvView.Rows(e.RowIndex).Cells("DAT05").Value.ToString.Trim = "" Then
                    Me.dgvView.Rows(e.RowIndex).Cells("DAT05").Value = "0"
                Else
                    Me.dgvView.Rows(e.RowIndex).Cells("DAT06").Value = Me.dgvView.Rows(e.RowIndex).Cells("DAT05").Value
                End If
            End If
        Catch ex As Exception
            dgvView.CancelEdit()
        End Try


    End Sub


    ''' <summary>
    ''' Runs once the form is visible. It loads the department tree, fills ScopeBox in the index
    ''' order oInitData expects, sets the merged columns, disables the edit buttons and appends the
    ''' total row.
    ''' </summary>
    Private Sub BudgetStatusForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ReadNode(Me.tvData.Nodes, 0, "vdepartments", "")
        If Me.tvData.GetNodeCount(True) > 0 Then
            ReadChild(Me.tvData.Nodes, 0, "vdepartments")
            If Not Me.tvData.TopNode Is Nothing Then
                Me.tvData.TopNode.Expand()
            End If
        End If


        myhashTab("ISPCLICK") = "F"
        Me.ScopeBox.Items.Add(sysUtils.readValue("全部", ShowTyp))
        Me.ScopeBox.Items.Add(sysUtils.readValue("部门预算", ShowTyp))
        Me.ScopeBox.Items.Add(sysUtils.readValue("个体预算", ShowTyp))
        ' Index 0 means no scope filter in oInitData.
        Me.ScopeBox.SelectedIndex = 0
        Me.dgvView.MergeColumnNames.Add("EXP1")
        Me.dgvView.MergeColumnNames.Add("EXP2")
        Me.dgvView.MergeColumnNames.Add("KMMC")

        Me.lbSYSBH.Visible = False
        Me.Button1.Enabled = False
        btnAdd.Enabled = False
        Me.Button2.Enabled = False
        ' chkDat is never enabled for the user here; its checked state is driven by
        ' PeriodBox_SelectedIndexChanged.
        Me.chkDat.Enabled = False
        ' From here to the end of the handler, any runtime error is skipped and the next statement
        ' runs.
        On Error Resume Next
        dgvView.DefaultCellStyle.ForeColor = Color.Black

        Me.lbSYSBH.Visible = False
        Me.SubjectRadio.Visible = True
        Me.DepartmentRadio.Visible = True
        ' The month or quarter spinners stay hidden until a period kind with more than one step is
        ' chosen.
        Me.Num1.Visible = False
        Me.Num2.Visible = False

        pnlTree.SendToBack()
        Panel2.SendToBack()
        addCount()


    End Sub


    ''' <summary>
    ''' Resets the filter inputs. The "yyyy" format makes dat1.Text and dat2.Text the year alone,
    ''' which oInitData concatenates with the month or quarter suffix.
    ''' </summary>
    Private Sub BudgetStatusForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.dat1.Value = Date.Today
        Me.dat2.Value = Date.Today
        ''期间年度年月
        Me.dat1.CustomFormat = "yyyy"
        Me.dat2.CustomFormat = "yyyy"
        ' Adds the blank operator only once, so running Load again from oRefresh does not add
        ' duplicates.
        If Not Me.CompareOperatorBox.Items.Contains("") Then Me.CompareOperatorBox.Items.Add("")
        Me.dgvView.isMergeModel = True '合并列
        ' Both lists are cleared before they are refilled, so oRefresh does not duplicate their
        ' items.
        Me.PeriodBox.Items.Clear()
        Me.PeriodKindBox.Items.Clear()
        ' Each tbsystyp row adds VAL to PeriodBox and MEMO to PeriodKindBox, so the same index
        ' pairs a period with its kind letter. PeriodBox_SelectedIndexChanged relies on this
        ' pairing.
        sysUtils.ExecSQL("select VAL,MEMO from tbsystyp where kind=N'预算账期'", True, pubRead1, True, pubComm1)
        While pubRead1.Read
            Me.PeriodBox.Items.Add(sysUtils.readValue(pubRead1.GetValue(0), ShowTyp))
            Me.PeriodKindBox.Items.Add(sysUtils.readValue(pubRead1.GetValue(1), ShowTyp))
        End While
        ' A blank item is added to each list so they stay aligned and the user can choose no
        ' period.
        Me.PeriodKindBox.Items.Add(sysUtils.readValue("", ShowTyp))
        Me.PeriodBox.Items.Add(sysUtils.readValue("", ShowTyp))
    End Sub

    ''' <summary>
    ''' Appends a total row to MASTTAB. Text columns get placeholders, KMBH gets "∑", and each
    ''' amount column gets the sum of that column over the rows already in the table. An empty table
    ''' is left without a total.
    ''' </summary>
    Private Sub addCount()
        If Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString).Rows.Count <= 0 Then Exit Sub
        ' An assignment that fails, for example on a column the view lacks, is skipped and the
        ' rest of the row is still filled.
        On Error Resume Next
        Dim drTmp As DataRow = Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).NewRow
        drTmp("EXP1") = sysUtils.readValue("合计", ShowTyp)
        drTmp("EXP2") = " "
        drTmp("TYPID") = 0
        drTmp("EXP3") = 0
        drTmp("SYSBH") = 0
        drTmp("PSYSBH") = 0
        drTmp("EXP3") = 0
        drTmp("KMBH") = "∑"
        drTmp("KMMC") = ""
        drTmp("DWRATE") = "0"
        drTmp("DWRATE1") = ""
        drTmp("ISQMTH") = 0
        drTmp("MEMO") = ""
        drTmp("TYPBH") = ""
        drTmp("TYPNAM") = ""
        drTmp("JDBH") = 1
        drTmp("TMP5") = 0
        drTmp("SHJG") = 0
        drTmp("HSWB") = ""

        ' The sum uses DataTable.Compute. When every value is null, the sum comes back empty
        ' through readValue and the total is "0". For example, DAT02 values 100, 250 and null give
        ' 350.
        drTmp("DAT02") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT02)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT02)", ""), ""))
        drTmp("DAT11") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT11)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT11)", ""), ""))
        drTmp("DAT12") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT12)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT12)", ""), ""))
        drTmp("DAT92") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT92)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT92)", ""), ""))
        drTmp("DAT01") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT01)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT01)", ""), ""))
        drTmp("DAT13") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT13)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT13)", ""), ""))
        drTmp("DAT14") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT14)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT14)", ""), ""))
        drTmp("DAT91") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT91)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT91)", ""), ""))
        drTmp("DAT05") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT05)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT05)", ""), ""))
        drTmp("DAT15") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT15)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT15)", ""), ""))
        drTmp("DAT16") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT16)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT16)", ""), ""))
        drTmp("DAT93") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT93)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT93)", ""), ""))
        drTmp("DAT03") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT03)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT03)", ""), ""))
        drTmp("DAT04") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT04)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT04)", ""), ""))
        drTmp("DAT06") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT06)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT06)", ""), ""))
        drTmp("WGZJE") = IIf(sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(WGZJE)", ""), "") = "", "0", sysUtils.readValue(Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(WGZJE)", ""), ""))
        Me.edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Add(drTmp)
        ' AcceptChanges marks the total row as unchanged, so the adapter Update in oSavData does
        ' not try to insert it.
        drTmp.AcceptChanges()

    End Sub


    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        addCount()
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        addCount()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the keyword box appends the total row the same way the find and advance
    ''' buttons do.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            addCount()
        End If
    End Sub

    ''' <summary>
    ''' Colours a cell pink when the row's DAT12 is greater than DAT02 plus DAT11. For example, 1000
    ''' + 200 against 1300 is highlighted, but against 1200 it is not, because the test is strict.
    ''' Non-numeric text counts as 0 through Val. Every formatted cell of that row gets the colour,
    ''' and grids with fewer than two rows are skipped.
    ''' </summary>
    Private Sub dgvView_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        If dgvView.Rows.Count < 2 Then Exit Sub
        If Not (dgvView.Rows(e.RowIndex).Cells("DAT02") Is Nothing) And Not (dgvView.Rows(e.RowIndex).Cells("DAT11") Is Nothing) And Not (dgvView.Rows(e.RowIndex).Cells("DAT12") Is Nothing) Then
            If Val(dgvView.Rows(e.RowIndex).Cells("DAT12").Value.ToString) > (Val(dgvView.Rows(e.RowIndex).Cells("DAT02").Value.ToString) + Val(dgvView.Rows(e.RowIndex).Cells("DAT11").Value.ToString)) Then
                e.CellStyle.BackColor = Color.Pink
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tree panel is shown while chkHide is checked.
    ''' </summary>
    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click
        Me.pnlTree.Visible = Me.chkHide.Checked
    End Sub

    ''' <summary>
    ''' Runs the query for the selected tree node. The node's condition, the edtForm limit and the
    ''' Buildwhe filters become the inner WHERE of a key subquery, the MASTTAB table is refilled and
    ''' the total row is appended.
    ''' </summary>
    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        Dim lev As Integer '层
        Dim intTmp As Integer
        Dim strTmp, strLevel, strTmp2 As String
        If Not tvData.SelectedNode Is Nothing Then
            ' A leaf gets lev 0. A node with children gets the level gap to its last child; only
            ' lev values up to 1 go on to query.
            If tvData.SelectedNode.GetNodeCount(True) <= 0 Then lev = 0 Else If Not tvData.SelectedNode.LastNode Is Nothing Then lev = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level Else lev = 2
            If lev <= 1 Then
                ' Node text must contain "]". The text between the first character and that
                ' bracket is taken, so "[D01] Sales" gives "D01"; text without "]" makes Substring
                ' throw.
                intTmp = tvData.SelectedNode.Text.IndexOf("]")
                strTmp = tvData.SelectedNode.Text.Substring(1, intTmp - 1).Trim
                ' The "0" prefixed to strLevel in the clauses below keeps the SQL valid when the
                ' code is blank. For example, "=0" & "12" gives "=012", which compares as 12,
                ' while a blank code gives "=0".
                strLevel = sysUtils.readValue(ParseBH(tvData.SelectedNode.Tag, True), "")
                '部门与科目状况控管查询可选择部门或科目，树为部门树或一级分类树

                If DepartmentRadio.Checked = True Then
                    ' In department mode a code of "0" means no restriction. Otherwise rows match
                    ' on typid when isqmth is 0 or null, or on dat07n when isqmth is 1.
                    strTmp2 = IIf(strLevel = "0", "(1=1)", "( (( (typid=0" & strLevel & ") ) and (isnull(isqmth,0)=0)) or ((isnull(dat07n,0)=0" & strLevel & ") and (isnull(isqmth,0)=1)) )")
                Else
                    ' In subject mode a top-level node keeps rows whose exp3 is a subject in that
                    ' category. A second-level node keeps rows with that exp3 only, and any deeper
                    ' node matches nothing because of (1=2).
                    If tvData.SelectedNode.Level = 0 Then
                        strTmp2 = "(isnull(exp3,0) in (select sysbh from tbyssyskm where typid=0" & strLevel & "))"
                    ElseIf tvData.SelectedNode.Level = 1 Then
                        strTmp2 = "(isnull(exp3,0)=0" & strLevel & ")"
                    Else
                        strTmp2 = "(1=2)"
                    End If
                End If


                ' oInitData rebuilds Buildwhe and MGRDTAB first. In department mode the view is
                ' then forced back to the base view, so the udDept choice only changes the source
                ' in subject mode.
                If oInitData() = True Then
                    If DepartmentRadio.Checked = True Then

                        myhashTab("MGRDTAB") = "vtbyssysxmyebY"


                    End If

                    sysUtils.pubStrTmp2 = " where " & strTmp2
                    sysUtils.pubStrTmp1 = "select " & returnStr(Me.edtForm.Mainsel.Trim = "", "*", Me.edtForm.Mainsel.Trim) & " from "
                    sysUtils.pubStrTmp1 = sysUtils.pubStrTmp1 & myhashTab("MGRDTAB")
                    sysUtils.pubStrTmp2 = sysUtils.pubStrTmp2 & returnStr(Me.edtForm.Limitwhe = "", "", " and (" & Me.edtForm.Limitwhe & ")")
                    sysUtils.pubStrTmp2 = sysUtils.pubStrTmp2 & returnStr(Me.edtForm.Buildwhe.Trim = "", "", " and (" & Me.edtForm.Buildwhe.Trim & ")")

                    ' The outer query becomes: select the columns from MGRDTAB where the key
                    ' (MASTKEY, or sysbh when that is blank) is in the CODENAM values from
                    ' SEARCHTABNAM that pass the combined filter. Buildord is then appended.
                    sysUtils.pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & sysUtils.pubStrTmp2 & ")"
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = sysUtils.pubStrTmp1 & sysUtils.pubStrTmp2 & Me.edtForm.Buildord

                    ' The placeholders are replaced as plain text with the current user and
                    ' department values. Replace is case-sensitive, so both the "@EmpNo" and the
                    ' "@EmpNO" spellings are handled.
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = Me.edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNo", sysUtils.pubEmpNo)
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = Me.edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNO", sysUtils.pubEmpNo)
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = Me.edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNam", sysUtils.pubEmpNam)
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = Me.edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNo", sysUtils.pubDepNo)
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = Me.edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNam", sysUtils.pubDepNam)
                    Me.edtForm.MainAdpt.SelectCommand.CommandText = Me.edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepId", sysUtils.pubDepId)

                    ' The old rows are cleared even when ISBILL is "T"; in that case no fill runs
                    ' and no total row is added.
                    Me.edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
                    If myhashTab("ISBILL") <> "T" Then
                        Me.edtForm.MainAdpt.Fill(Me.edtForm.Mainds, myhashTab("MASTTAB"))
                        addCount()
                    End If
                    If chkFormat.Checked Then
                        Me.dgvView.AutoResizeRows()
                        Me.dgvView.AutoResizeColumns()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps PeriodKindBox on the same index as PeriodBox, relying on the parallel lists filled in
    ''' Load. Kind "J" allows 1 to 4, "Y" allows 1 to 12, and anything else collapses to 1, which
    ''' hides the spinners. Lowering Maximum below the current Value pulls the NumericUpDown value
    ''' down to the new maximum.
    ''' </summary>
    Private Sub PeriodBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodBox.SelectedIndexChanged
        Me.PeriodKindBox.SelectedIndex = Me.PeriodBox.SelectedIndex
        If Me.PeriodKindBox.Text = "J" Then
            Me.Num1.Maximum = 4
            Me.Num2.Maximum = 4
        ElseIf Me.PeriodKindBox.Text = "Y" Then
            Me.Num1.Maximum = 12
            Me.Num2.Maximum = 12
        Else
            Me.Num1.Maximum = 1
            Me.Num2.Maximum = 1
        End If
        Me.Num1.Visible = Me.Num1.Maximum > 1
        Me.Num2.Visible = Me.Num2.Maximum > 1
        ' A non-blank period turns the date filter on, and a blank one turns it off. chkDat_Click
        ' is then called directly, because setting Checked from code does not raise Click.
        Me.chkDat.Checked = Me.PeriodBox.Text.Trim <> ""
        dat1.Enabled = Me.chkDat.Checked
        dat2.Enabled = Me.chkDat.Checked
        chkDat_Click(chkDat, e)
    End Sub


    ''' <summary>
    ''' Unchecking the date filter collapses both spinners to a maximum of 1 and hides them, so
    ''' oInitData uses the year alone. Checking it restores the range for the current kind.
    ''' </summary>
    Private Sub chkDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDat.Click
        Me.Num1.Enabled = Me.chkDat.Checked
        Me.Num2.Enabled = Me.chkDat.Checked
        If Not Me.chkDat.Checked Then
            Me.Num1.Maximum = 1
            Me.Num2.Maximum = 1
        Else
            If Me.PeriodKindBox.Text = "J" Then
                Me.Num1.Maximum = 4
                Me.Num2.Maximum = 4
            ElseIf Me.PeriodKindBox.Text = "Y" Then
                Me.Num1.Maximum = 12
                Me.Num2.Maximum = 12
            Else
                Me.Num1.Maximum = 1
                Me.Num2.Maximum = 1
            End If
        End If
        Me.Num1.Visible = Me.Num1.Maximum > 1
        Me.Num2.Visible = Me.Num2.Maximum > 1
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. It shows the tree panel and rebuilds the tree, as
    ''' departments from vdepartments or as subject categories from vtbyskind. The category list is
    ''' limited to categories that have subjects in tbyssyskm.
    ''' </summary>
    Private Sub DepartmentRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectRadio.Click, DepartmentRadio.Click
        Me.chkHide.Checked = True
        chkHide_Click(chkHide, e)
        Me.tvData.Nodes.Clear()
        If Me.DepartmentRadio.Checked Then
            ReadNode(Me.tvData.Nodes, 0, "vdepartments", "")
            If Me.tvData.GetNodeCount(True) > 0 Then
                ReadChild(Me.tvData.Nodes, 0, "vdepartments")
            End If
            If Not Me.tvData.TopNode Is Nothing Then
                Me.tvData.TopNode.Expand()
            End If
        Else
            ReadNode(Me.tvData.Nodes, 0, "vtbyskind", "((sysbh in (select typid from tbyssyskm)))")
            For Each tn As TreeNode In Me.tvData.Nodes
                tn.ImageIndex = 0
                ' Each category's code is parsed from its Tag, and a blank code becomes "-1"
                ' before its children are read from vtbyskind_.
                Dim strxx As String = sysUtils.readValue(ParseBH(tn.Tag, True), "")
                strxx = IIf(strxx = "", "-1", strxx)
                ReadChild(Me.tvData.Nodes, strxx, "vtbyskind_")
            Next
            If Not Me.tvData.TopNode Is Nothing Then
                Me.tvData.TopNode.Expand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a grouped summary built from the last search condition in Lastwhe. That condition is
    ''' dropped when it is Nothing or contains "—" after its first character; otherwise it is also
    ''' kept in pubStrTmp1.
    ''' </summary>
    Private Sub btnCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCount.Click
        sysUtils.pubStrTmp2 = Me.edtForm.Lastwhe
        If sysUtils.pubStrTmp2 Is Nothing Then
            sysUtils.pubStrTmp2 = ""
            sysUtils.pubStrTmp1 = ""
        Else
            If sysUtils.readValue(sysUtils.pubStrTmp2, "").IndexOf("—") > 0 Then
                sysUtils.pubStrTmp2 = ""
                sysUtils.pubStrTmp1 = ""
            Else
                sysUtils.pubStrTmp1 = sysUtils.pubStrTmp2
            End If
        End If
        Dim strA1, strA2 As String
        strA1 = "select sysbh from vTbyssysxmyebY " & sysUtils.pubStrTmp2
        ' Sums each amount column with nulls read as 0. Rows are joined to tbyssyskm on exp3 and
        ' grouped by the subject's px1 and KMMC; the first column looks up the subject name for
        ' px1.
        strA2 = "select isnull((select kmmc from tbyssyskm where sysbh=b.px1),'') KM,a.KMMC,"
        strA2 = strA2 & "sum(isnull(a.DAT01,0)) DAT01,sum(isnull(a.DAT02,0)) DAT02,sum(isnull(a.DAT05,0)) DAT05,"
        strA2 = strA2 & "sum(isnull(a.DAT11,0)) DAT11,sum(isnull(a.DAT12,0)) DAT12,sum(isnull(a.DAT13,0)) DAT13,"
        strA2 = strA2 & "sum(isnull(a.DAT14,0)) DAT14,sum(isnull(a.DAT15,0)) DAT15,sum(isnull(a.DAT16,0)) DAT16,"
        strA2 = strA2 & "sum(isnull(a.DAT91,0)) DAT91,sum(isnull(a.DAT92,0)) DAT92,sum(isnull(a.DAT93,0)) DAT93,"
        strA2 = strA2 & "sum(isnull(a.WGZJE,0)) WGZJE from vTbyssysxmyebY a "
        strA2 = strA2 & "inner join tbyssyskm b on isnull(a.exp3,0)=isnull(b.sysbh,0) "
        strA2 = strA2 & "where (a.sysbh in (" & strA1 & ")) "
        ' Unless pubEmpTrant is "1", only rows whose KMMC or TYPNAM equals the user's department
        ' name are kept. Single quotes in that name are doubled before it is placed inside N'...'.
        If pubEmpTrant <> "1" Then
            Dim strDep As String = Replace(pubDepNam, "'", "''")
            strA2 = strA2 & " and ((a.KMMC=N'" & strDep & "') or (isnull(a.TYPNAM,N'')=N'" & strDep & "')) "
        End If
        strA2 = strA2 & "group by b.px1,a.KMMC "
        strA2 = strA2 & "order by b.px1,a.KMMC"

        ' The finished SQL is left in sysUtils.pubStrTmp2 just before ufrmYsgroup is shown modally
        ' and then disposed.
        sysUtils.pubStrTmp2 = strA2
        Dim Frm As New ufrmYsgroup
        Frm.ShowDialog()
        Frm.Dispose()
    End Sub

    ''' <summary>
    ''' Typing is limited to digits, backspace, one "." and one "-". A second "." or "-" is
    ''' rejected, but a single "-" may be typed at any position.
    ''' </summary>
    Private Sub CompareValueBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CompareValueBox.KeyPress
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

    ''' <summary>
    ''' Handles both Click and ValueChanged on udDept. It rebuilds tbysdept only when TBCWPARAM
    ''' yields a non-empty NAMSTR, which the query allows only if some tbysdept row has ISUP = 1 or
    ''' the table is empty.
    ''' </summary>
    Private Sub udDept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles udDept.Click, udDept.ValueChanged
        Dim strTmp As String = ""
        strTmp = sysUtils.readValue(sysUtils.getFieldValue("TBCWPARAM", "NAMSTR", " where exists(select ITEMID from tbysdept where isnull(ISUP,0)=1) or (not exists(select ITEMID from tbysdept))"), "")

        If strTmp <> "" Then
            ' First wipes tbysdept and inserts one self row per department (SYSID = SUBID) with
            ' its 部門級別 level.
            strTmp = "delete from tbysdept"
            strTmp = strTmp & ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select SYSID A,SYSID B,"
            strTmp = strTmp & "isnull(部門級別,0) LEV,0,0,0,0,0,0,0,0 from departments"

            sysUtils.ExecSQL(strTmp, False, pubRead2, True, pubComm2)

            strTmp = "select SYSID,SUBID,LEV,ISUP from tbysdept"
            pubComm2.CommandText = strTmp
            ' adtMain's SelectCommand is swapped to pubComm2 to load the self rows into DsMain
            ' "tbDept", then put back. oInitData and tvData_AfterSelect use the same adapter, so
            ' it must be restored.
            Dim otmpComm As OleDb.OleDbCommand = Me.adtMain.SelectCommand
            Me.adtMain.SelectCommand = pubComm2


            If Not Me.DsMain.Tables("tbDept") Is Nothing Then DsMain.Tables("tbDept").Clear()
            Me.adtMain.Fill(DsMain, "tbDept")
            Me.adtMain.SelectCommand = otmpComm
            Dim dr As DataRow


            For Each dr In DsMain.Tables("tbDept").Rows
                ' tmp marks the depth of descendant rows written for the current department, so it
                ' is cleared before each department.
                strTmp = "update tbysdept set tmp=0"
                sysUtils.ExecSQL(strTmp, False, pubRead1, True, pubComm1)

                ' Writes the descendants of the current department one generation at a time.
                ' Children get tmp 1; each later insert takes departments whose preid is a SUBID
                ' marked with the previous tmp, up to tmp 6, and records them under the current
                ' SYSID.
                strTmp = "insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select PREID A,SYSID B,"
                strTmp = strTmp & "isnull(部門級別,0) C,0 D,1 E,0,0,0,0,0,0 from departments where preid=0" & dr("SYSID").ToString.Trim & " and sysid<>0" & dr("SYSID").ToString.Trim
                strTmp = strTmp & ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dr("SYSID").ToString.Trim & " A,SYSID B,"
                strTmp = strTmp & "isnull(部門級別,0) C,0,2,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=1)) "
                strTmp = strTmp & ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dr("SYSID").ToString.Trim & " A,SYSID B,"
                strTmp = strTmp & "isnull(部門級別,0) C,0,3,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=2)) "
                strTmp = strTmp & ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dr("SYSID").ToString.Trim & " A,SYSID B,"
                strTmp = strTmp & "isnull(部門級別,0) C,0,4,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=3)) "
                strTmp = strTmp & ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dr("SYSID").ToString.Trim & " A,SYSID B,"
                strTmp = strTmp & "isnull(部門級別,0) C,0,5,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=4)) "
                strTmp = strTmp & ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dr("SYSID").ToString.Trim & " A,SYSID B,"
                strTmp = strTmp & "isnull(部門級別,0) C,0,6,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=5)) "
                ' On the department's self row, C0 is set to 0. Each Cn for n from 1 to 5 is the
                ' department's own SYSID when its level is n or less. Otherwise it is the level-n
                ' department that lists this one as a descendant, or 0 if there is none.
                strTmp = strTmp & ";update tbysdept set C0=0 where SYSID=0" & dr("SYSID").ToString.Trim & " and SUBID=0" & dr("SYSID").ToString.Trim
                ' Example: department 7 at level 3, whose parent 4 is at level 2 and grandparent 2
                ' at level 1, gets C1 = 2, C2 = 4, and C3, C4 and C5 = 7. The lookups read rows
                ' (2,7) and (4,7), which are written during the passes for departments 2 and 4.
                strTmp = strTmp & ";update tbysdept set C1=(case when isnull(lev,0)<=1 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=1)) and sysid<>subid and subid=0" & dr("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dr("SYSID").ToString.Trim & " and SUBID=0" & dr("SYSID").ToString.Trim
                strTmp = strTmp & ";update tbysdept set C2=(case when isnull(lev,0)<=2 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=2)) and sysid<>subid and subid=0" & dr("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dr("SYSID").ToString.Trim & " and SUBID=0" & dr("SYSID").ToString.Trim
                strTmp = strTmp & ";update tbysdept set C3=(case when isnull(lev,0)<=3 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=3)) and sysid<>subid and subid=0" & dr("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dr("SYSID").ToString.Trim & " and SUBID=0" & dr("SYSID").ToString.Trim
                strTmp = strTmp & ";update tbysdept set C4=(case when isnull(lev,0)<=4 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=4)) and sysid<>subid and subid=0" & dr("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dr("SYSID").ToString.Trim & " and SUBID=0" & dr("SYSID").ToString.Trim
                strTmp = strTmp & ";update tbysdept set C5=(case when isnull(lev,0)<=5 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=5)) and sysid<>subid and subid=0" & dr("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dr("SYSID").ToString.Trim & " and SUBID=0" & dr("SYSID").ToString.Trim

                ' All of the statements for one department are sent in a single ExecSQL call,
                ' separated by semicolons.
                sysUtils.ExecSQL(strTmp, False, pubRead1, True, pubComm1)
            Next
        End If


    End Sub
End Class
