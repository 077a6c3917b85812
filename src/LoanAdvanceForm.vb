' Builds an extra SQL filter for the form's import step from the selected fund type, the employee
' and year boxes, and the employee's borrowing-limit settings. getImpcond looks up matching
' TBYSMONEY rows and reads limit figures from vTbysmoneyye into the shared sysUtils.pubTempHash1.
' It may warn or stop the user, then returns a condition that is false whenever a check fails.
' NumericSqlText cuts typed text down to digits before it is pasted into each query.
Imports MicoLibrary

Partial Public Class LoanAdvanceForm
    Inherits MYERP.ufrmTabOne

    Friend WithEvents FundTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents txtEMPID As System.Windows.Forms.TextBox
    Friend WithEvents txtYER As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Any flag other than 991 or 992 returns an empty string. Both of those flags compare the year
    ''' box with the current period, and only 991 also applies the limit block. The lookups and
    ''' message boxes run before the flag is tested, so they happen on every call.
    ''' </summary>
    Friend Overrides Function getImpcond(ByVal intflag As Integer, Optional ByVal strSour As String = "", Optional ByVal strDest As String = "") As String
        Dim strPeriod As String = ""
        Dim strCashier As String = ""
        Dim strQuota As String = ""
        Dim strBlock As String = ""
        If FundTypeCombo.Text = "出纳备用金提款" Then
            ' The leading 0 keeps the SQL valid when the box holds no digits: an empty box gives
            ' EMPID=0, and "12a3" gives EMPID=0123.
            strCashier = sysUtils.readValue(sysUtils.getFieldValue("TBYSMONEY", "EMPNAM", "WHERE FREOK=0 AND HSTYP='A' AND EMPID=0" & NumericSqlText(txtEMPID.Text.Trim) & " AND YER=0" & NumericSqlText(txtYER.Text.Trim)), "")
        Else
            strCashier = sysUtils.readValue(sysUtils.getFieldValue("TBYSMONEY", "EMPNAM", "WHERE FREOK=0 AND HSTYP='A' AND YER=0" & NumericSqlText(txtYER.Text.Trim)), "")
        End If
        ' Only the quota fund type needs a matching HSTYP 'B' row; any other type gets a non-empty
        ' placeholder, so the quota test never blocks it.
        If FundTypeCombo.Text = "定额备用金借款" Then
            strQuota = sysUtils.readValue(sysUtils.getFieldValue("TBYSMONEY", "EMPNAM", "WHERE FREOK=0 AND HSTYP='B' AND EMPID=0" & NumericSqlText(txtEMPID.Text.Trim) & " AND YER=0" & NumericSqlText(txtYER.Text.Trim)), "")
        Else
            strQuota = "C"
        End If
        strBlock = ""
        sysUtils.getFieldValues("vTbysmoneyye", "ISNULL(E4,0) E4,ISNULL(E5,0) E5,ISNULL(DAT11234,0) DAT11234", " WHERE FREOK=0 AND EMPID=0" & NumericSqlText(txtEMPID.Text.Trim) & " AND YER=0" & NumericSqlText(txtYER.Text.Trim), False, sysUtils.pubTempHash1, Nothing)
        ' The checks run only when all three columns came back; otherwise no block is added.
        If sysUtils.pubTempHash1.Count = 3 Then
            ' A limit of 0 means no limit, and a blank or non-numeric amount counts as 0. With limit
            ' 5000, unpaid 3000 and amount 2500, the total is 5500, which trips the check.
            If sysUtils.pubTempHash1("E4") > 0 And sysUtils.pubTempHash1("E4") < Convert.ToDouble(IIf(IsNumeric(txtISJ.Text.Trim), txtISJ.Text.Trim, "0")) + sysUtils.pubTempHash1("DAT11234") Then
                ' E5 picks how a breach is handled: 1 lets the user choose, and 2 refuses
                ' outright.
                If sysUtils.pubTempHash1("E5") = 1 Then
                    If MessageBox.Show(sysUtils.readValue("借款验证：本次借款额(" & txtISJ.Text.Trim & ")+未归还额(" & sysUtils.pubTempHash1("DAT11234").ToString & ")已经超过了限制额度(" & sysUtils.pubTempHash1("E4").ToString & ")，是否继续借款?", sysUtils.ShowTyp), sysUtils.readValue("超额度提醒", sysUtils.ShowTyp), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                        ' Appending a condition that is never true makes the resulting query match
                        ' no rows.
                        strBlock = " AND (1=2)"
                    End If
                ElseIf sysUtils.pubTempHash1("E5") = 2 Then
                    MessageBox.Show(sysUtils.readValue("借款验证：本次借款额(" & txtISJ.Text.Trim & ")+未归还额(" & sysUtils.pubTempHash1("DAT11234").ToString & ")已经超过了限制额度(" & sysUtils.pubTempHash1("E4").ToString & ")，借款将被拒绝! (在[还款结算]模块中出纳可以变更此人的借款额度)", sysUtils.ShowTyp), sysUtils.readValue("超额度拒绝", sysUtils.ShowTyp), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    strBlock = " AND (1=2)"
                End If
            End If
            ' Mode 3 ignores the limit and refuses whenever the unpaid amount is above 1, so 1.5
            ' blocks but 1 does not.
            If sysUtils.pubTempHash1("E5") = 3 And sysUtils.pubTempHash1("DAT11234") > 1 Then
                MessageBox.Show(sysUtils.readValue("借款验证：此借款人尚有未归还额(" & sysUtils.pubTempHash1("DAT11234").ToString & ")，请及时去财务出纳处做[还款结算]! ", sysUtils.ShowTyp), sysUtils.readValue("前款未清 不得再借", sysUtils.ShowTyp), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                strBlock = " AND (1=2)"
            End If
        End If
        If intflag = 991 Then
            ' The period is the year parameter followed by the month parameter, with spaces
            ' removed; the year box must equal it, or the condition is false.
            strPeriod = sysUtils.readValue(sysUtils.getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
            strPeriod &= sysUtils.readValue(sysUtils.getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
            strPeriod = strPeriod.Replace(" ", "")
            ' An empty cashier or quota lookup adds and 1=2, so a missing row blocks just as a
            ' failed limit check does.
            Return " and (" & sysUtils.AddYh(txtYER.Text.Trim, 3) & "=" & sysUtils.AddYh(strPeriod.Trim, 3) & ") " & IIf(strCashier = "", " and 1=2 ", " ") & IIf(strQuota = "", " and 1=2 ", " ") & strBlock
        ElseIf intflag = 992 Then
            strPeriod = sysUtils.readValue(sysUtils.getFieldValue("tbcwparam", "valstr", " where namstr='ysnownian'"), "")
            strPeriod &= sysUtils.readValue(sysUtils.getFieldValue("tbcwparam", "valstr", " where namstr='ysnowyue'"), "")
            strPeriod = strPeriod.Replace(" ", "")
            Return " and (" & sysUtils.AddYh(txtYER.Text.Trim, 3) & "=" & sysUtils.AddYh(strPeriod.Trim, 3) & ") " & IIf(strCashier = "", " and 1=2 ", " ") & IIf(strQuota = "", " and 1=2 ", " ")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Keeps only the ASCII digits 0 to 9, so signs, decimal points and letters vanish; input that
    ''' is empty or has no digits returns an empty string.
    ''' </summary>
    Private Shared Function NumericSqlText(ByVal strValue As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In strValue
            If ch >= "0"c AndAlso ch <= "9"c Then sb.Append(ch)
        Next
        Return sb.ToString
    End Function
End Class
