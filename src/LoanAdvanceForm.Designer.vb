<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoanAdvanceForm
    Inherits MYERP.ufrmTabOne

    Public Sub New()
        InitializeComponent()
    End Sub

    'The edit page: the loan's fields in grpStandard, the three sign steps (审核, 确认, 领导) in
    'CheckPanel, each box bound to its column of TBYSJK.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlEdit = New System.Windows.Forms.Panel With {.Name = "pnlEdit"}
        Me.grpStandard = New System.Windows.Forms.GroupBox With {.Name = "grpStandard"}
        Me.CheckPanel = New System.Windows.Forms.Panel With {.Name = "CheckPanel"}
        Me.FundTypeCombo = New System.Windows.Forms.ComboBox With {.Name = "FundTypeCombo"}
        Me.txtBH = New System.Windows.Forms.TextBox With {.Name = "txtBH"}
        Me.txtDat = New System.Windows.Forms.TextBox With {.Name = "txtDat"}
        Me.txtYER = New System.Windows.Forms.TextBox With {.Name = "txtYER"}
        Me.txtGH = New System.Windows.Forms.TextBox With {.Name = "txtGH"}
        Me.txtEMPID = New System.Windows.Forms.TextBox With {.Name = "txtEMPID"}
        Me.txtNAM = New System.Windows.Forms.TextBox With {.Name = "txtNAM"}
        Me.txtBM = New System.Windows.Forms.TextBox With {.Name = "txtBM"}
        Me.txtISJ = New System.Windows.Forms.TextBox With {.Name = "txtISJ"}
        Me.txtDay = New System.Windows.Forms.TextBox With {.Name = "txtDay"}
        Me.txtNR = New System.Windows.Forms.TextBox With {.Name = "txtNR"}
        Me.txtMemo = New System.Windows.Forms.TextBox With {.Name = "txtMemo"}
        Me.txtCFGH = New System.Windows.Forms.TextBox With {.Name = "txtCFGH"}
        Me.TextBox38 = New System.Windows.Forms.TextBox With {.Name = "TextBox38"}
        Me.TextBox37 = New System.Windows.Forms.TextBox With {.Name = "TextBox37"}
        Me.TextBox36 = New System.Windows.Forms.TextBox With {.Name = "TextBox36"}
        Me.txtSHZT = New System.Windows.Forms.TextBox With {.Name = "txtSHZT"}
        Me.txtSHGH = New System.Windows.Forms.TextBox With {.Name = "txtSHGH"}
        Me.txtSHNAM = New System.Windows.Forms.TextBox With {.Name = "txtSHNAM"}
        Me.txtSHDAT = New System.Windows.Forms.TextBox With {.Name = "txtSHDAT"}
        Me.txtQRZT = New System.Windows.Forms.TextBox With {.Name = "txtQRZT"}
        Me.txtQRGH = New System.Windows.Forms.TextBox With {.Name = "txtQRGH"}
        Me.txtQRNAM = New System.Windows.Forms.TextBox With {.Name = "txtQRNAM"}
        Me.txtQRDAT = New System.Windows.Forms.TextBox With {.Name = "txtQRDAT"}
        Me.txtLDZT = New System.Windows.Forms.TextBox With {.Name = "txtLDZT"}
        Me.txtLDGH = New System.Windows.Forms.TextBox With {.Name = "txtLDGH"}
        Me.txtLDNAM = New System.Windows.Forms.TextBox With {.Name = "txtLDNAM"}
        Me.txtLDDAT = New System.Windows.Forms.TextBox With {.Name = "txtLDDAT"}
        Me.CountTextBox = New System.Windows.Forms.TextBox With {.Name = "CountTextBox"}
        Me.QuantityTextBox = New System.Windows.Forms.TextBox With {.Name = "QuantityTextBox"}
        Me.UnitCodeTextBox = New System.Windows.Forms.TextBox With {.Name = "UnitCodeTextBox"}
        Me.StartDateTextBox = New System.Windows.Forms.TextBox With {.Name = "StartDateTextBox"}
        Me.EndDateTextBox = New System.Windows.Forms.TextBox With {.Name = "EndDateTextBox"}
        Me.CategoryTextBox = New System.Windows.Forms.TextBox With {.Name = "CategoryTextBox"}
        Me.PositionTextBox = New System.Windows.Forms.TextBox With {.Name = "PositionTextBox"}
        Me.Label2 = New System.Windows.Forms.Label With {.Name = "Label2", .AutoSize = True}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .AutoSize = True}
        Me.Label4 = New System.Windows.Forms.Label With {.Name = "Label4", .AutoSize = True}
        Me.Label5 = New System.Windows.Forms.Label With {.Name = "Label5", .AutoSize = True}
        Me.Label7 = New System.Windows.Forms.Label With {.Name = "Label7", .AutoSize = True}
        Me.Label8 = New System.Windows.Forms.Label With {.Name = "Label8", .AutoSize = True}
        Me.Label10 = New System.Windows.Forms.Label With {.Name = "Label10", .AutoSize = True}
        Me.Label12 = New System.Windows.Forms.Label With {.Name = "Label12", .AutoSize = True}
        Me.Label13 = New System.Windows.Forms.Label With {.Name = "Label13", .AutoSize = True}
        Me.Label14 = New System.Windows.Forms.Label With {.Name = "Label14", .AutoSize = True}
        Me.Label15 = New System.Windows.Forms.Label With {.Name = "Label15", .AutoSize = True}
        Me.Label18 = New System.Windows.Forms.Label With {.Name = "Label18", .AutoSize = True}
        Me.Label20 = New System.Windows.Forms.Label With {.Name = "Label20", .AutoSize = True}
        Me.Label22 = New System.Windows.Forms.Label With {.Name = "Label22", .AutoSize = True}
        Me.Label23 = New System.Windows.Forms.Label With {.Name = "Label23", .AutoSize = True}
        Me.Label24 = New System.Windows.Forms.Label With {.Name = "Label24", .AutoSize = True}
        Me.Label25 = New System.Windows.Forms.Label With {.Name = "Label25", .AutoSize = True}
        Me.Label26 = New System.Windows.Forms.Label With {.Name = "Label26", .AutoSize = True}
        Me.Label27 = New System.Windows.Forms.Label With {.Name = "Label27", .AutoSize = True}
        Me.Label28 = New System.Windows.Forms.Label With {.Name = "Label28", .AutoSize = True}
        Me.Label32 = New System.Windows.Forms.Label With {.Name = "Label32", .AutoSize = True}
        Me.Label37 = New System.Windows.Forms.Label With {.Name = "Label37", .AutoSize = True}
        Me.Label48 = New System.Windows.Forms.Label With {.Name = "Label48", .AutoSize = True}
        Me.Label49 = New System.Windows.Forms.Label With {.Name = "Label49", .AutoSize = True}
        Me.Label50 = New System.Windows.Forms.Label With {.Name = "Label50", .AutoSize = True}
        Me.picSH = New System.Windows.Forms.PictureBox With {.Name = "picSH", .Size = New System.Drawing.Size(80, 24), .SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom}
        Me.picQR = New System.Windows.Forms.PictureBox With {.Name = "picQR", .Size = New System.Drawing.Size(80, 24), .SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom}
        Me.picLD = New System.Windows.Forms.PictureBox With {.Name = "picLD", .Size = New System.Drawing.Size(80, 24), .SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom}
        Me.EndDateButton = New System.Windows.Forms.Button With {.Name = "EndDateButton", .Visible = False}
        Me.Button3 = New System.Windows.Forms.Button With {.Name = "Button3", .Visible = False}
        Me.Button7 = New System.Windows.Forms.Button With {.Name = "Button7", .Visible = False}
        Me.ExportButton = New System.Windows.Forms.Button With {.Name = "ExportButton", .Visible = False}
        Me.DsMain = New MYERP.dsLibrary
        Me.adtMain = New System.Data.OleDb.OleDbDataAdapter
        Me.selCommand = New System.Data.OleDb.OleDbCommand("SELECT * FROM TBYSJK")
        Me.insCommand = New System.Data.OleDb.OleDbCommand("INSERT INTO TBYSJK (BH, DAT, YER, EMPID, GH, NAM, BM, ZJLB, ISJ, DAY, NR, MEMO, CFGH, ZDRGH, ZDRNAM, ZDRDAT) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);" & _
            " SELECT * FROM TBYSJK WHERE (SYSBH = SCOPE_IDENTITY())")
        Me.updCommand = New System.Data.OleDb.OleDbCommand("UPDATE TBYSJK SET BH = ?, DAT = ?, YER = ?, EMPID = ?, GH = ?, NAM = ?, BM = ?, ZJLB = ?, ISJ = ?, DAY = ?, NR = ?, MEMO = ?, CFGH = ?, ZDRGH = ?, ZDRNAM = ?, ZDRDAT = ? WHERE (SYSBH = ?)")
        Me.delCommand = New System.Data.OleDb.OleDbCommand("DELETE FROM TBYSJK WHERE (SYSBH = ?)")
        For Each col As String In {"BH", "DAT", "YER", "EMPID", "GH", "NAM", "BM", "ZJLB", "ISJ", "DAY", "NR", "MEMO", "CFGH", "ZDRGH", "ZDRNAM", "ZDRDAT"}
            Me.insCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
            Me.updCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
        Next
        Me.updCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing))
        Me.delCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing))
        Me.adtMain.SelectCommand = Me.selCommand
        Me.adtMain.InsertCommand = Me.insCommand
        Me.adtMain.UpdateCommand = Me.updCommand
        Me.adtMain.DeleteCommand = Me.delCommand
        Me.DsMain.DataSetName = "dsMain"
        Me.SuspendLayout()
        '
        'grpStandard: label, box, column, place (column of the grid, row)
        '
        Me.FundTypeCombo.Items.AddRange(New Object() {"出纳备用金提款", "定额备用金借款", "临时备用金借款"})
        Dim fields As Object(,) = {{Me.Label3, "单号", Me.txtBH, "BH", 0, 0}, {Me.Label7, "日期", Me.txtDat, "DAT", 1, 0}, {Me.Label4, "期间", Me.txtYER, "YER", 2, 0}, _
            {Me.Label5, "工号", Me.txtGH, "GH", 0, 1}, {Me.Label8, "姓名", Me.txtNAM, "NAM", 1, 1}, {Me.Label37, "员工ID", Me.txtEMPID, "EMPID", 2, 1}, _
            {Me.Label10, "部门", Me.txtBM, "BM", 0, 2}, {Me.Label12, "资金类别", Me.FundTypeCombo, "ZJLB", 1, 2}, {Me.Label20, "备用金账户", Me.txtCFGH, "CFGH", 2, 2}, _
            {Me.Label13, "借款金额", Me.txtISJ, "ISJ", 0, 3}, {Me.Label15, "借款天数", Me.txtDay, "DAY", 1, 3}, {Me.Label18, "借款事由", Me.txtNR, "NR", 2, 3}, _
            {Me.Label2, "备注", Me.txtMemo, "MEMO", 0, 4}, {Me.Label28, "制单人", Me.TextBox38, "ZDRGH", 1, 4}, {Me.Label48, "制单姓名", Me.TextBox37, "ZDRNAM", 2, 4}, _
            {Me.Label49, "制单时间", Me.TextBox36, "ZDRDAT", 0, 5}}
        For i As Integer = 0 To fields.GetUpperBound(0)
            fields(i, 0).Text = fields(i, 1)
            fields(i, 0).Location = New System.Drawing.Point(10 + 260 * fields(i, 4), 25 + 30 * fields(i, 5))
            fields(i, 2).Location = New System.Drawing.Point(85 + 260 * fields(i, 4), 22 + 30 * fields(i, 5))
            fields(i, 2).Size = New System.Drawing.Size(160, 21)
            fields(i, 2).DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, fields(i, 3), True))
            Me.grpStandard.Controls.Add(fields(i, 0))
            Me.grpStandard.Controls.Add(fields(i, 2))
        Next
        Me.grpStandard.Text = "借款资料"
        Me.grpStandard.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpStandard.Height = 210
        '
        'CheckPanel: a row a sign step: status, number, name, date, signature
        '
        Dim steps As Object(,) = {{Me.Label14, "审核", Me.txtSHZT, Me.txtSHGH, Me.txtSHNAM, Me.txtSHDAT, Me.picSH, "SH"}, _
            {Me.Label22, "确认", Me.txtQRZT, Me.txtQRGH, Me.txtQRNAM, Me.txtQRDAT, Me.picQR, "QR"}, _
            {Me.Label32, "领导", Me.txtLDZT, Me.txtLDGH, Me.txtLDNAM, Me.txtLDDAT, Me.picLD, "LD"}}
        Dim heads As Object() = {Me.Label23, "状态", Me.Label24, "工号", Me.Label25, "姓名", Me.Label26, "日期", Me.Label27, "签名"}
        For j As Integer = 0 To 4
            heads(2 * j).Text = heads(2 * j + 1)
            heads(2 * j).Location = New System.Drawing.Point(70 + 140 * j, 5)
            Me.CheckPanel.Controls.Add(heads(2 * j))
        Next
        For i As Integer = 0 To 2
            steps(i, 0).Text = steps(i, 1)
            steps(i, 0).Location = New System.Drawing.Point(10, 28 + 30 * i)
            Me.CheckPanel.Controls.Add(steps(i, 0))
            For j As Integer = 2 To 6
                steps(i, j).Location = New System.Drawing.Point(70 + 140 * (j - 2), 25 + 30 * i)
                If j < 6 Then
                    steps(i, j).Size = New System.Drawing.Size(130, 21)
                    steps(i, j).ReadOnly = True
                    steps(i, j).DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, steps(i, 7) & {"ZT", "GH", "NAM", "DAT"}(j - 2), True))
                End If
                Me.CheckPanel.Controls.Add(steps(i, j))
            Next
        Next
        Me.CheckPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckPanel.Height = 120
        For Each box As System.Windows.Forms.Control In {Me.Label50, Me.CountTextBox, Me.QuantityTextBox, Me.UnitCodeTextBox, Me.StartDateTextBox, Me.EndDateTextBox, Me.CategoryTextBox, Me.PositionTextBox}
            box.Visible = False
            Me.pnlEdit.Controls.Add(box)
        Next
        Me.pnlEdit.Controls.AddRange(New System.Windows.Forms.Control() {Me.EndDateButton, Me.Button3, Me.Button7, Me.ExportButton, Me.CheckPanel, Me.grpStandard})
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Controls.Add(Me.pnlEdit)
        '
        'edtForm: the adapter, the data set, the bill number, the boxes New clears and the sign steps
        '
        Me.edtForm.MainAdpt = Me.adtMain
        Me.edtForm.Mainds = Me.DsMain
        Me.edtForm.StrbhControl = Me.txtBH
        Me.edtForm.EditContain1 = Me.grpStandard
        Me.edtForm.HJ1_Stat = Me.txtSHZT : Me.edtForm.HJ1_GH = Me.txtSHGH : Me.edtForm.HJ1_User = Me.txtSHNAM : Me.edtForm.HJ1_Date = Me.txtSHDAT : Me.picSign1 = Me.picSH
        Me.edtForm.HJ2_Stat = Me.txtQRZT : Me.edtForm.HJ2_GH = Me.txtQRGH : Me.edtForm.HJ2_User = Me.txtQRNAM : Me.edtForm.HJ2_Date = Me.txtQRDAT : Me.picSign2 = Me.picQR
        Me.edtForm.HJ3_Stat = Me.txtLDZT : Me.edtForm.HJ3_GH = Me.txtLDGH : Me.edtForm.HJ3_User = Me.txtLDNAM : Me.edtForm.HJ3_Date = Me.txtLDDAT : Me.picSign3 = Me.picLD
        Me.Name = "LoanAdvanceForm"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents CheckPanel As System.Windows.Forms.Panel
    Friend WithEvents txtQRNAM As System.Windows.Forms.TextBox
    Friend WithEvents picQR As System.Windows.Forms.PictureBox
    Friend WithEvents picSH As System.Windows.Forms.PictureBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtQRGH As System.Windows.Forms.TextBox
    Friend WithEvents txtQRDAT As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSHGH As System.Windows.Forms.TextBox
    Friend WithEvents txtSHDAT As System.Windows.Forms.TextBox
    Friend WithEvents txtSHNAM As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtSHZT As System.Windows.Forms.TextBox
    Friend WithEvents txtQRZT As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtCFGH As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNAM As System.Windows.Forms.TextBox
    Friend WithEvents txtGH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBH As System.Windows.Forms.TextBox
    Friend WithEvents DsMain As MYERP.dsLibrary
    Friend WithEvents adtMain As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents delCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents insCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents selCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents updCommand As System.Data.OleDb.OleDbCommand
    Friend WithEvents txtNR As System.Windows.Forms.TextBox
    Friend WithEvents CountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents QuantityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UnitCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents txtBM As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtLDNAM As System.Windows.Forms.TextBox
    Friend WithEvents picLD As System.Windows.Forms.PictureBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtLDGH As System.Windows.Forms.TextBox
    Friend WithEvents txtLDDAT As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents txtLDZT As System.Windows.Forms.TextBox
    Friend WithEvents txtISJ As System.Windows.Forms.TextBox
    Friend WithEvents EndDateButton As System.Windows.Forms.Button
    Friend WithEvents txtDat As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents EndDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents StartDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CategoryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PositionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents grpStandard As System.Windows.Forms.GroupBox
End Class
