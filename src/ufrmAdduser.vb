Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' A petty-cash account: vISNEW 0 opens one for an employee in the current period (one open
''' account a person, one open cashier account), 1 changes the limit (E4) and rule (E5) of account
''' vITEMID, 2 closes it (FREOK). DialogResult OK when done.
''' </summary>
Public Class ufrmAdduser
    Inherits Form
    ''' <summary>
    ''' Selects the mode. It indexes the title array in the Load handler, so it must be 0, 1 or 2,
    ''' or that lookup throws. btnOK_Click takes every value other than 0 and 1 as a close.
    ''' </summary>
    Public vISNEW As Integer
    ''' <summary>
    ''' The TBYSMONEY row that modes 1 and 2 load and then update; mode 0 never reads it.
    ''' </summary>
    Public vITEMID As Long
    Public vMONTH As String = ""
    ''' <summary>
    ''' WithEvents lets the double-click picker and the name lookup on each text change be wired to
    ''' this box.
    ''' </summary>
    Friend WithEvents txtEMPNO As New TextBox With {.Location = New Point(100, 12), .Width = 150}
    ''' <summary>
    ''' Only the lookup fills this box, so an empty name in mode 0 means the number matches no
    ''' employee.
    ''' </summary>
    Friend txtEMPNAM As New TextBox With {.Location = New Point(100, 42), .Width = 150, .ReadOnly = True}
    ''' <summary>
    ''' The selected index maps to a letter through "ABC" both when loading and when saving, so the
    ''' item order below must stay A, B, C.
    ''' </summary>
    Friend cmbHSTYP As New ComboBox With {.Location = New Point(100, 72), .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' Read with Val when saving, so leading digits count and the rest is dropped; for example
    ''' "12abc" is stored as 12.
    ''' </summary>
    Friend txtE4 As New TextBox With {.Location = New Point(100, 102), .Width = 150, .Text = "0"}
    ''' <summary>
    ''' The selected index itself is stored as E5, so the item order is the stored code.
    ''' </summary>
    Friend cmbE5 As New ComboBox With {.Location = New Point(100, 132), .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents btnOK As New Button With {.Location = New Point(100, 170), .Text = "确定"}
    Friend btnCancel As New Button With {.Location = New Point(180, 170), .Text = "取消", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ' Positions 0, 1 and 2 here line up with the letters A, B and C in "ABC".
        cmbHSTYP.Items.AddRange(New Object() {readValue("A 出纳备用金", ShowTyp), readValue("B 定额备用金", ShowTyp), readValue("C 临时备用金", ShowTyp)})
        cmbE5.Items.AddRange(New Object() {readValue("0 不限制", ShowTyp), readValue("1 超额提醒", ShowTyp), readValue("2 超额拒绝", ShowTyp), readValue("3 前款未清不得再借", ShowTyp)})
        cmbE5.SelectedIndex = 0
        ' Labels are stacked 30 pixels apart from y 15, level with the inputs at 12, 42, 72, 102
        ' and 132.
        Dim y As Integer = 15
        For Each strLabel As String In {"工号", "姓名", "账户类别", "借款限额", "限额规则"}
            Me.Controls.Add(New Label With {.Text = readValue(strLabel, ShowTyp), .Location = New Point(15, y), .AutoSize = True})
            y += 30
        Next
        Me.Controls.AddRange(New Control() {txtEMPNO, txtEMPNAM, cmbHSTYP, txtE4, cmbE5, btnOK, btnCancel})
        Me.ClientSize = New Size(280, 210)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnCancel
    End Sub

    Private Sub ufrmAdduser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = readValue({"开户", "变更", "销户"}(vISNEW), ShowTyp)
        ' Opening an account starts from the blank inputs.
        If vISNEW = 0 Then Exit Sub
        ' The left join still loads an account whose employee row is gone; its number then stays
        ' empty.
        Dim cmd As New OleDbCommand("select e.EMPNO,m.EMPNAM,m.HSTYP,m.E4,m.E5 from TBYSMONEY m left join employees e on e.SYSID=m.EMPID where m.ITEMID=?", pubConn)
        cmd.Parameters.AddWithValue("itemid", vITEMID)
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        If rd.Read Then
            txtEMPNO.Text = readValue(rd.GetValue(0), "") : txtEMPNAM.Text = readValue(rd.GetValue(1), "")
            ' For a stored "B", IndexOf gives 1 and selects the second item.
            cmbHSTYP.SelectedIndex = "ABC".IndexOf(readValue(rd.GetValue(2), ""))
            txtE4.Text = Val(readValue(rd.GetValue(3), "")) : cmbE5.SelectedIndex = Val(readValue(rd.GetValue(4), ""))
        End If
        rd.Close()
        ' An existing account keeps its employee and category.
        txtEMPNO.ReadOnly = True : cmbHSTYP.Enabled = False
        ' Mode 2 only shows the limit, and only mode 1 may change the rule.
        txtE4.ReadOnly = vISNEW = 2 : cmbE5.Enabled = vISNEW = 1
    End Sub

    ''' <summary>
    ''' The employee by number (double-click: chosen from the employees).
    ''' </summary>
    Private Sub txtEMPNO_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEMPNO.DoubleClick
        ' The box is read-only outside mode 0, so the picker opens only when opening an account.
        If txtEMPNO.ReadOnly Then Exit Sub
        Dim aForm As New ufrmShowtip
        aForm.thisCheck = False : aForm.thisImport = True : aForm.thisCondition = True : aForm.thisFilter = ""
        aForm.thisSql("empbh 编号,empmc 姓名,empid SYSBH", "xz=N'个体预算'", " order by empbh") = "vTbysdeptandemp"
        ' The hash is cleared first so that rows picked on an earlier visit are not read again.
        pubTempHash2.Clear() : aForm.ShowDialog()
        ' Reads keys 1 to Count, each overwriting the number. If two rows come back, the row under
        ' key 2 wins. Each assignment fires TextChanged, which fills the name.
        For i As Integer = 1 To pubTempHash2.Count
            txtEMPNO.Text = CType(pubTempHash2(i), DataGridViewRow).Cells("编号").Value.ToString
        Next
    End Sub

    Private Sub txtEMPNO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEMPNO.TextChanged
        ' Runs on every change of the text. A number with no employee gives no row, and readValue
        ' turns that into an empty name.
        Dim cmd As New OleDbCommand("select EMPNAM from employees where EMPNO=?", pubConn)
        cmd.Parameters.AddWithValue("empno", txtEMPNO.Text.Trim)
        txtEMPNAM.Text = readValue(cmd.ExecuteScalar(), "")
    End Sub

    ''' <summary>
    ''' One command is built for the chosen mode and executed once below.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim cmd As New OleDbCommand("", pubConn)
        If vISNEW = 0 Then
            If txtEMPNAM.Text = "" Or cmbHSTYP.SelectedIndex < 0 Then
                MessageBox.Show(readValue("请选择员工和账户类别！", ShowTyp))
                Exit Sub
            End If
            ' One open account a person, and one open cashier account (A).
            cmd.CommandText = "select count(*) from TBYSMONEY m left join employees e on e.SYSID=m.EMPID where isnull(m.FREOK,0)=0 and (e.EMPNO=? or (m.HSTYP='A' and ?='A'))"
            cmd.Parameters.AddWithValue("empno", txtEMPNO.Text.Trim)
            cmd.Parameters.AddWithValue("hstyp", "ABC".Substring(cmbHSTYP.SelectedIndex, 1))
            If cmd.ExecuteScalar() > 0 Then
                MessageBox.Show(readValue("每人只能开通一个账户，出纳账户只能开通一个！", ShowTyp))
                Exit Sub
            End If
            ' Cleared because the insert's ? marks would otherwise bind to the two values still
            ' held from the check.
            cmd.Parameters.Clear()
            ' Copies the department and the names from employees and departments. A number that
            ' matches no employee inserts no row.
            cmd.CommandText = "insert into TBYSMONEY (YER,BMID,BMNAM,EMPID,EMPNAM,HSTYP,E4,E5) select ?,d.SYSID,d.DEPNAM,e.SYSID,e.EMPNAM,?,?,? from employees e left join departments d on d.SYSID=e.DEPID where e.EMPNO=?"
            ' The two parameter values are joined as text before CInt, so "12" & "3" gives 123
            ' while "12" & "03" gives 1203.
            cmd.Parameters.AddWithValue("yer", CInt(readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "") & readValue(getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")))
            cmd.Parameters.AddWithValue("hstyp", "ABC".Substring(cmbHSTYP.SelectedIndex, 1))
            ' The values are added in the insert's ? order: YER, HSTYP, E4, E5, then the number
            ' for the where.
            cmd.Parameters.AddWithValue("e4", Val(txtE4.Text))
            cmd.Parameters.AddWithValue("e5", cmbE5.SelectedIndex)
            cmd.Parameters.AddWithValue("empno", txtEMPNO.Text.Trim)
        ElseIf vISNEW = 1 Then
            cmd.CommandText = "update TBYSMONEY set E4=?,E5=? where ITEMID=?"
            cmd.Parameters.AddWithValue("e4", Val(txtE4.Text))
            cmd.Parameters.AddWithValue("e5", cmbE5.SelectedIndex)
            cmd.Parameters.AddWithValue("itemid", vITEMID)
        Else
            ' With FREOK set to 1, the account drops out of the open-account count above, so the
            ' employee can open a new one.
            cmd.CommandText = "update TBYSMONEY set FREOK=1 where ITEMID=?"
            cmd.Parameters.AddWithValue("itemid", vITEMID)
        End If
        cmd.ExecuteNonQuery()
        ' Setting DialogResult closes the modal dialog and tells the caller the change was
        ' written.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
