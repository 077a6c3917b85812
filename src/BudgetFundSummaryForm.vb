Imports MicoLibrary
Imports MicoLibrary.sysUtils
''' <summary>
''' Query-and-report form built on the edtForm framework. oInitData turns the filter controls into
''' the SQL condition string edtForm.Buildwhe. tvData_AfterSelect wraps that condition into the main
''' adapter's select command and fills the table named by myhashTab("MASTTAB"). addCount then
''' appends an unsaved totals row to that table. udDept_Click rebuilds the tbysdept department
''' table.
''' </summary>
Public Class BudgetFundSummaryForm

    ''' <summary>
    ''' Builds the where clause and picks the source view, and touches no data itself. Buildwhe is
    ''' rebuilt from scratch on every call, so conditions never pile up between queries.
    ''' tvData_AfterSelect calls it first and only reads edtForm.Buildwhe and Buildord afterwards.
    ''' </summary>
    Friend Overrides Function oInitData() As Boolean
        edtForm.FormKind = 1
        edtForm.MultiChkBox = False
        ' The starting report name is repZjall, the same name oPrtData registers as repNam1.
        edtForm.PrintRepName = "repZjall"
        '======== 数据适配器、数据集名(oSavData要用到)
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        ' tvData_AfterSelect puts Mainsel straight into the select list, and it falls back to "*"
        ' only when Mainsel is blank.
        edtForm.Mainsel = "*"
        '要查询的内容
        '******************** 开发者可改变的查询条件，可用于过滤 
        Dim tmpbh As String = ""

        ' Seeding with "(1=1)" lets every later condition be appended as " and (...)" without
        ' checking whether it is the first one.
        edtForm.Buildwhe = "(1=1)"
        ' The keyword search runs only when the box holds more than blanks, and each of ZD1 to ZD5
        ' adds a term only when its configured field name is non-empty.
        If TextBox1.Text.Trim <> "" Then
            ' Each configured field contributes " or (field like N...%text%...)", so a row matches
            ' when any configured field contains the typed text.
            tmpbh = tmpbh & sysUtils.returnStr(myhashTab("ZD1").ToString.Trim = "", _
                                      "", " or (" & myhashTab("ZD1").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")")
            tmpbh = tmpbh & sysUtils.returnStr(myhashTab("ZD2").ToString.Trim = "", _
                                      "", " or (" & myhashTab("ZD2").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")")
            tmpbh = tmpbh & sysUtils.returnStr(myhashTab("ZD3").ToString.Trim = "", _
                                      "", " or (" & myhashTab("ZD3").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")")
            tmpbh = tmpbh & sysUtils.returnStr(myhashTab("ZD4").ToString.Trim = "", _
                                         "", " or (" & myhashTab("ZD4").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")")
            tmpbh = tmpbh & sysUtils.returnStr(myhashTab("ZD5").ToString.Trim = "", _
                                                "", " or (" & myhashTab("ZD5").ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")")
            ' This drops the leading " or" (space, o, r = 3 characters). For example, " or (A like
            ' ...) or (B like ...)" becomes " (A like ...) or (B like ...)".
            If tmpbh.Trim <> "" Then tmpbh = tmpbh.Substring(3, tmpbh.Length - 3)
        End If

        ' When no ZD field is configured, tmpbh stays empty and the typed text adds no condition
        ' at all.
        edtForm.Buildwhe = edtForm.Buildwhe & sysUtils.returnStr(tmpbh.Trim = "", _
                                               "", " and (" & tmpbh & ")")
        '日期条件
        tmpbh = ""
        '按月日期范围
        Dim odad1, odad2 As String
        ' Load sets the pickers' format to "yyyy", so these texts hold only the year, and any
        ' spaces are removed before they go into the SQL.
        odad1 = dat1.Text
        odad1 = odad1.Replace(" ", "")
        odad2 = dat2.Text
        odad2 = odad2.Replace(" ", "")
        ' The range is applied only when MASTDAT names a field, and the result has the form
        ' "(field between a and b)" with both ends passed through AddYh.
        If (Not myhashTab("MASTDAT").ToString = "") Then
            tmpbh = "(" & myhashTab("MASTDAT").ToString.Trim & " between " & AddYh(odad1, 3) & " and "
            tmpbh = tmpbh & AddYh(odad2, 3) & ")"
        End If

        edtForm.Buildwhe = edtForm.Buildwhe & sysUtils.returnStr(tmpbh.Trim = "",
                                                       "", " and (" & tmpbh & ")")
        '附加年月条件
        tmpbh = ""
        ' The HSWB condition needs chkDat checked and a non-empty memo text.
        ' BudgetPeriodCombo_SelectedIndexChanged sets chkDat and keeps the memo combo in step with
        ' the period combo.
        If chkDat.Checked And BudgetPeriodMemoCombo.Text <> "" Then tmpbh = IIf(BudgetPeriodMemoCombo.Text = "", "", " (HSWB=" & AddYh(BudgetPeriodMemoCombo.Text, 3) & ")")
        edtForm.Buildwhe = edtForm.Buildwhe & sysUtils.returnStr(tmpbh.Trim = "",
                                                      "", " and (" & tmpbh & ")")

        ' The scope filter applies only when udDept is empty or 0. Index 1 keeps isqmth=1, and
        ' index 2 keeps isqmth=0 (a null counts as 0 through isnull). Index 0 adds nothing. These
        ' indexes follow the item order added in the Shown handler.
        If readValue(udDept.Value, "") = "" Or udDept.Value = 0 Then
            If ScopeCombo.SelectedIndex = 1 Then
                tmpbh = "(isnull(isqmth,0)=1)"
            ElseIf ScopeCombo.SelectedIndex = 2 Then
                tmpbh = "(isnull(isqmth,0)=0)"
            Else
                tmpbh = ""
            End If
            edtForm.Buildwhe = edtForm.Buildwhe & sysUtils.returnStr(tmpbh.Trim = "",
                                                           "", " and (" & tmpbh & ")")
        End If

        '主表数据源指定
        If (udDept.Value = 1) Then
            ' udDept values 1 to 5 select views vTbyssysmon_X1 to X5, and any other value, 0
            ' included, selects vTbyssysmon_X. tvData_AfterSelect overwrites MGRDTAB with
            ' vTbyssysmon_X right after this method returns.
            myhashTab("MGRDTAB") = "vTbyssysmon_X1"
        ElseIf (udDept.Value = 2) Then
            myhashTab("MGRDTAB") = "vTbyssysmon_X2"
        ElseIf (udDept.Value = 3) Then
            myhashTab("MGRDTAB") = "vTbyssysmon_X3"
        ElseIf (udDept.Value = 4) Then
            myhashTab("MGRDTAB") = "vTbyssysmon_X4"
        ElseIf (udDept.Value = 5) Then
            myhashTab("MGRDTAB") = "vTbyssysmon_X5"
        Else
            myhashTab("MGRDTAB") = "vTbyssysmon_X"
        End If

        '======设置排序
        edtForm.Buildord = myhashTab("ORDERPX")

        ' The method returns True on every path, so the caller's If oInitData() block always runs.
        Return True
    End Function
    ''' <summary>
    ''' Refresh only reruns the Load handler. That resets the year pickers and reloads both
    ''' budget-period lists, but does not query the main table.
    ''' </summary>
    Friend Overrides Function oRefresh() As Boolean
        BudgetFundSummaryForm_Load(Nothing, Nothing)
        Return True
    End Function
    ''' <summary>
    ''' Registers three report names with their localized captions, lets the base class run its
    ''' print setup, then fills the shared header values prtp1 to prtp3 for the report.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        '======= 打印对象， 有三种取值. 1.直接给TDBGrid1 2.给数据库名 3.自定义对象( 如:ADataTable)
        edtForm.repNam1 = "repZjall"
        edtForm.repfileNam1 = readValue("各单位年度资金申请一览表", ShowTyp)

        edtForm.repNam2 = "repZjalla"
        edtForm.repfileNam2 = readValue("各单位年度资金实报一览表", ShowTyp)
        edtForm.repNam3 = "repZjallb"
        edtForm.repfileNam3 = readValue("各单位年度资金(申请-实报)一览表", ShowTyp)

        ' The base call sits between the report registration and the PrintRepName fallback, so the
        ' fallback sees whatever name the base call left behind.
        MyBase.oPrtData()
        ' A blank PrintRepName becomes repYsall, and any other value is kept in trimmed form.
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYsall", edtForm.PrintRepName.Trim)
        pubStrTmp3 = ""
        ' The first header value is the VAL of the tbsystyp row whose kind is the company-name
        ' key, read through readValue.
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash("prtp2") = pubEmpNam '设置打印人员 
        pubShareHash("prtp3") = readValue("受控", ShowTyp)
        Return True
    End Function
    Friend Overrides Function oDelData() As Boolean
        ' The method returns False and does nothing else.
        Return False
    End Function
    ''' <summary>
    ''' Sends pending edits of the MASTTAB table through MainAdpt.Update, but only when the table
    ''' has rows. The totals row from addCount was accepted, so it is Unchanged and never sent.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Count > 0 Then
            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).GetChanges()
            ' With ContinueUpdateOnError False, the first row that fails to update stops the
            ' update and throws, so True comes back only when no exception escaped.
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB").ToString.Trim)
        End If
        Return True
    End Function

    Private Sub dgvView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try
        Catch ex As Exception
            dgvView.CancelEdit()
        End Try
    End Sub
    ''' <summary>
    ''' Runs once, when the form first appears. It loads the department tree, fills the scope
    ''' choices, sets up merged grid columns, disables several buttons, resets the dates and then
    ''' tries to add a totals row.
    ''' </summary>
    Private Sub BudgetFundSummaryForm_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        'TreeView1部門樹
        sysUtils.ReadNode(tvData.Nodes, 0, "vdepartments", "")
        ' Child nodes are read only when the root read produced at least one node.
        If tvData.GetNodeCount(True) > 0 Then
            sysUtils.ReadChild(tvData.Nodes, 0, "vdepartments")
            If (Not tvData.TopNode Is Nothing) Then
                tvData.TopNode.Expand()
            End If
        End If

        ' The order of these three items fixes the SelectedIndex values 0, 1 and 2 that oInitData
        ' tests.
        ScopeCombo.Items.Add(readValue("全部", ShowTyp))
        ScopeCombo.Items.Add(readValue("部门预算", ShowTyp))
        ScopeCombo.Items.Add(readValue("个体预算", ShowTyp))
        ScopeCombo.SelectedIndex = 0

        ' Grid cells in these three columns are merged (Load switches isMergeModel on). addCount
        ' fills EXP1 and KMMC of the totals row with blanks.
        dgvView.MergeColumnNames.Add("EXP1")
        dgvView.MergeColumnNames.Add("EXP2")
        dgvView.MergeColumnNames.Add("KMMC")

        Me.lbSYSBH.Visible = False
        Me.Button1.Enabled = False
        Me.btnAdd.Enabled = False
        Me.Button2.Enabled = False
        Me.chkDat.Enabled = False

        ' From here to the end of the handler, any error is skipped and the next statement runs.
        On Error Resume Next
        dgvView.DefaultCellStyle.ForeColor = Color.Black
        ' The date reset repeats what Load already did.
        dat1.Value = Today() : dat2.Value = Today()

        lbSYSBH.Visible = False
        SubjectRadio.Visible = True
        DepartmentRadio.Visible = True

        Me.btnCount.Enabled = False

        ' Both panels are sent behind the grid, in this order.
        pnlTree.SendToBack()
        Panel2.SendToBack()
        ' addCount returns at once when the main table has no rows yet, so a totals row is added
        ' here only if the table already holds data.
        addCount()
    End Sub
    ''' <summary>
    ''' Runs on load and again from oRefresh. It fixes the year-only date format and refills the two
    ''' budget-period combos.
    ''' </summary>
    Private Sub BudgetFundSummaryForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        dat1.Value = Today() : dat2.Value = Today()
        dat1.CustomFormat = "yyyy"
        dat2.CustomFormat = "yyyy"
        ' The Contains check keeps repeated loads from adding more than one blank entry.
        If Not CompareOpCombo.Items.Contains("") Then CompareOpCombo.Items.Add("")
        dgvView.isMergeModel = True

        ' Both lists are cleared before the read, so repeated refreshes do not duplicate items.
        BudgetPeriodCombo.Items.Clear()
        BudgetPeriodMemoCombo.Items.Clear()
        ' VAL and MEMO come from the same reader row and are added in the same pass. Item i of
        ' BudgetPeriodCombo therefore matches item i of BudgetPeriodMemoCombo, which the
        ' SelectedIndexChanged handler relies on.
        Call sysUtils.ExecSQL("select VAL,MEMO from tbsystyp where kind=N'预算账期'", True, pubRead1, True, pubComm1)
        While (pubRead1.Read())
            BudgetPeriodCombo.Items.Add(readValue(pubRead1.GetValue(0), ShowTyp))
            BudgetPeriodMemoCombo.Items.Add(readValue(pubRead1.GetValue(1), ShowTyp))
        End While
        ' One blank entry is appended to each list, so the two stay the same length and a blank
        ' period maps to a blank memo.
        BudgetPeriodMemoCombo.Items.Add(readValue("", ShowTyp))
        BudgetPeriodCombo.Items.Add(readValue("", ShowTyp))
    End Sub
    ''' <summary>
    ''' Appends a totals row to the MASTTAB table. Key and text columns get zero or blank values,
    ''' EXP2 gets the localized total label, and each amount column M11 to ME2 plus DAT02 gets the
    ''' column sum over the rows present.
    ''' </summary>
    Private Sub addCount()
        ' An empty table gets no totals row.
        If (Not edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString).Rows.Count > 0) Then Exit Sub
        ' With errors resumed, an assignment that fails, for example on a column the table lacks,
        ' is skipped and the rest of the row is still built and added.
        On Error Resume Next

        Dim rowobj As System.Data.DataRow
        rowobj = edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).NewRow

        rowobj.Item("EXP1") = ""

        rowobj.Item("EXP2") = readValue("合计(∑)", ShowTyp)
        rowobj.Item("TYPID") = 0
        rowobj.Item("EXP3") = 0
        rowobj.Item("SYSBH") = 0

        rowobj.Item("DAT07N") = 0
        rowobj.Item("EXP3") = 0
        rowobj.Item("KMBH") = ""
        rowobj.Item("KMMC") = ""
        rowobj.Item("XMID") = 0
        rowobj.Item("KMID") = 0
        rowobj.Item("DXID") = 0
        rowobj.Item("BMID") = 0
        rowobj.Item("ISQMTH") = 0
        rowobj.Item("MEMO") = ""
        rowobj.Item("TYPBH") = ""
        rowobj.Item("TYPNAM") = ""
        rowobj.Item("PXID1") = 0
        rowobj.Item("PXID2") = 0
        rowobj.Item("PXID3") = 0
        rowobj.Item("PXID4") = 0
        rowobj.Item("PXID5") = 0
        rowobj.Item("TMP5") = 0
        rowobj.Item("Y") = ""
        rowobj.Item("HSWB") = ""

        ' Compute("sum(M11)") adds the column over every row already in the table, so rows holding
        ' 100 and 250 give 350. When readValue of the sum yields an empty string, the cell is set
        ' to "0". IIf evaluates both branches, so the sum is computed twice.
        rowobj.Item("M11") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M11)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M11)", ""), ""))
        rowobj.Item("M12") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M12)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M12)", ""), ""))
        rowobj.Item("M21") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M21)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M21)", ""), ""))
        rowobj.Item("M22") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M22)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M22)", ""), ""))
        rowobj.Item("M31") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M31)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M31)", ""), ""))
        rowobj.Item("M32") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M32)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M32)", ""), ""))
        rowobj.Item("M41") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M41)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M41)", ""), ""))
        rowobj.Item("M42") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M42)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M42)", ""), ""))
        rowobj.Item("M51") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M51)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M51)", ""), ""))
        rowobj.Item("M52") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M52)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M52)", ""), ""))
        rowobj.Item("M61") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M61)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M61)", ""), ""))
        rowobj.Item("M62") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M62)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M62)", ""), ""))
        rowobj.Item("M71") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M71)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M71)", ""), ""))
        rowobj.Item("M72") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M72)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M72)", ""), ""))
        rowobj.Item("M81") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M81)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M81)", ""), ""))
        rowobj.Item("M82") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M82)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M82)", ""), ""))
        rowobj.Item("M91") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M91)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M91)", ""), ""))
        rowobj.Item("M92") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M92)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(M92)", ""), ""))
        rowobj.Item("MA1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA1)", ""), ""))
        rowobj.Item("MA2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MA2)", ""), ""))
        rowobj.Item("MB1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB1)", ""), ""))
        rowobj.Item("MB2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MB2)", ""), ""))
        rowobj.Item("MC1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC1)", ""), ""))
        rowobj.Item("MC2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MC2)", ""), ""))
        rowobj.Item("MD1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD1)", ""), ""))
        rowobj.Item("MD2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(MD2)", ""), ""))
        rowobj.Item("ME1") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME1)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME1)", ""), ""))
        rowobj.Item("ME2") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME2)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(ME2)", ""), ""))
        rowobj.Item("DAT02") = IIf(readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT02)", ""), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Compute("sum(DAT02)", ""), ""))

        ' The row is added only after every sum has been computed, so its own values never enter
        ' its totals.
        edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString.Trim).Rows.Add(rowobj)
        ' AcceptChanges marks the new row Unchanged, so oSavData's adapter update does not try to
        ' insert it.
        rowobj.AcceptChanges()

    End Sub
    Private Sub btnFind_Click(sender As System.Object, e As System.EventArgs) Handles btnFind.Click
        ' The button only appends a totals row to whatever the main table holds at that moment.
        addCount()
    End Sub
    Private Sub btnAdvance_Click(sender As System.Object, e As System.EventArgs) Handles btnAdvance.Click
        ' Same as the find button: it appends a totals row over the current rows.
        addCount()
    End Sub
    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Pressing Enter in the search box appends a totals row over the current rows.
        If (e.KeyCode = Keys.Enter) Then addCount()
    End Sub
    Private Sub dgvView_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
    End Sub
    Private Sub chkHide_Click(sender As Object, e As System.EventArgs) Handles chkHide.Click
        ' The tree panel is shown while chkHide is checked and hidden otherwise.
        pnlTree.Visible = chkHide.Checked
    End Sub
    ''' <summary>
    ''' Runs the main query for the selected tree node, using the node filter plus everything
    ''' oInitData built, then reloads the table and appends the totals row.
    ''' </summary>
    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        If tvData.SelectedNode Is Nothing Then Return

        Dim lev As Integer
        Dim strName, strBH As String
        ' lev is 0 for a leaf. Otherwise it is the last child's level minus the node's own level,
        ' for example 1 − 0 = 1 for a root with children. Only lev of 1 or less runs a query.
        If tvData.SelectedNode.GetNodeCount(True) <= 0 Then
            lev = 0
        ElseIf Not tvData.SelectedNode.LastNode Is Nothing Then
            lev = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level
        Else
            lev = 2
        End If

        If lev <= 1 Then
            ' The node's code comes from its Tag through ParseBH.
            strBH = readValue(ParseBH(CStr(tvData.SelectedNode.Tag), True), "")

            If DepartmentRadio.Checked Then
                ' The code is appended after a literal 0, so code "12" becomes BMID=012, which
                ' compares as 12, and an empty code gives BMID=0. In department mode, code "0"
                ' selects everything.
                strName = IIf(strBH = "0", "(1=1)", "(BMID=0" & strBH & ")")
            ElseIf tvData.SelectedNode.Level = 0 Then
                ' In subject mode, a top-level node matches rows whose exp3 is the sysbh of any
                ' tbyssyskm row with that typid, and a level-1 node matches exp3 equal to its own
                ' code. Deeper nodes get (1=2) and return no rows.
                strName = "(isnull(exp3,0) in (select sysbh from tbyssyskm where typid=0" & strBH & "))"
            ElseIf tvData.SelectedNode.Level = 1 Then
                strName = "(isnull(exp3,0)=0" & strBH & ")"
            Else
                strName = "(1=2)"
            End If

            If oInitData() Then
                ' This assignment comes after oInitData, so the query always reads vTbyssysmon_X
                ' whatever udDept chose.
                myhashTab("MGRDTAB") = "vTbyssysmon_X"
                pubStrTmp2 = " where " & strName
                pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB")
                ' The node filter, Limitwhe and Buildwhe are joined with " and ", and the blank
                ' ones are left out.
                pubStrTmp2 = pubStrTmp2 & _
                    returnStr(edtForm.Limitwhe = "", "", " and (" & edtForm.Limitwhe & ")") & _
                    returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
                ' The whole filter becomes a subquery. Rows come from MGRDTAB where MASTKEY (sysbh
                ' when blank) is in the CODENAM values of SEARCHTABNAM rows that pass the filter.
                pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim)) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"
                ' Buildord is appended last, so it must start with its own order-by keyword or be
                ' empty.
                edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord

                ' String.Replace is case-sensitive, which is why both the @EmpNo and @EmpNO
                ' spellings are replaced with the signed-in employee's number.
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNo", pubEmpNo)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNO", pubEmpNo)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNam", pubEmpNam)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNo", pubDepNo)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNam", pubDepNam)
                edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepId", pubDepId)

                ' The table is cleared before filling, so earlier results and their totals row are
                ' dropped.
                edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
                ' When ISBILL is "T", the table is only cleared and stays empty. Otherwise it is
                ' filled and gets a fresh totals row.
                If myhashTab("ISBILL") <> "T" Then
                    edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB"))
                    addCount()
                End If

                ' Rows and columns are resized to their content only when chkFormat is checked.
                If chkFormat.Checked Then
                    dgvView.AutoResizeRows()
                    dgvView.AutoResizeColumns()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the memo combo on the same index as the period combo. chkDat is checked for a
    ''' non-blank period, so choosing the trailing blank entry makes oInitData drop the HSWB
    ''' condition.
    ''' </summary>
    Private Sub BudgetPeriodCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BudgetPeriodCombo.SelectedIndexChanged
        BudgetPeriodMemoCombo.SelectedIndex = BudgetPeriodCombo.SelectedIndex
        chkDat.Checked = BudgetPeriodCombo.Text.Trim <> ""
        chkDat_Click(chkDat, e)
    End Sub
    Private Sub chkDat_Click(sender As Object, e As System.EventArgs) Handles chkDat.Click
    End Sub
    ''' <summary>
    ''' Handles both radio buttons. It shows the tree panel, then rebuilds the tree from
    ''' vdepartments in department mode, or otherwise from the kinds referenced by tbyssyskm.typid.
    ''' </summary>
    Private Sub DepartmentRadio_Click(sender As Object, e As System.EventArgs) Handles DepartmentRadio.Click, SubjectRadio.Click
        chkHide.Checked = True
        chkHide_Click(chkHide, e)

        Dim tmpNode As TreeNode, strTmp As String
        tvData.Nodes.Clear()
        If DepartmentRadio.Checked Then
            sysUtils.ReadNode(tvData.Nodes, 0, "vdepartments", "")
            If tvData.GetNodeCount(True) > 0 Then sysUtils.ReadChild(tvData.Nodes, 0, "vdepartments")
            If (Not tvData.TopNode Is Nothing) Then tvData.TopNode.Expand()
        Else
            ' Top-level kinds are limited to those whose sysbh appears as a typid in tbyssyskm.
            sysUtils.ReadNode(tvData.Nodes, 0, "vtbyskind", "((sysbh in (select typid from tbyssyskm)))")
            For Each tmpNode In tvData.Nodes
                tmpNode.ImageIndex = 0
                strTmp = readValue(ParseBH(CStr(tmpNode.Tag), True), "")
                ' A node whose Tag yields no code is passed as -1 to the child read instead of an
                ' empty string, which would fail the Integer conversion.
                strTmp = IIf(strTmp = "", "-1", strTmp)
                sysUtils.ReadChild(tvData.Nodes, CType(strTmp, Integer), "vtbyskind_")
            Next
            If (Not tvData.TopNode Is Nothing) Then tvData.TopNode.Expand()
        End If
    End Sub
    Private Sub btnCount_Click(sender As Object, e As System.EventArgs) Handles btnCount.Click
    End Sub
    ''' <summary>
    ''' Accepts digits, backspace, one "." and one "-", and rejects everything else. With "12.5" in
    ''' the box, a second "." is rejected. "-" is accepted at any position while the text has none.
    ''' </summary>
    Private Sub AmountFilterBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles AmountFilterBox.KeyPress
        If e.KeyChar.ToString.Trim = "." And CType(sender, TextBox).Text.IndexOf(".") >= 0 Then
            e.Handled = True
        ElseIf e.KeyChar.ToString.Trim = "-" And CType(sender, TextBox).Text.IndexOf("-") >= 0 Then
            e.Handled = True
        Else
            e.Handled = (IsNumeric(e.KeyChar) Or e.KeyChar.ToString.Trim = "." Or e.KeyChar = vbBack Or e.KeyChar.ToString.Trim = "-") = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on click and on every value change. When the TBCWPARAM lookup returns a non-empty
    ''' NAMSTR, which its where clause allows when tbysdept has an ISUP=1 row or is empty, tbysdept
    ''' is rebuilt from departments.
    ''' </summary>
    Private Sub udDept_Click(sender As Object, e As System.EventArgs) Handles udDept.Click, udDept.ValueChanged

        Dim oCmd As OleDb.OleDbCommand, strSQL As String
        Dim i As Integer = 0
        strSQL = ""
        strSQL = readValue(getFieldValue("TBCWPARAM", "NAMSTR", " where exists(select ITEMID from tbysdept where isnull(ISUP,0)=1) or (not exists(select ITEMID from tbysdept))"), "")
        If strSQL <> "" Then
            ' The rebuild starts by deleting every row and inserting one self row per department
            ' (SYSID = SUBID). Every inserted row has ISUP 0, so later calls skip the rebuild
            ' until some row gets ISUP=1 or the table is emptied.
            strSQL = "delete from tbysdept"
            strSQL &= ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select SYSID A,SYSID B,isnull(部門級別,0) LEV,0,0,0,0,0,0,0,0 from departments"
            Call ExecSQL(strSQL, False, pubRead2, True, pubComm2)

            strSQL = "select SYSID,SUBID,LEV,ISUP from tbysdept"
            pubComm2.CommandText = strSQL
            ' The form adapter's SelectCommand is swapped out to fill tbDept and then restored, so
            ' the main query command set elsewhere is unchanged.
            oCmd = adtMain.SelectCommand
            adtMain.SelectCommand = pubComm2
            ' Any earlier tbDept rows are cleared first, so repeated events do not iterate stale
            ' departments.
            If Not (DsMain.Tables("tbDept") Is Nothing) Then DsMain.Tables("tbDept").Clear()
            adtMain.Fill(DsMain, "tbDept")
            adtMain.SelectCommand = oCmd
            For Each dtr As DataRow In DsMain.Tables("tbDept").Rows
                ' Resetting every tmp to 0 at the start of each pass keeps the previous
                ' department's tmp markers from feeding this department's level walk.
                strSQL = "update tbysdept set tmp=0"
                Call ExecSQL(strSQL, False, pubRead1, True, pubComm1)
                ' Inserts this department's direct children, marked tmp=1, with SYSID set to their
                ' PREID, which is this department.
                strSQL = "insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select PREID A,SYSID B,isnull(部門級別,0) C,0 D,1 E,0,0,0,0,0,0 from departments where preid=0" & dtr.Item("SYSID").ToString.Trim & " and sysid<>0" & dtr.Item("SYSID").ToString.Trim
                ' Each following insert adds the children of the rows marked one level up, with
                ' tmp 2 to 6. A department therefore gets descendant rows down to six levels below
                ' it, each carrying this department as SYSID.
                strSQL &= ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dtr.Item("SYSID").ToString.Trim & " A,SYSID B,isnull(部門級別,0) C,0,2,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=1)) "
                strSQL &= ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dtr.Item("SYSID").ToString.Trim & " A,SYSID B,isnull(部門級別,0) C,0,3,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=2)) "
                strSQL &= ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dtr.Item("SYSID").ToString.Trim & " A,SYSID B,isnull(部門級別,0) C,0,4,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=3)) "
                strSQL &= ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dtr.Item("SYSID").ToString.Trim & " A,SYSID B,isnull(部門級別,0) C,0,5,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=4)) "
                strSQL &= ";insert into tbysdept (SYSID,SUBID,LEV,ISUP,TMP,C0,C1,C2,C3,C4,C5) select 0" & dtr.Item("SYSID").ToString.Trim & " A,SYSID B,isnull(部門級別,0) C,0,6,0,0,0,0,0,0 from departments where (preid in (select SUBID from tbysdept where tmp=5)) "

                ' C0 to C5 are written only on this department's self row, and C0 is always 0.
                strSQL &= ";update tbysdept set C0=0 where SYSID=0" & dtr.Item("SYSID").ToString.Trim & " and SUBID=0" & dtr.Item("SYSID").ToString.Trim
                ' Ck on the self row is the department's own SYSID when its lev is at most k.
                ' Otherwise it is the level-k department holding a descendant row for it, or 0 if
                ' none is found. For a level-3 department 9 under 5 (level 2) and 2 (level 1),
                ' this gives C1=2, C2=5 and C3 to C5=9.
                strSQL &= ";update tbysdept set C1=(case when isnull(lev,0)<=1 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=1)) and sysid<>subid and subid=0" & dtr.Item("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dtr.Item("SYSID").ToString.Trim & " and SUBID=0" & dtr.Item("SYSID").ToString.Trim
                strSQL &= ";update tbysdept set C2=(case when isnull(lev,0)<=2 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=2)) and sysid<>subid and subid=0" & dtr.Item("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dtr.Item("SYSID").ToString.Trim & " and SUBID=0" & dtr.Item("SYSID").ToString.Trim
                strSQL &= ";update tbysdept set C3=(case when isnull(lev,0)<=3 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=3)) and sysid<>subid and subid=0" & dtr.Item("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dtr.Item("SYSID").ToString.Trim & " and SUBID=0" & dtr.Item("SYSID").ToString.Trim
                strSQL &= ";update tbysdept set C4=(case when isnull(lev,0)<=4 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=4)) and sysid<>subid and subid=0" & dtr.Item("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dtr.Item("SYSID").ToString.Trim & " and SUBID=0" & dtr.Item("SYSID").ToString.Trim
                strSQL &= ";update tbysdept set C5=(case when isnull(lev,0)<=5 then SYSID else isnull((select top 1 sysid from tbysdept where (sysid in (select sysid from tbysdept where sysid=subid and isnull(lev,0)=5)) and sysid<>subid and subid=0" & dtr.Item("SYSID").ToString.Trim & "),0) end) where SYSID=0" & dtr.Item("SYSID").ToString.Trim & " and SUBID=0" & dtr.Item("SYSID").ToString.Trim

                ' All the inserts and updates for one department run as one batch, once per row of
                ' tbDept.
                Call ExecSQL(strSQL, False, pubRead1, True, pubComm1)

            Next
        End If
    End Sub


End Class
