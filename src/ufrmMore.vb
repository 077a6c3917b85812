Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' The bill form: a header of the module's master table (adtMain, in the edit page tabMain of
''' tabEdit) and its lines, the detail table DetTab of the subclass's adapter DetAdpt, keyed to the
''' header by DetKey and shown in bsDet; new, save and delete take a bill with its lines.
''' </summary>
Public Class ufrmMore
    Inherits ufrmFindOne
    Friend WithEvents adtMain As New OleDbDataAdapter
    Friend WithEvents DsMain As New dsLibrary
    Friend WithEvents bsDet As New BindingSource
    Friend DetAdpt As OleDbDataAdapter
    Friend DetTab As String = "MX1"
    Friend DetKey As String = "PZID"

    Public Sub New()
        edtForm.MainAdpt = adtMain
        edtForm.Mainds = DsMain
        edtForm.Detds1 = DsMain
    End Sub

    ''' <summary>
    ''' The lines' commands on the connection and their table, before the subclass's Load.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        For Each cmd As OleDbCommand In {DetAdpt.SelectCommand, DetAdpt.InsertCommand, DetAdpt.UpdateCommand, DetAdpt.DeleteCommand}
            If cmd IsNot Nothing Then cmd.Connection = pubConn
        Next
        FillLines()
        bsDet.DataSource = DsMain
        bsDet.DataMember = DetTab
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' The lines of the current bill (none for a new one).
    ''' </summary>
    Friend Sub FillLines()
        If DsMain.Tables.Contains(DetTab) Then DsMain.Tables(DetTab).Clear()
        DetAdpt.SelectCommand.Parameters(0).Value = Val(lbSysbh.Text)
        DetAdpt.Fill(DsMain, DetTab)
    End Sub

    Private Sub ufrmMore_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsMain.CurrentChanged
        If DetAdpt.SelectCommand.Connection IsNot Nothing Then FillLines()
    End Sub

    Friend Overrides Function oAddData() As Boolean
        MyBase.oAddData()
        DsMain.Tables(DetTab).Clear()
        Return True
    End Function

    ''' <summary>
    ''' The header, then its lines under the header's key.
    ''' </summary>
    Friend Overrides Function oSavData() As Boolean
        bsMain.EndEdit()
        bsDet.EndEdit()
        adtMain.Update(DsMain, myhashTab("MASTTAB"))
        bsMain_CurrentChanged(bsMain, EventArgs.Empty)
        For Each drw As DataRow In DsMain.Tables(DetTab).Rows
            If drw.RowState = DataRowState.Added Then drw(DetKey) = Val(lbSysbh.Text)
        Next
        DetAdpt.Update(DsMain, DetTab)
        Return True
    End Function

    Friend Overrides Function oDelData() As Boolean
        If bsMain.Current Is Nothing Then Return False
        If MessageBox.Show(readValue("确定删除本笔资料？", ShowTyp), Me.Text, MessageBoxButtons.YesNo) <> DialogResult.Yes Then Return False
        For Each drw As DataRow In DsMain.Tables(DetTab).Select()
            drw.Delete()
        Next
        DetAdpt.Update(DsMain, DetTab)
        bsMain.RemoveCurrent()
        adtMain.Update(DsMain, myhashTab("MASTTAB"))
        Return True
    End Function
End Class
