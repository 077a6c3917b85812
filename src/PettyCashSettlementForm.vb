Imports MicoLibrary

''' <summary>
''' Shows petty-cash accounts in the master grid dgvView, which is filled through edtForm's main
''' adapter, and the settlement records of the selected account in dgvJSD, which is filled through
''' adpMain into the same dataset. The tree on the left narrows the master query, either by
''' department or, when the form's Tag is "250110" and the account radio is chosen, by account type
''' A, B or C. Selecting a node rebuilds the SQL from that condition plus oInitData's keyword and
''' date filters. Every master reload ends in addCount, which appends a total row that later
''' handlers recognise by ITEMID &lt;= 0 or by its being the last row. Account changes and bills go
''' through the ufrmAdduser and ufrmBill dialogs, gated on the row's YER matching the current period
''' read from tbcwparam, while strNumber carries the period shown in dgvJSD between the month
''' buttons.
''' </summary>
Public Class PettyCashSettlementForm

    Friend Overrides Function oInitData() As Boolean
        edtForm.FormKind = 1 '表的类型　0:档案　1:帐务'
        edtForm.MultiChkBox = False '二级单头左边增加复选框'
        edtForm.PrintRepName = "repYszh1" '设置报表名'
        edtForm.MainAdpt = adtMain '定义主表adapter'
        edtForm.Mainds = DsMain '定义主表数据存储容器'
        edtForm.Mainsel = "*" '定义主表查询信息'
        ' Buildwhe is built from "(1=1)" plus up to two ANDed groups, a keyword group and then a
        ' date group, and bstrTmp1 is reused as the scratch string for each.
        Dim bstrTmp1 As String = ""
        edtForm.Buildwhe = "(1=1)"
        If TextBox1.Text.Trim <> "" Then
            Dim W As String = bstrTmp1
            ' Each configured search column ZD1 to ZD5 whose name is non-empty adds an " or
            ' (column like N<pattern>)" fragment through returnStr. The pattern is the trimmed
            ' keyword wrapped in % and passed through AddYh, and a column left blank in myhashTab
            ' adds nothing.
            bstrTmp1 = W & sysUtils.returnStr(myhashTab.Item("ZD1").ToString.Trim <> "", " or (" & myhashTab.Item("ZD1").ToString.Trim & " like N" & sysUtils.AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            W = bstrTmp1
            bstrTmp1 = W & sysUtils.returnStr(myhashTab.Item("ZD2").ToString.Trim <> "", " or (" & myhashTab.Item("ZD2").ToString.Trim & " like N" & sysUtils.AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            W = bstrTmp1
            bstrTmp1 = W & sysUtils.returnStr(myhashTab.Item("ZD3").ToString.Trim <> "", " or (" & myhashTab.Item("ZD3").ToString.Trim & " like N" & sysUtils.AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            W = bstrTmp1
            bstrTmp1 = W & sysUtils.returnStr(myhashTab.Item("ZD4").ToString.Trim <> "", " or (" & myhashTab.Item("ZD4").ToString.Trim & " like N" & sysUtils.AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            W = bstrTmp1
            bstrTmp1 = W & sysUtils.returnStr(myhashTab.Item("ZD5").ToString.Trim <> "", " or (" & myhashTab.Item("ZD5").ToString.Trim & " like N" & sysUtils.AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")", "")
            ' Every fragment begins with " or", so dropping the first three characters removes the
            ' leading connector. With ZD1 and ZD3 configured, " or (c1 like …) or (c3 like …)"
            ' becomes " (c1 like …) or (c3 like …)". With no column configured the string stays
            ' empty and is left alone.
            If bstrTmp1.Trim <> "" Then bstrTmp1 = bstrTmp1.Substring(3, bstrTmp1.Length - 3)
        End If
        ' The keyword fragments are ORed together, but the whole group is ANDed onto "(1=1)", so a
        ' keyword matching any one configured column keeps the row. An empty group adds nothing.
        edtForm.Buildwhe &= sysUtils.returnStr(bstrTmp1.Trim = "", "", " and (" & bstrTmp1 & ")")
        bstrTmp1 = ""
        ' The date range applies only when chkDat is ticked and MASTDAT names a column. Because
        ' the column is tested with between, both dat1 and dat2 are inclusive.
        If chkDat.Checked And myhashTab.Item("MASTDAT").ToString <> "" Then
            bstrTmp1 = "(" & myhashTab.Item("MASTDAT").ToString.Trim & " between " & sysUtils.AddYh(dat1.Text, 3) & " and "
            bstrTmp1 &= sysUtils.AddYh(dat2.Text, 3) & ")"
        End If
        edtForm.Buildwhe &= sysUtils.returnStr(bstrTmp1.Trim = "", "", " and (" & bstrTmp1 & ")")
        ' Buildord is appended verbatim after the WHERE clause in tvData_AfterSelect, so ORDERPX
        ' must hold a complete ORDER BY clause or be empty.
        edtForm.Buildord = myhashTab!ORDERPX '定义主表order顺序'
        Return True
    End Function

    Friend Overrides Function oRefresh() As Boolean
        '重载函数
        PettyCashSettlementForm_Load(Nothing, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Sets up two report definitions and shares the header values through pubShareHash. intStart
    ''' is not used, because the base call always receives 10.
    ''' </summary>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        edtForm.repNam1 = "repYszh1" '设置报表名'
        edtForm.repfileNam1 = readValue("(备用金)借(还)款状况一览表", ShowTyp)
        edtForm.repNam2 = "repYszh2" '设置报表2名'
        edtForm.repfileNam2 = readValue("(备用金)报(核)销状况一览表", ShowTyp)
        ' The base print runs after both report names and files are set. If PrintRepName is blank
        ' afterwards, it falls back to repYszh1.
        MyBase.oPrtData(10)
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim = "", "repYszh1", edtForm.PrintRepName.Trim)
        pubStrTmp3 = ""
        ' prtp3 is the period text, built in the shared pubStrTmp3 buffer in this order: the
        ' ysnownian value, the localized 年, the ysnowyue value and the localized 月.
        pubStrTmp3 = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "") & readValue("年", ShowTyp)
        pubStrTmp3 &= readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "") & readValue("月", ShowTyp)
        ' prtp1 is the company name read from tbsystyp, and prtp2 is the current employee name.
        pubShareHash!prtp1 = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash!prtp2 = pubEmpNam
        pubShareHash!prtp3 = pubStrTmp3
        ' pubStrTmp3 is shared module state, so it is emptied again once its value has been copied
        ' into prtp3.
        pubStrTmp3 = ""
        Return True
    End Function

    ''' <summary>
    ''' Deleting is never performed from this form; the override returns False without touching the
    ''' data.
    ''' </summary>
    Friend Overrides Function oDelData() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Opens the change-account dialog for the selected master row. It returns False whether or not
    ''' the dialog saves, and reloads the grid itself when the result is OK.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        '重载函数'
        Dim xfrm As ufrmAdduser
        ' A grid with at most one row is treated as empty, because the single row addCount appends
        ' is a total, not an account.
        If dgvView.Rows.Count <= 1 Then
            MessageBox.Show(readValue("表格无内容！", ShowTyp))
            Return False
        End If
        ' The total row carries ITEMID 0, so the ITEMID <= 0 test rejects it as a target.
        If dgvView.CurrentRow Is Nothing = False Then
            If dgvView.CurrentRow.Cells("ITEMID").Value <= 0 Then
                MessageBox.Show(readValue("请在表格中点击要变更的账户！", ShowTyp))
                Return False
            End If
        End If
        ' The current period is the ysnownian and ysnowyue parameters concatenated with spaces
        ' removed. A row whose YER differs is refused, and the user is asked to re-query first.
        Dim k As String = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
        k &= readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
        If readValue(dgvView.CurrentRow.Cells("YER").Value, "") <> k.Replace(" ", "") Then
            MessageBox.Show(readValue("刚才其他用户更新了数据，请点击[查询]按钮刷新后再试！", ShowTyp))
            Return False
        End If
        ' vISNEW 1 opens ufrmAdduser on the existing account identified by ITEMID and YER. btnAdd
        ' uses 0 and Button2 uses 2 for the same dialog.
        xfrm = New ufrmAdduser()
        xfrm.vISNEW = 1
        xfrm.vITEMID = dgvView.CurrentRow.Cells("ITEMID").Value
        xfrm.vMONTH = dgvView.CurrentRow.Cells("YER").Value
        ' Only an OK result reloads the master table. Fill appends rows, so clearing first stops
        ' the old rows and the old total row from remaining, and addCount then appends a fresh
        ' total.
        If xfrm.ShowDialog = DialogResult.OK Then
            edtForm.Mainds.Tables(myhashTab!MASTTAB).clear()
            edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab!MASTTAB)
            If dgvView.RowCount > 0 Then
                addCount()
            End If
        End If
        Return False
    End Function

    Private Sub PettyCashSettlementForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs once, when the form is first displayed. It builds the department tree, adjusts the
        ' adapters and grids, fills the detail grid, appends the master total and attaches the
        ' grid event handlers.
        tvData.Nodes.Clear()
        ' Both ledger radios are shown only when the form's Tag is "250110", the same test
        ' tvData_AfterSelect uses to choose between its two filter modes.
        DepartmentRadio.Visible = readValue(Me.Tag, "") = "250110" '部门账本生成隐藏
        AccountRadio.Visible = readValue(Me.Tag, "") = "250110" '科目账本生成隐藏
        AccountRadio.Text = readValue("账户", ShowTyp)

        ' ReadChild runs only when ReadNode added at least one node, and the top node is then
        ' expanded. DepartmentRadio_Click repeats this same sequence.
        ReadNode(tvData.Nodes, 0, "vdepartments", "")
        If tvData.GetNodeCount(True) > 0 Then
            ReadChild(tvData.Nodes, 0, "vdepartments")
            If Not tvData.TopNode Is Nothing Then
                tvData.TopNode.Expand()
            End If
        End If
        ' The update SQL is redirected from TBCWSYSXM or tbcwsysxm to tbyssysxm. Both casings are
        ' replaced because String.Replace is case-sensitive, and "(SHJG" is rewritten to "(0".
        edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("TBCWSYSXM", "tbyssysxm")
        edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("tbcwsysxm", "tbyssysxm")
        edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("(SHJG", "(0")
        edtForm.MainAdpt.UpdateCommand.CommandText = edtForm.MainAdpt.UpdateCommand.CommandText.Replace("(SHJG", "(0")
        ' EXP2 and KMMC are registered for merging, and merge mode itself is switched on in the
        ' Load handler.
        dgvView.MergeColumnNames.Add("EXP2")
        dgvView.MergeColumnNames.Add("KMMC")
        ' lbSYSBH shows the first sysbh read from tbyssysxm, or "0" when nothing is read.
        lbSYSBH.Text = readValue(getFieldValue("tbyssysxm", "top 1 sysbh", "where 1=1"), "")
        lbSYSBH.Text = IIf(lbSYSBH.Text = "", "0", lbSYSBH.Text)
        ' dgvJSD shares edtForm.Mainds with the master grid. Its rows live in the table named by
        ' DGRDDET1, which every detail query refills.
        dgvJSD.DataSource = edtForm.Mainds
        adpMain.SelectCommand.Connection = pubConn
        dgvJSD.Tag = myhashTab.Item("DGRDDET1").ToString.Trim
        ' The initial detail load, done before any account is clicked, takes the rows with LEFTDAY
        ' 1 and a CFGH that is null or 0. Clicking a master row replaces this set.
        adpMain.SelectCommand.CommandText = "SELECT * FROM vTbysjsd WHERE ISNULL(LEFTDAY,0)=1 "
        adpMain.SelectCommand.CommandText &= "AND ISNULL(CFGH,0)=0"
        adpMain.Fill(edtForm.Mainds, myhashTab.Item("DGRDDET1").ToString.Trim)
        dgvJSD.DataMember = myhashTab.Item("DGRDDET1").ToString.Trim
        initGridColumns(myhashTab!BH, myhashTab!DGRDDET1, dgvJSD, pubEmpNo, _
                        edtForm.MultiChkBox, myhashTab!DGRDDET1, _
                        myhashTab!T19 <> "1", myhashTab!T20 <> "1", True)
        dgvJSD.DefaultCellStyle.ForeColor = Color.Black
        dgvView.DefaultCellStyle.ForeColor = Color.Black
        ' The four headings over dgvView start at columns 4, 9, 14 and 19, five apart, and each
        ' has a second argument of 5.
        dgvView.AddSpanHeader(4, 5, "本月借款与还款")
        dgvView.AddSpanHeader(9, 5, "本年借款与还款")
        dgvView.AddSpanHeader(14, 5, "本月报销与支出")
        dgvView.AddSpanHeader(19, 5, "本年报销与支出")
        dgvJSD.AddSpanHeader(6, 2, "结算前余额")
        dgvJSD.AddSpanHeader(8, 3, "本次结算额")
        Button5.Enabled = False
        Button6.Enabled = False
        pnlHint.SendToBack()
        tvData.SendToBack()
        ' addCount returns at once if dgvView has no rows yet.
        addCount()

        ' These handlers are attached in code rather than with Handles. Shown fires once per form,
        ' so each handler is attached once, and scroll and column-width changes on both grids go
        ' to the same two handlers.
        AddHandler dgvJSD.RowPostPaint, New DataGridViewRowPostPaintEventHandler(AddressOf Me.RowPostPaint)
        AddHandler dgvJSD.DataError, New DataGridViewDataErrorEventHandler(AddressOf Me.grdDataError)

        AddHandler dgvView.Scroll, New ScrollEventHandler(AddressOf Me.dgvRefreshTitle)
        AddHandler dgvView.ColumnWidthChanged, New DataGridViewColumnEventHandler(AddressOf Me.ChangedColumnWidth)
        AddHandler dgvJSD.Scroll, New ScrollEventHandler(AddressOf Me.dgvRefreshTitle)
        AddHandler dgvJSD.ColumnWidthChanged, New DataGridViewColumnEventHandler(AddressOf Me.ChangedColumnWidth)
        dgvJSD.ColumnHeadersHeight = 40
        dgvJSD.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        dgvView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
    End Sub


    ''' <summary>
    ''' Runs at load and again through oRefresh; it only sets merge mode on both grids.
    ''' </summary>
    Private Sub PettyCashSettlementForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        dgvJSD.isMergeModel = True
        dgvView.isMergeModel = True
    End Sub

    ''' <summary>
    ''' Appends one total row to the master table, summing every numeric column over the rows whose
    ''' HSTYP is not 'A'. The cashier accounts, listed under [A] in the account tree, are therefore
    ''' left out of the totals.
    ''' </summary>
    Private Sub addCount()
        ' Nothing is appended to an empty grid, so an empty result never shows a lone total row.
        If dgvView.RowCount <= 0 Then
            Return
        End If
        Dim row As DataRow = edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).NewRow
        ' ITEMID 0 marks this row as the total, and oSavData, Button2 and Button10 reject rows
        ' with ITEMID <= 0. The label goes in BMNAM, with ∑ in EMPNAM.
        row!ITEMID = "0"
        row!YER = ""
        row!BMID = "0"
        row!BMNAM = readValue("合计", ShowTyp)
        row!EMPID = "0"
        row!EMPNAM = "∑"
        row!HSTYPNAM = ""
        row!HSTYP = ""
        row!PYER = ""
        row!NYER = ""
        row!N = "0"
        row!Y = "0"

        ' DataTable.Compute returns DBNull when no row passes the filter, and when the result
        ' reads back as empty, IIf stores "0" instead. Example: three rows with HSTYP B, C and A
        ' holding DAT11 of 10, 5 and 100 give a total of 15.
        row!DAT11 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT11)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT11)", "(HSTYP<>'A')"), ""))
        row!DAT12 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT12)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT12)", "(HSTYP<>'A')"), ""))
        row!DAT13 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT13)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT13)", "(HSTYP<>'A')"), ""))
        row!DAT14 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT14)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT14)", "(HSTYP<>'A')"), ""))
        row!DAT11234 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT11234)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT11234)", "(HSTYP<>'A')"), ""))
        row!DAT15 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT15)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT15)", "(HSTYP<>'A')"), ""))
        row!DAT16 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT16)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT16)", "(HSTYP<>'A')"), ""))
        row!DAT17 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT17)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT17)", "(HSTYP<>'A')"), ""))
        row!DAT18 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT18)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT18)", "(HSTYP<>'A')"), ""))
        row!DAT15678 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT15678)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT15678)", "(HSTYP<>'A')"), ""))
        row!DAT21 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT21)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT21)", "(HSTYP<>'A')"), ""))
        row!DAT22 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT22)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT22)", "(HSTYP<>'A')"), ""))
        row!DAT23 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT23)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT23)", "(HSTYP<>'A')"), ""))
        row!DAT24 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT24)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT24)", "(HSTYP<>'A')"), ""))
        row!DAT21234 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT21234)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT21234)", "(HSTYP<>'A')"), ""))
        row!DAT25 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT25)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT25)", "(HSTYP<>'A')"), ""))
        row!DAT26 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT26)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT26)", "(HSTYP<>'A')"), ""))
        row!DAT27 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT27)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT27)", "(HSTYP<>'A')"), ""))
        row!DAT28 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT28)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT28)", "(HSTYP<>'A')"), ""))
        row!DAT25678 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT25678)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT25678)", "(HSTYP<>'A')"), ""))
        row!DAT31 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT31)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT31)", "(HSTYP<>'A')"), ""))
        row!DAT32 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT32)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT32)", "(HSTYP<>'A')"), ""))
        row!DAT33 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT33)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT33)", "(HSTYP<>'A')"), ""))
        row!DAT34 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT34)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT34)", "(HSTYP<>'A')"), ""))
        row!DAT35 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT35)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT35)", "(HSTYP<>'A')"), ""))
        row!DAT36 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT36)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT36)", "(HSTYP<>'A')"), ""))
        row!DAT37 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT37)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT37)", "(HSTYP<>'A')"), ""))
        row!DAT38 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT38)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(DAT38)", "(HSTYP<>'A')"), ""))

        ' E1 to E5 are totalled with the same HSTYP filter and the same "0" fallback.
        row!E1 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E1)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E1)", "(HSTYP<>'A')"), ""))
        row!E2 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E2)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E2)", "(HSTYP<>'A')"), ""))
        row!E3 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E3)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E3)", "(HSTYP<>'A')"), ""))
        row!E4 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E4)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E4)", "(HSTYP<>'A')"), ""))
        row!E5 = IIf(readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E5)", "(HSTYP<>'A')"), "") = "", "0", readValue(edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Compute("sum(E5)", "(HSTYP<>'A')"), ""))

        ' Rows.Add puts the total after the loaded rows, which is why dgvView_CellFormatting skips
        ' the last row.
        edtForm.Mainds.Tables(myhashTab!MASTTAB.ToString.Trim).Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Find, Advance and Enter in TextBox1 only append a total to the rows already loaded; they
    ''' issue no query here.
    ''' </summary>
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

    ''' <summary>
    ''' Colours master rows by outstanding balance, using the same DAT21234 and DAT11234 columns
    ''' that Button2 checks before closing an account.
    ''' </summary>
    Private Sub dgvView_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        ' The last row is skipped because addCount appends the total there, and a grid with fewer
        ' than two rows has no account row to colour.
        If dgvView.Rows.Count < 2 Or e.RowIndex = dgvView.RowCount - 1 Then
            Return
        End If
        If Not dgvView.Rows(e.RowIndex).Cells("HSTYP") Is Nothing And Not dgvView.Rows(e.RowIndex).Cells("DAT11234") Is Nothing And Not dgvView.Rows(e.RowIndex).Cells("DAT21234") Is Nothing Then
            ' A positive DAT21234 on a non-cashier row paints the cell pink and locks the whole
            ' row; otherwise, a positive DAT11234 paints it sky blue. Example: HSTYP B with
            ' DAT21234 of 50 is pink and read-only, while HSTYP A with DAT21234 of 50 and DAT11234
            ' of 20 is sky blue and stays editable.
            If dgvView.Rows(e.RowIndex).Cells("DAT21234").Value > 0 And dgvView.Rows(e.RowIndex).Cells("HSTYP").Value <> "A" Then
                e.CellStyle.BackColor = Color.Pink
                dgvView.Rows(e.RowIndex).ReadOnly = True
            Else
                If dgvView.Rows(e.RowIndex).Cells("DAT11234").Value > 0 Then
                    e.CellStyle.BackColor = Color.SkyBlue
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Detail rows whose SHZT is "已作废" are painted khaki and made read-only; all other rows keep
    ''' the default styling.
    ''' </summary>
    Private Sub dgvJSD_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvJSD.CellFormatting
        If dgvJSD.Rows.Count < 1 Then
            Return
        End If
        If Not dgvJSD.Rows(e.RowIndex).Cells("SHZT") Is Nothing Then
            If dgvJSD.Rows(e.RowIndex).Cells("SHZT").Value = "已作废" Then
                e.CellStyle.BackColor = Color.Khaki
                dgvJSD.Rows(e.RowIndex).ReadOnly = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tree and its hint panel are shown together exactly when chkHide is ticked.
    ''' DepartmentRadio_Click ticks it and calls this handler to force them visible.
    ''' </summary>
    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click
        tvData.Visible = chkHide.Checked
        pnlHint.Visible = chkHide.Checked
    End Sub

    ''' <summary>
    ''' Re-queries the master grid for the chosen node: the node becomes a WHERE condition, which is
    ''' then combined with oInitData's keyword and date filters.
    ''' </summary>
    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        Dim iPos As Integer, treebm As String, treebm1 As String
        If tvData.SelectedNode Is Nothing = False Then
            ' Node texts are expected in the form "[code]name", and the code between the first
            ' character and the first ] is taken. Example: "[B]定额备用金账户" gives iPos 2 and treebm
            ' "B".
            iPos = tvData.SelectedNode.Text.IndexOf("]")
            treebm = tvData.SelectedNode.Text.Substring(1, iPos - 1).Trim
            ' Outside the "250110" mode, that bracketed code is used unchanged as the node's
            ' condition after " where ".
            If readValue(Me.Tag, "") = "250110" Then '按账户或部门生成账本
                ' treebm1 comes from the node Tag through ParseBH. In department mode, "0" selects
                ' everything and any other value becomes "(BMID=0" & value & ")", so 12 gives
                ' BMID=012, which equals 12 as a number.
                treebm1 = readValue(ParseBH(tvData.SelectedNode.Tag, True), "")
                If DepartmentRadio.Checked Then '按部门生成账本
                    treebm = IIf(treebm1 = "0", "(1=1)", "(BMID=0" & treebm1 & ")")
                Else
                    ' In account mode, the root selects all rows, and the three level-1 nodes
                    ' select HSTYP A, B or C by their ParseBH value 1, 2 or 3, compared
                    ' numerically. Any other node gets (1=2), which matches nothing.
                    If tvData.SelectedNode.Level = 0 Then
                        treebm = "(1=1)"
                    ElseIf tvData.SelectedNode.Level = 1 And treebm1 = 1 Then '出纳账户
                        treebm = "(isnull(HSTYP,0)='A')"
                    ElseIf tvData.SelectedNode.Level = 1 And treebm1 = 2 Then '定额备用金
                        treebm = "(isnull(HSTYP,0)='B')"
                    ElseIf tvData.SelectedNode.Level = 1 And treebm1 = 3 Then '零时备用金
                        treebm = "(isnull(HSTYP,0)='C')"
                    Else
                        treebm = "(1=2)"
                    End If
                End If
            End If
            ' oInitData runs before the SQL is built, so Buildwhe and Buildord reflect the current
            ' keyword, date box and order setting.
            If oInitData() = False Then Return
            pubStrTmp2 = " where " & treebm
            ' The node, Limitwhe and Buildwhe conditions are ANDed and applied to SEARCHTABNAM.
            ' Master rows from MGRDTAB are kept when their MASTKEY, or sysbh when MASTKEY is
            ' blank, appears in that subquery's CODENAM column, and Buildord is appended last.
            pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab!MGRDTAB
            pubStrTmp2 &= returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
            pubStrTmp2 &= returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
            pubStrTmp2 = IIf(myhashTab.Item("MASTKEY").ToString.Trim = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab.Item("MASTKEY").ToString.Trim = "", "sysbh", myhashTab.Item("MASTKEY").ToString.Trim)) & " in (select " & myhashTab!CODENAM & " from " & myhashTab!SEARCHTABNAM & pubStrTmp2 & ")"
            edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord
            ' User placeholders are replaced as text. Both @EmpNo and @EmpNO are handled because
            ' Replace is case-sensitive, and single quotes in the employee and department names
            ' are doubled before insertion.
            edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNo", pubEmpNo)
            edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNO", pubEmpNo)
            edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@EmpNam", pubEmpNam.Replace("'", "''"))
            edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNo", pubDepNo)
            edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepNam", pubDepNam.Replace("'", "''"))
            edtForm.MainAdpt.SelectCommand.CommandText = edtForm.MainAdpt.SelectCommand.CommandText.Replace("@DepId", pubDepId)
            ' The master table is cleared even when ISBILL is "T"; in that case it stays empty and
            ' no total is added.
            edtForm.Mainds.Tables(myhashTab!MASTTAB).Clear()
            If myhashTab!ISBILL <> "T" Then
                edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab!MASTTAB)
                addCount()
            End If
            ' Auto-sizing runs only when chkFormat is ticked, after the data and the total are in
            ' place.
            If chkFormat.Checked Then
                dgvView.AutoResizeRows()
                dgvView.AutoResizeColumns()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by both radios. It forces the tree visible, then rebuilds it as the department tree
    ''' or as a fixed account tree, depending on which radio is now checked.
    ''' </summary>
    Private Sub DepartmentRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepartmentRadio.Click, AccountRadio.Click
        Dim NodeP As TreeNode
        chkHide.Checked = True
        chkHide_Click(chkHide, e)
        tvData.Nodes.Clear()
        If DepartmentRadio.Checked Then '按部门生成账本
            ReadNode(tvData.Nodes, 0, "vdepartments", "")
            If tvData.GetNodeCount(True) > 0 Then
                ReadChild(tvData.Nodes, 0, "vdepartments")
                If Not tvData.TopNode Is Nothing Then
                    tvData.TopNode.Expand()
                End If
            End If
        Else   '按账户生成账本
            ' The account tree's texts carry the codes [0], [A], [B] and [C] that
            ' tvData_AfterSelect parses, and the Tags "00" to "03" that it passes to ParseBH.
            ' Changing either one breaks the mapping to HSTYP there.
            NodeP = tvData.Nodes.Add(readValue("[0]账户", ShowTyp))
            NodeP.Tag = "00"
            NodeP.Nodes.Add(1, readValue("[A]出纳备用金账户", ShowTyp)).Tag = "01"
            NodeP.Nodes.Add(2, readValue("[B]定额备用金账户", ShowTyp)).Tag = "02"
            NodeP.Nodes.Add(3, readValue("[C]临时备用金账户", ShowTyp)).Tag = "03"
            If Not tvData.TopNode Is Nothing Then
                tvData.TopNode.Expand()
            End If
        End If

    End Sub

    ''' <summary>
    ''' vISNEW 0 opens ufrmAdduser for a new account with no month, and an OK result reloads the
    ''' master table and appends a fresh total.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim xfrm As New ufrmAdduser
        xfrm.vISNEW = 0
        xfrm.vMONTH = ""
        If xfrm.ShowDialog = DialogResult.OK Then
            edtForm.Mainds.Tables(myhashTab!MASTTAB).clear()
            edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab!MASTTAB)
            If dgvView.RowCount > 0 Then
                addCount()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the selected account through ufrmAdduser with vISNEW 2. It first refuses the total
    ''' row, accounts already closed (FREOK true), and accounts whose DAT11234 loan balance or
    ''' DAT21234 reimbursement balance is still positive.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim xfrm As ufrmAdduser
        If dgvView.Rows.Count <= 1 Then
            MessageBox.Show(readValue("表格无内容！", ShowTyp))
            Return
        End If
        If dgvView.CurrentRow Is Nothing = False Then
            If dgvView.CurrentRow.Cells("ITEMID").Value <= 0 Then
                MessageBox.Show(readValue("这是合计行！请在表格中点击要变更账户的表格行。", ShowTyp))
                Return
            End If
            If dgvView.CurrentRow.Cells("FREOK").Value Then
                MessageBox.Show(readValue("此账户已销户，不可对同一账户重复注销！", ShowTyp))
                Return
            End If
            ' Loans are checked before reimbursements, so an account with both outstanding shows
            ' only the loan message.
            If dgvView.CurrentRow.Cells("DAT11234").Value > 0 Then
                MessageBox.Show(readValue("此账户不可注销！因其借款尚未全部结清。", ShowTyp))
                Return
            End If
            If dgvView.CurrentRow.Cells("DAT21234").Value > 0 Then
                MessageBox.Show(readValue("此账户不可注销！因其报销尚未全部结清。", ShowTyp))
                Return
            End If
        End If
        ' The dialog receives the row's ITEMID and YER, and only an OK result refills the master
        ' table and its total.
        xfrm = New ufrmAdduser()
        xfrm.vISNEW = 2
        xfrm.vITEMID = dgvView.CurrentRow.Cells("ITEMID").Value
        xfrm.vMONTH = dgvView.CurrentRow.Cells("YER").Value
        If xfrm.ShowDialog = DialogResult.OK Then
            edtForm.Mainds.Tables(myhashTab!MASTTAB).clear()
            edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab!MASTTAB)
            If dgvView.RowCount > 0 Then
                addCount()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens ufrmBill for a repayment or reimbursement on the selected account, then refreshes both
    ''' grids whatever the dialog returns.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If dgvView.Rows.Count <= 1 Then
            MessageBox.Show(readValue("表格无内容！", ShowTyp))
            Return
        End If
        If dgvView.CurrentRow Is Nothing = False Then
            If dgvView.CurrentRow.Cells("ITEMID").Value <= 0 Then
                MessageBox.Show(readValue("这是合计行！请在表格中点击要操作的账户名称。", ShowTyp))
                Return
            End If
            If dgvView.CurrentRow.Cells("FREOK").Value Then
                MessageBox.Show(readValue("此账户已销户！", ShowTyp))
                Return
            End If
            ' Cashier accounts (HSTYP A) only get a warning; execution continues to the period
            ' check and the dialog.
            If readValue(dgvView.CurrentRow.Cells("HSTYP").Value, "") = "A" Then
                MessageBox.Show(readValue("警告:禁止直接对出纳账户作还款或报销支付操作！", ShowTyp))
            End If
        End If
        ' As in oSavData, the row's YER must equal ysnownian plus ysnowyue with spaces removed;
        ' otherwise the user is asked to re-query.
        Dim k As String = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
        k &= readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
        If readValue(dgvView.CurrentRow.Cells("YER").Value, "") <> k.Replace(" ", "") Then
            MessageBox.Show(readValue("其他用户更新了数据，请点击[查询]按钮刷新后再试！", ShowTyp))
            Return
        End If
        Dim xfrm As ufrmBill
        xfrm = New ufrmBill()
        xfrm.vISNEW = 0
        ' E3 is passed as vZHID, with SYSBH 0 and vISNEW 0. By contrast, dgvJSD_CellClick opens an
        ' existing record with vISNEW 1.
        xfrm.vZHID = dgvView.CurrentRow.Cells("E3").Value
        xfrm.vITEMID = dgvView.CurrentRow.Cells("ITEMID").Value
        xfrm.vSYSBH = 0
        xfrm.vMONTH = dgvView.CurrentRow.Cells("YER").Value
        xfrm.ShowDialog()
        ' Reloading the detail grid through dgvView_CellClick enables the month buttons, and the
        ' next three lines then disable Current, Previous and Next again. AllMonthsButton keeps
        ' the state CellClick gave it.
        dgvView_CellClick(dgvView, Nothing)
        CurrentMonthButton.Enabled = False
        PreviousMonthButton.Enabled = False
        NextMonthButton.Enabled = False
        edtForm.Mainds.Tables(myhashTab!MASTTAB).clear()
        edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab!MASTTAB)
        If dgvView.RowCount > 0 Then
            addCount()
        End If
    End Sub

    ''' <summary>
    ''' Loads the settlement records of the clicked account for the row's own period, and records
    ''' that period in strNumber for the Previous and Next buttons.
    ''' </summary>
    Private Sub dgvView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvView.CellClick
        ' The three period buttons are first enabled only when no row is current, then set again
        ' at the end from the row and its E3ITEM.
        CurrentMonthButton.Enabled = dgvView.CurrentRow Is Nothing
        PreviousMonthButton.Enabled = dgvView.CurrentRow Is Nothing
        NextMonthButton.Enabled = dgvView.CurrentRow Is Nothing
        Dim treebm As String
        ' The detail table may not exist yet, so it is cleared only when present. Fill below
        ' appends, so clearing stops records from different accounts or months from piling up.
        If edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim) Is Nothing = False Then
            edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim).Clear()
        End If
        If dgvView.CurrentRow Is Nothing Or dgvView.CurrentCell Is Nothing Then
            Return
        End If
        strNumber = readValue(dgvView.CurrentRow.Cells("YER").Value, "")
        ' E3ITEM becomes treebm, or "0" when empty, and is glued directly onto "ISNULL(CFGH,0)=0".
        ' Example: E3ITEM 15 gives "=015", which selects CFGH 15, while an empty E3ITEM gives
        ' "=00", which selects the records with no CFGH.
        treebm = readValue(dgvView.CurrentRow.Cells("E3ITEM").Value, "")
        treebm = IIf(treebm = "", "0", treebm)
        adpMain.SelectCommand.CommandText = "SELECT * FROM vTbysjsd WHERE ISNULL(LEFTDAY,0)=1 "
        ' Cashier rows (HSTYP A) see every LEFTDAY 1 record of that month regardless of CFGH.
        ' Other rows see only the records whose CFGH matches E3ITEM.
        If readValue(dgvView.CurrentRow.Cells("HSTYP").Value, "") = "A" Then
            adpMain.SelectCommand.CommandText &= "AND YER=" & AddYh(readValue(dgvView.CurrentRow.Cells("YER").Value, ""), 3)
        Else
            adpMain.SelectCommand.CommandText &= "AND ISNULL(CFGH,0)=0" & treebm & " AND YER=" & AddYh(readValue(dgvView.CurrentRow.Cells("YER").Value, ""), 3)
        End If
        adpMain.SelectCommand.CommandText &= " ORDER BY DJNO DESC"
        adpMain.Fill(edtForm.Mainds, myhashTab.Item("DGRDDET1").ToString.Trim)
        dgvView.Refresh()
        ' The period buttons are usable only when a row is current and its E3ITEM is neither empty
        ' nor 0. The Flat style marks which period view is showing, here the current month.
        CurrentMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        PreviousMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        NextMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        AllMonthsButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        CurrentMonthButton.FlatStyle = FlatStyle.Flat
        PreviousMonthButton.FlatStyle = FlatStyle.Standard
        NextMonthButton.FlatStyle = FlatStyle.Standard
        AllMonthsButton.FlatStyle = FlatStyle.Standard
    End Sub

    ''' <summary>
    ''' Reacts only to clicks in the button columns of dgvJSD. It opens the chosen settlement record
    ''' in ufrmBill, then reloads the current month's detail and the master totals.
    ''' </summary>
    Private Sub dgvJSD_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJSD.CellClick
        Dim treebm As String = ""
        Dim xfrm As ufrmBill
        If dgvJSD.CurrentRow Is Nothing Or dgvJSD.CurrentCell Is Nothing Or e.ColumnIndex < 0 Then
            Return
        End If
        ' The column type is compared by name, so only a column whose type is exactly
        ' DataGridViewButtonColumn passes, not a subclass.
        If dgvJSD.Columns(e.ColumnIndex).GetType.Name <> "DataGridViewButtonColumn" Then
            Return
        End If
        ' The record's YER must match the current period built from ysnownian and ysnowyue with
        ' spaces removed; records from other months are refused.
        treebm = readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
        treebm &= readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
        If readValue(dgvJSD.CurrentRow.Cells("YER").Value, "") <> treebm.Replace(" ", "") Then
            MessageBox.Show(readValue("非本月的结算单不允许作废！", ShowTyp))
            Return
        End If
        ' A record whose SHJG is false is refused with the voided-record message.
        If Not dgvJSD.CurrentRow.Cells("SHJG").Value Then
            MessageBox.Show(readValue("已作废的结算单不允许操作！", ShowTyp))
            Return
        End If
        ' vISNEW 1, with CFGH passed as both vZHID and vITEMID plus the record's SYSBH and YER,
        ' identifies the existing record for ufrmBill.
        xfrm = New ufrmBill()
        xfrm.vISNEW = 1
        xfrm.vZHID = dgvJSD.CurrentRow.Cells("CFGH").Value
        xfrm.vITEMID = dgvJSD.CurrentRow.Cells("CFGH").Value
        xfrm.vSYSBH = dgvJSD.CurrentRow.Cells("SYSBH").Value
        xfrm.vMONTH = dgvJSD.CurrentRow.Cells("YER").Value
        xfrm.ShowDialog()
        ' CurrentMonthButton_Click resets strNumber to the master row's YER and reloads that
        ' month's detail; the master table is then refilled and totalled.
        CurrentMonthButton_Click(CurrentMonthButton, e)
        edtForm.Mainds.Tables(myhashTab!MASTTAB).Clear()
        edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab!MASTTAB)
        If dgvView.RowCount > 0 Then
            addCount()
        End If
    End Sub
    ''' <summary>
    ''' Holds the period the detail grid is showing. It is set from a master row's YER and stepped
    ''' by PreviousMonthButton and NextMonthButton, which read characters 0-3 as the year and 4-5 as
    ''' the month, so it needs at least six characters when they run.
    ''' </summary>
    Private strNumber As String = ""
    ''' <summary>
    ''' Moves the detail grid one month back from strNumber and stores the new period, so repeated
    ''' clicks keep stepping back.
    ''' </summary>
    Private Sub PreviousMonthButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousMonthButton.Click
        Dim treebm As String, iYer As String, iYer1 As String
        If edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim) Is Nothing = False Then
            edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim).Clear()
        End If
        If dgvView.CurrentRow Is Nothing Then
            Return
        End If
        iYer1 = strNumber
        ' Month 01 rolls back to month 12 of the previous year: the first four characters are read
        ' as a number, decreased by one, and "12" is appended.
        If iYer1.Substring(4, 2) = "01" Then '年份修改
            iYer = (Convert.ToInt32(iYer1.Substring(0, 4)) - 1).ToString & "12"
            iYer = iYer.Replace(" ", "")
        Else
            ' Other months are decreased, then zero-padded by prefixing "00" and keeping the last
            ' two characters. Example: month 07 gives "006", then "06", which is appended to the
            ' unchanged year.
            iYer = "00" & (Convert.ToInt32(iYer1.Substring(4, 2)) - 1).ToString
            iYer = iYer.Replace(" ", "")
            iYer = iYer.Substring(iYer.Length - 2, 2)
            iYer = iYer1.Substring(0, 4).Trim & iYer
            iYer = iYer.Replace(" ", "")
        End If
        ' strNumber takes the new period before the query runs, so the next click starts from it.
        strNumber = iYer
        treebm = readValue(dgvView.CurrentRow.Cells("E3ITEM").Value, "")
        treebm = IIf(treebm = "", "0", treebm)
        adpMain.SelectCommand.CommandText = "SELECT * FROM vTbysjsd WHERE ISNULL(LEFTDAY,0)=1 "
        If readValue(dgvView.CurrentRow.Cells("HSTYP").Value, "") = "A" Then
            adpMain.SelectCommand.CommandText &= "AND YER=" & AddYh(readValue(iYer, ""), 3)
        Else
            ' Uses the same account filter as dgvView_CellClick, but YER is the computed period
            ' rather than the row's own.
            adpMain.SelectCommand.CommandText &= "AND ISNULL(CFGH,0)=0" & treebm & " AND YER=" & AddYh(readValue(iYer, ""), 3)
        End If
        adpMain.SelectCommand.CommandText &= " ORDER BY DJNO DESC"
        adpMain.Fill(edtForm.Mainds, myhashTab.Item("DGRDDET1").ToString.Trim)
        dgvView.Refresh()
        CurrentMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        PreviousMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        NextMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        AllMonthsButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        CurrentMonthButton.FlatStyle = FlatStyle.Standard
        PreviousMonthButton.FlatStyle = FlatStyle.Flat
        NextMonthButton.FlatStyle = FlatStyle.Standard
        AllMonthsButton.FlatStyle = FlatStyle.Standard
    End Sub

    ''' <summary>
    ''' Mirrors PreviousMonthButton_Click, stepping strNumber one month forward and storing the
    ''' result.
    ''' </summary>
    Private Sub NextMonthButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextMonthButton.Click
        Dim treebm As String, iYer As String, iYer1 As String
        If edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim) Is Nothing = False Then
            edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim).Clear()
        End If
        If dgvView.CurrentRow Is Nothing Then
            Return
        End If
        iYer1 = strNumber
        ' Month 12 rolls over to month 01 of the next year. Any other month is increased and
        ' padded as in the previous-month case, so 09 becomes "0010", then "10".
        If iYer1.Substring(4, 2) = "12" Then '年份修改
            iYer = (Convert.ToInt32(iYer1.Substring(0, 4)) + 1).ToString & "01"
            iYer = iYer.Replace(" ", "")
        Else
            iYer = "00" & (Convert.ToInt32(iYer1.Substring(4, 2)) + 1).ToString
            iYer = iYer.Replace(" ", "")
            iYer = iYer.Substring(iYer.Length - 2, 2)
            iYer = iYer1.Substring(0, 4).Trim & iYer
            iYer = iYer.Replace(" ", "")
        End If
        strNumber = iYer
        treebm = readValue(dgvView.CurrentRow.Cells("E3ITEM").Value, "")
        treebm = IIf(treebm = "", "0", treebm)
        adpMain.SelectCommand.CommandText = "SELECT * FROM vTbysjsd WHERE ISNULL(LEFTDAY,0)=1 "
        If readValue(dgvView.CurrentRow.Cells("HSTYP").Value, "") = "A" Then
            adpMain.SelectCommand.CommandText &= " AND YER=" & AddYh(readValue(iYer, ""), 3)
        Else
            adpMain.SelectCommand.CommandText &= " AND ISNULL(CFGH,0)=0" & treebm & " AND YER=" & AddYh(readValue(iYer, ""), 3)
        End If
        adpMain.SelectCommand.CommandText &= " ORDER BY DJNO DESC "
        adpMain.Fill(edtForm.Mainds, myhashTab.Item("DGRDDET1").ToString.Trim)
        dgvView.Refresh()
        CurrentMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        PreviousMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        NextMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        AllMonthsButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        CurrentMonthButton.FlatStyle = FlatStyle.Standard
        PreviousMonthButton.FlatStyle = FlatStyle.Standard
        NextMonthButton.FlatStyle = FlatStyle.Flat
        AllMonthsButton.FlatStyle = FlatStyle.Standard
    End Sub

    ''' <summary>
    ''' Returns the detail grid to the master row's own period by resetting strNumber to its YER.
    ''' dgvJSD_CellClick also calls this after the bill dialog closes.
    ''' </summary>
    Private Sub CurrentMonthButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentMonthButton.Click
        Dim treebm As String
        If edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim) Is Nothing = False Then
            edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim).Clear()
        End If
        If dgvView.CurrentRow Is Nothing Then
            Return
        End If
        strNumber = readValue(dgvView.CurrentRow.Cells("YER").Value, "")
        treebm = readValue(dgvView.CurrentRow.Cells("E3ITEM").Value, "")
        treebm = IIf(treebm = "", "0", treebm)
        adpMain.SelectCommand.CommandText = "SELECT * FROM vTbysjsd WHERE ISNULL(LEFTDAY,0)=1 "
        If readValue(dgvView.CurrentRow.Cells("HSTYP").Value, "") = "A" Then
            adpMain.SelectCommand.CommandText &= "AND YER=" & AddYh(readValue(dgvView.CurrentRow.Cells("YER").Value, ""), 3)
        Else
            adpMain.SelectCommand.CommandText &= "AND ISNULL(CFGH,0)=0" & treebm & " AND YER=" & AddYh(readValue(dgvView.CurrentRow.Cells("YER").Value, ""), 3)
        End If
        adpMain.SelectCommand.CommandText &= " ORDER BY DJNO DESC "
        adpMain.Fill(edtForm.Mainds, myhashTab.Item("DGRDDET1").ToString.Trim)
        dgvView.Refresh()
        CurrentMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        PreviousMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        NextMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        AllMonthsButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        CurrentMonthButton.FlatStyle = FlatStyle.Flat
        PreviousMonthButton.FlatStyle = FlatStyle.Standard
        NextMonthButton.FlatStyle = FlatStyle.Standard
        AllMonthsButton.FlatStyle = FlatStyle.Standard
    End Sub

    ''' <summary>
    ''' Lists every LEFTDAY 1 record for the selected account with no YER filter. strNumber is reset
    ''' to the row's YER, so Previous and Next step from the row's period afterwards.
    ''' </summary>
    Private Sub AllMonthsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllMonthsButton.Click
        Dim treebm As String
        If edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim) Is Nothing = False Then
            edtForm.Mainds.Tables(myhashTab!DGRDDET1.ToString.Trim).Clear()
        End If
        ' Unlike the other period buttons, this one reports a missing current row to the user.
        If dgvView.CurrentRow Is Nothing Then
            MsgBox(readValue("请在右上表格中点击账户名称！", ShowTyp))
            Return
        End If
        strNumber = readValue(dgvView.CurrentRow.Cells("YER").Value, "")
        treebm = readValue(dgvView.CurrentRow.Cells("E3ITEM").Value, "")
        treebm = IIf(treebm = "", "0", treebm)
        adpMain.SelectCommand.CommandText = "SELECT * FROM vTbysjsd WHERE ISNULL(LEFTDAY,0)=1 "
        If readValue(dgvView.CurrentRow.Cells("HSTYP").Value, "") = "A" Then
            ' Cashier rows see all LEFTDAY 1 records of every month. Other rows see the records
            ' whose CFGH matches E3ITEM, as in dgvView_CellClick.
            adpMain.SelectCommand.CommandText &= " AND (1=1) "
        Else
            adpMain.SelectCommand.CommandText &= "AND ISNULL(CFGH,0)=0" & treebm
        End If
        adpMain.SelectCommand.CommandText &= " ORDER BY DJNO DESC "
        adpMain.Fill(edtForm.Mainds, myhashTab.Item("DGRDDET1").ToString.Trim)
        dgvView.Refresh()
        CurrentMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        PreviousMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        NextMonthButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        AllMonthsButton.Enabled = dgvView.CurrentRow Is Nothing = False And treebm <> "0"
        CurrentMonthButton.FlatStyle = FlatStyle.Standard
        PreviousMonthButton.FlatStyle = FlatStyle.Standard
        NextMonthButton.FlatStyle = FlatStyle.Standard
        AllMonthsButton.FlatStyle = FlatStyle.Flat
    End Sub
End Class
