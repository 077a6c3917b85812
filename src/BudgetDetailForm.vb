' Builds a budget detail report for a budget subject, a budget object and a period. Picking a
' subject or object in the ufrmShowtip lookup fills the period lists from tbyssysxm and
' tbyssysxmjz, and picking a period updates a restriction label. oInitData builds the filter
' strings on edtForm and rebuilds the scratch table TBYSSYSXMTMP as one opening-budget row.
' Selecting a node in the auxiliary-category tree runs oInitData, builds the master SELECT from
' myhashTab entries and fills the master table. The form shares state with other code through
' edtForm, myhashTab, pubStrTmp1/pubStrTmp2, pubRead2 and pubTempHash2.
Imports MicoLibrary
Imports MicoLibrary.sysUtils
Public Class BudgetDetailForm
    ''' <summary>
    ''' 初始化一些数据
    ''' </summary>
    Friend Overrides Function oInitData() As Boolean
        edtForm.FormKind = 1                  '为1代表按主表数据设置明细结构,否则需要重载oPrtStru并自行设置
        edtForm.MultiChkBox = False           '是否多选对角线
        edtForm.PrintRepName = "repYsbill"
        ' The adapter and dataset set here are the ones oSavData writes through and
        ' tvData_AfterSelect rewrites the SelectCommand of and fills.
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        edtForm.Mainsel = "*"
        Dim strTmp As String = ""

        ' Buildwhe starts as the neutral "(1=1)" so the keyword clause below can always be
        ' attached with " and (...)".
        edtForm.Buildwhe = "(1=1)"
        If TextBox1.Text.Trim() <> "" Then
            ' Each of the column names ZD1 to ZD5 in myhashTab that is not blank adds " or (column
            ' like N<pattern>)", with the typed text wrapped in % on both sides. A blank entry
            ' adds nothing.
            strTmp = returnStr(myhashTab("ZD1").ToString().Trim() <> "", " or (" & myhashTab("ZD1").ToString().Trim() & " like N" & AddYh("%" & TextBox1.Text.Trim() & "%", 3) & ")", "")
            strTmp += returnStr(myhashTab("ZD2").ToString().Trim() <> "", " or (" & myhashTab("ZD2").ToString().Trim() & " like N" & AddYh("%" & TextBox1.Text.Trim() & "%", 3) & ")", "")
            strTmp += returnStr(myhashTab("ZD3").ToString().Trim() <> "", " or (" & myhashTab("ZD3").ToString().Trim() & " like N" & AddYh("%" & TextBox1.Text.Trim() & "%", 3) & ")", "")
            strTmp += returnStr(myhashTab("ZD4").ToString().Trim() <> "", " or (" & myhashTab("ZD4").ToString().Trim() & " like N" & AddYh("%" & TextBox1.Text.Trim() & "%", 3) & ")", "")
            strTmp += returnStr(myhashTab("ZD5").ToString().Trim() <> "", " or (" & myhashTab("ZD5").ToString().Trim() & " like N" & AddYh("%" & TextBox1.Text.Trim() & "%", 3) & ")", "")
            ' Removes the first three characters, the leading " or". With only ZD1 set to KMMC, "
            ' or (KMMC like N...)" becomes " (KMMC like N...)".
            If strTmp.Trim() <> "" Then strTmp = strTmp.Substring(3, strTmp.Length - 3)
        End If
        ' With no typed text or no configured columns, Buildwhe stays "(1=1)". Otherwise it
        ' becomes "(1=1) and ( ... )".
        edtForm.Buildwhe += returnStr(strTmp.Trim() = "", "", " and (" & strTmp & ")")

        ' ORDERPX is appended right after the WHERE text in tvData_AfterSelect, so it must contain
        ' its own " order by".
        edtForm.Buildord = myhashTab("ORDERPX")
        Try


            ' Empties the scratch table and inserts at most one row (top 1) from the UNION of both
            ' budget tables. PZRQ, PZNO, ZY, SYSBH, JFE and DFE are fixed literals, and YE is
            ' taken from DAT02.
            strTmp = "delete from TBYSSYSXMTMP;insert into TBYSSYSXMTMP select top 1 * from ("
            strTmp &= "select isnull(isqmth,0) isqmth,cast(DWRATE as varchar) DWRATE,' ' PZRQ,' '  PZNO,N'期初预算' ZY,0 SYSBH,DAT07N,EXP3,EXP2,KMMC,"
            strTmp &= "0 JFE,0 DFE,DAT02 YE from tbyssysxm union "
            strTmp &= "select isnull(isqmth,0) isqmth,cast(DWRATE as varchar) DWRATE,' ' PZRQ,''  PZNO,N'期初预算' ZY,0 SYSBH,DAT07N,EXP3,EXP2,KMMC,"
            ' The object filter is added only when ObjectNameBox is filled, and the subject filter
            ' only when SubjectNameBox is filled. The period filter is always added. Ids are
            ' joined after a literal 0: ObjectIdBox "15" gives "a.dat07n=015", which compares as
            ' 15. DWRATE is cast to varchar, so the period code is compared as text.
            strTmp &= "0 JFE,0 DFE,DAT02 YE from tbyssysxmjz) a where " & IIf(ObjectNameBox.Text = "", "(1=1)", "a.dat07n=0" & ObjectIdBox.Text) & IIf(SubjectNameBox.Text = "", "", " and a.exp3=0" & SubjectIdBox.Text) & " and DWRATE=" & AddYh(PeriodCodeBox.Text.Trim(), 3)
            ExecSQL(strTmp, False, Nothing, True, Nothing)


            ' Fills the user and department placeholders in Limitwhe. Replace is case-sensitive,
            ' so both the "@EmpNo" and "@EmpNO" spellings are handled. After the first call no
            ' placeholders are left, so later calls change nothing.
            edtForm.Limitwhe = edtForm.Limitwhe.Replace("@EmpNo", pubEmpNo)
            edtForm.Limitwhe = edtForm.Limitwhe.Replace("@EmpNO", pubEmpNo)
            edtForm.Limitwhe = edtForm.Limitwhe.Replace("@EmpNam", pubEmpNam)
            edtForm.Limitwhe = edtForm.Limitwhe.Replace("@DepNo", pubDepNo)
            edtForm.Limitwhe = edtForm.Limitwhe.Replace("@DepNam", pubDepNam)

            '更新期初
            strTmp = "update TBYSSYSXMTMP set ye=isnull((select sum(isnulL(YE,0)) from ("
            ' Sets YE of the scratch row to the sum of DAT02 over the same UNION and filter, plus
            ' Limitwhe. isnull(...,0) gives 0 when nothing matches. UNION merges identical rows
            ' from the two tables before summing. The UPDATE has no WHERE, but after the insert
            ' above the table holds at most one row.
            strTmp &= "select isnull(isqmth,0) isqmth,cast(DWRATE as varchar) DWRATE,' ' PZRQ,' '  PZNO,N'期初预算' ZY,0 SYSBH,DAT07N,EXP3,EXP2,KMMC,"
            strTmp &= "0 JFE,0 DFE,DAT02 YE from tbyssysxm union "
            strTmp &= "select isnull(isqmth,0) isqmth,cast(DWRATE as varchar) DWRATE,' ' PZRQ,''  PZNO,N'期初预算' ZY,0 SYSBH,DAT07N,EXP3,EXP2,KMMC,"
            strTmp &= "0 JFE,0 DFE,DAT02 YE from tbyssysxmjz) a where " & IIf(ObjectNameBox.Text = "", "(1=1)", "a.dat07n=0" & ObjectIdBox.Text) & IIf(SubjectNameBox.Text = "", "", " and a.exp3=0" & SubjectIdBox.Text) & " and DWRATE=" & AddYh(PeriodCodeBox.Text.Trim(), 3)
            ' Limitwhe is appended after " and " without brackets, so an OR inside it binds with
            ' the whole condition.
            strTmp &= IIf(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
            strTmp &= "),0)"
            ExecSQL(strTmp, False, Nothing, True, Nothing)


            ' "dat07n=dat07n" keeps the value. When no object is chosen, dat07n is set to -2, and
            ' exp3 is treated the same way for the subject. This marks which dimensions were left
            ' unfiltered.
            strTmp = "update TBYSSYSXMTMP set " & IIf(ObjectNameBox.Text <> "", "dat07n=dat07n", "dat07n=-2")
            strTmp &= ";update TBYSSYSXMTMP set " & IIf(SubjectNameBox.Text <> "", "exp3=exp3", "exp3=-2")
            ExecSQL(strTmp, False, Nothing, True, Nothing)
        Catch ex As Exception
            ' Any failure in the three batches leaves the scratch table empty and shows the
            ' message. The function still returns True below, so tvData_AfterSelect goes on to
            ' query.
            ExecSQL("delete from TBYSSYSXMTMP", False, Nothing, True, Nothing)
            MsgBox(ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 刷新
    ''' </summary>
    Friend Overrides Function oRefresh() As Boolean
        ' Only reruns the Load handler, which resets the date pickers and merge mode. No data is
        ' queried again.
        BudgetDetailForm_Load(Nothing, Nothing)
        Return True
    End Function

    ''' <param name="intStart">明细起始行号</param>
    Friend Overrides Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        edtForm.repNam1 = "repYsbill" : edtForm.repfileNam1 = readValue("预算科目明细跟踪表", ShowTyp)

        ' The base method is called with 10 whatever intStart is passed in.
        MyBase.oPrtData(10)
        ' Falls back to "repYsall" when PrintRepName is blank after the base call.
        edtForm.PrintRepName = IIf(edtForm.PrintRepName.Trim() = "", "repYsall", edtForm.PrintRepName.Trim())
        pubStrTmp3 = ""
        ' prtp1 is the val column of the tbsystyp row whose kind is 公司名称, passed through
        ' readValue. prtp2 is the current user's name, and prtp3 is the 受控 text.
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash("prtp2") = pubEmpNam

        pubShareHash("prtp3") = readValue("受控", ShowTyp)
        Return True
    End Function

    ''' <summary>
    ''' 删除函數必須重載以自己添加何時可以被刪除
    ''' </summary>
    Friend Overrides Function oDelData() As Boolean
        ' Always returns False. Nothing is deleted here.
        Return False
    End Function

    ''' <summary>
    ''' 保存
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        ' Writes back only when the master table named by MASTTAB has rows. An empty table skips
        ' the update and still returns True.
        If edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString().Trim()).Rows.Count > 0 Then
            edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString().Trim()).GetChanges()
            ' With ContinueUpdateOnError False, Update throws at the first row that fails instead
            ' of recording the error on the row. The exception is not caught here.
            edtForm.MainAdpt.ContinueUpdateOnError = False
            edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB").ToString().Trim())
        End If
        Return True
    End Function

    ''' <summary>
    ''' 当金额改变时，自动计算输入
    ''' </summary>
    Private Sub dgvView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvView.CellValueChanged
        Try
            ' An edit to DAT01, DAT02 or DAT05 copies the value into DAT03, DAT04 or DAT06, with a
            ' blank becoming "0". The writes to DAT03, DAT04 and DAT06 raise this event again, but
            ' for columns outside the list, so they do nothing.
            If dgvView.Columns(e.ColumnIndex).Name = "DAT01" Or dgvView.Columns(e.ColumnIndex).Name = "DAT02" Or dgvView.Columns(e.ColumnIndex).Name = "DAT05" Then
                If dgvView.Rows(e.RowIndex).Cells("DAT01").Value.ToString().Trim() = "" Then
                    dgvView.Rows(e.RowIndex).Cells("DAT03").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells("DAT03").Value = dgvView.Rows(e.RowIndex).Cells("DAT01").Value
                End If

                If dgvView.Rows(e.RowIndex).Cells("DAT02").Value.ToString().Trim() = "" Then
                    dgvView.Rows(e.RowIndex).Cells("DAT04").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells("DAT04").Value = dgvView.Rows(e.RowIndex).Cells("DAT02").Value
                End If

                ' A blank DAT05 is set to "0" without touching DAT06. That write raises this event
                ' again for DAT05, and the second pass, now non-blank, copies "0" into DAT06.
                If dgvView.Rows(e.RowIndex).Cells("DAT05").Value.ToString().Trim() = "" Then
                    dgvView.Rows(e.RowIndex).Cells("DAT05").Value = "0"
                Else
                    dgvView.Rows(e.RowIndex).Cells("DAT06").Value = dgvView.Rows(e.RowIndex).Cells("DAT05").Value
                End If

            End If
        Catch ex As Exception
            ' Reached when, for example, a cell Value is Nothing (ToString throws) or the column
            ' index is -1. The pending edit is cancelled.
            dgvView.CancelEdit()
        End Try
    End Sub

    Private Sub BudgetDetailForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        tvData.Nodes.Clear()
        ' Builds a root node with six children keyed "1" to "6". Each text starts with a bracketed
        ' code such as [KH], which tvData_AfterSelect cuts out as the TYPBH value.
        Dim myNd1 As TreeNode = tvData.Nodes.Add(readValue("[0]辅助核算", ShowTyp))
        myNd1.Nodes.Add("1", readValue("[KH]客户", ShowTyp)) : myNd1.Nodes.Add("2", readValue("[GS]供商", ShowTyp))
        myNd1.Nodes.Add("3", readValue("[BM]部门", ShowTyp)) : myNd1.Nodes.Add("4", readValue("[RY]人员", ShowTyp))
        myNd1.Nodes.Add("5", readValue("[CK]仓库", ShowTyp)) : myNd1.Nodes.Add("6", readValue("[WL]物料", ShowTyp))
        dgvView.DefaultCellStyle.ForeColor = Color.Black
        ' These four columns are given to dgvView's merge list, which works with isMergeModel set
        ' in the Load handler.
        dgvView.MergeColumnNames.Add("TYPBH")
        dgvView.MergeColumnNames.Add("TYPNAM")
        dgvView.MergeColumnNames.Add("KMBH")
        dgvView.MergeColumnNames.Add("KMMC")
        lbSYSBH.Visible = False
        btnAdd.Enabled = False
        ' Hides the level controls and disables the add and extra buttons, so the form is used
        ' only for querying.
        LevelLabel.Visible = False : LevelNumeric.Visible = False : Button1.Enabled = False : btnAdd.Enabled = False : Button2.Enabled = False
        tvData.SendToBack()
        addCount()
    End Sub

    Private Sub BudgetDetailForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both pickers start at today, with a four-digit year format.
        dat1.Value = Date.Today : dat2.Value = Date.Today
        dat1.CustomFormat = "yyyy" : dat2.CustomFormat = "yyyy"
        dgvView.isMergeModel = True
    End Sub
    Private Sub addCount()
        ' Exits when the master table is empty. MASTTAB must name a table that exists in Mainds,
        ' or Rows is read from Nothing.
        If Not edtForm.Mainds.Tables(myhashTab("MASTTAB").ToString()).Rows.Count > 0 Then : Exit Sub : End If
        On Error Resume Next
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Only warns when neither a subject nor an object is chosen. addCount still runs.
        If ObjectNameBox.Text = "" And SubjectNameBox.Text = "" Then MsgBox(readValue("提醒:通过在*栏位中双击选择要查询的预算科目或预算对象(两者至少需要选择一项)！", ShowTyp))
        addCount()
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        addCount()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter in the keyword box acts like the find button.
        If e.KeyCode = Keys.Enter Then addCount()
    End Sub
    Private Sub dgvView_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvView.CellFormatting
        If dgvView.Rows.Count < 2 Then
        Else
        End If
    End Sub

    Private Sub chkHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.Click
        ' The tree is shown while chkHide is checked and hidden otherwise.
        tvData.Visible = chkHide.Checked
    End Sub

    Private Sub tvData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterSelect
        If tvData.SelectedNode Is Nothing Then Exit Sub
        Dim I%
        ' I% is how many levels the node's subtree spans: 0 for a leaf, otherwise the last child's
        ' level minus the node's level. The root built in the Shown handler gets 1-0=1 and its
        ' children get 0, so all of them pass the check below.
        If tvData.SelectedNode.GetNodeCount(True) <= 0 Then
            I% = 0
        Else
            If Not tvData.SelectedNode.LastNode Is Nothing Then
                I% = tvData.SelectedNode.LastNode.Level - tvData.SelectedNode.Level
            Else
                I% = 2
            End If
        End If


        If I% <= 1 Then
            Dim J% = tvData.SelectedNode.Text.IndexOf("]") : Dim strTmp As String
            ' Takes the text between the first character and "]". "[KH]客户" has "]" at index 3,
            ' giving Substring(1,2) = "KH", and "[0]辅助核算" gives "0".
            strTmp = tvData.SelectedNode.Text.Substring(1, J% - 1).Trim()
            strTmp = "(TYPBH=N" & AddYh(strTmp, 3) & ")"
            ' oInitData refreshes Buildwhe, Limitwhe and Buildord and rebuilds the scratch table
            ' before they are read below. As written above it always returns True.
            If Not oInitData() Then : Exit Sub : End If
            pubStrTmp2 = " where " & strTmp
            pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim() = "", "*", edtForm.Mainsel.Trim()) & " from " & myhashTab("MGRDTAB")
            pubStrTmp2 += returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
            pubStrTmp2 += returnStr(edtForm.Buildwhe.Trim() = "", "", " and (" & edtForm.Buildwhe.Trim() & ")")
            ' Wraps the conditions as " where (1=1) and <key> in (select CODENAM from SEARCHTABNAM
            ' where (TYPBH=..) and Limitwhe and (Buildwhe))". The key is MASTKEY, or sysbh when
            ' MASTKEY is blank.
            pubStrTmp2 = IIf(myhashTab("MASTKEY").ToString().Trim() = "", " where (1=1) and " & "sysbh", " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString().Trim() = "", "sysbh", myhashTab("MASTKEY").ToString().Trim())) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"

            edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord

            ' The master table is always cleared. In this single-line If, both Fill and addCount
            ' run only when ISBILL is not "T", so for bills the grid stays empty.
            edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
            If myhashTab("ISBILL") <> "T" Then edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB")) : addCount()

            ' Both resize calls belong to the If and run only when chkFormat is checked.
            If chkFormat.Checked Then dgvView.AutoResizeRows() : dgvView.AutoResizeColumns()
        End If
    End Sub

    Private Sub ObjectCodeBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectCodeBox.TextChanged
        ObjectNameBox.Text = "" : ObjectIdBox.Text = "0" : PeriodBox.Items.Clear() : PeriodCodeBox.Items.Clear()
        edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
        ' ObjectNameBox was just blanked, so the period query runs only when SubjectNameBox is
        ' set, and its object filter is always (1=1).
        If SubjectNameBox.Text = "" And ObjectNameBox.Text = "" Then Exit Sub
        ' Lists each distinct period code (dwrate) with its kind (hswb) from both budget tables,
        ' newest first by dwrate. Ids are joined after a literal 0, as in oInitData.
        pubStrTmp1 = " select distinct dwrate,hswb from tbyssysxm where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim())
        pubStrTmp1 += " union select distinct dwrate,hswb from tbyssysxmjz where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim()) & " order by dwrate desc"
        ExecSQL(pubStrTmp1, True, pubRead2, True, Nothing)
        Do While pubRead2.Read
            ' The raw code goes to PeriodCodeBox and the display text to PeriodBox in the same
            ' order. PeriodBox_SelectedIndexChanged relies on the two lists sharing indexes.
            PeriodCodeBox.Items.Add(readValue(pubRead2.GetValue(0), ""))

            ' Kind "J" with a 5-character code shows as a quarter: "12343" becomes "1234" 年 "3"
            ' 季度. Kind "Y" with 6 characters shows as a month: "123407" becomes "1234" 年 "07" 月份.
            ' Anything else shows as the code followed by 年.
            If readValue(pubRead2.GetValue(1), "") = "J" And readValue(pubRead2.GetValue(0), "").Length = 5 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 1) & readValue("季度", ShowTyp))
            ElseIf readValue(pubRead2.GetValue(1), "") = "Y" And readValue(pubRead2.GetValue(0), "").Length = 6 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 2) & readValue("月份", ShowTyp))
            Else
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "") & readValue("年", ShowTyp))
            End If


        Loop
        ' Selects the first period when any exist. Setting PeriodBox.SelectedIndex raises
        ' SelectedIndexChanged, which syncs PeriodCodeBox and refreshes the restriction label.
        ' With no periods, both stay unselected after the Clear.
        PeriodBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex) : PeriodCodeBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex)
    End Sub

    Private Sub SubjectCodeBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectCodeBox.TextChanged
        SubjectNameBox.Text = "" : SubjectIdBox.Text = "0" : PeriodBox.Items.Clear() : PeriodCodeBox.Items.Clear()
        edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
        ' SubjectNameBox was just blanked, so the query runs only when an object is chosen, and
        ' its subject filter is always (1=1).
        If SubjectNameBox.Text = "" And ObjectNameBox.Text = "" Then Exit Sub
        pubStrTmp1 = " select distinct dwrate,hswb from tbyssysxm where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim())
        pubStrTmp1 += " union select distinct dwrate,hswb from tbyssysxmjz where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim()) & " order by dwrate desc"
        ExecSQL(pubStrTmp1, True, pubRead2, True, Nothing)
        Do While pubRead2.Read
            PeriodCodeBox.Items.Add(readValue(pubRead2.GetValue(0), ""))
            If readValue(pubRead2.GetValue(1), "") = "J" And readValue(pubRead2.GetValue(0), "").Length = 5 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 1) & readValue("季度", ShowTyp))
            ElseIf readValue(pubRead2.GetValue(1), "") = "Y" And readValue(pubRead2.GetValue(0), "").Length = 6 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 2) & readValue("月份", ShowTyp))
            Else
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "") & readValue("年", ShowTyp))
            End If
        Loop
        PeriodBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex) : PeriodCodeBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex)
    End Sub

    Private Sub SubjectCodeBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectCodeBox.DoubleClick
        Dim aForm As ufrmShowtip = New ufrmShowtip
        aForm.thisCheck = False : aForm.thisImport = True : aForm.thisCondition = True : aForm.thisFilter = ""

        ' With an object chosen, the lookup lists only subjects whose SYSBH appears as EXP3 in
        ' that object's tbyssysxm rows. The table name is the value assigned to the indexed
        ' thisSql, after the column list, condition and order.
        If ObjectNameBox.Text <> "" Then
            aForm.thisSql("KMBH 编号,KMMC 预算科目,(case when isnull(ISQMTH,0)=1 then 'T' else 'F' end) 部门对象,MEMO 科目全称,isnull(SYSBH,0) SYSBH", "(SYSBH IN (select isnull(EXP3,0) from tbyssysxm where (isnull(DAT07N,0)=0" & ObjectIdBox.Text.Trim() & ") ))", "order by KMBH") = "tbyssyskm"
        Else
            ' Without an object, the typed text is matched against EASYCODE, KMBH or KMMC, but
            ' only while no subject is chosen yet. Subjects whose SYSBH appears as some EXP3 in
            ' tbyssyskm are always left out.
            aForm.thisSql("KMBH 编号,KMMC 预算科目,(case when isnull(ISQMTH,0)=1 then 'T' else 'F' end) 部门对象,MEMO 科目全称,isnull(SYSBH,0) SYSBH", IIf(SubjectNameBox.Text = "", "((EASYCODE like " & FormatLike(SubjectCodeBox.Text.Trim(), 3) & ") or (KMBH like " & FormatLike(SubjectCodeBox.Text.Trim(), 3) & ") or (KMMC like " & FormatLike(SubjectCodeBox.Text.Trim(), 3) & "))", "(1=1)") & " and (SYSBH not IN (select isnull(EXP3,0) from tbyssyskm ))", "order by KMBH") = "tbyssyskm"
        End If
        ' pubTempHash2 is cleared before the dialog and read afterwards as 1-based DataGridViewRow
        ' entries. The subject fields are blanked first, so a dialog closed without a choice
        ' leaves no subject and id 0.
        aForm.Tag = Me.Tag : pubTempHash2.Clear() : aForm.ShowDialog() : SubjectCodeBox.Text = "" : SubjectNameBox.Text = "" : SubjectIdBox.Text = 0 : Dim drw As DataGridViewRow
        ' Each selected row overwrites the fields, so with several rows the last one stays.
        For i = 1 To pubTempHash2.Count
            drw = pubTempHash2(i)
            ' The order matters here as well: assigning SubjectCodeBox.Text runs
            ' SubjectCodeBox_TextChanged, which clears SubjectNameBox and SubjectIdBox, so those
            ' two are set afterwards.
            SubjectCodeBox.Text = drw.Cells("编号").Value.ToString()
            ' The Tag keeps the 'T'/'F' 部门对象 flag of the chosen subject.
            SubjectCodeBox.Tag = drw.Cells("部门对象").Value.ToString()
            SubjectNameBox.Text = drw.Cells("预算科目").Value.ToString()
            SubjectIdBox.Text = drw.Cells("SYSBH").Value.ToString()
        Next
        PeriodBox.Items.Clear() : PeriodCodeBox.Items.Clear()
        ' Builds the same period query as the TextChanged handlers, now with the chosen subject
        ' and any current object.
        pubStrTmp1 = " select distinct dwrate,hswb from tbyssysxm where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim())
        pubStrTmp1 += " union select distinct dwrate,hswb from tbyssysxmjz where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim()) & " order by dwrate desc"
        ExecSQL(pubStrTmp1, True, pubRead2, True, Nothing)
        Do While pubRead2.Read
            PeriodCodeBox.Items.Add(readValue(pubRead2.GetValue(0), ""))
            If readValue(pubRead2.GetValue(1), "") = "J" And readValue(pubRead2.GetValue(0), "").Length = 5 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 1) & readValue("季度", ShowTyp))
            ElseIf readValue(pubRead2.GetValue(1), "") = "Y" And readValue(pubRead2.GetValue(0), "").Length = 6 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 2) & readValue("月份", ShowTyp))
            Else
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "") & readValue("年", ShowTyp))
            End If
        Loop
        PeriodBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex) : PeriodCodeBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex)
        ' Refreshes the restriction label even when no period was found.
        PeriodBox_Click(PeriodBox, Nothing)
    End Sub

    Private Sub ObjectCodeBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectCodeBox.DoubleClick
        Dim aForm As ufrmShowtip = New ufrmShowtip
        aForm.thisCheck = False : aForm.thisImport = True : aForm.thisCondition = True : aForm.thisFilter = ""
        If SubjectNameBox.Text = "" Then
            ' Without a subject, objects come from vTbysdeptandemp, with 部门对象 'T' when xz is 部门预算.
            ' With a subject, they come from that subject's tbyssysxm rows, with DAT07N as their
            ' id.
            aForm.thisSql("empbh 编号,empmc 预算对象,(case when isnull(xz,'')='部门预算' then 'T' else 'F' end) 部门对象,empid SYSBH", "", " order by bmid,bmbh,empbh") = "vTbysdeptandemp"
        Else
            aForm.thisSql("KMBH 编号,KMMC 预算对象,(case when isnull(ISQMTH,0)=1 then 'T' else 'F' end) 部门对象,isnull(DAT07N,0) SYSBH", "(SYSBH IN (select isnull(SYSBH,0) from tbyssysxm where (isnull(EXP3,0)=0" & SubjectIdBox.Text.Trim() & ") ))", "order by KMBH") = "tbyssysxm"
        End If
        ' As in the subject lookup, the object fields are reset before the results are read, so
        ' cancelling leaves no object and id 0.
        aForm.Tag = Me.Tag : pubTempHash2.Clear() : aForm.ShowDialog() : ObjectCodeBox.Text = "" : ObjectNameBox.Text = "" : ObjectIdBox.Text = 0 : Dim drw As DataGridViewRow
        For i = 1 To pubTempHash2.Count
            drw = pubTempHash2(i)
            ' Setting ObjectCodeBox.Text fires ObjectCodeBox_TextChanged, which blanks ObjectNameBox
            ' and resets ObjectIdBox to "0". The name and id must therefore be set after the code, as
            ' here, or they would be wiped.
            ObjectCodeBox.Text = drw.Cells("编号").Value.ToString()
            ' The Tag keeps the 'T'/'F' 部门对象 flag of the chosen object.
            ObjectCodeBox.Tag = drw.Cells("部门对象").Value.ToString()
            ObjectNameBox.Text = drw.Cells("预算对象").Value.ToString()
            ObjectIdBox.Text = drw.Cells("SYSBH").Value.ToString()
        Next
        PeriodBox.Items.Clear() : PeriodCodeBox.Items.Clear()
        ' Builds the same period query again, now with the chosen object and any current subject.
        pubStrTmp1 = " select distinct dwrate,hswb from tbyssysxm where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim())
        pubStrTmp1 += " union select distinct dwrate,hswb from tbyssysxmjz where " & IIf(ObjectNameBox.Text = "", "(1=1)", "dat07n=0" & ObjectIdBox.Text.Trim()) & IIf(SubjectNameBox.Text = "", " and (1=1)", " and exp3=0" & SubjectIdBox.Text.Trim()) & " order by dwrate desc"
        ExecSQL(pubStrTmp1, True, pubRead2, True, Nothing)
        Do While pubRead2.Read
            PeriodCodeBox.Items.Add(readValue(pubRead2.GetValue(0), ""))
            If readValue(pubRead2.GetValue(1), "") = "J" And readValue(pubRead2.GetValue(0), "").Length = 5 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 1) & readValue("季度", ShowTyp))
            ElseIf readValue(pubRead2.GetValue(1), "") = "Y" And readValue(pubRead2.GetValue(0), "").Length = 6 Then
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "").Substring(0, 4) & readValue("年", ShowTyp) & readValue(pubRead2.GetValue(0), "").Substring(4, 2) & readValue("月份", ShowTyp))
            Else
                PeriodBox.Items.Add(readValue(pubRead2.GetValue(0), "") & readValue("年", ShowTyp))
            End If
        Loop
        PeriodBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex) : PeriodCodeBox.SelectedIndex = IIf(PeriodBox.Items.Count > 0, 0, PeriodBox.SelectedIndex)
        ' Refreshes the restriction label for the period selected above.
        PeriodBox_Click(PeriodBox, Nothing)
    End Sub

    Private Sub SubjectCodeBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SubjectCodeBox.KeyDown
        ' Enter in the subject box opens the subject lookup, the same as a double-click.
        If e.KeyCode = Keys.Enter Then SubjectCodeBox_DoubleClick(SubjectCodeBox, e)
    End Sub

    Private Sub ObjectCodeBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ObjectCodeBox.KeyDown
        ' Enter in the object box opens the object lookup.
        If e.KeyCode = Keys.Enter Then ObjectCodeBox_DoubleClick(ObjectCodeBox, e)
    End Sub

    Private Sub PeriodBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PeriodBox.SelectedIndexChanged
        ' Keeps the hidden period code in step with the displayed period by index, which holds
        ' only because both lists were filled in the same order.
        PeriodCodeBox.SelectedIndex = PeriodBox.SelectedIndex : PeriodBox_Click(PeriodBox, Nothing)
    End Sub

    ''' <summary>
    ''' SelectSubjectButton opens the SubjectCodeBox lookup, the row beside the 预算科目 label that
    ''' lists tbyssyskm subjects. SelectObjectButton_Click below does the same for the 报销对象 row.
    ''' </summary>
    Private Sub SelectSubjectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectSubjectButton.Click
        SubjectCodeBox_DoubleClick(SubjectCodeBox, e)
    End Sub

    Private Sub SelectObjectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectObjectButton.Click
        ObjectCodeBox_DoubleClick(ObjectCodeBox, e)
    End Sub

    Private Sub PeriodBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodBox.Click
        Dim strTmp As String = ""
        ' The label shows only when a period is selected. Its text changes only for display texts
        ' longer than two characters and otherwise keeps its previous value.
        RestrictionLabel.Visible = PeriodBox.Text.Trim() <> ""
        If PeriodBox.Text.Length > 2 Then
            ' The last two characters pick the kind: "1234年07月份" ends in 月份 (monthly) and a 季度
            ' ending means quarterly. Any other ending, including 年, means yearly.
            If PeriodBox.Text.Substring(PeriodBox.Text.Length - 2, 2) = "月份" Then
                strTmp = readValue("仅限于月度预算", ShowTyp)
            ElseIf PeriodBox.Text.Substring(PeriodBox.Text.Length - 2, 2) = "季度" Then
                strTmp = readValue("仅限于季度预算", ShowTyp)
            Else
                strTmp = readValue("仅限于年度预算", ShowTyp)
            End If
            RestrictionLabel.Text = strTmp
        End If
    End Sub


End Class
