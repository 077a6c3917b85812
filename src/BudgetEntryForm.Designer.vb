<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BudgetEntryForm
    Inherits MYERP.ufrmRepOne

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BudgetEntryForm))
        Me.adtMain = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.selCommand = New System.Data.OleDb.OleDbCommand()
        Me.updCommand = New System.Data.OleDb.OleDbCommand()
        Me.DsMain = New MYERP.dsLibrary()
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.chkHide = New System.Windows.Forms.CheckBox()
        Me.tvData = New System.Windows.Forms.TreeView()
        Me.lbSLSQ = New System.Windows.Forms.Label()
        Me.lbBBBQ = New System.Windows.Forms.Label()
        Me.txtDAT01HJ = New System.Windows.Forms.TextBox()
        Me.txtDAT02HJ = New System.Windows.Forms.TextBox()
        Me.txtDAT05HJ = New System.Windows.Forms.TextBox()
        Me.lbYBTQ = New System.Windows.Forms.Label()
        Me.rbBM = New System.Windows.Forms.RadioButton()
        Me.rbKM = New System.Windows.Forms.RadioButton()
        Me.lb2 = New System.Windows.Forms.Label()
        Me.lb1 = New System.Windows.Forms.Label()
        Me.lb1T = New System.Windows.Forms.Label()
        Me.lb2T = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tcMain.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.pnlShowClient.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        CType(Me.DsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.TabPage2)
        Me.tcMain.Size = New System.Drawing.Size(393, 436)
        Me.tcMain.Controls.SetChildIndex(Me.TabPage2, 0)
        Me.tcMain.Controls.SetChildIndex(Me.tabPage1, 0)
        '
        'tabPage1
        '
        Me.tabPage1.Size = New System.Drawing.Size(385, 410)
        Me.tabPage1.Text = "预算编制"
        '
        'pnlShowClient
        '
        Me.pnlShowClient.Controls.Add(Me.tvData)
        Me.pnlShowClient.Size = New System.Drawing.Size(379, 379)
        Me.pnlShowClient.Controls.SetChildIndex(Me.tvData, 0)
        '
        'pnlBottomts
        '
        Me.pnlBottomts.Location = New System.Drawing.Point(3, 382)
        Me.pnlBottomts.Size = New System.Drawing.Size(379, 25)
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lb1T)
        Me.pnlBottom.Controls.Add(Me.lb2T)
        Me.pnlBottom.Controls.Add(Me.lb1)
        Me.pnlBottom.Controls.Add(Me.lb2)
        Me.pnlBottom.Controls.Add(Me.rbKM)
        Me.pnlBottom.Controls.Add(Me.rbBM)
        Me.pnlBottom.Controls.Add(Me.txtDAT05HJ)
        Me.pnlBottom.Controls.Add(Me.lbYBTQ)
        Me.pnlBottom.Controls.Add(Me.txtDAT02HJ)
        Me.pnlBottom.Controls.Add(Me.txtDAT01HJ)
        Me.pnlBottom.Controls.Add(Me.lbBBBQ)
        Me.pnlBottom.Controls.Add(Me.lbSLSQ)
        Me.pnlBottom.Controls.Add(Me.chkHide)
        Me.pnlBottom.Size = New System.Drawing.Size(379, 54)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkFormat, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.TextBox1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkDat, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.dat1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbTo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.dat2, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbKey, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnAdvance, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkHide, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbSLSQ, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbBBBQ, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.txtDAT01HJ, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.txtDAT02HJ, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbYBTQ, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.txtDAT05HJ, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.rbBM, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.rbKM, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lb2, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lb1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lb2T, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lb1T, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnFind, 0)
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(895, 5)
        Me.btnFind.Text = "查詢"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(671, 28)
        Me.TextBox1.Size = New System.Drawing.Size(220, 23)
        '
        'lbKey
        '
        Me.lbKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbKey.Text = "查詢字:"
        '
        'dat2
        '
        Me.dat2.Visible = False
        '
        'lbTo
        '
        Me.lbTo.Visible = False
        '
        'dat1
        '
        Me.dat1.Visible = False
        '
        'chkDat
        '
        Me.chkDat.Visible = False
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
        Me.updCommand.CommandText = "UPDATE TBYSSYSXM" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SET DAT01 = ?, DAT02 = ?, DAT03 = ?, DAT04 = " & _
            "?, DAT05 = ?, DAT06 = ?, ISXJKM = 1, DAT34 = ?, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      DAT35 = ?, DAT36 = ?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WHERE (SYSBH = ?)" & _
            " AND (SHJG = 0)"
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
        Me.tvData.Size = New System.Drawing.Size(198, 379)
        Me.tvData.TabIndex = 6
        '
        'lbSLSQ
        '
        Me.lbSLSQ.AutoSize = True
        Me.lbSLSQ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbSLSQ.Location = New System.Drawing.Point(379, 7)
        Me.lbSLSQ.Name = "lbSLSQ"
        Me.lbSLSQ.Size = New System.Drawing.Size(70, 14)
        Me.lbSLSQ.TabIndex = 104
        Me.lbSLSQ.Text = "期初数量:"
        '
        'lbBBBQ
        '
        Me.lbBBBQ.AutoSize = True
        Me.lbBBBQ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbBBBQ.Location = New System.Drawing.Point(217, 7)
        Me.lbBBBQ.Name = "lbBBBQ"
        Me.lbBBBQ.Size = New System.Drawing.Size(70, 14)
        Me.lbBBBQ.TabIndex = 105
        Me.lbBBBQ.Text = "期初本币:"
        '
        'txtDAT01HJ
        '
        Me.txtDAT01HJ.Location = New System.Drawing.Point(450, 3)
        Me.txtDAT01HJ.Name = "txtDAT01HJ"
        Me.txtDAT01HJ.ReadOnly = True
        Me.txtDAT01HJ.Size = New System.Drawing.Size(89, 23)
        Me.txtDAT01HJ.TabIndex = 106
        Me.txtDAT01HJ.Text = "0"
        Me.txtDAT01HJ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDAT02HJ
        '
        Me.txtDAT02HJ.Location = New System.Drawing.Point(288, 3)
        Me.txtDAT02HJ.Name = "txtDAT02HJ"
        Me.txtDAT02HJ.ReadOnly = True
        Me.txtDAT02HJ.Size = New System.Drawing.Size(89, 23)
        Me.txtDAT02HJ.TabIndex = 107
        Me.txtDAT02HJ.Text = "0"
        Me.txtDAT02HJ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDAT05HJ
        '
        Me.txtDAT05HJ.Location = New System.Drawing.Point(450, 27)
        Me.txtDAT05HJ.Name = "txtDAT05HJ"
        Me.txtDAT05HJ.ReadOnly = True
        Me.txtDAT05HJ.Size = New System.Drawing.Size(89, 23)
        Me.txtDAT05HJ.TabIndex = 109
        Me.txtDAT05HJ.Text = "0"
        Me.txtDAT05HJ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbYBTQ
        '
        Me.lbYBTQ.AutoSize = True
        Me.lbYBTQ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbYBTQ.Location = New System.Drawing.Point(379, 31)
        Me.lbYBTQ.Name = "lbYBTQ"
        Me.lbYBTQ.Size = New System.Drawing.Size(70, 14)
        Me.lbYBTQ.TabIndex = 108
        Me.lbYBTQ.Text = "期初原币:"
        '
        'rbBM
        '
        Me.rbBM.AutoSize = True
        Me.rbBM.Checked = True
        Me.rbBM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbBM.Location = New System.Drawing.Point(60, 31)
        Me.rbBM.Name = "rbBM"
        Me.rbBM.Size = New System.Drawing.Size(53, 18)
        Me.rbBM.TabIndex = 110
        Me.rbBM.TabStop = True
        Me.rbBM.Text = "部门"
        Me.rbBM.UseVisualStyleBackColor = True
        Me.rbBM.Visible = False
        '
        'rbKM
        '
        Me.rbKM.AutoSize = True
        Me.rbKM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbKM.Location = New System.Drawing.Point(116, 31)
        Me.rbKM.Name = "rbKM"
        Me.rbKM.Size = New System.Drawing.Size(53, 18)
        Me.rbKM.TabIndex = 111
        Me.rbKM.Text = "科目"
        Me.rbKM.UseVisualStyleBackColor = True
        Me.rbKM.Visible = False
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
        Me.lb1.BackColor = System.Drawing.Color.Khaki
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
        Me.lb1T.ForeColor = System.Drawing.Color.Maroon
        Me.lb1T.Location = New System.Drawing.Point(24, 7)
        Me.lb1T.Name = "lb1T"
        Me.lb1T.Size = New System.Drawing.Size(63, 14)
        Me.lb1T.TabIndex = 115
        Me.lb1T.Text = "发布生效"
        '
        'lb2T
        '
        Me.lb2T.AutoSize = True
        Me.lb2T.BackColor = System.Drawing.Color.White
        Me.lb2T.ForeColor = System.Drawing.Color.Maroon
        Me.lb2T.Location = New System.Drawing.Point(103, 8)
        Me.lb2T.Name = "lb2T"
        Me.lb2T.Size = New System.Drawing.Size(63, 14)
        Me.lb2T.TabIndex = 114
        Me.lb2T.Text = "超出预算"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(385, 410)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "操作说明"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label10.ForeColor = System.Drawing.Color.Maroon
        Me.Label10.Location = New System.Drawing.Point(78, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(480, 16)
        Me.Label10.TabIndex = 127
        Me.Label10.Text = "若各部门联网操作,则可以由各部门填写其近三个月的资金需要量。"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Location = New System.Drawing.Point(63, 322)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(552, 16)
        Me.Label9.TabIndex = 126
        Me.Label9.Text = "2)某部门的预算尚未发布，则此部门就不能[报销单]模块填报本期的报销单。"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label8.ForeColor = System.Drawing.Color.Maroon
        Me.Label8.Location = New System.Drawing.Point(63, 291)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(648, 16)
        Me.Label8.TabIndex = 125
        Me.Label8.Text = "1)若要修改已经发布生效的预算(黄色行)则需要先点击[反发布]->反发布预算后方可修改。"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label7.ForeColor = System.Drawing.Color.Maroon
        Me.Label7.Location = New System.Drawing.Point(8, 256)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 124
        Me.Label7.Text = "温馨提示:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label6.ForeColor = System.Drawing.Color.Maroon
        Me.Label6.Location = New System.Drawing.Point(63, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(552, 16)
        Me.Label6.TabIndex = 123
        Me.Label6.Text = "4)点击[发布]按钮->发布预算使本期预算生效(生效后的预算变为黄色背景)。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(63, 162)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(216, 16)
        Me.Label5.TabIndex = 122
        Me.Label5.Text = "3)点击[存储]按钮保存更新。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Location = New System.Drawing.Point(63, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(616, 16)
        Me.Label4.TabIndex = 121
        Me.Label4.Text = "2)填报[预算金额]，此预算金额针对[预算期间]而言，一般由财务在汇总平衡后填报。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(63, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(584, 16)
        Me.Label3.TabIndex = 120
        Me.Label3.Text = "1)填报最近三个[月预算]，若各单位联网使用则可以由各职能单位填报各自数据。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(8, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(384, 16)
        Me.Label2.TabIndex = 119
        Me.Label2.Text = "本模块主要用于预算编制和发布功能。具体操作步骤:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(63, 352)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(744, 16)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "3)[预算金额]一经发布生效后不要轻易修改，若情况变化确实需要调整则可以通过[预算调整]模块调整。"
        '
        'BudgetEntryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(393, 436)
        Me.Name = "BudgetEntryForm"
        Me.tcMain.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.pnlShowClient.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.DsMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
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
    Friend WithEvents txtDAT02HJ As System.Windows.Forms.TextBox
    Friend WithEvents txtDAT01HJ As System.Windows.Forms.TextBox
    Friend WithEvents lbBBBQ As System.Windows.Forms.Label
    Friend WithEvents lbSLSQ As System.Windows.Forms.Label
    Friend WithEvents txtDAT05HJ As System.Windows.Forms.TextBox
    Friend WithEvents lbYBTQ As System.Windows.Forms.Label
    Friend WithEvents rbKM As System.Windows.Forms.RadioButton
    Friend WithEvents rbBM As System.Windows.Forms.RadioButton
    Friend WithEvents lb1T As System.Windows.Forms.Label
    Friend WithEvents lb2T As System.Windows.Forms.Label
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
