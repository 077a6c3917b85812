Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' A settlement slip of a petty-cash account: vISNEW 0 records a new one for account vITEMID in
''' period vMONTH (repaid, claims paid, claims set off against the loans, each no more than is
''' open), 1 shows slip vSYSBH and voids it.
''' </summary>
Public Class ufrmBill
    Inherits Form
    ''' <summary>
    ''' 0 records a new slip. Any other value loads slip vSYSBH by the Load rule and voids it on
    ''' save.
    ''' </summary>
    Public vISNEW As Integer
    Public vZHID As Long
    Public vITEMID As Long
    Public vSYSBH As Long
    ''' <summary>
    ''' Used as the slip's YER, as the prefix of its number, and to count the period's existing
    ''' slips.
    ''' </summary>
    Public vMONTH As String = ""
    ''' <summary>
    ''' Filled from the account's open totals; the save checks the amounts against these two boxes.
    ''' </summary>
    Friend txtBEFJK As New TextBox With {.Location = New Point(120, 12), .ReadOnly = True}
    Friend txtBEFBX As New TextBox With {.Location = New Point(120, 42), .ReadOnly = True}
    Friend txtHKJE As New TextBox With {.Location = New Point(120, 72), .Text = "0"}
    Friend txtZFJE As New TextBox With {.Location = New Point(120, 102), .Text = "0"}
    Friend txtCJJE As New TextBox With {.Location = New Point(120, 132), .Text = "0"}
    Friend WithEvents btnOK As New Button With {.Location = New Point(120, 170), .Text = "保存"}
    Friend btnCancel As New Button With {.Location = New Point(200, 170), .Text = "取消", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Dim y As Integer = 15
        For Each strLabel As String In {"结算前未还借款", "结算前未付报销", "本次还款", "本次支付报销", "本次报销冲借款"}
            Me.Controls.Add(New Label With {.Text = readValue(strLabel, ShowTyp), .Location = New Point(10, y), .AutoSize = True})
            y += 30
        Next
        Me.Controls.AddRange(New Control() {txtBEFJK, txtBEFBX, txtHKJE, txtZFJE, txtCJJE, btnOK, btnCancel})
        Me.ClientSize = New Size(300, 210)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnCancel
    End Sub

    Private Sub ufrmBill_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One command serves both modes: mode 1 swaps the text and reuses the first positional
        ' parameter with vSYSBH.
        Dim cmd As New OleDbCommand("select DAT11234,DAT21234 from vTbysmoneyzh where ITEMID=?", pubConn)
        cmd.Parameters.AddWithValue("itemid", vITEMID)
        If vISNEW = 1 Then
            cmd.CommandText = "select BEFJK,BEFBX,HKJE,ZFJE,CJJE from TBYSJSD where SYSBH=?"
            cmd.Parameters(0).Value = vSYSBH
        End If
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        ' The boxes are in the select's column order. Mode 0 reads two columns, so the three
        ' amounts keep their "0".
        Dim boxes As TextBox() = {txtBEFJK, txtBEFBX, txtHKJE, txtZFJE, txtCJJE}
        If rd.Read Then
            For i As Integer = 0 To rd.FieldCount - 1
                boxes(i).Text = readValue(rd.GetValue(i), "")
            Next
        End If
        rd.Close()
        Me.Text = readValue(returnStr(vISNEW = 0, "还款与报销结算", "作废结算单"), ShowTyp)
        btnOK.Text = readValue(returnStr(vISNEW = 0, "保存", "作废"), ShowTyp)
        ' A slip being voided is shown, not edited.
        For Each box As TextBox In {txtHKJE, txtZFJE, txtCJJE}
            box.ReadOnly = vISNEW = 1
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The void statement is the default; mode 0 replaces the text and the parameters.
        Dim cmd As New OleDbCommand("update TBYSJSD set SHZT=N'已作废',SHJG=0 where SYSBH=?", pubConn)
        If vISNEW = 0 Then
            Dim hk As Decimal = Val(txtHKJE.Text), zf As Decimal = Val(txtZFJE.Text), cj As Decimal = Val(txtCJJE.Text)
            ' Refused if any amount is negative, all are zero, repaid plus set-off exceeds the
            ' open loans, or paid plus set-off exceeds the open claims. With loans 500 and claims
            ' 300, repaying 200 and setting off 300 passes (500 ≤ 500, 300 ≤ 300), but paying 1
            ' more fails (301 > 300).
            If hk < 0 Or zf < 0 Or cj < 0 Or hk + zf + cj = 0 Or hk + cj > Val(txtBEFJK.Text) Or zf + cj > Val(txtBEFBX.Text) Then
                MessageBox.Show(readValue("结算额不能超过未还借款与未付报销！", ShowTyp))
                Exit Sub
            End If
            ' The number is the period, "-", then the period's slip count plus one, padded to
            ' three digits. With 4 slips already, it ends "-005". The group by folds the joined
            ' slips into one row per account.
            cmd.CommandText = "insert into TBYSJSD (DJNO,DAT,YER,CFGH,EMPID,EMPNAM,BEFJK,BEFBX,HKJE,ZFJE,CJJE,ZDRGH,ZDRNAM) " &
                "select ?||'-'||lpad(cast(count(j.SYSBH)+1 as varchar),3,'0'),?,?,m.ITEMID,m.EMPID,m.EMPNAM,?,?,?,?,?,?,? from TBYSMONEY m left join TBYSJSD j on j.YER=? where m.ITEMID=? group by m.ITEMID,m.EMPID,m.EMPNAM"
            ' There are twelve values, in the ? order: prefix, date, YER, the two opening totals,
            ' the three amounts, the operator's number and name, the period to count, and the
            ' account.
            For Each v As Object In {vMONTH, Format(Today, "yyyy-MM-dd"), vMONTH, Val(txtBEFJK.Text), Val(txtBEFBX.Text), hk, zf, cj, pubEmpNo, pubEmpNam, vMONTH, vITEMID}
                cmd.Parameters.AddWithValue("v", v)
            Next
        Else
            cmd.Parameters.AddWithValue("sysbh", vSYSBH)
        End If
        cmd.ExecuteNonQuery()
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
