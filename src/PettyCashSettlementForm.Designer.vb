<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PettyCashSettlementForm
    Inherits MYERP.ufrmRepOne

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PettyCashSettlementForm))
      Me.adtMain = New System.Data.OleDb.OleDbDataAdapter
      Me.OleDbCommand2 = New System.Data.OleDb.OleDbCommand
      Me.OleDbCommand1 = New System.Data.OleDb.OleDbCommand
      Me.selCommand = New System.Data.OleDb.OleDbCommand
      Me.updCommand = New System.Data.OleDb.OleDbCommand
      Me.DsMain = New MYERP.dsLibrary
      Me.img = New System.Windows.Forms.ImageList(Me.components)
      Me.chkHide = New System.Windows.Forms.CheckBox
      Me.tvData = New System.Windows.Forms.TreeView
      Me.DepartmentRadio = New System.Windows.Forms.RadioButton
      Me.AccountRadio = New System.Windows.Forms.RadioButton
      Me.lb2 = New System.Windows.Forms.Label
      Me.lb1 = New System.Windows.Forms.Label
      Me.lb1T = New System.Windows.Forms.Label
      Me.lb2T = New System.Windows.Forms.Label
      Me.TabPage2 = New System.Windows.Forms.TabPage
      Me.Label10 = New System.Windows.Forms.Label
      Me.Label5 = New System.Windows.Forms.Label
      Me.Label4 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.Label2 = New System.Windows.Forms.Label
      Me.Button10 = New System.Windows.Forms.Button
      Me.dgvJSD = New MYERP.ufrmRepOne.RowMergeView
      Me.adpMain = New System.Data.OleDb.OleDbDataAdapter
      Me.OleDbCommand5 = New System.Data.OleDb.OleDbCommand
      Me.pnlHint = New System.Windows.Forms.Panel
      Me.CurrentMonthButton = New System.Windows.Forms.Button
      Me.NextMonthButton = New System.Windows.Forms.Button
      Me.Label21 = New System.Windows.Forms.Label
      Me.PreviousMonthButton = New System.Windows.Forms.Button
      Me.Label19 = New System.Windows.Forms.Label
      Me.Label18 = New System.Windows.Forms.Label
      Me.Label17 = New System.Windows.Forms.Label
      Me.Label16 = New System.Windows.Forms.Label
      Me.Label15 = New System.Windows.Forms.Label
      Me.Label14 = New System.Windows.Forms.Label
      Me.Label12 = New System.Windows.Forms.Label
      Me.Label11 = New System.Windows.Forms.Label
      Me.Label20 = New System.Windows.Forms.Label
      Me.Label1 = New System.Windows.Forms.Label
      Me.AllMonthsButton = New System.Windows.Forms.Button
      Me.tcMain.SuspendLayout()
      Me.tabPage1.SuspendLayout()
      Me.pnlShowClient.SuspendLayout()
      Me.pnlBottomts.SuspendLayout()
      Me.pnlBottom.SuspendLayout()
      CType(Me.DsMain, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.TabPage2.SuspendLayout()
      CType(Me.dgvJSD, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnlHint.SuspendLayout()
      Me.SuspendLayout()
      '
      'tcMain
      '
      Me.tcMain.Controls.Add(Me.TabPage2)
      Me.tcMain.Size = New System.Drawing.Size(913, 417)
      Me.tcMain.Controls.SetChildIndex(Me.TabPage2, 0)
      Me.tcMain.Controls.SetChildIndex(Me.tabPage1, 0)
      '
      'tabPage1
      '
      Me.tabPage1.Size = New System.Drawing.Size(905, 391)
      Me.tabPage1.Text = "还款结算"
      '
      'pnlShowClient
      '
      Me.pnlShowClient.Controls.Add(Me.tvData)
      Me.pnlShowClient.Size = New System.Drawing.Size(899, 151)
      Me.pnlShowClient.Controls.SetChildIndex(Me.tvData, 0)
      '
      'pnlBottomts
      '
      Me.pnlBottomts.Controls.Add(Me.dgvJSD)
      Me.pnlBottomts.Controls.Add(Me.pnlHint)
      Me.pnlBottomts.Location = New System.Drawing.Point(3, 154)
      Me.pnlBottomts.Size = New System.Drawing.Size(899, 234)
      Me.pnlBottomts.Visible = True
      '
      'pnlBottom
      '
      Me.pnlBottom.Controls.Add(Me.Label1)
      Me.pnlBottom.Controls.Add(Me.lb1T)
      Me.pnlBottom.Controls.Add(Me.lb2T)
      Me.pnlBottom.Controls.Add(Me.Button10)
      Me.pnlBottom.Controls.Add(Me.lb1)
      Me.pnlBottom.Controls.Add(Me.lb2)
      Me.pnlBottom.Controls.Add(Me.AccountRadio)
      Me.pnlBottom.Controls.Add(Me.DepartmentRadio)
      Me.pnlBottom.Controls.Add(Me.chkHide)
      Me.pnlBottom.Size = New System.Drawing.Size(899, 54)
      Me.pnlBottom.Controls.SetChildIndex(Me.chkFormat, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.TextBox1, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.chkDat, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.dat1, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.lbTo, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.dat2, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.lbKey, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.btnAdvance, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.chkHide, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.DepartmentRadio, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.AccountRadio, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.lb2, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.lb1, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.Button10, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.lb2T, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.lb1T, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.btnFind, 0)
      Me.pnlBottom.Controls.SetChildIndex(Me.Label1, 0)
      Me.btnFind.Location = New System.Drawing.Point(895, 5)
      Me.btnFind.Text = "查詢"
      Me.TextBox1.Location = New System.Drawing.Point(671, 28)
      Me.TextBox1.Size = New System.Drawing.Size(220, 23)
      Me.lbKey.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lbKey.Text = "查詢字:"
      Me.dat2.CustomFormat = "yyyyMM"
      Me.dat2.Visible = False
      Me.lbTo.Visible = False
      Me.dat1.CustomFormat = "yyyyMM"
      Me.dat1.Visible = False
      Me.chkDat.Enabled = False
      Me.chkDat.Text = "月份:"
      Me.chkDat.Visible = False
      Me.Button8.Text = "模塊&X"
      Me.btnClose.Text = "關閉&E"
      Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
      Me.Button6.Text = "反審核&W"
      Me.Button5.Text = "審核&A"
      Me.Button2.Text = "销户&D"
      Me.Button1.Text = "变更&S"
      Me.btnAdd.Text = "开户&C"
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
      Me.updCommand.CommandText = "UPDATE TBYSSYSXM" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SET DAT01 = ?, DAT02 = ?, DAT03 = ?, DAT04 = ?, DAT05 = ?, DAT06 = ?" & _
          ", DAT34 = ?, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      DAT35 = ?, DAT36 = ?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WHERE (SYSBH = ?) AND (SHJ" & _
          "G = 0)"
      Me.updCommand.CommandTimeout = 0
      Me.updCommand.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("DAT01", System.Data.OleDb.OleDbType.[Currency], 8, "DAT01"), New System.Data.OleDb.OleDbParameter("DAT02", System.Data.OleDb.OleDbType.[Currency], 8, "DAT02"), New System.Data.OleDb.OleDbParameter("DAT03", System.Data.OleDb.OleDbType.[Currency], 8, "DAT03"), New System.Data.OleDb.OleDbParameter("DAT04", System.Data.OleDb.OleDbType.[Currency], 8, "DAT04"), New System.Data.OleDb.OleDbParameter("DAT05", System.Data.OleDb.OleDbType.[Currency], 8, "DAT05"), New System.Data.OleDb.OleDbParameter("DAT06", System.Data.OleDb.OleDbType.[Currency], 8, "DAT06"), New System.Data.OleDb.OleDbParameter("DAT34", System.Data.OleDb.OleDbType.[Currency], 8, "DAT34"), New System.Data.OleDb.OleDbParameter("DAT35", System.Data.OleDb.OleDbType.[Currency], 8, "DAT35"), New System.Data.OleDb.OleDbParameter("DAT36", System.Data.OleDb.OleDbType.[Currency], 8, "DAT36"), New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing)})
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
      Me.chkHide.Location = New System.Drawing.Point(5, 30)
      Me.chkHide.Name = "chkHide"
      Me.chkHide.Size = New System.Drawing.Size(54, 18)
      Me.chkHide.TabIndex = 103
      Me.chkHide.Text = "视图"
      Me.chkHide.UseVisualStyleBackColor = True
      '
      'tvData
      '
      Me.tvData.Dock = System.Windows.Forms.DockStyle.Left
      Me.tvData.Font = New System.Drawing.Font("宋体", 11.0!)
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
      Me.tvData.Size = New System.Drawing.Size(198, 151)
      Me.tvData.TabIndex = 6
      '
      'DepartmentRadio
      '
      Me.DepartmentRadio.AutoSize = True
      Me.DepartmentRadio.Checked = True
      Me.DepartmentRadio.ForeColor = System.Drawing.SystemColors.ControlText
      Me.DepartmentRadio.Location = New System.Drawing.Point(60, 31)
      Me.DepartmentRadio.Name = "DepartmentRadio"
      Me.DepartmentRadio.Size = New System.Drawing.Size(53, 18)
      Me.DepartmentRadio.TabIndex = 110
      Me.DepartmentRadio.TabStop = True
      Me.DepartmentRadio.Text = "部门"
      Me.DepartmentRadio.UseVisualStyleBackColor = True
      Me.DepartmentRadio.Visible = False
      '
      'AccountRadio
      '
      Me.AccountRadio.AutoSize = True
      Me.AccountRadio.ForeColor = System.Drawing.SystemColors.ControlText
      Me.AccountRadio.Location = New System.Drawing.Point(116, 31)
      Me.AccountRadio.Name = "AccountRadio"
      Me.AccountRadio.Size = New System.Drawing.Size(53, 18)
      Me.AccountRadio.TabIndex = 111
      Me.AccountRadio.Text = "账户"
      Me.AccountRadio.UseVisualStyleBackColor = True
      Me.AccountRadio.Visible = False
      '
      'lb2
      '
      Me.lb2.AutoSize = True
      Me.lb2.BackColor = System.Drawing.Color.Pink
      Me.lb2.Location = New System.Drawing.Point(86, 8)
      Me.lb2.Name = "lb2"
      Me.lb2.Size = New System.Drawing.Size(14, 14)
      Me.lb2.TabIndex = 112
      Me.lb2.Text = " "
      '
      'lb1
      '
      Me.lb1.AutoSize = True
      Me.lb1.BackColor = System.Drawing.Color.SkyBlue
      Me.lb1.Location = New System.Drawing.Point(7, 7)
      Me.lb1.Name = "lb1"
      Me.lb1.Size = New System.Drawing.Size(14, 14)
      Me.lb1.TabIndex = 113
      Me.lb1.Text = " "
      '
      'lb1T
      '
      Me.lb1T.AutoSize = True
      Me.lb1T.BackColor = System.Drawing.Color.White
      Me.lb1T.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.lb1T.ForeColor = System.Drawing.Color.Black
      Me.lb1T.Location = New System.Drawing.Point(24, 7)
      Me.lb1T.Name = "lb1T"
      Me.lb1T.Size = New System.Drawing.Size(63, 14)
      Me.lb1T.TabIndex = 115
      Me.lb1T.Text = "未还款项"
      '
      'lb2T
      '
      Me.lb2T.AutoSize = True
      Me.lb2T.BackColor = System.Drawing.Color.White
      Me.lb2T.ForeColor = System.Drawing.Color.Black
      Me.lb2T.Location = New System.Drawing.Point(103, 8)
      Me.lb2T.Name = "lb2T"
      Me.lb2T.Size = New System.Drawing.Size(91, 14)
      Me.lb2T.TabIndex = 114
      Me.lb2T.Text = "未支付报销款"
      '
      'TabPage2
      '
      Me.TabPage2.BackColor = System.Drawing.Color.White
      Me.TabPage2.Controls.Add(Me.Label10)
      Me.TabPage2.Controls.Add(Me.Label5)
      Me.TabPage2.Controls.Add(Me.Label4)
      Me.TabPage2.Controls.Add(Me.Label3)
      Me.TabPage2.Controls.Add(Me.Label2)
      Me.TabPage2.Location = New System.Drawing.Point(4, 22)
      Me.TabPage2.Name = "TabPage2"
      Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
      Me.TabPage2.Size = New System.Drawing.Size(905, 391)
      Me.TabPage2.TabIndex = 1
      Me.TabPage2.Text = "操作说明"
      '
      'Label10
      '
      Me.Label10.AutoSize = True
      Me.Label10.BackColor = System.Drawing.Color.White
      Me.Label10.Font = New System.Drawing.Font("宋体", 12.0!)
      Me.Label10.ForeColor = System.Drawing.Color.Maroon
      Me.Label10.Location = New System.Drawing.Point(31, 115)
      Me.Label10.Name = "Label10"
      Me.Label10.Size = New System.Drawing.Size(296, 16)
      Me.Label10.TabIndex = 127
      Me.Label10.Text = "3)变更：对已经存在的账户执行修改操作"
      '
      'Label5
      '
      Me.Label5.AutoSize = True
      Me.Label5.BackColor = System.Drawing.Color.White
      Me.Label5.Font = New System.Drawing.Font("宋体", 12.0!)
      Me.Label5.ForeColor = System.Drawing.Color.Maroon
      Me.Label5.Location = New System.Drawing.Point(31, 154)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(520, 16)
      Me.Label5.TabIndex = 122
      Me.Label5.Text = "4)其他：点击上表格中的账户，下表格将会显示此账户本月的结算记录。"
      '
      'Label4
      '
      Me.Label4.AutoSize = True
      Me.Label4.BackColor = System.Drawing.Color.White
      Me.Label4.Font = New System.Drawing.Font("宋体", 12.0!)
      Me.Label4.ForeColor = System.Drawing.Color.Maroon
      Me.Label4.Location = New System.Drawing.Point(31, 86)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(808, 16)
      Me.Label4.TabIndex = 121
      Me.Label4.Text = "2)销户：已经开户的人员离职后要注销他的备用金账户：在表格中点击要注销的人员->点击[销户]按钮->确认销户"
      '
      'Label3
      '
      Me.Label3.AutoSize = True
      Me.Label3.BackColor = System.Drawing.Color.White
      Me.Label3.Font = New System.Drawing.Font("宋体", 12.0!)
      Me.Label3.ForeColor = System.Drawing.Color.Maroon
      Me.Label3.Location = New System.Drawing.Point(31, 57)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(824, 16)
      Me.Label3.TabIndex = 120
      Me.Label3.Text = "1)开户：财务管理备用金的出纳和其他部门需要借还款的人员分别开通一个备用金账户：点击[开户]按钮->确认开户"
      '
      'Label2
      '
      Me.Label2.AutoSize = True
      Me.Label2.BackColor = System.Drawing.Color.White
      Me.Label2.Font = New System.Drawing.Font("宋体", 12.0!)
      Me.Label2.ForeColor = System.Drawing.Color.Maroon
      Me.Label2.Location = New System.Drawing.Point(8, 29)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(216, 16)
      Me.Label2.TabIndex = 119
      Me.Label2.Text = "本模块主要用于备用金管理。"
      '
      'Button10
      '
      Me.Button10.Font = New System.Drawing.Font("宋体", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
      Me.Button10.Location = New System.Drawing.Point(196, 5)
      Me.Button10.Name = "Button10"
      Me.Button10.Size = New System.Drawing.Size(258, 43)
      Me.Button10.TabIndex = 116
      Me.Button10.Text = "还款与报销结算"
      Me.Button10.UseVisualStyleBackColor = True
      '
      'dgvJSD
      '
      Me.dgvJSD.AllowUserToAddRows = False
      Me.dgvJSD.AllowUserToOrderColumns = True
      Me.dgvJSD.BackgroundColor = System.Drawing.SystemColors.ControlLight
      Me.dgvJSD.BorderStyle = System.Windows.Forms.BorderStyle.None
      Me.dgvJSD.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
      Me.dgvJSD.ContextMenuStrip = Me.cmsMenu
      Me.dgvJSD.Dock = System.Windows.Forms.DockStyle.Fill
      Me.dgvJSD.GridColor = System.Drawing.SystemColors.ActiveBorder
      Me.dgvJSD.isMergeModel = False
      Me.dgvJSD.Location = New System.Drawing.Point(198, 0)
      Me.dgvJSD.MergeColumnHeaderBackColor = System.Drawing.SystemColors.Control
      Me.dgvJSD.MergeColumnNames = CType(resources.GetObject("dgvJSD.MergeColumnNames"), System.Collections.Generic.List(Of String))
      Me.dgvJSD.Name = "dgvJSD"
      Me.dgvJSD.RowTemplate.Height = 23
      Me.dgvJSD.ShowCellToolTips = False
      Me.dgvJSD.Size = New System.Drawing.Size(701, 234)
      Me.dgvJSD.TabIndex = 3
      '
      'adpMain
      '
      Me.adpMain.FillLoadOption = System.Data.LoadOption.OverwriteChanges
      Me.adpMain.SelectCommand = Me.OleDbCommand5
      Me.adpMain.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "TBSYSTYP", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("BH", "BH"), New System.Data.Common.DataColumnMapping("KIND", "KIND"), New System.Data.Common.DataColumnMapping("VAL", "VAL"), New System.Data.Common.DataColumnMapping("MEMO", "MEMO")})})
      '
      'OleDbCommand5
      '
      Me.OleDbCommand5.CommandText = resources.GetString("OleDbCommand5.CommandText")
      Me.OleDbCommand5.CommandTimeout = 0
      '
      'pnlHint
      '
      Me.pnlHint.BackColor = System.Drawing.Color.White
      Me.pnlHint.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.pnlHint.Controls.Add(Me.AllMonthsButton)
      Me.pnlHint.Controls.Add(Me.CurrentMonthButton)
      Me.pnlHint.Controls.Add(Me.NextMonthButton)
      Me.pnlHint.Controls.Add(Me.Label21)
      Me.pnlHint.Controls.Add(Me.PreviousMonthButton)
      Me.pnlHint.Controls.Add(Me.Label19)
      Me.pnlHint.Controls.Add(Me.Label18)
      Me.pnlHint.Controls.Add(Me.Label17)
      Me.pnlHint.Controls.Add(Me.Label16)
      Me.pnlHint.Controls.Add(Me.Label15)
      Me.pnlHint.Controls.Add(Me.Label14)
      Me.pnlHint.Controls.Add(Me.Label12)
      Me.pnlHint.Controls.Add(Me.Label11)
      Me.pnlHint.Controls.Add(Me.Label20)
      Me.pnlHint.Dock = System.Windows.Forms.DockStyle.Left
      Me.pnlHint.Location = New System.Drawing.Point(0, 0)
      Me.pnlHint.Name = "pnlHint"
      Me.pnlHint.Size = New System.Drawing.Size(198, 234)
      Me.pnlHint.TabIndex = 4
      '
      'CurrentMonthButton
      '
      Me.CurrentMonthButton.Enabled = False
      Me.CurrentMonthButton.ForeColor = System.Drawing.Color.Black
      Me.CurrentMonthButton.Location = New System.Drawing.Point(99, 170)
      Me.CurrentMonthButton.Name = "CurrentMonthButton"
      Me.CurrentMonthButton.Size = New System.Drawing.Size(90, 28)
      Me.CurrentMonthButton.TabIndex = 129
      Me.CurrentMonthButton.Text = "当前月"
      Me.CurrentMonthButton.UseVisualStyleBackColor = True
      '
      'NextMonthButton
      '
      Me.NextMonthButton.Enabled = False
      Me.NextMonthButton.ForeColor = System.Drawing.Color.Black
      Me.NextMonthButton.Location = New System.Drawing.Point(8, 199)
      Me.NextMonthButton.Name = "NextMonthButton"
      Me.NextMonthButton.Size = New System.Drawing.Size(90, 28)
      Me.NextMonthButton.TabIndex = 128
      Me.NextMonthButton.Text = "下个月"
      Me.NextMonthButton.UseVisualStyleBackColor = True
      '
      'Label21
      '
      Me.Label21.AutoSize = True
      Me.Label21.BackColor = System.Drawing.Color.White
      Me.Label21.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label21.ForeColor = System.Drawing.Color.Black
      Me.Label21.Location = New System.Drawing.Point(25, 151)
      Me.Label21.Name = "Label21"
      Me.Label21.Size = New System.Drawing.Size(133, 14)
      Me.Label21.TabIndex = 127
      Me.Label21.Text = "(即此结算单已作废)"
      '
      'PreviousMonthButton
      '
      Me.PreviousMonthButton.Enabled = False
      Me.PreviousMonthButton.ForeColor = System.Drawing.Color.Black
      Me.PreviousMonthButton.Location = New System.Drawing.Point(8, 170)
      Me.PreviousMonthButton.Name = "PreviousMonthButton"
      Me.PreviousMonthButton.Size = New System.Drawing.Size(90, 28)
      Me.PreviousMonthButton.TabIndex = 125
      Me.PreviousMonthButton.Text = "上个月"
      Me.PreviousMonthButton.UseVisualStyleBackColor = True
      '
      'Label19
      '
      Me.Label19.AutoSize = True
      Me.Label19.BackColor = System.Drawing.Color.White
      Me.Label19.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label19.ForeColor = System.Drawing.Color.Black
      Me.Label19.Location = New System.Drawing.Point(25, 82)
      Me.Label19.Name = "Label19"
      Me.Label19.Size = New System.Drawing.Size(133, 14)
      Me.Label19.TabIndex = 124
      Me.Label19.Text = "出纳账户还款是支出"
      '
      'Label18
      '
      Me.Label18.AutoSize = True
      Me.Label18.BackColor = System.Drawing.Color.White
      Me.Label18.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label18.ForeColor = System.Drawing.Color.Black
      Me.Label18.Location = New System.Drawing.Point(4, 65)
      Me.Label18.Name = "Label18"
      Me.Label18.Size = New System.Drawing.Size(175, 14)
      Me.Label18.TabIndex = 123
      Me.Label18.Text = "3、出纳账户还款指收入,非"
      '
      'Label17
      '
      Me.Label17.AutoSize = True
      Me.Label17.BackColor = System.Drawing.Color.White
      Me.Label17.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label17.ForeColor = System.Drawing.Color.Black
      Me.Label17.Location = New System.Drawing.Point(4, 47)
      Me.Label17.Name = "Label17"
      Me.Label17.Size = New System.Drawing.Size(182, 14)
      Me.Label17.TabIndex = 122
      Me.Label17.Text = "2、出纳账户借款指提备用金"
      '
      'Label16
      '
      Me.Label16.AutoSize = True
      Me.Label16.BackColor = System.Drawing.Color.White
      Me.Label16.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label16.ForeColor = System.Drawing.Color.Black
      Me.Label16.Location = New System.Drawing.Point(4, 29)
      Me.Label16.Name = "Label16"
      Me.Label16.Size = New System.Drawing.Size(168, 14)
      Me.Label16.TabIndex = 121
      Me.Label16.Text = "1、出纳账户只能开通一个"
      '
      'Label15
      '
      Me.Label15.AutoSize = True
      Me.Label15.BackColor = System.Drawing.Color.White
      Me.Label15.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label15.ForeColor = System.Drawing.Color.Black
      Me.Label15.Location = New System.Drawing.Point(4, 6)
      Me.Label15.Name = "Label15"
      Me.Label15.Size = New System.Drawing.Size(105, 14)
      Me.Label15.TabIndex = 120
      Me.Label15.Text = "关于出纳账户："
      '
      'Label14
      '
      Me.Label14.AutoSize = True
      Me.Label14.BackColor = System.Drawing.Color.Khaki
      Me.Label14.Location = New System.Drawing.Point(115, 134)
      Me.Label14.Name = "Label14"
      Me.Label14.Size = New System.Drawing.Size(14, 14)
      Me.Label14.TabIndex = 118
      Me.Label14.Text = " "
      '
      'Label12
      '
      Me.Label12.AutoSize = True
      Me.Label12.BackColor = System.Drawing.Color.White
      Me.Label12.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label12.ForeColor = System.Drawing.Color.Black
      Me.Label12.Location = New System.Drawing.Point(26, 116)
      Me.Label12.Name = "Label12"
      Me.Label12.Size = New System.Drawing.Size(63, 14)
      Me.Label12.TabIndex = 117
      Me.Label12.Text = "出纳账户"
      '
      'Label11
      '
      Me.Label11.AutoSize = True
      Me.Label11.BackColor = System.Drawing.Color.White
      Me.Label11.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label11.ForeColor = System.Drawing.Color.Black
      Me.Label11.Location = New System.Drawing.Point(4, 99)
      Me.Label11.Name = "Label11"
      Me.Label11.Size = New System.Drawing.Size(182, 14)
      Me.Label11.TabIndex = 116
      Me.Label11.Text = "4、右上表格中的合计不包含"
      '
      'Label20
      '
      Me.Label20.AutoSize = True
      Me.Label20.BackColor = System.Drawing.Color.White
      Me.Label20.Font = New System.Drawing.Font("宋体", 10.5!)
      Me.Label20.ForeColor = System.Drawing.Color.Black
      Me.Label20.Location = New System.Drawing.Point(4, 134)
      Me.Label20.Name = "Label20"
      Me.Label20.Size = New System.Drawing.Size(189, 14)
      Me.Label20.TabIndex = 126
      Me.Label20.Text = "5、右表中颜色为   表示无效"
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.BackColor = System.Drawing.Color.White
      Me.Label1.ForeColor = System.Drawing.Color.Maroon
      Me.Label1.Location = New System.Drawing.Point(456, 7)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(434, 14)
      Me.Label1.TabIndex = 118
      Me.Label1.Text = "出纳账户的[月初借款余额]=月初提款余额+本月提款-本月支付报销款"
      '
      'AllMonthsButton
      '
      Me.AllMonthsButton.Enabled = False
      Me.AllMonthsButton.ForeColor = System.Drawing.Color.Black
      Me.AllMonthsButton.Location = New System.Drawing.Point(99, 199)
      Me.AllMonthsButton.Name = "AllMonthsButton"
      Me.AllMonthsButton.Size = New System.Drawing.Size(90, 29)
      Me.AllMonthsButton.TabIndex = 130
      Me.AllMonthsButton.Text = "所有月"
      Me.AllMonthsButton.UseVisualStyleBackColor = True
      '
      'PettyCashSettlementForm
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
      Me.ClientSize = New System.Drawing.Size(913, 417)
      Me.Name = "PettyCashSettlementForm"
      Me.tcMain.ResumeLayout(False)
      Me.tabPage1.ResumeLayout(False)
      Me.pnlShowClient.ResumeLayout(False)
      Me.pnlBottomts.ResumeLayout(False)
      Me.pnlBottom.ResumeLayout(False)
      Me.pnlBottom.PerformLayout()
      CType(Me.DsMain, System.ComponentModel.ISupportInitialize).EndInit()
      Me.TabPage2.ResumeLayout(False)
      Me.TabPage2.PerformLayout()
      CType(Me.dgvJSD, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnlHint.ResumeLayout(False)
      Me.pnlHint.PerformLayout()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents adtMain As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents selCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents updCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents DsMain As MYERP.dsLibrary
    Friend WithEvents img As System.Windows.Forms.ImageList
    Friend WithEvents chkHide As System.Windows.Forms.CheckBox
    Friend WithEvents tvData As System.Windows.Forms.TreeView
    Friend WithEvents AccountRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DepartmentRadio As System.Windows.Forms.RadioButton
    Friend WithEvents lb1T As System.Windows.Forms.Label
    Friend WithEvents lb2T As System.Windows.Forms.Label
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents dgvJSD As MYERP.ufrmRepOne.RowMergeView
    Friend WithEvents adpMain As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbCommand5 As System.Data.OleDb.OleDbCommand
    Friend WithEvents pnlHint As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CurrentMonthButton As System.Windows.Forms.Button
    Friend WithEvents NextMonthButton As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PreviousMonthButton As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AllMonthsButton As System.Windows.Forms.Button
End Class
