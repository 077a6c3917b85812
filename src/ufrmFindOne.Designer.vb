Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' The state of the record in the edit page.
''' </summary>
Public Enum TBillState
    bsBrowse
    bsNew
End Enum

''' <summary>
''' The edit-form base: its controls (toolbar, list page with search bar and grid, edit page,
''' sign/undo menu), the actions its toolbar runs, and the joining of its handlers.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ufrmFindOne
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNew, tsbCopy, tsbSave, tsbDel, tsbFind, tsbPrint, tsbSign, tsbUndo, tsbFlow, tsbRefresh, tsbClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabEdit As System.Windows.Forms.TabControl
    Friend WithEvents tabList As System.Windows.Forms.TabPage
    Friend WithEvents tabMain As System.Windows.Forms.TabPage
    Friend WithEvents pnlFind As System.Windows.Forms.Panel
    Friend WithEvents lbKey As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents cmsGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmsFindFirst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmsSaveList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPop As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents bsMain As System.Windows.Forms.BindingSource
    Friend BillState As TBillState = TBillState.bsBrowse
    Private blCopy As Boolean

    Public Sub New()
        InitializeComponent()
        edtForm = New TFrmEdit
        myhashTab = New Hashtable
        AddHandler btnFind.Click, AddressOf btnFind_Click
        AddHandler TextBox1.KeyDown, AddressOf TextBox1_KeyDown
        AddHandler tmsFindFirst.Click, AddressOf tmsFindFirst_Click
        AddHandler tmsSaveList.Click, AddressOf tmsSaveList_Click
        AddHandler dgvView.MouseUp, AddressOf GridMouseUp
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tabEdit = New System.Windows.Forms.TabControl
        Me.tabList = New System.Windows.Forms.TabPage
        Me.tabMain = New System.Windows.Forms.TabPage
        Me.pnlFind = New System.Windows.Forms.Panel
        Me.lbKey = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.chkFormat = New System.Windows.Forms.CheckBox
        Me.lbSysbh = New System.Windows.Forms.Label
        Me.dgvView = New System.Windows.Forms.DataGridView
        Me.cmsGrid = New System.Windows.Forms.ContextMenuStrip
        Me.tmsFindFirst = New System.Windows.Forms.ToolStripMenuItem("查找第一笔")
        Me.tmsSaveList = New System.Windows.Forms.ToolStripMenuItem("保存列表修改")
        Me.cmsPop = New System.Windows.Forms.ContextMenuStrip
        Me.dat = New System.Windows.Forms.MonthCalendar
        Me.bsMain = New System.Windows.Forms.BindingSource
        Me.tsbNew = New System.Windows.Forms.ToolStripButton("新增")
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton("复制")
        Me.tsbSave = New System.Windows.Forms.ToolStripButton("保存")
        Me.tsbDel = New System.Windows.Forms.ToolStripButton("删除")
        Me.tsbFind = New System.Windows.Forms.ToolStripButton("查询")
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton("打印")
        Me.tsbSign = New System.Windows.Forms.ToolStripButton("审核")
        Me.tsbUndo = New System.Windows.Forms.ToolStripButton("反审核")
        Me.tsbFlow = New System.Windows.Forms.ToolStripButton("流程")
        Me.tsbRefresh = New System.Windows.Forms.ToolStripButton("刷新")
        Me.tsbClose = New System.Windows.Forms.ToolStripButton("关闭")
        Me.SuspendLayout()
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbCopy, Me.tsbSave, Me.tsbDel, Me.tsbFind, Me.tsbPrint, Me.tsbSign, Me.tsbUndo, Me.tsbFlow, Me.tsbRefresh, Me.tsbClose})
        '
        'pnlFind: the search bar of the list page
        '
        Me.lbKey.Text = "查询字:"
        Me.lbKey.Location = New System.Drawing.Point(6, 9)
        Me.lbKey.AutoSize = True
        Me.TextBox1.Location = New System.Drawing.Point(60, 6)
        Me.TextBox1.Size = New System.Drawing.Size(200, 21)
        Me.btnFind.Text = "查询"
        Me.btnFind.Location = New System.Drawing.Point(266, 4)
        Me.chkFormat.Text = "自动列宽"
        Me.chkFormat.Location = New System.Drawing.Point(350, 6)
        Me.lbSysbh.Location = New System.Drawing.Point(460, 9)
        Me.lbSysbh.AutoSize = True
        Me.lbSysbh.Text = "0"
        Me.pnlFind.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbKey, Me.TextBox1, Me.btnFind, Me.chkFormat, Me.lbSysbh})
        Me.pnlFind.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFind.Height = 32
        '
        'dgvView: the list, bound to the module's master table
        '
        Me.cmsGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmsFindFirst, Me.tmsSaveList})
        Me.dgvView.ContextMenuStrip = Me.cmsGrid
        Me.dgvView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvView.AllowUserToAddRows = False
        Me.dgvView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tabList.Text = "列表"
        Me.tabList.Controls.Add(Me.dgvView)
        Me.tabList.Controls.Add(Me.pnlFind)
        Me.tabMain.Text = "编辑"
        Me.tabMain.AutoScroll = True
        Me.tabEdit.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.tabList, Me.tabMain})
        Me.tabEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dat.Visible = False
        '
        'ufrmFindOne
        '
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.dat)
        Me.Controls.Add(Me.tabEdit)
        Me.Controls.Add(Me.tsMain)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Before the subclass's Load: the module's keys, the sign/undo items A-H of the steps that the
    ''' module configures, the adapter's commands on the connection, the sign handlers of the step
    ''' boxes, oInitData and a first fill of the list.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ModInit(readValue(Me.Tag, "").Trim, myhashTab)
        Me.Text = myhashTab("MODNAM")
        For Each tag As String In "ABCDEFGH"
            Dim n As Integer = "ABCDEFGH".IndexOf(tag) Mod 4 + 1
            If readValue(myhashTab("HJ" & n & "_INSSTAFIED"), "").Trim = "" Then Continue For
            Dim item As New System.Windows.Forms.ToolStripMenuItem(returnStr("ABCD".Contains(tag), "", "撤消") & myhashTab("HJ" & n & "_JSZT").ToString) With {.Tag = tag}
            If "ABCD".Contains(tag) Then
                AddHandler item.Click, AddressOf EHandlerSH
            Else
                AddHandler item.Click, AddressOf EHandlerSH2
            End If
            cmsPop.Items.Add(item)
        Next
        For Each gh As Control In {edtForm.HJ1_GH, edtForm.HJ2_GH, edtForm.HJ3_GH, edtForm.HJ4_GH}
            If gh IsNot Nothing Then AddHandler gh.TextChanged, AddressOf PHandler
        Next
        BlankIsNull(Me)
        oInitData()
        If edtForm.MainAdpt IsNot Nothing Then
            For Each cmd As OleDbCommand In {edtForm.MainAdpt.SelectCommand, edtForm.MainAdpt.InsertCommand, edtForm.MainAdpt.UpdateCommand, edtForm.MainAdpt.DeleteCommand}
                If cmd IsNot Nothing Then cmd.Connection = pubConn
            Next
            If Not edtForm.Mainds.Tables.Contains(myhashTab("MASTTAB")) Then edtForm.Mainds.Tables.Add(myhashTab("MASTTAB"))
            tmsFindFirst_Click(Me, e)
            bsMain.DataSource = edtForm.Mainds
            bsMain.DataMember = myhashTab("MASTTAB")
            dgvView.DataSource = bsMain
        End If
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' A blank box bound to a column that is not text gives null: Mono's binding can't parse "" and
    ''' cancels the box's validation, which keeps the cursor in it and stops 保存's ValidateChildren
    ''' there, so the boxes after it never reached the row.
    ''' </summary>
    Private Sub BlankIsNull(ByVal ctl As Control)
        For Each bnd As Binding In ctl.DataBindings
            AddHandler bnd.Parse, Sub(s As Object, e As ConvertEventArgs) If e.DesiredType IsNot GetType(String) AndAlso "".Equals(e.Value) Then e.Value = DBNull.Value
        Next
        For Each child As Control In ctl.Controls
            BlankIsNull(child)
        Next
    End Sub

    ''' <summary>
    ''' The master table's key column (MASTKEY, else SYSBH).
    ''' </summary>
    Private Function KeyName() As String
        Return returnStr(myhashTab("MASTKEY").ToString.Trim = "", "SYSBH", myhashTab("MASTKEY").ToString.Trim)
    End Function

    ''' <summary>
    ''' lbSysbh follows the current record's key.
    ''' </summary>
    Friend Sub bsMain_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsMain.CurrentChanged
        Dim drv As DataRowView = TryCast(bsMain.Current, DataRowView)
        If drv Is Nothing Then Exit Sub
        lbSysbh.Text = readValue(drv(KeyName()), "")
        If lbSysbh.Text = "" Then lbSysbh.Text = "0"
    End Sub

    ''' <summary>
    ''' The search: the keyword in any of the module's columns ZD1-ZD5, in its order ORDERPX.
    ''' </summary>
    Friend Overridable Function oInitData() As Boolean
        Dim strKey As String = ""
        If TextBox1.Text.Trim <> "" Then
            For Each zd As String In {"ZD1", "ZD2", "ZD3", "ZD4", "ZD5"}
                strKey &= returnStr(myhashTab(zd).ToString.Trim = "", "", " or (" & myhashTab(zd).ToString.Trim & " like N" & AddYh("%" & TextBox1.Text.Trim & "%", 3) & ")")
            Next
        End If
        If strKey <> "" Then strKey = strKey.Substring(4)
        edtForm.Buildwhe = strKey
        edtForm.Buildord = myhashTab("ORDERPX").ToString
        Return True
    End Function

    ''' <summary>
    ''' A new record: a row of the master table (a copy of the current one when copying) in the edit page.
    ''' </summary>
    Friend Overridable Function oAddData() As Boolean
        Dim tbl As DataTable = edtForm.Mainds.Tables(myhashTab("MASTTAB"))
        Dim drw As DataRow = tbl.NewRow
        Dim drv As DataRowView = TryCast(bsMain.Current, DataRowView)
        If blCopy And drv IsNot Nothing Then
            For Each col As DataColumn In tbl.Columns
                If Not col.ReadOnly And Not col.AutoIncrement Then drw(col) = drv.Row(col)
            Next
            drw(KeyName()) = DBNull.Value
        End If
        ' Adding the row must not push the previous record back into the cleared boxes.
        bsMain.SuspendBinding()
        tbl.Rows.Add(drw)
        bsMain.ResumeBinding()
        bsMain.Position = bsMain.Count - 1
        tabEdit.SelectedTab = tabMain
        Return True
    End Function

    Friend Overridable Function oSavData() As Boolean
        Return True
    End Function

    Friend Overridable Function oDelData() As Boolean
        Return True
    End Function

    Friend Overridable Function oRefresh() As Boolean
        tmsFindFirst_Click(Me, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' The report parameters prtp1-3 (company, user) and the report to print (ChooseRep).
    ''' </summary>
    Friend Overridable Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        pubShareHash("prtp1") = readValue(getFieldValue("tbsystyp", "val", " where kind=N'公司名称'"), ShowTyp)
        pubShareHash("prtp2") = pubEmpNam
        pubShareHash("prtp3") = ""
        Return edtForm.ChooseRep()
    End Function

    ''' <summary>
    ''' A module's own filter for a step: intflag 990 + n when step n is signed.
    ''' </summary>
    Friend Overridable Function getImpcond(ByVal intflag As Integer, Optional ByVal strSour As String = "", Optional ByVal strDest As String = "") As String
        Return ""
    End Function

    ''' <summary>
    ''' Drops the calendar under the text box; the chosen day goes into it as yyyy-MM-dd.
    ''' </summary>
    Friend Sub showDat(ByVal txt As TextBox)
        Dim pos As Point = Me.PointToClient(txt.Parent.PointToScreen(New Point(txt.Left, txt.Bottom)))
        dat.Location = pos
        dat.Tag = txt
        dat.Visible = True
        dat.BringToFront()
        dat.Focus()
    End Sub

    Private Sub dat_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles dat.DateSelected
        CType(dat.Tag, TextBox).Text = Format(e.Start, "yyyy-MM-dd")
        dat.Visible = False
    End Sub

    ''' <summary>
    ''' Signs step n (items A-D): the step's condition and the module's own filter must hold; then
    ''' the status, signer and date are written, the event logged and the step's procedure run.
    ''' </summary>
    Private Sub EHandlerSH(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim n As Integer = "ABCD".IndexOf(item.Tag.ToString.Trim) + 1
        Dim hj As String = "HJ" & n & "_"
        Dim conTmp As String = myhashTab(hj & "COND_F").ToString.Trim
        Dim rtmp As String = getFieldValue(myhashTab("MASTTAB").ToString.Trim, "sysbh", " where (SYSBH=" & Me.lbSysbh.Text.Trim & ") " & returnStr(conTmp = "", "", " and " & conTmp) & getImpcond(990 + n))
        If rtmp.Trim = "" Then
            MsgBox(readValue("处理未能执行！", ShowTyp))
            Exit Sub
        End If
        Dim datTmp As String = Format(Now, "yyyy-MM-dd HH:mm:ss")
        Dim cmd As New OleDbCommand("", pubConn)
        Dim fieldstr As String = "update " & myhashTab("MASTTAB").ToString.Trim & " set " & myhashTab(hj & "INSSTAFIED") & "=?"
        cmd.Parameters.AddWithValue("zt", myhashTab(hj & "JSZT").ToString)
        Dim flds As String() = {"INSGHFIED", "INSDATFIED", "INSNAMFIED", "PIC", "PIC_F"}
        Dim values As Object() = {pubEmpNo, datTmp, pubEmpNam, 1, pubEmpNo}
        For i As Integer = 0 To 4
            If myhashTab(hj & flds(i)).ToString.Trim <> "" Then
                fieldstr &= "," & myhashTab(hj & flds(i)) & "=?"
                cmd.Parameters.AddWithValue(flds(i), values(i))
            End If
        Next
        cmd.CommandText = fieldstr & " where " & KeyName() & "=" & Val(Me.lbSysbh.Text)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("insert into tbsysevent (bh,shtyp,dat,empno,empnam,eventstr,sysbh,myadvice) values(?,?,?,?,?,?,?,?)", pubConn)
        For Each v As Object In {Val(myhashTab("BH")), "[处理->" & item.Text.Trim & "]", datTmp, pubEmpNo, pubEmpNam, "执行本笔资料的处理操作", Val(Me.lbSysbh.Text), "同意"}
            cmd.Parameters.AddWithValue("v", v)
        Next
        cmd.ExecuteNonQuery()
        Dim boxes As Control() = {edtForm.HJ1_Stat, edtForm.HJ1_GH, edtForm.HJ1_User, edtForm.HJ1_Date}
        If n = 2 Then boxes = {edtForm.HJ2_Stat, edtForm.HJ2_GH, edtForm.HJ2_User, edtForm.HJ2_Date}
        If n = 3 Then boxes = {edtForm.HJ3_Stat, edtForm.HJ3_GH, edtForm.HJ3_User, edtForm.HJ3_Date}
        If n = 4 Then boxes = {edtForm.HJ4_Stat, edtForm.HJ4_GH, edtForm.HJ4_User, edtForm.HJ4_Date}
        Dim texts As String() = {myhashTab(hj & "JSZT").ToString, pubEmpNo, pubEmpNam, datTmp}
        For i As Integer = 0 To 3
            If boxes(i) IsNot Nothing Then boxes(i).Text = texts(i)
        Next
        MsgBox(readValue(ExeCheck(myhashTab(hj & "PROC_F").ToString.Trim, Me.lbSysbh.Text.Trim, edtForm.StrbhControl.Text.Trim), ShowTyp))
    End Sub

    Private Sub tsbNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbNew.Click, tsbCopy.Click
        blCopy = sender Is tsbCopy
        edtForm.AddData(blCopy)
        blCopy = False
    End Sub

    Private Sub tsbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        Me.ValidateChildren()
        If oSavData() Then BillState = TBillState.bsBrowse
    End Sub

    Private Sub tsbDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDel.Click
        oDelData()
    End Sub

    Private Sub tsbFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFind.Click
        tabEdit.SelectedTab = tabList
        btnFind_Click(sender, e)
    End Sub

    ''' <summary>
    ''' oPrtData chooses the report; the preview gets it with the list's table and prtp1-3.
    ''' </summary>
    Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPrint.Click
        If oPrtData() = False Then Exit Sub
        ufrmReportView.ShowReport(edtForm.PrintRepName, edtForm.Mainds.Tables(myhashTab("MASTTAB")), pubShareHash)
    End Sub

    Private Sub tsbSign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSign.Click, tsbUndo.Click
        If sender Is tsbSign Then edtForm.ChkData(tsMain) Else edtForm.UnChkData(tsMain)
    End Sub

    Private Sub tsbFlow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFlow.Click
        edtForm.LookFlow(Val(myhashTab("BH")), Val(lbSysbh.Text))
    End Sub

    Private Sub tsbRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbRefresh.Click
        oRefresh()
    End Sub

    Private Sub tsbClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbClose.Click
        Me.Close()
    End Sub

    Partial Public Class TFrmEdit
        Friend Lastwhe As String = ""

        ''' <summary>
        ''' The report to print into PrintRepName: with several formats (repNam1-5) the user picks one
        ''' from their titles (repfileNam1-5), else the only one.
        ''' </summary>
        Friend Function ChooseRep() As Boolean
            Dim names As New List(Of String), lst As New ListBox With {.Dock = DockStyle.Fill}
            For Each pair As String() In {New String() {repNam1, repfileNam1}, New String() {repNam2, repfileNam2}, New String() {repNam3, repfileNam3}, New String() {repNam4, repfileNam4}, New String() {repNam5, repfileNam5}}
                If pair(0) <> "" Then names.Add(pair(0)) : lst.Items.Add(pair(1))
            Next
            If names.Count = 0 Then Return True
            lst.SelectedIndex = 0
            If names.Count > 1 Then
                Dim dlg As New Form With {.Text = readValue("选择打印格式", ShowTyp), .Size = New Size(320, 200), .StartPosition = FormStartPosition.CenterParent}
                Dim btn As New Button With {.Text = readValue("确定", ShowTyp), .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                dlg.Controls.Add(lst) : dlg.Controls.Add(btn) : dlg.AcceptButton = btn
                If dlg.ShowDialog() <> DialogResult.OK Then
                    PrintRepName = ""
                    Return False
                End If
            End If
            PrintRepName = names(lst.SelectedIndex)
            Return True
        End Function

        ''' <summary>
        ''' The next bill number of the active form: yyyyMM and an intLen-digit serial after the
        ''' highest number of this month in the master table.
        ''' </summary>
        Public Function GetNewNO(ByVal intLen As Integer) As String
            Dim NewForm As ufrmFindOne = CType(ufrmMain.ActiveMdiChild, ufrmFindOne)
            Dim strCol As String = StrbhControl.DataBindings("Text").BindingMemberInfo.BindingField
            Dim strPre As String = Format(Today, "yyyyMM")
            Dim cmd As New OleDbCommand("select max(" & strCol & ") from " & NewForm.myhashTab("MASTTAB") & " where " & strCol & " like ?", pubConn)
            cmd.Parameters.AddWithValue("pre", strPre & "%")
            Dim strMax As String = readValue(cmd.ExecuteScalar(), "")
            Return strPre & Format(Val(Mid(strMax, strPre.Length + 1)) + 1, New String("0"c, intLen))
        End Function
    End Class
End Class
