<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BudgetFundSummaryForm
    Inherits ufrmRepOne

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BudgetFundSummaryForm))
        Me.adtMain = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.selCommand = New System.Data.OleDb.OleDbCommand()
        Me.updCommand = New System.Data.OleDb.OleDbCommand()
        Me.DsMain = New dsLibrary()
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.chkHide = New System.Windows.Forms.CheckBox()
        Me.CreditTotalBox = New System.Windows.Forms.TextBox()
        Me.DebitTotalBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BudgetPeriodCombo = New System.Windows.Forms.ComboBox()
        Me.BudgetPeriodMemoCombo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SubjectRadio = New System.Windows.Forms.RadioButton()
        Me.DepartmentRadio = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ScopeCombo = New System.Windows.Forms.ComboBox()
        Me.btnCount = New System.Windows.Forms.Button()
        Me.udDept = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlTree = New System.Windows.Forms.Panel()
        Me.tvData = New System.Windows.Forms.TreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CompareOpCombo = New System.Windows.Forms.ComboBox()
        Me.AmountFilterBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tcMain.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.pnlShowClient.SuspendLayout()
        Me.pnlBottomts.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        CType(Me.DsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udDept, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTree.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Size = New System.Drawing.Size(376, 392)
        '
        'tabPage1
        '
        Me.tabPage1.Size = New System.Drawing.Size(368, 360)
        Me.tabPage1.Text = "报销状况"
        '
        'pnlShowClient
        '
        Me.pnlShowClient.Controls.Add(Me.pnlTree)
        Me.pnlShowClient.Size = New System.Drawing.Size(362, 322)
        Me.pnlShowClient.Controls.SetChildIndex(Me.pnlTree, 0)
        '
        'pnlBottomts
        '
        Me.pnlBottomts.Controls.Add(Me.CreditTotalBox)
        Me.pnlBottomts.Controls.Add(Me.DebitTotalBox)
        Me.pnlBottomts.Controls.Add(Me.Label2)
        Me.pnlBottomts.Controls.Add(Me.Label1)
        Me.pnlBottomts.Location = New System.Drawing.Point(3, 325)
        Me.pnlBottomts.Size = New System.Drawing.Size(362, 32)
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.Label12)
        Me.pnlBottom.Controls.Add(Me.udDept)
        Me.pnlBottom.Controls.Add(Me.Label7)
        Me.pnlBottom.Controls.Add(Me.btnCount)
        Me.pnlBottom.Controls.Add(Me.Label6)
        Me.pnlBottom.Controls.Add(Me.ScopeCombo)
        Me.pnlBottom.Controls.Add(Me.SubjectRadio)
        Me.pnlBottom.Controls.Add(Me.DepartmentRadio)
        Me.pnlBottom.Controls.Add(Me.Label3)
        Me.pnlBottom.Controls.Add(Me.Label5)
        Me.pnlBottom.Controls.Add(Me.BudgetPeriodMemoCombo)
        Me.pnlBottom.Controls.Add(Me.BudgetPeriodCombo)
        Me.pnlBottom.Controls.Add(Me.Label4)
        Me.pnlBottom.Controls.Add(Me.AmountFilterBox)
        Me.pnlBottom.Controls.Add(Me.CompareOpCombo)
        Me.pnlBottom.Controls.Add(Me.chkHide)
        Me.pnlBottom.Size = New System.Drawing.Size(362, 54)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkDat, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkHide, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.CompareOpCombo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.AmountFilterBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label4, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.BudgetPeriodCombo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.BudgetPeriodMemoCombo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label5, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label3, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.DepartmentRadio, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.SubjectRadio, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.ScopeCombo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label6, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnCount, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label7, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.udDept, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.TextBox1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkFormat, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.dat1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbTo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.dat2, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbKey, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnAdvance, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label12, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnFind, 0)
        '
        'btnAdvance
        '
        Me.btnAdvance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAdvance.Location = New System.Drawing.Point(950, 3)
        Me.btnAdvance.Size = New System.Drawing.Size(51, 46)
        '
        'btnFind
        '
        Me.btnFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFind.Location = New System.Drawing.Point(896, 3)
        Me.btnFind.Size = New System.Drawing.Size(51, 46)
        Me.btnFind.Text = "查詢"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(644, 28)
        Me.TextBox1.Size = New System.Drawing.Size(248, 23)
        '
        'lbKey
        '
        Me.lbKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbKey.Location = New System.Drawing.Point(587, 33)
        Me.lbKey.Text = "查詢字:"
        '
        'dat2
        '
        Me.dat2.Enabled = True
        Me.dat2.Location = New System.Drawing.Point(522, 3)
        Me.dat2.ShowUpDown = True
        Me.dat2.Size = New System.Drawing.Size(51, 23)
        '
        'lbTo
        '
        Me.lbTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbTo.Location = New System.Drawing.Point(501, 9)
        '
        'dat1
        '
        Me.dat1.Enabled = True
        Me.dat1.Location = New System.Drawing.Point(450, 3)
        Me.dat1.ShowUpDown = True
        Me.dat1.Size = New System.Drawing.Size(51, 23)
        '
        'chkDat
        '
        Me.chkDat.Location = New System.Drawing.Point(181, 5)
        Me.chkDat.Size = New System.Drawing.Size(81, 19)
        Me.chkDat.Text = "预算期:"
        '
        'Button8
        '
        Me.Button8.Text = "模塊&X"
        '
        'btnClose
        '
        Me.btnClose.Text = "關閉&E"
        '
        'Button6
        '
        Me.Button6.Text = "反審核&W"
        '
        'Button5
        '
        Me.Button5.Text = "審核&A"
        '
        'Button2
        '
        Me.Button2.Text = "預覽&D"
        '
        'Button1
        '
        Me.Button1.Text = "存儲&S"
        '
        'chkFormat
        '
        Me.chkFormat.Text = "自適應行高列寬"
        '
        'adtMain
        '
        Me.adtMain.DeleteCommand = Me.OleDbCommand2
        Me.adtMain.FillLoadOption = System.Data.LoadOption.OverwriteChanges
        Me.adtMain.InsertCommand = Me.OleDbCommand1
        Me.adtMain.SelectCommand = Me.selCommand
        Me.adtMain.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "TBSYSTYP", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("BH", "BH"), New System.Data.Common.DataColumnMapping("KIND", "KIND"), New System.Data.Common.DataColumnMapping("VAL", "VAL"), New System.Data.Common.DataColumnMapping("MEMO", "MEMO")})})
        Me.adtMain.UpdateCommand = Me.updCommand
        '
        'OleDbCommand2
        '
        Me.OleDbCommand2.CommandText = "SELECT a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "FROM TB"
        Me.OleDbCommand2.CommandTimeout = 0
        '
        'OleDbCommand1
        '
        Me.OleDbCommand1.CommandText = "SELECT a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " FROM TB"
        Me.OleDbCommand1.CommandTimeout = 0
        '
        'selCommand
        '
        Me.selCommand.CommandText = resources.GetString("selCommand.CommandText")
        Me.selCommand.CommandTimeout = 0
        '
        'updCommand
        '
        Me.updCommand.CommandText = resources.GetString("updCommand.CommandText")
        Me.updCommand.CommandTimeout = 0
        Me.updCommand.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("DAT01", System.Data.OleDb.OleDbType.[Currency], 8, "DAT01"), New System.Data.OleDb.OleDbParameter("DAT02", System.Data.OleDb.OleDbType.[Currency], 8, "DAT02"), New System.Data.OleDb.OleDbParameter("DAT03", System.Data.OleDb.OleDbType.[Currency], 8, "DAT03"), New System.Data.OleDb.OleDbParameter("DAT04", System.Data.OleDb.OleDbType.[Currency], 8, "DAT04"), New System.Data.OleDb.OleDbParameter("DAT05", System.Data.OleDb.OleDbType.[Currency], 8, "DAT05"), New System.Data.OleDb.OleDbParameter("DAT06", System.Data.OleDb.OleDbType.[Currency], 8, "DAT06"), New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing)})
        '
        'DsMain
        '
        Me.DsMain.DataSetName = "dsMain"
        Me.DsMain.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'img
        '
        Me.img.ImageStream = CType(resources.GetObject("img.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img.TransparentColor = System.Drawing.Color.Black
        Me.img.Images.SetKeyName(0, "one.ico")
        Me.img.Images.SetKeyName(1, "second.ico")
        Me.img.Images.SetKeyName(2, "third.ico")
        Me.img.Images.SetKeyName(3, "four.ico")
        '
        'chkHide
        '
        Me.chkHide.AutoSize = True
        Me.chkHide.Checked = True
        Me.chkHide.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHide.Location = New System.Drawing.Point(7, 30)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.Size = New System.Drawing.Size(54, 18)
        Me.chkHide.TabIndex = 103
        Me.chkHide.Text = "视图"
        Me.chkHide.UseVisualStyleBackColor = True
        '
        'CreditTotalBox
        '
        Me.CreditTotalBox.Location = New System.Drawing.Point(644, 5)
        Me.CreditTotalBox.Name = "CreditTotalBox"
        Me.CreditTotalBox.Size = New System.Drawing.Size(100, 23)
        Me.CreditTotalBox.TabIndex = 111
        Me.CreditTotalBox.Text = "0"
        Me.CreditTotalBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DebitTotalBox
        '
        Me.DebitTotalBox.Location = New System.Drawing.Point(466, 5)
        Me.DebitTotalBox.Name = "DebitTotalBox"
        Me.DebitTotalBox.Size = New System.Drawing.Size(100, 23)
        Me.DebitTotalBox.TabIndex = 110
        Me.DebitTotalBox.Text = "0"
        Me.DebitTotalBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(573, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 14)
        Me.Label2.TabIndex = 109
        Me.Label2.Text = "期初贷方:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(395, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 14)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "期初借方:"
        '
        'BudgetPeriodCombo
        '
        Me.BudgetPeriodCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BudgetPeriodCombo.FormattingEnabled = True
        Me.BudgetPeriodCombo.Location = New System.Drawing.Point(253, 3)
        Me.BudgetPeriodCombo.Name = "BudgetPeriodCombo"
        Me.BudgetPeriodCombo.Size = New System.Drawing.Size(82, 22)
        Me.BudgetPeriodCombo.TabIndex = 114
        '
        'BudgetPeriodMemoCombo
        '
        Me.BudgetPeriodMemoCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BudgetPeriodMemoCombo.Enabled = False
        Me.BudgetPeriodMemoCombo.FormattingEnabled = True
        Me.BudgetPeriodMemoCombo.Location = New System.Drawing.Point(334, 3)
        Me.BudgetPeriodMemoCombo.Name = "BudgetPeriodMemoCombo"
        Me.BudgetPeriodMemoCombo.Size = New System.Drawing.Size(43, 22)
        Me.BudgetPeriodMemoCombo.TabIndex = 116
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Pink
        Me.Label3.Location = New System.Drawing.Point(155, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 14)
        Me.Label3.TabIndex = 111
        Me.Label3.Text = "  "
        Me.Label3.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(79, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 14)
        Me.Label5.TabIndex = 118
        Me.Label5.Text = "百分比提醒"
        Me.Label5.Visible = False
        '
        'SubjectRadio
        '
        Me.SubjectRadio.AutoSize = True
        Me.SubjectRadio.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.SubjectRadio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SubjectRadio.Location = New System.Drawing.Point(115, 29)
        Me.SubjectRadio.Name = "SubjectRadio"
        Me.SubjectRadio.Size = New System.Drawing.Size(53, 18)
        Me.SubjectRadio.TabIndex = 120
        Me.SubjectRadio.Text = "科目"
        Me.SubjectRadio.UseVisualStyleBackColor = True
        Me.SubjectRadio.Visible = False
        '
        'DepartmentRadio
        '
        Me.DepartmentRadio.AutoSize = True
        Me.DepartmentRadio.Checked = True
        Me.DepartmentRadio.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.DepartmentRadio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DepartmentRadio.Location = New System.Drawing.Point(64, 29)
        Me.DepartmentRadio.Name = "DepartmentRadio"
        Me.DepartmentRadio.Size = New System.Drawing.Size(53, 18)
        Me.DepartmentRadio.TabIndex = 119
        Me.DepartmentRadio.TabStop = True
        Me.DepartmentRadio.Text = "部门"
        Me.DepartmentRadio.UseVisualStyleBackColor = True
        Me.DepartmentRadio.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(179, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 14)
        Me.Label6.TabIndex = 122
        Me.Label6.Text = "对象范围:"
        '
        'ScopeCombo
        '
        Me.ScopeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScopeCombo.FormattingEnabled = True
        Me.ScopeCombo.Location = New System.Drawing.Point(253, 28)
        Me.ScopeCombo.Name = "ScopeCombo"
        Me.ScopeCombo.Size = New System.Drawing.Size(124, 22)
        Me.ScopeCombo.TabIndex = 121
        '
        'btnCount
        '
        Me.btnCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCount.Location = New System.Drawing.Point(5, 3)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(76, 23)
        Me.btnCount.TabIndex = 123
        Me.btnCount.Text = "汇总显示"
        Me.btnCount.UseVisualStyleBackColor = True
        Me.btnCount.Visible = False
        '
        'udDept
        '
        Me.udDept.Location = New System.Drawing.Point(854, 2)
        Me.udDept.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.udDept.Name = "udDept"
        Me.udDept.Size = New System.Drawing.Size(38, 23)
        Me.udDept.TabIndex = 130
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(783, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 14)
        Me.Label7.TabIndex = 131
        Me.Label7.Text = "部门层级:"
        '
        'pnlTree
        '
        Me.pnlTree.Controls.Add(Me.tvData)
        Me.pnlTree.Controls.Add(Me.Panel2)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTree.Location = New System.Drawing.Point(0, 0)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(205, 322)
        Me.pnlTree.TabIndex = 7
        '
        'tvData
        '
        Me.tvData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvData.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.tvData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tvData.FullRowSelect = True
        Me.tvData.HideSelection = False
        Me.tvData.ImageIndex = 0
        Me.tvData.ImageList = Me.img
        Me.tvData.Indent = 24
        Me.tvData.ItemHeight = 24
        Me.tvData.Location = New System.Drawing.Point(0, 0)
        Me.tvData.Name = "tvData"
        Me.tvData.SelectedImageIndex = 0
        Me.tvData.ShowRootLines = False
        Me.tvData.Size = New System.Drawing.Size(205, 136)
        Me.tvData.TabIndex = 9
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 136)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(205, 186)
        Me.Panel2.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label11.ForeColor = System.Drawing.Color.Maroon
        Me.Label11.Location = New System.Drawing.Point(4, 49)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(184, 13)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "3、对象范围: 选择要查询对象"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label10.ForeColor = System.Drawing.Color.Maroon
        Me.Label10.Location = New System.Drawing.Point(5, 159)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(163, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "按月申报的资金需求情况。"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Location = New System.Drawing.Point(5, 139)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(196, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "本表用于查询最近1年时间各单位"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label17.ForeColor = System.Drawing.Color.Maroon
        Me.Label17.Location = New System.Drawing.Point(4, 67)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(196, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "4、选择条件后需要点击查询按钮"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label16.ForeColor = System.Drawing.Color.Maroon
        Me.Label16.Location = New System.Drawing.Point(5, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(196, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "2、部门层级：各单位存在上下级"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label15.ForeColor = System.Drawing.Color.Maroon
        Me.Label15.Location = New System.Drawing.Point(5, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(196, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "1、预算期：选择要查询的预算期"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.Label8.ForeColor = System.Drawing.Color.Maroon
        Me.Label8.Location = New System.Drawing.Point(4, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "备注："
        '
        'CompareOpCombo
        '
        Me.CompareOpCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CompareOpCombo.FormattingEnabled = True
        Me.CompareOpCombo.Items.AddRange(New Object() {">", ">=", "=", "<", "<="})
        Me.CompareOpCombo.Location = New System.Drawing.Point(644, 3)
        Me.CompareOpCombo.Name = "CompareOpCombo"
        Me.CompareOpCombo.Size = New System.Drawing.Size(66, 22)
        Me.CompareOpCombo.TabIndex = 110
        Me.CompareOpCombo.Visible = False
        '
        'AmountFilterBox
        '
        Me.AmountFilterBox.Font = New System.Drawing.Font("宋体", 9.5!)
        Me.AmountFilterBox.Location = New System.Drawing.Point(709, 3)
        Me.AmountFilterBox.Name = "AmountFilterBox"
        Me.AmountFilterBox.ShortcutsEnabled = False
        Me.AmountFilterBox.Size = New System.Drawing.Size(68, 22)
        Me.AmountFilterBox.TabIndex = 112
        Me.AmountFilterBox.Text = "0"
        Me.AmountFilterBox.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(587, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 14)
        Me.Label4.TabIndex = 113
        Me.Label4.Text = "报销额:"
        Me.Label4.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(379, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 14)
        Me.Label12.TabIndex = 132
        Me.Label12.Text = "年度范围:"
        '
        'BudgetFundSummaryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(376, 392)
        Me.Name = "BudgetFundSummaryForm"
        Me.tcMain.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.pnlShowClient.ResumeLayout(False)
        Me.pnlBottomts.ResumeLayout(False)
        Me.pnlBottomts.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.DsMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udDept, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTree.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents adtMain As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents selCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents updCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents DsMain As dsLibrary
    Friend WithEvents img As System.Windows.Forms.ImageList
    Friend WithEvents chkHide As System.Windows.Forms.CheckBox
    Friend WithEvents CreditTotalBox As System.Windows.Forms.TextBox
    Friend WithEvents DebitTotalBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BudgetPeriodCombo As System.Windows.Forms.ComboBox
    Friend WithEvents BudgetPeriodMemoCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SubjectRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DepartmentRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ScopeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents btnCount As System.Windows.Forms.Button
    Friend WithEvents udDept As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pnlTree As System.Windows.Forms.Panel
    Friend WithEvents tvData As System.Windows.Forms.TreeView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AmountFilterBox As System.Windows.Forms.TextBox
    Friend WithEvents CompareOpCombo As System.Windows.Forms.ComboBox
End Class
