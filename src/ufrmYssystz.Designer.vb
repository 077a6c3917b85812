<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ufrmYssystz
    Inherits ufrmMore

    Public Sub New()
        InitializeComponent()
    End Sub

    'The edit page: the header (Panel1), the line editor (InsertPanel), the lines (dgvMain) and the
    'totals with the three sign steps (pnlCount); the header bound to the voucher, the lines to its lines.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label30 = New System.Windows.Forms.Label With {.Name = "Label30"}
        Me.txt1SYYS = New System.Windows.Forms.TextBox With {.Name = "txt1SYYS"}
        Me.Label29 = New System.Windows.Forms.Label With {.Name = "Label29"}
        Me.txt1YGZE = New System.Windows.Forms.TextBox With {.Name = "txt1YGZE"}
        Me.Label28 = New System.Windows.Forms.Label With {.Name = "Label28"}
        Me.txt1SYYZ = New System.Windows.Forms.TextBox With {.Name = "txt1SYYZ"}
        Me.Label21 = New System.Windows.Forms.Label With {.Name = "Label21"}
        Me.BudgetPeriodBox = New System.Windows.Forms.TextBox With {.Name = "BudgetPeriodBox"}
        Me.txt1MEMO = New System.Windows.Forms.TextBox With {.Name = "txt1MEMO"}
        Me.Label32 = New System.Windows.Forms.Label With {.Name = "Label32"}
        Me.Panel1 = New System.Windows.Forms.Panel With {.Name = "Panel1"}
        Me.txtFHE = New System.Windows.Forms.TextBox With {.Name = "txtFHE"}
        Me.ApproverComboBox = New System.Windows.Forms.ComboBox With {.Name = "ApproverComboBox"}
        Me.AmountLabel = New System.Windows.Forms.Label With {.Name = "AmountLabel"}
        Me.txt1KMMC1 = New System.Windows.Forms.TextBox With {.Name = "txt1KMMC1"}
        Me.Label11 = New System.Windows.Forms.Label With {.Name = "Label11"}
        Me.txt1KMBH1 = New System.Windows.Forms.TextBox With {.Name = "txt1KMBH1"}
        Me.CustomerNameBox = New System.Windows.Forms.TextBox With {.Name = "CustomerNameBox"}
        Me.txt1KHID1 = New System.Windows.Forms.TextBox With {.Name = "txt1KHID1"}
        Me.CustomerCodeBox = New System.Windows.Forms.TextBox With {.Name = "CustomerCodeBox"}
        Me.Label6 = New System.Windows.Forms.Label With {.Name = "Label6"}
        Me.txt1KMID1 = New System.Windows.Forms.TextBox With {.Name = "txt1KMID1"}
        Me.Label13 = New System.Windows.Forms.Label With {.Name = "Label13"}
        Me.SettlementNoBox = New System.Windows.Forms.TextBox With {.Name = "SettlementNoBox"}
        Me.Label19 = New System.Windows.Forms.Label With {.Name = "Label19"}
        Me.SelectSubjectButton = New System.Windows.Forms.Button With {.Name = "SelectSubjectButton"}
        Me.btnDelrow = New System.Windows.Forms.Button With {.Name = "btnDelrow"}
        Me.btnClsone = New System.Windows.Forms.Button With {.Name = "btnClsone"}
        Me.SelectPayeeButton = New System.Windows.Forms.Button With {.Name = "SelectPayeeButton"}
        Me.btnCancellr = New System.Windows.Forms.Button With {.Name = "btnCancellr"}
        Me.SelectBudgetSubjectButton = New System.Windows.Forms.Button With {.Name = "SelectBudgetSubjectButton"}
        Me.SelectCaseButton = New System.Windows.Forms.Button With {.Name = "SelectCaseButton"}
        Me.SelectCaseTwoButton = New System.Windows.Forms.Button With {.Name = "SelectCaseTwoButton"}
        Me.TabPage3 = New System.Windows.Forms.TabPage With {.Name = "TabPage3"}
        Me.Label42 = New System.Windows.Forms.Label With {.Name = "Label42"}
        Me.Label44 = New System.Windows.Forms.Label With {.Name = "Label44"}
        Me.Label38 = New System.Windows.Forms.Label With {.Name = "Label38"}
        Me.Label40 = New System.Windows.Forms.Label With {.Name = "Label40"}
        Me.Label36 = New System.Windows.Forms.Label With {.Name = "Label36"}
        Me.Label35 = New System.Windows.Forms.Label With {.Name = "Label35"}
        Me.Label31 = New System.Windows.Forms.Label With {.Name = "Label31"}
        Me.Label20 = New System.Windows.Forms.Label With {.Name = "Label20"}
        Me.btn1Clear = New System.Windows.Forms.Button With {.Name = "btn1Clear"}
        Me.txtEXP01 = New System.Windows.Forms.TextBox With {.Name = "txtEXP01"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3"}
        Me.txtYWRQ = New System.Windows.Forms.TextBox With {.Name = "txtYWRQ"}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1"}
        Me.txtPZXH = New System.Windows.Forms.TextBox With {.Name = "txtPZXH"}
        Me.Label9 = New System.Windows.Forms.Label With {.Name = "Label9"}
        Me.Label8 = New System.Windows.Forms.Label With {.Name = "Label8"}
        Me.txtFJS = New System.Windows.Forms.TextBox With {.Name = "txtFJS"}
        Me.picFH = New System.Windows.Forms.PictureBox With {.Name = "picFH"}
        Me.picSH = New System.Windows.Forms.PictureBox With {.Name = "picSH"}
        Me.Label24 = New System.Windows.Forms.Label With {.Name = "Label24"}
        Me.txtFHGH = New System.Windows.Forms.TextBox With {.Name = "txtFHGH"}
        Me.txtFHDAT = New System.Windows.Forms.TextBox With {.Name = "txtFHDAT"}
        Me.txtFHNAM = New System.Windows.Forms.TextBox With {.Name = "txtFHNAM"}
        Me.Label25 = New System.Windows.Forms.Label With {.Name = "Label25"}
        Me.Label27 = New System.Windows.Forms.Label With {.Name = "Label27"}
        Me.Label14 = New System.Windows.Forms.Label With {.Name = "Label14"}
        Me.txtSHGH = New System.Windows.Forms.TextBox With {.Name = "txtSHGH"}
        Me.txtSHDAT = New System.Windows.Forms.TextBox With {.Name = "txtSHDAT"}
        Me.txtSHNAM = New System.Windows.Forms.TextBox With {.Name = "txtSHNAM"}
        Me.Label22 = New System.Windows.Forms.Label With {.Name = "Label22"}
        Me.Label23 = New System.Windows.Forms.Label With {.Name = "Label23"}
        Me.Label26 = New System.Windows.Forms.Label With {.Name = "Label26"}
        Me.TextBox38 = New System.Windows.Forms.TextBox With {.Name = "TextBox38"}
        Me.TextBox36 = New System.Windows.Forms.TextBox With {.Name = "TextBox36"}
        Me.TextBox37 = New System.Windows.Forms.TextBox With {.Name = "TextBox37"}
        Me.Label37 = New System.Windows.Forms.Label With {.Name = "Label37"}
        Me.txtSHZT = New System.Windows.Forms.TextBox With {.Name = "txtSHZT"}
        Me.txtFHZT = New System.Windows.Forms.TextBox With {.Name = "txtFHZT"}
        Me.btnYWRQ = New System.Windows.Forms.Button With {.Name = "btnYWRQ"}
        Me.txtPZRQ = New System.Windows.Forms.TextBox With {.Name = "txtPZRQ"}
        Me.lbBXRQ = New System.Windows.Forms.Label With {.Name = "lbBXRQ"}
        Me.btnPZRQ = New System.Windows.Forms.Button With {.Name = "btnPZRQ"}
        Me.txtBILLXH = New System.Windows.Forms.TextBox With {.Name = "txtBILLXH"}
        Me.picSHT = New System.Windows.Forms.PictureBox With {.Name = "picSHT"}
        Me.picGZ = New System.Windows.Forms.PictureBox With {.Name = "picGZ"}
        Me.Label16 = New System.Windows.Forms.Label With {.Name = "Label16"}
        Me.txtGZGH = New System.Windows.Forms.TextBox With {.Name = "txtGZGH"}
        Me.txtGZDAT = New System.Windows.Forms.TextBox With {.Name = "txtGZDAT"}
        Me.txtGZNAM = New System.Windows.Forms.TextBox With {.Name = "txtGZNAM"}
        Me.Label17 = New System.Windows.Forms.Label With {.Name = "Label17"}
        Me.Label18 = New System.Windows.Forms.Label With {.Name = "Label18"}
        Me.txtGZZT = New System.Windows.Forms.TextBox With {.Name = "txtGZZT"}
        Me.picFHT = New System.Windows.Forms.PictureBox With {.Name = "picFHT"}
        Me.dgvMain = New System.Windows.Forms.DataGridView With {.Name = "dgvMain"}
        Me.pnlCount = New System.Windows.Forms.Panel With {.Name = "pnlCount"}
        Me.lbDFE = New System.Windows.Forms.Label With {.Name = "lbDFE"}
        Me.txtXX = New System.Windows.Forms.TextBox With {.Name = "txtXX"}
        Me.Label15 = New System.Windows.Forms.Label With {.Name = "Label15"}
        Me.txtDX = New System.Windows.Forms.TextBox With {.Name = "txtDX"}
        Me.lbJFE = New System.Windows.Forms.Label With {.Name = "lbJFE"}
        Me.txtJFE = New System.Windows.Forms.TextBox With {.Name = "txtJFE"}
        Me.Label7 = New System.Windows.Forms.Label With {.Name = "Label7"}
        Me.txtMEMO = New System.Windows.Forms.TextBox With {.Name = "txtMEMO"}
        Me.txtEMPNAM = New System.Windows.Forms.TextBox With {.Name = "txtEMPNAM"}
        Me.lbBXR = New System.Windows.Forms.Label With {.Name = "lbBXR"}
        Me.txtEMPNO = New System.Windows.Forms.TextBox With {.Name = "txtEMPNO"}
        Me.Label5 = New System.Windows.Forms.Label With {.Name = "Label5"}
        Me.txtYUE = New System.Windows.Forms.TextBox With {.Name = "txtYUE"}
        Me.Label4 = New System.Windows.Forms.Label With {.Name = "Label4"}
        Me.txtYER = New System.Windows.Forms.TextBox With {.Name = "txtYER"}
        Me.cmbPZZ = New System.Windows.Forms.ComboBox With {.Name = "cmbPZZ"}
        Me.Label2 = New System.Windows.Forms.Label With {.Name = "Label2"}
        Me.txtCKXX = New System.Windows.Forms.TextBox With {.Name = "txtCKXX"}
        Me.lbTitle = New System.Windows.Forms.Label With {.Name = "lbTitle"}
        Me.txtYUES = New System.Windows.Forms.TextBox With {.Name = "txtYUES"}
        Me.txtYERS = New System.Windows.Forms.TextBox With {.Name = "txtYERS"}
        Me.MonthRangeBox = New System.Windows.Forms.TextBox With {.Name = "MonthRangeBox"}
        Me.btnZY = New System.Windows.Forms.Button With {.Name = "btnZY"}
        Me.InsertPanel = New System.Windows.Forms.Panel With {.Name = "InsertPanel"}
        Me.SubjectTypeBox = New System.Windows.Forms.TextBox With {.Name = "SubjectTypeBox"}
        Me.btnIns = New System.Windows.Forms.Button With {.Name = "btnIns"}
        Me.ExpenseAmountLabel = New System.Windows.Forms.Label With {.Name = "ExpenseAmountLabel"}
        Me.txt1DF = New System.Windows.Forms.TextBox With {.Name = "txt1DF"}
        Me.txt1KMID = New System.Windows.Forms.TextBox With {.Name = "txt1KMID"}
        Me.SubjectFullNameBox = New System.Windows.Forms.TextBox With {.Name = "SubjectFullNameBox"}
        Me.txt1KMMC = New System.Windows.Forms.TextBox With {.Name = "txt1KMMC"}
        Me.Label12 = New System.Windows.Forms.Label With {.Name = "Label12"}
        Me.SummaryCombo = New System.Windows.Forms.ComboBox With {.Name = "SummaryCombo"}
        Me.Label10 = New System.Windows.Forms.Label With {.Name = "Label10"}
        Me.txt1KMBH = New System.Windows.Forms.TextBox With {.Name = "txt1KMBH"}
        Me.lbBBJE = New System.Windows.Forms.Label With {.Name = "lbBBJE"}
        Me.txtBBJE = New System.Windows.Forms.TextBox With {.Name = "txtBBJE"}
        Me.txt1BBMC = New System.Windows.Forms.TextBox With {.Name = "txt1BBMC"}
        Me.RateLabel = New System.Windows.Forms.Label With {.Name = "RateLabel"}
        Me.txt1HL = New System.Windows.Forms.TextBox With {.Name = "txt1HL"}
        Me.BudgetPeriodMemoCombo = New System.Windows.Forms.ComboBox With {.Name = "BudgetPeriodMemoCombo"}
        Me.CurrencyLabel = New System.Windows.Forms.Label With {.Name = "CurrencyLabel"}
        Me.OppositeCustomerNameBox = New System.Windows.Forms.TextBox With {.Name = "OppositeCustomerNameBox"}
        Me.txt1KHID = New System.Windows.Forms.TextBox With {.Name = "txt1KHID"}
        Me.OppositeCustomerCodeBox = New System.Windows.Forms.TextBox With {.Name = "OppositeCustomerCodeBox"}
        Me.CustomerCodeLabel = New System.Windows.Forms.Label With {.Name = "CustomerCodeLabel"}
        Me.ReceivablePeriodBox = New System.Windows.Forms.TextBox With {.Name = "ReceivablePeriodBox"}
        Me.lbMEMO = New System.Windows.Forms.Label With {.Name = "lbMEMO"}
        Me.txt1JBR = New System.Windows.Forms.TextBox With {.Name = "txt1JBR"}
        Me.HandlerLabel = New System.Windows.Forms.Label With {.Name = "HandlerLabel"}
        Me.txt1EMPID = New System.Windows.Forms.TextBox With {.Name = "txt1EMPID"}
        Me.txt1JSH = New System.Windows.Forms.TextBox With {.Name = "txt1JSH"}
        Me.SettlementMethodCombo = New System.Windows.Forms.ComboBox With {.Name = "SettlementMethodCombo"}
        Me.Label39 = New System.Windows.Forms.Label With {.Name = "Label39"}
        Me.txt1EMPNAM = New System.Windows.Forms.TextBox With {.Name = "txt1EMPNAM"}
        Me.txt1EMPNO = New System.Windows.Forms.TextBox With {.Name = "txt1EMPNO"}
        Me.EmployeeLabel = New System.Windows.Forms.Label With {.Name = "EmployeeLabel"}
        Me.txt1BMMC = New System.Windows.Forms.TextBox With {.Name = "txt1BMMC"}
        Me.txt1BMID = New System.Windows.Forms.TextBox With {.Name = "txt1BMID"}
        Me.txt1BMBH = New System.Windows.Forms.TextBox With {.Name = "txt1BMBH"}
        Me.DepartmentLabel = New System.Windows.Forms.Label With {.Name = "DepartmentLabel"}
        Me.UnitPriceLabel = New System.Windows.Forms.Label With {.Name = "UnitPriceLabel"}
        Me.txt1DJ = New System.Windows.Forms.TextBox With {.Name = "txt1DJ"}
        Me.QuantityLabel = New System.Windows.Forms.Label With {.Name = "QuantityLabel"}
        Me.txt1SL = New System.Windows.Forms.TextBox With {.Name = "txt1SL"}
        Me.txt1DW = New System.Windows.Forms.TextBox With {.Name = "txt1DW"}
        Me.BudgetPeriodCombo = New System.Windows.Forms.ComboBox With {.Name = "BudgetPeriodCombo"}
        Me.BudgetPeriodShowCombo = New System.Windows.Forms.ComboBox With {.Name = "BudgetPeriodShowCombo"}
        Me.btnJS = New System.Windows.Forms.Button With {.Name = "btnJS"}
        Me.Label43 = New System.Windows.Forms.Label With {.Name = "Label43"}
        Me.txt1JF = New System.Windows.Forms.TextBox With {.Name = "txt1JF"}
        Me.txt1WLID = New System.Windows.Forms.TextBox With {.Name = "txt1WLID"}
        Me.txt1WLNAM = New System.Windows.Forms.TextBox With {.Name = "txt1WLNAM"}
        Me.txt1WLNO = New System.Windows.Forms.TextBox With {.Name = "txt1WLNO"}
        Me.ItemLabel = New System.Windows.Forms.Label With {.Name = "ItemLabel"}
        Me.txt1CKMC = New System.Windows.Forms.TextBox With {.Name = "txt1CKMC"}
        Me.txt1CKID = New System.Windows.Forms.TextBox With {.Name = "txt1CKID"}
        Me.txt1CKBH = New System.Windows.Forms.TextBox With {.Name = "txt1CKBH"}
        Me.WarehouseLabel = New System.Windows.Forms.Label With {.Name = "WarehouseLabel"}
        Me.txt1GSMC = New System.Windows.Forms.TextBox With {.Name = "txt1GSMC"}
        Me.txt1GSID = New System.Windows.Forms.TextBox With {.Name = "txt1GSID"}
        Me.txt1GSBH = New System.Windows.Forms.TextBox With {.Name = "txt1GSBH"}
        Me.SupplierLabel = New System.Windows.Forms.Label With {.Name = "SupplierLabel"}
        Me.txt1YSJE = New System.Windows.Forms.TextBox With {.Name = "txt1YSJE"}
        Me.adtMX1 = New System.Data.OleDb.OleDbDataAdapter
        Me.OleDbCommand1 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand2 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand3 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand4 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand5 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand6 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand7 = New System.Data.OleDb.OleDbCommand
        Me.OleDbCommand8 = New System.Data.OleDb.OleDbCommand
        Me.SuspendLayout()
        '
        'adtMain: tbyssyspz
        '
        Me.OleDbCommand1.CommandText = "SELECT * FROM tbyssyspz"
        Me.OleDbCommand2.CommandText = "INSERT INTO tbyssyspz (BILLNO, PZRQ, YWRQ, YER, YUE, PZZ, PZXH, FJS, EMPNO, EMPNAM, ZY, JFE, XX, DX, EXP01, ZDRGH, ZDRNAM, ZDRDAT, SHZT, FHZT, GZZT) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?); SELECT * FROM tbyssyspz WHERE (SYSBH = SCOPE_IDENTITY())"
        Me.OleDbCommand3.CommandText = "UPDATE tbyssyspz SET BILLNO = ?, PZRQ = ?, YWRQ = ?, YER = ?, YUE = ?, PZZ = ?, PZXH = ?, FJS = ?, EMPNO = ?, EMPNAM = ?, ZY = ?, JFE = ?, XX = ?, DX = ?, EXP01 = ?, ZDRGH = ?, ZDRNAM = ?, ZDRDAT = ? WHERE (SYSBH = ?)"
        Me.OleDbCommand4.CommandText = "DELETE FROM tbyssyspz WHERE (SYSBH = ?)"
        For Each col As String In {"BILLNO", "PZRQ", "YWRQ", "YER", "YUE", "PZZ", "PZXH", "FJS", "EMPNO", "EMPNAM", "ZY", "JFE", "XX", "DX", "EXP01", "ZDRGH", "ZDRNAM", "ZDRDAT"}
            Me.OleDbCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
            Me.OleDbCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
        Next
        For Each col As String In {"SHZT", "FHZT", "GZZT"}
            Me.OleDbCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
        Next
        Me.OleDbCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbCommand4.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing))
        '
        'adtMX1: tbyssyspzmx
        '
        Me.OleDbCommand5.CommandText = "SELECT * FROM tbyssyspzmx WHERE (PZID = ?)"
        Me.OleDbCommand6.CommandText = "INSERT INTO tbyssyspzmx (PZID, KMID, KMBH, KMMC, KMID1, KMBH1, KMMC1, KHID, KHID1, BMID, BMBH, BMMC, EMPID, EMPNO, EMPNAM, GSID, GSBH, GSMC, CKID, CKBH, CKMC, WLID, WLNO, WLNAM, DW, SL, DJ, BBMC, HL, BBJE, JF, DF, ZY, MEMO, JSH, JSFS, JBR, YSJE) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?); SELECT * FROM tbyssyspzmx WHERE (SYSBH = SCOPE_IDENTITY())"
        Me.OleDbCommand7.CommandText = "UPDATE tbyssyspzmx SET PZID = ?, KMID = ?, KMBH = ?, KMMC = ?, KMID1 = ?, KMBH1 = ?, KMMC1 = ?, KHID = ?, KHID1 = ?, BMID = ?, BMBH = ?, BMMC = ?, EMPID = ?, EMPNO = ?, EMPNAM = ?, GSID = ?, GSBH = ?, GSMC = ?, CKID = ?, CKBH = ?, CKMC = ?, WLID = ?, WLNO = ?, WLNAM = ?, DW = ?, SL = ?, DJ = ?, BBMC = ?, HL = ?, BBJE = ?, JF = ?, DF = ?, ZY = ?, MEMO = ?, JSH = ?, JSFS = ?, JBR = ?, YSJE = ? WHERE (SYSBH = ?)"
        Me.OleDbCommand8.CommandText = "DELETE FROM tbyssyspzmx WHERE (SYSBH = ?)"
        For Each col As String In {"PZID", "KMID", "KMBH", "KMMC", "KMID1", "KMBH1", "KMMC1", "KHID", "KHID1", "BMID", "BMBH", "BMMC", "EMPID", "EMPNO", "EMPNAM", "GSID", "GSBH", "GSMC", "CKID", "CKBH", "CKMC", "WLID", "WLNO", "WLNAM", "DW", "SL", "DJ", "BBMC", "HL", "BBJE", "JF", "DF", "ZY", "MEMO", "JSH", "JSFS", "JBR", "YSJE"}
            Me.OleDbCommand6.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
            Me.OleDbCommand7.Parameters.Add(New System.Data.OleDb.OleDbParameter(col, System.Data.OleDb.OleDbType.VarWChar, 0, col))
        Next
        Me.OleDbCommand7.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbCommand8.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SYSBH", System.Data.OleDb.OleDbType.BigInt, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SYSBH", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbCommand5.Parameters.Add(New System.Data.OleDb.OleDbParameter("PZID", System.Data.OleDb.OleDbType.BigInt, 8, "PZID"))
        Me.adtMain.SelectCommand = Me.OleDbCommand1 : Me.adtMain.InsertCommand = Me.OleDbCommand2 : Me.adtMain.UpdateCommand = Me.OleDbCommand3 : Me.adtMain.DeleteCommand = Me.OleDbCommand4
        Me.adtMX1.SelectCommand = Me.OleDbCommand5 : Me.adtMX1.InsertCommand = Me.OleDbCommand6 : Me.adtMX1.UpdateCommand = Me.OleDbCommand7 : Me.adtMX1.DeleteCommand = Me.OleDbCommand8
        '
        'Panel1: the voucher's header
        '
        Me.lbTitle.Font = New System.Drawing.Font("SimSun", 14.0!, System.Drawing.FontStyle.Bold) : Me.lbTitle.AutoSize = True : Me.lbTitle.Location = New System.Drawing.Point(10, 6)
        Me.Panel1.Controls.Add(Me.lbTitle)
        Me.Label1.Text = "单号" : Me.Label1.Location = New System.Drawing.Point(10, 37) : Me.Label1.AutoSize = True
        Me.txtBILLXH.Location = New System.Drawing.Point(80, 34) : Me.txtBILLXH.Size = New System.Drawing.Size(130, 21)
        Me.txtBILLXH.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "BILLNO", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtBILLXH})
        Me.lbBXRQ.Text = "凭证日期" : Me.lbBXRQ.Location = New System.Drawing.Point(225, 37) : Me.lbBXRQ.AutoSize = True
        Me.txtPZRQ.Location = New System.Drawing.Point(295, 34) : Me.txtPZRQ.Size = New System.Drawing.Size(130, 21)
        Me.txtPZRQ.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "PZRQ", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbBXRQ, Me.txtPZRQ})
        Me.Label3.Text = "业务日期" : Me.Label3.Location = New System.Drawing.Point(440, 37) : Me.Label3.AutoSize = True
        Me.txtYWRQ.Location = New System.Drawing.Point(510, 34) : Me.txtYWRQ.Size = New System.Drawing.Size(130, 21)
        Me.txtYWRQ.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "YWRQ", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.txtYWRQ})
        Me.Label2.Text = "凭证字" : Me.Label2.Location = New System.Drawing.Point(655, 37) : Me.Label2.AutoSize = True
        Me.cmbPZZ.Location = New System.Drawing.Point(725, 34) : Me.cmbPZZ.Size = New System.Drawing.Size(130, 21)
        Me.cmbPZZ.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "PZZ", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.cmbPZZ})
        Me.Label9.Text = "序号" : Me.Label9.Location = New System.Drawing.Point(10, 63) : Me.Label9.AutoSize = True
        Me.txtPZXH.Location = New System.Drawing.Point(80, 60) : Me.txtPZXH.Size = New System.Drawing.Size(130, 21)
        Me.txtPZXH.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "PZXH", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label9, Me.txtPZXH})
        Me.Label8.Text = "附件数" : Me.Label8.Location = New System.Drawing.Point(225, 63) : Me.Label8.AutoSize = True
        Me.txtFJS.Location = New System.Drawing.Point(295, 60) : Me.txtFJS.Size = New System.Drawing.Size(130, 21)
        Me.txtFJS.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "FJS", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label8, Me.txtFJS})
        Me.Label4.Text = "年度" : Me.Label4.Location = New System.Drawing.Point(440, 63) : Me.Label4.AutoSize = True
        Me.txtYER.Location = New System.Drawing.Point(510, 60) : Me.txtYER.Size = New System.Drawing.Size(130, 21)
        Me.txtYER.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "YER", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.txtYER})
        Me.Label5.Text = "月份" : Me.Label5.Location = New System.Drawing.Point(655, 63) : Me.Label5.AutoSize = True
        Me.txtYUE.Location = New System.Drawing.Point(725, 60) : Me.txtYUE.Size = New System.Drawing.Size(130, 21)
        Me.txtYUE.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "YUE", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label5, Me.txtYUE})
        Me.lbBXR.Text = "报销人" : Me.lbBXR.Location = New System.Drawing.Point(10, 89) : Me.lbBXR.AutoSize = True
        Me.txtEMPNO.Location = New System.Drawing.Point(80, 86) : Me.txtEMPNO.Size = New System.Drawing.Size(130, 21)
        Me.txtEMPNO.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "EMPNO", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbBXR, Me.txtEMPNO})
        Me.Label32.Text = "姓名" : Me.Label32.Location = New System.Drawing.Point(225, 89) : Me.Label32.AutoSize = True
        Me.txtEMPNAM.Location = New System.Drawing.Point(295, 86) : Me.txtEMPNAM.Size = New System.Drawing.Size(130, 21)
        Me.txtEMPNAM.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "EMPNAM", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label32, Me.txtEMPNAM})
        Me.Label7.Text = "摘要" : Me.Label7.Location = New System.Drawing.Point(440, 89) : Me.Label7.AutoSize = True
        Me.txtMEMO.Location = New System.Drawing.Point(510, 86) : Me.txtMEMO.Size = New System.Drawing.Size(130, 21)
        Me.txtMEMO.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "ZY", True))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label7, Me.txtMEMO})
        Me.Label21.Text = "预算期间" : Me.Label21.Location = New System.Drawing.Point(655, 89) : Me.Label21.AutoSize = True
        Me.MonthRangeBox.Location = New System.Drawing.Point(725, 86) : Me.MonthRangeBox.Size = New System.Drawing.Size(130, 21)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label21, Me.MonthRangeBox})
        Me.Label13.Text = "结算号" : Me.Label13.Location = New System.Drawing.Point(10, 115) : Me.Label13.AutoSize = True
        Me.SettlementNoBox.Location = New System.Drawing.Point(80, 112) : Me.SettlementNoBox.Size = New System.Drawing.Size(130, 21)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label13, Me.SettlementNoBox})
        Me.Label19.Text = "审批人" : Me.Label19.Location = New System.Drawing.Point(225, 115) : Me.Label19.AutoSize = True
        Me.ApproverComboBox.Location = New System.Drawing.Point(295, 112) : Me.ApproverComboBox.Size = New System.Drawing.Size(130, 21)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label19, Me.ApproverComboBox})
        Me.Label6.Text = "客户" : Me.Label6.Location = New System.Drawing.Point(440, 115) : Me.Label6.AutoSize = True
        Me.CustomerCodeBox.Location = New System.Drawing.Point(510, 112) : Me.CustomerCodeBox.Size = New System.Drawing.Size(130, 21)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label6, Me.CustomerCodeBox})
        Me.Label42.Text = "客户名称" : Me.Label42.Location = New System.Drawing.Point(655, 115) : Me.Label42.AutoSize = True
        Me.CustomerNameBox.Location = New System.Drawing.Point(725, 112) : Me.CustomerNameBox.Size = New System.Drawing.Size(130, 21)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label42, Me.CustomerNameBox})
        Me.btnPZRQ.Text = "..." : Me.btnPZRQ.Location = New System.Drawing.Point(425, 34) : Me.btnPZRQ.Size = New System.Drawing.Size(22, 21)
        Me.btnYWRQ.Text = "..." : Me.btnYWRQ.Location = New System.Drawing.Point(640, 34) : Me.btnYWRQ.Size = New System.Drawing.Size(22, 21)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnPZRQ, Me.btnYWRQ})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top : Me.Panel1.Height = 138
        '
        'InsertPanel: the line editor
        '
        Me.Label10.Text = "预算科目" : Me.Label10.Location = New System.Drawing.Point(10, 9) : Me.Label10.AutoSize = True
        Me.txt1KMBH.Location = New System.Drawing.Point(80, 6) : Me.txt1KMBH.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label10, Me.txt1KMBH})
        Me.Label44.Text = "科目名称" : Me.Label44.Location = New System.Drawing.Point(225, 9) : Me.Label44.AutoSize = True
        Me.txt1KMMC.Location = New System.Drawing.Point(295, 6) : Me.txt1KMMC.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label44, Me.txt1KMMC})
        Me.Label38.Text = "科目全称" : Me.Label38.Location = New System.Drawing.Point(440, 9) : Me.Label38.AutoSize = True
        Me.SubjectFullNameBox.Location = New System.Drawing.Point(510, 6) : Me.SubjectFullNameBox.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label38, Me.SubjectFullNameBox})
        Me.Label40.Text = "部门对象" : Me.Label40.Location = New System.Drawing.Point(655, 9) : Me.Label40.AutoSize = True
        Me.SubjectTypeBox.Location = New System.Drawing.Point(725, 6) : Me.SubjectTypeBox.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label40, Me.SubjectTypeBox})
        Me.DepartmentLabel.Text = "部门" : Me.DepartmentLabel.Location = New System.Drawing.Point(10, 33) : Me.DepartmentLabel.AutoSize = True
        Me.txt1BMBH.Location = New System.Drawing.Point(80, 30) : Me.txt1BMBH.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.DepartmentLabel, Me.txt1BMBH})
        Me.Label36.Text = "部门名称" : Me.Label36.Location = New System.Drawing.Point(225, 33) : Me.Label36.AutoSize = True
        Me.txt1BMMC.Location = New System.Drawing.Point(295, 30) : Me.txt1BMMC.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label36, Me.txt1BMMC})
        Me.EmployeeLabel.Text = "人员" : Me.EmployeeLabel.Location = New System.Drawing.Point(440, 33) : Me.EmployeeLabel.AutoSize = True
        Me.txt1EMPNO.Location = New System.Drawing.Point(510, 30) : Me.txt1EMPNO.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.EmployeeLabel, Me.txt1EMPNO})
        Me.Label35.Text = "姓名" : Me.Label35.Location = New System.Drawing.Point(655, 33) : Me.Label35.AutoSize = True
        Me.txt1EMPNAM.Location = New System.Drawing.Point(725, 30) : Me.txt1EMPNAM.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label35, Me.txt1EMPNAM})
        Me.SupplierLabel.Text = "供商" : Me.SupplierLabel.Location = New System.Drawing.Point(10, 57) : Me.SupplierLabel.AutoSize = True
        Me.txt1GSBH.Location = New System.Drawing.Point(80, 54) : Me.txt1GSBH.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.SupplierLabel, Me.txt1GSBH})
        Me.Label31.Text = "供商名称" : Me.Label31.Location = New System.Drawing.Point(225, 57) : Me.Label31.AutoSize = True
        Me.txt1GSMC.Location = New System.Drawing.Point(295, 54) : Me.txt1GSMC.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label31, Me.txt1GSMC})
        Me.WarehouseLabel.Text = "仓库" : Me.WarehouseLabel.Location = New System.Drawing.Point(440, 57) : Me.WarehouseLabel.AutoSize = True
        Me.txt1CKBH.Location = New System.Drawing.Point(510, 54) : Me.txt1CKBH.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.WarehouseLabel, Me.txt1CKBH})
        Me.Label20.Text = "仓库名称" : Me.Label20.Location = New System.Drawing.Point(655, 57) : Me.Label20.AutoSize = True
        Me.txt1CKMC.Location = New System.Drawing.Point(725, 54) : Me.txt1CKMC.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label20, Me.txt1CKMC})
        Me.ItemLabel.Text = "物料" : Me.ItemLabel.Location = New System.Drawing.Point(10, 81) : Me.ItemLabel.AutoSize = True
        Me.txt1WLNO.Location = New System.Drawing.Point(80, 78) : Me.txt1WLNO.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.ItemLabel, Me.txt1WLNO})
        Me.Label37.Text = "物料名称" : Me.Label37.Location = New System.Drawing.Point(225, 81) : Me.Label37.AutoSize = True
        Me.txt1WLNAM.Location = New System.Drawing.Point(295, 78) : Me.txt1WLNAM.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label37, Me.txt1WLNAM})
        Me.QuantityLabel.Text = "数量" : Me.QuantityLabel.Location = New System.Drawing.Point(440, 81) : Me.QuantityLabel.AutoSize = True
        Me.txt1SL.Location = New System.Drawing.Point(510, 78) : Me.txt1SL.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.QuantityLabel, Me.txt1SL})
        Me.UnitPriceLabel.Text = "单价" : Me.UnitPriceLabel.Location = New System.Drawing.Point(655, 81) : Me.UnitPriceLabel.AutoSize = True
        Me.txt1DJ.Location = New System.Drawing.Point(725, 78) : Me.txt1DJ.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.UnitPriceLabel, Me.txt1DJ})
        Me.Label43.Text = "借方金额" : Me.Label43.Location = New System.Drawing.Point(10, 105) : Me.Label43.AutoSize = True
        Me.txt1JF.Location = New System.Drawing.Point(80, 102) : Me.txt1JF.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label43, Me.txt1JF})
        Me.ExpenseAmountLabel.Text = "贷方金额" : Me.ExpenseAmountLabel.Location = New System.Drawing.Point(225, 105) : Me.ExpenseAmountLabel.AutoSize = True
        Me.txt1DF.Location = New System.Drawing.Point(295, 102) : Me.txt1DF.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.ExpenseAmountLabel, Me.txt1DF})
        Me.RateLabel.Text = "汇率" : Me.RateLabel.Location = New System.Drawing.Point(440, 105) : Me.RateLabel.AutoSize = True
        Me.txt1HL.Location = New System.Drawing.Point(510, 102) : Me.txt1HL.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.RateLabel, Me.txt1HL})
        Me.lbBBJE.Text = "本币金额" : Me.lbBBJE.Location = New System.Drawing.Point(655, 105) : Me.lbBBJE.AutoSize = True
        Me.txtBBJE.Location = New System.Drawing.Point(725, 102) : Me.txtBBJE.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbBBJE, Me.txtBBJE})
        Me.Label12.Text = "摘要" : Me.Label12.Location = New System.Drawing.Point(10, 129) : Me.Label12.AutoSize = True
        Me.SummaryCombo.Location = New System.Drawing.Point(80, 126) : Me.SummaryCombo.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label12, Me.SummaryCombo})
        Me.lbMEMO.Text = "备注" : Me.lbMEMO.Location = New System.Drawing.Point(225, 129) : Me.lbMEMO.AutoSize = True
        Me.txt1MEMO.Location = New System.Drawing.Point(295, 126) : Me.txt1MEMO.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbMEMO, Me.txt1MEMO})
        Me.HandlerLabel.Text = "经办人" : Me.HandlerLabel.Location = New System.Drawing.Point(440, 129) : Me.HandlerLabel.AutoSize = True
        Me.txt1JBR.Location = New System.Drawing.Point(510, 126) : Me.txt1JBR.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.HandlerLabel, Me.txt1JBR})
        Me.Label39.Text = "结算方式" : Me.Label39.Location = New System.Drawing.Point(655, 129) : Me.Label39.AutoSize = True
        Me.SettlementMethodCombo.Location = New System.Drawing.Point(725, 126) : Me.SettlementMethodCombo.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label39, Me.SettlementMethodCombo})
        Me.Label11.Text = "对方科目" : Me.Label11.Location = New System.Drawing.Point(10, 153) : Me.Label11.AutoSize = True
        Me.txt1KMBH1.Location = New System.Drawing.Point(80, 150) : Me.txt1KMBH1.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label11, Me.txt1KMBH1})
        Me.Label17.Text = "对方名称" : Me.Label17.Location = New System.Drawing.Point(225, 153) : Me.Label17.AutoSize = True
        Me.txt1KMMC1.Location = New System.Drawing.Point(295, 150) : Me.txt1KMMC1.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label17, Me.txt1KMMC1})
        Me.CustomerCodeLabel.Text = "客户" : Me.CustomerCodeLabel.Location = New System.Drawing.Point(440, 153) : Me.CustomerCodeLabel.AutoSize = True
        Me.OppositeCustomerCodeBox.Location = New System.Drawing.Point(510, 150) : Me.OppositeCustomerCodeBox.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.CustomerCodeLabel, Me.OppositeCustomerCodeBox})
        Me.Label18.Text = "客户名称" : Me.Label18.Location = New System.Drawing.Point(655, 153) : Me.Label18.AutoSize = True
        Me.OppositeCustomerNameBox.Location = New System.Drawing.Point(725, 150) : Me.OppositeCustomerNameBox.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label18, Me.OppositeCustomerNameBox})
        Me.AmountLabel.Text = "预算额" : Me.AmountLabel.Location = New System.Drawing.Point(10, 177) : Me.AmountLabel.AutoSize = True
        Me.txt1YSJE.Location = New System.Drawing.Point(80, 174) : Me.txt1YSJE.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.AmountLabel, Me.txt1YSJE})
        Me.Label29.Text = "已用额" : Me.Label29.Location = New System.Drawing.Point(225, 177) : Me.Label29.AutoSize = True
        Me.txt1YGZE.Location = New System.Drawing.Point(295, 174) : Me.txt1YGZE.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label29, Me.txt1YGZE})
        Me.Label30.Text = "剩余预算" : Me.Label30.Location = New System.Drawing.Point(440, 177) : Me.Label30.AutoSize = True
        Me.txt1SYYS.Location = New System.Drawing.Point(510, 174) : Me.txt1SYYS.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label30, Me.txt1SYYS})
        Me.Label28.Text = "本行后余额" : Me.Label28.Location = New System.Drawing.Point(655, 177) : Me.Label28.AutoSize = True
        Me.txt1SYYZ.Location = New System.Drawing.Point(725, 174) : Me.txt1SYYZ.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label28, Me.txt1SYYZ})
        Me.CurrencyLabel.Text = "币种" : Me.CurrencyLabel.Location = New System.Drawing.Point(10, 201) : Me.CurrencyLabel.AutoSize = True
        Me.txt1BBMC.Location = New System.Drawing.Point(80, 198) : Me.txt1BBMC.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.CurrencyLabel, Me.txt1BBMC})
        Me.Label25.Text = "单位" : Me.Label25.Location = New System.Drawing.Point(225, 201) : Me.Label25.AutoSize = True
        Me.txt1DW.Location = New System.Drawing.Point(295, 198) : Me.txt1DW.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label25, Me.txt1DW})
        Me.Label26.Text = "结算号" : Me.Label26.Location = New System.Drawing.Point(440, 201) : Me.Label26.AutoSize = True
        Me.txt1JSH.Location = New System.Drawing.Point(510, 198) : Me.txt1JSH.Size = New System.Drawing.Size(130, 21)
        Me.InsertPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label26, Me.txt1JSH})
        Me.btnIns.Text = "插入" : Me.btnIns.Location = New System.Drawing.Point(10, 226) : Me.btnIns.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btnIns)
        Me.btnDelrow.Text = "删行" : Me.btnDelrow.Location = New System.Drawing.Point(90, 226) : Me.btnDelrow.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btnDelrow)
        Me.btn1Clear.Text = "清空" : Me.btn1Clear.Location = New System.Drawing.Point(170, 226) : Me.btn1Clear.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btn1Clear)
        Me.btnCancellr.Text = "取消" : Me.btnCancellr.Location = New System.Drawing.Point(250, 226) : Me.btnCancellr.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btnCancellr)
        Me.btnClsone.Text = "清对方" : Me.btnClsone.Location = New System.Drawing.Point(330, 226) : Me.btnClsone.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btnClsone)
        Me.btnJS.Text = "计算" : Me.btnJS.Location = New System.Drawing.Point(410, 226) : Me.btnJS.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btnJS)
        Me.btnZY.Text = "摘要" : Me.btnZY.Location = New System.Drawing.Point(490, 226) : Me.btnZY.Size = New System.Drawing.Size(70, 23)
        Me.InsertPanel.Controls.Add(Me.btnZY)
        Me.InsertPanel.Dock = System.Windows.Forms.DockStyle.Top : Me.InsertPanel.Height = 256
        '
        'dgvMain: the voucher's lines
        '
        Me.dgvMain.DataSource = Me.bsDet : Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill : Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'pnlCount: the totals, the maker and the sign steps
        '
        Me.lbJFE.Text = "借方合计" : Me.lbJFE.Location = New System.Drawing.Point(10, 9) : Me.lbJFE.AutoSize = True
        Me.txtJFE.Location = New System.Drawing.Point(80, 6) : Me.txtJFE.Size = New System.Drawing.Size(130, 21)
        Me.txtJFE.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "JFE", True))
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbJFE, Me.txtJFE})
        Me.Label27.Text = "贷方合计" : Me.Label27.Location = New System.Drawing.Point(225, 9) : Me.Label27.AutoSize = True
        Me.txtEXP01.Location = New System.Drawing.Point(295, 6) : Me.txtEXP01.Size = New System.Drawing.Size(130, 21)
        Me.txtEXP01.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "EXP01", True))
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label27, Me.txtEXP01})
        Me.lbDFE.Text = "金额" : Me.lbDFE.Location = New System.Drawing.Point(440, 9) : Me.lbDFE.AutoSize = True
        Me.txtXX.Location = New System.Drawing.Point(510, 6) : Me.txtXX.Size = New System.Drawing.Size(130, 21)
        Me.txtXX.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "XX", True))
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbDFE, Me.txtXX})
        Me.Label15.Text = "大写" : Me.Label15.Location = New System.Drawing.Point(655, 9) : Me.Label15.AutoSize = True
        Me.txtDX.Location = New System.Drawing.Point(725, 6) : Me.txtDX.Size = New System.Drawing.Size(250, 21)
        Me.txtDX.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "DX", True))
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label15, Me.txtDX})
        Me.Label14.Text = "审核" : Me.Label14.Location = New System.Drawing.Point(10, 35) : Me.Label14.AutoSize = True
        Me.txtSHZT.Location = New System.Drawing.Point(60, 32) : Me.txtSHZT.Size = New System.Drawing.Size(120, 21) : Me.txtSHZT.ReadOnly = True
        Me.txtSHZT.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "SHZT", True))
        Me.txtSHGH.Location = New System.Drawing.Point(190, 32) : Me.txtSHGH.Size = New System.Drawing.Size(120, 21) : Me.txtSHGH.ReadOnly = True
        Me.txtSHGH.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "SHGH", True))
        Me.txtSHNAM.Location = New System.Drawing.Point(320, 32) : Me.txtSHNAM.Size = New System.Drawing.Size(120, 21) : Me.txtSHNAM.ReadOnly = True
        Me.txtSHNAM.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "SHNAM", True))
        Me.txtSHDAT.Location = New System.Drawing.Point(450, 32) : Me.txtSHDAT.Size = New System.Drawing.Size(120, 21) : Me.txtSHDAT.ReadOnly = True
        Me.txtSHDAT.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "SHDAT", True))
        Me.picSH.Location = New System.Drawing.Point(580, 32) : Me.picSH.Size = New System.Drawing.Size(80, 24) : Me.picSH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label14, Me.txtSHZT, Me.txtSHGH, Me.txtSHNAM, Me.txtSHDAT, Me.picSH})
        Me.Label24.Text = "复核" : Me.Label24.Location = New System.Drawing.Point(10, 61) : Me.Label24.AutoSize = True
        Me.txtFHZT.Location = New System.Drawing.Point(60, 58) : Me.txtFHZT.Size = New System.Drawing.Size(120, 21) : Me.txtFHZT.ReadOnly = True
        Me.txtFHZT.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "FHZT", True))
        Me.txtFHGH.Location = New System.Drawing.Point(190, 58) : Me.txtFHGH.Size = New System.Drawing.Size(120, 21) : Me.txtFHGH.ReadOnly = True
        Me.txtFHGH.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "FHGH", True))
        Me.txtFHNAM.Location = New System.Drawing.Point(320, 58) : Me.txtFHNAM.Size = New System.Drawing.Size(120, 21) : Me.txtFHNAM.ReadOnly = True
        Me.txtFHNAM.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "FHNAM", True))
        Me.txtFHDAT.Location = New System.Drawing.Point(450, 58) : Me.txtFHDAT.Size = New System.Drawing.Size(120, 21) : Me.txtFHDAT.ReadOnly = True
        Me.txtFHDAT.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "FHDAT", True))
        Me.picFH.Location = New System.Drawing.Point(580, 58) : Me.picFH.Size = New System.Drawing.Size(80, 24) : Me.picFH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label24, Me.txtFHZT, Me.txtFHGH, Me.txtFHNAM, Me.txtFHDAT, Me.picFH})
        Me.Label16.Text = "过账" : Me.Label16.Location = New System.Drawing.Point(10, 87) : Me.Label16.AutoSize = True
        Me.txtGZZT.Location = New System.Drawing.Point(60, 84) : Me.txtGZZT.Size = New System.Drawing.Size(120, 21) : Me.txtGZZT.ReadOnly = True
        Me.txtGZZT.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "GZZT", True))
        Me.txtGZGH.Location = New System.Drawing.Point(190, 84) : Me.txtGZGH.Size = New System.Drawing.Size(120, 21) : Me.txtGZGH.ReadOnly = True
        Me.txtGZGH.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "GZGH", True))
        Me.txtGZNAM.Location = New System.Drawing.Point(320, 84) : Me.txtGZNAM.Size = New System.Drawing.Size(120, 21) : Me.txtGZNAM.ReadOnly = True
        Me.txtGZNAM.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "GZNAM", True))
        Me.txtGZDAT.Location = New System.Drawing.Point(450, 84) : Me.txtGZDAT.Size = New System.Drawing.Size(120, 21) : Me.txtGZDAT.ReadOnly = True
        Me.txtGZDAT.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "GZDAT", True))
        Me.picGZ.Location = New System.Drawing.Point(580, 84) : Me.picGZ.Size = New System.Drawing.Size(80, 24) : Me.picGZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label16, Me.txtGZZT, Me.txtGZGH, Me.txtGZNAM, Me.txtGZDAT, Me.picGZ})
        Me.Label22.Text = "制单" : Me.Label22.Location = New System.Drawing.Point(10, 113) : Me.Label22.AutoSize = True
        Me.TextBox38.Location = New System.Drawing.Point(190, 110) : Me.TextBox38.Size = New System.Drawing.Size(120, 21) : Me.TextBox38.ReadOnly = True
        Me.TextBox38.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "ZDRGH", True))
        Me.TextBox37.Location = New System.Drawing.Point(320, 110) : Me.TextBox37.Size = New System.Drawing.Size(120, 21) : Me.TextBox37.ReadOnly = True
        Me.TextBox37.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "ZDRNAM", True))
        Me.TextBox36.Location = New System.Drawing.Point(450, 110) : Me.TextBox36.Size = New System.Drawing.Size(120, 21) : Me.TextBox36.ReadOnly = True
        Me.TextBox36.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsMain, "ZDRDAT", True))
        Me.pnlCount.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label22, Me.TextBox38, Me.TextBox37, Me.TextBox36})
        Me.pnlCount.Dock = System.Windows.Forms.DockStyle.Bottom : Me.pnlCount.Height = 136
        '
        'Fields that this form never fills, kept out of sight
        '
        For Each ctl As System.Windows.Forms.Control In {Me.BudgetPeriodBox, Me.txtFHE, Me.txt1KHID1, Me.txt1KMID1, Me.SelectSubjectButton, Me.SelectPayeeButton, Me.SelectBudgetSubjectButton, Me.SelectCaseButton, Me.SelectCaseTwoButton, Me.Label23, Me.picSHT, Me.picFHT, Me.txtCKXX, Me.txtYUES, Me.txtYERS, Me.txt1KMID, Me.BudgetPeriodMemoCombo, Me.txt1KHID, Me.ReceivablePeriodBox, Me.txt1EMPID, Me.txt1BMID, Me.BudgetPeriodCombo, Me.BudgetPeriodShowCombo, Me.txt1WLID, Me.txt1CKID, Me.txt1GSID}
            ctl.Visible = False
            Me.InsertPanel.Controls.Add(ctl)
        Next
        Me.TabPage3.Text = "说明"
        Me.tabEdit.TabPages.Add(Me.TabPage3)
        Me.tabMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.dgvMain, Me.InsertPanel, Me.Panel1, Me.pnlCount})
        '
        'edtForm: the bill number, the boxes New clears, the sign steps; the lines' adapter
        '
        Me.edtForm.StrbhControl = Me.txtBILLXH
        Me.edtForm.EditContain1 = Me.Panel1 : Me.edtForm.EditContain2 = Me.InsertPanel
        Me.edtForm.HJ1_Stat = Me.txtSHZT : Me.edtForm.HJ1_GH = Me.txtSHGH : Me.edtForm.HJ1_User = Me.txtSHNAM : Me.edtForm.HJ1_Date = Me.txtSHDAT : Me.picSign1 = Me.picSH
        Me.edtForm.HJ2_Stat = Me.txtFHZT : Me.edtForm.HJ2_GH = Me.txtFHGH : Me.edtForm.HJ2_User = Me.txtFHNAM : Me.edtForm.HJ2_Date = Me.txtFHDAT : Me.picSign2 = Me.picFH
        Me.edtForm.HJ3_Stat = Me.txtGZZT : Me.edtForm.HJ3_GH = Me.txtGZGH : Me.edtForm.HJ3_User = Me.txtGZNAM : Me.edtForm.HJ3_Date = Me.txtGZDAT : Me.picSign3 = Me.picGZ
        Me.DetAdpt = Me.adtMX1 : Me.DetTab = "tbyssyspzmx"
        Me.ClientSize = New System.Drawing.Size(980, 720)
        Me.Name = "ufrmYssystz"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtYWRQ As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPZXH As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtFJS As System.Windows.Forms.TextBox
    Friend WithEvents picFH As System.Windows.Forms.PictureBox
    Friend WithEvents picSH As System.Windows.Forms.PictureBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtFHGH As System.Windows.Forms.TextBox
    Friend WithEvents txtFHDAT As System.Windows.Forms.TextBox
    Friend WithEvents txtFHNAM As System.Windows.Forms.TextBox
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
    Friend WithEvents txtFHZT As System.Windows.Forms.TextBox
    Friend WithEvents btnYWRQ As System.Windows.Forms.Button
    Protected Friend WithEvents adtMX1 As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbCommand5 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand6 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand7 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand8 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand4 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbCommand3 As System.Data.OleDb.OleDbCommand
    Friend WithEvents txtPZRQ As System.Windows.Forms.TextBox
    Friend WithEvents lbBXRQ As System.Windows.Forms.Label
    Friend WithEvents btnPZRQ As System.Windows.Forms.Button
    Friend WithEvents txtBILLXH As System.Windows.Forms.TextBox
    Friend WithEvents picSHT As System.Windows.Forms.PictureBox
    Friend WithEvents picGZ As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtGZGH As System.Windows.Forms.TextBox
    Friend WithEvents txtGZDAT As System.Windows.Forms.TextBox
    Friend WithEvents txtGZNAM As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtGZZT As System.Windows.Forms.TextBox
    Friend WithEvents picFHT As System.Windows.Forms.PictureBox
    Protected Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
    Friend WithEvents pnlCount As System.Windows.Forms.Panel
    Friend WithEvents lbDFE As System.Windows.Forms.Label
    Friend WithEvents txtXX As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtDX As System.Windows.Forms.TextBox
    Friend WithEvents lbJFE As System.Windows.Forms.Label
    Friend WithEvents txtJFE As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMEMO As System.Windows.Forms.TextBox
    Friend WithEvents txtEMPNAM As System.Windows.Forms.TextBox
    Friend WithEvents lbBXR As System.Windows.Forms.Label
    Friend WithEvents txtEMPNO As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtYUE As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtYER As System.Windows.Forms.TextBox
    Friend WithEvents cmbPZZ As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCKXX As System.Windows.Forms.TextBox
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents txtYUES As System.Windows.Forms.TextBox
End Class
