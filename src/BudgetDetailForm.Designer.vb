<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BudgetDetailForm
    Inherits MYERP.ufrmRepOne

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BudgetDetailForm))
        Me.adtMain = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.selCommand = New System.Data.OleDb.OleDbCommand()
        Me.updCommand = New System.Data.OleDb.OleDbCommand()
        Me.DsMain = New MYERP.dsLibrary()
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.chkHide = New System.Windows.Forms.CheckBox()
        Me.tvData = New System.Windows.Forms.TreeView()
        Me.LevelNumeric = New System.Windows.Forms.NumericUpDown()
        Me.LevelLabel = New System.Windows.Forms.Label()
        Me.ObjectCodeBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ObjectNameBox = New System.Windows.Forms.TextBox()
        Me.ObjectIdBox = New System.Windows.Forms.TextBox()
        Me.SubjectNameBox = New System.Windows.Forms.TextBox()
        Me.SubjectCodeBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SubjectIdBox = New System.Windows.Forms.TextBox()
        Me.PeriodBox = New System.Windows.Forms.ComboBox()
        Me.PeriodCodeBox = New System.Windows.Forms.ComboBox()
        Me.SelectSubjectButton = New System.Windows.Forms.Button()
        Me.SelectObjectButton = New System.Windows.Forms.Button()
        Me.RestrictionLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tcMain.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.pnlShowClient.SuspendLayout()
        Me.pnlBottomts.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        CType(Me.DsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LevelNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Size = New System.Drawing.Size(970, 550)
        '
        'tabPage1
        '
        Me.tabPage1.Size = New System.Drawing.Size(962, 524)
        Me.tabPage1.Text = "查詢視圖"
        '
        'pnlShowClient
        '
        Me.pnlShowClient.Controls.Add(Me.tvData)
        Me.pnlShowClient.Size = New System.Drawing.Size(956, 487)
        Me.pnlShowClient.Controls.SetChildIndex(Me.tvData, 0)
        '
        'pnlBottomts
        '
        Me.pnlBottomts.Controls.Add(Me.Label2)
        Me.pnlBottomts.Location = New System.Drawing.Point(3, 490)
        Me.pnlBottomts.Size = New System.Drawing.Size(956, 31)
        Me.pnlBottomts.Visible = True
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.RestrictionLabel)
        Me.pnlBottom.Controls.Add(Me.SubjectNameBox)
        Me.pnlBottom.Controls.Add(Me.ObjectNameBox)
        Me.pnlBottom.Controls.Add(Me.SelectObjectButton)
        Me.pnlBottom.Controls.Add(Me.SelectSubjectButton)
        Me.pnlBottom.Controls.Add(Me.PeriodCodeBox)
        Me.pnlBottom.Controls.Add(Me.PeriodBox)
        Me.pnlBottom.Controls.Add(Me.SubjectCodeBox)
        Me.pnlBottom.Controls.Add(Me.Label1)
        Me.pnlBottom.Controls.Add(Me.SubjectIdBox)
        Me.pnlBottom.Controls.Add(Me.ObjectCodeBox)
        Me.pnlBottom.Controls.Add(Me.Label5)
        Me.pnlBottom.Controls.Add(Me.LevelLabel)
        Me.pnlBottom.Controls.Add(Me.LevelNumeric)
        Me.pnlBottom.Controls.Add(Me.chkHide)
        Me.pnlBottom.Controls.Add(Me.ObjectIdBox)
        Me.pnlBottom.Size = New System.Drawing.Size(956, 54)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkFormat, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.ObjectIdBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkDat, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.dat1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbTo, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.dat2, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.lbKey, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.TextBox1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnFind, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.btnAdvance, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.chkHide, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.LevelNumeric, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.LevelLabel, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label5, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.ObjectCodeBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.SubjectIdBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.Label1, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.SubjectCodeBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.PeriodBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.PeriodCodeBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.SelectSubjectButton, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.SelectObjectButton, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.ObjectNameBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.SubjectNameBox, 0)
        Me.pnlBottom.Controls.SetChildIndex(Me.RestrictionLabel, 0)
        '
        'btnAdvance
        '
        Me.btnAdvance.Enabled = False
        '
        'btnFind
        '
        Me.btnFind.Text = "查詢"
        '
        'lbKey
        '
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
        Me.dat1.Enabled = True
        Me.dat1.Visible = False
        '
        'chkDat
        '
        Me.chkDat.Checked = True
        Me.chkDat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDat.Enabled = False
        Me.chkDat.Location = New System.Drawing.Point(617, 4)
        Me.chkDat.Text = "期间:"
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
        Me.chkHide.Location = New System.Drawing.Point(5, 8)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.Size = New System.Drawing.Size(54, 18)
        Me.chkHide.TabIndex = 103
        Me.chkHide.Text = "视图"
        Me.chkHide.UseVisualStyleBackColor = True
        Me.chkHide.Visible = False
        '
        'tvData
        '
        Me.tvData.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvData.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.tvData.ForeColor = System.Drawing.Color.Blue
        Me.tvData.FullRowSelect = True
        Me.tvData.HideSelection = False
        Me.tvData.ImageIndex = 0
        Me.tvData.ImageList = Me.img
        Me.tvData.Indent = 30
        Me.tvData.ItemHeight = 30
        Me.tvData.Location = New System.Drawing.Point(0, 0)
        Me.tvData.Name = "tvData"
        Me.tvData.SelectedImageIndex = 0
        Me.tvData.Size = New System.Drawing.Size(205, 487)
        Me.tvData.TabIndex = 6
        Me.tvData.Visible = False
        '
        'LevelNumeric
        '
        Me.LevelNumeric.Location = New System.Drawing.Point(515, 3)
        Me.LevelNumeric.Name = "LevelNumeric"
        Me.LevelNumeric.Size = New System.Drawing.Size(72, 23)
        Me.LevelNumeric.TabIndex = 108
        '
        'LevelLabel
        '
        Me.LevelLabel.AutoSize = True
        Me.LevelLabel.Location = New System.Drawing.Point(444, 7)
        Me.LevelLabel.Name = "LevelLabel"
        Me.LevelLabel.Size = New System.Drawing.Size(70, 14)
        Me.LevelLabel.TabIndex = 109
        Me.LevelLabel.Text = "科目级别:"
        '
        'ObjectCodeBox
        '
        Me.ObjectCodeBox.Location = New System.Drawing.Point(89, 28)
        Me.ObjectCodeBox.Name = "ObjectCodeBox"
        Me.ObjectCodeBox.Size = New System.Drawing.Size(78, 23)
        Me.ObjectCodeBox.TabIndex = 115
        Me.ObjectCodeBox.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 14)
        Me.Label5.TabIndex = 114
        Me.Label5.Text = "报销对象*"
        '
        'ObjectNameBox
        '
        Me.ObjectNameBox.Location = New System.Drawing.Point(89, 28)
        Me.ObjectNameBox.Name = "ObjectNameBox"
        Me.ObjectNameBox.ReadOnly = True
        Me.ObjectNameBox.Size = New System.Drawing.Size(174, 23)
        Me.ObjectNameBox.TabIndex = 116
        '
        'ObjectIdBox
        '
        Me.ObjectIdBox.Location = New System.Drawing.Point(294, 27)
        Me.ObjectIdBox.Name = "ObjectIdBox"
        Me.ObjectIdBox.ReadOnly = True
        Me.ObjectIdBox.Size = New System.Drawing.Size(16, 23)
        Me.ObjectIdBox.TabIndex = 117
        Me.ObjectIdBox.Text = "0"
        Me.ObjectIdBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ObjectIdBox.Visible = False
        '
        'SubjectNameBox
        '
        Me.SubjectNameBox.Location = New System.Drawing.Point(89, 3)
        Me.SubjectNameBox.Name = "SubjectNameBox"
        Me.SubjectNameBox.ReadOnly = True
        Me.SubjectNameBox.Size = New System.Drawing.Size(174, 23)
        Me.SubjectNameBox.TabIndex = 120
        '
        'SubjectCodeBox
        '
        Me.SubjectCodeBox.Location = New System.Drawing.Point(89, 3)
        Me.SubjectCodeBox.Name = "SubjectCodeBox"
        Me.SubjectCodeBox.Size = New System.Drawing.Size(78, 23)
        Me.SubjectCodeBox.TabIndex = 119
        Me.SubjectCodeBox.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 14)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "预算科目*"
        '
        'SubjectIdBox
        '
        Me.SubjectIdBox.Location = New System.Drawing.Point(294, 3)
        Me.SubjectIdBox.Name = "SubjectIdBox"
        Me.SubjectIdBox.ReadOnly = True
        Me.SubjectIdBox.Size = New System.Drawing.Size(16, 23)
        Me.SubjectIdBox.TabIndex = 121
        Me.SubjectIdBox.Text = "0"
        Me.SubjectIdBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SubjectIdBox.Visible = False
        '
        'PeriodBox
        '
        Me.PeriodBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodBox.FormattingEnabled = True
        Me.PeriodBox.Location = New System.Drawing.Point(669, 3)
        Me.PeriodBox.Name = "PeriodBox"
        Me.PeriodBox.Size = New System.Drawing.Size(131, 22)
        Me.PeriodBox.TabIndex = 122
        '
        'PeriodCodeBox
        '
        Me.PeriodCodeBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodCodeBox.FormattingEnabled = True
        Me.PeriodCodeBox.Location = New System.Drawing.Point(799, 3)
        Me.PeriodCodeBox.Name = "PeriodCodeBox"
        Me.PeriodCodeBox.Size = New System.Drawing.Size(51, 22)
        Me.PeriodCodeBox.TabIndex = 123
        Me.PeriodCodeBox.Visible = False
        '
        'SelectSubjectButton
        '
        Me.SelectSubjectButton.Location = New System.Drawing.Point(265, 3)
        Me.SelectSubjectButton.Name = "SelectSubjectButton"
        Me.SelectSubjectButton.Size = New System.Drawing.Size(85, 23)
        Me.SelectSubjectButton.TabIndex = 124
        Me.SelectSubjectButton.Text = "选择科目"
        Me.SelectSubjectButton.UseVisualStyleBackColor = True
        '
        'SelectObjectButton
        '
        Me.SelectObjectButton.Location = New System.Drawing.Point(265, 27)
        Me.SelectObjectButton.Name = "SelectObjectButton"
        Me.SelectObjectButton.Size = New System.Drawing.Size(85, 23)
        Me.SelectObjectButton.TabIndex = 125
        Me.SelectObjectButton.Text = "选择对象"
        Me.SelectObjectButton.UseVisualStyleBackColor = True
        '
        'RestrictionLabel
        '
        Me.RestrictionLabel.AutoSize = True
        Me.RestrictionLabel.Font = New System.Drawing.Font("宋体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RestrictionLabel.ForeColor = System.Drawing.Color.Red
        Me.RestrictionLabel.Location = New System.Drawing.Point(355, 11)
        Me.RestrictionLabel.Name = "RestrictionLabel"
        Me.RestrictionLabel.Size = New System.Drawing.Size(111, 33)
        Me.RestrictionLabel.TabIndex = 126
        Me.RestrictionLabel.Text = "仅限于"
        Me.RestrictionLabel.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(7, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(931, 14)
        Me.Label2.TabIndex = 115
        Me.Label2.Text = "操作步骤：1、点击选择[预算科目]或[报销对象]；2、点击选择[期间]；3、点击[查询]按钮显示结果。 取消选择可在点击选择按钮后点击[取消选择]"
        '
        'BudgetDetailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(970, 550)
        Me.Name = "BudgetDetailForm"
        Me.tcMain.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.pnlShowClient.ResumeLayout(False)
        Me.pnlBottomts.ResumeLayout(False)
        Me.pnlBottomts.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.DsMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LevelNumeric, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents LevelLabel As System.Windows.Forms.Label
    Friend WithEvents LevelNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents ObjectNameBox As System.Windows.Forms.TextBox
    Friend WithEvents ObjectCodeBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ObjectIdBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectNameBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectCodeBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SubjectIdBox As System.Windows.Forms.TextBox
    Friend WithEvents PeriodCodeBox As System.Windows.Forms.ComboBox
    Friend WithEvents PeriodBox As System.Windows.Forms.ComboBox
    Friend WithEvents SelectObjectButton As System.Windows.Forms.Button
    Friend WithEvents SelectSubjectButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RestrictionLabel As System.Windows.Forms.Label
End Class
