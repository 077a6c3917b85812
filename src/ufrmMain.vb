Imports System.Configuration
Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' The main MDI window: opens the connection, takes the current user from the employee that the
''' setting EmpNo names, and lists the modules of tbsysmod in its menu.
''' </summary>
Public Class ufrmMain
    Inherits Form
    Friend WithEvents mnuMain As New MenuStrip
    Friend WithEvents mnuModules As New ToolStripMenuItem("模块")

    Public Sub New()
        Me.IsMdiContainer = True
        Me.Text = "MYERP"
        Me.ClientSize = New Size(1000, 700)
        mnuMain.Items.Add(mnuModules)
        Me.MainMenuStrip = mnuMain
        Me.Controls.Add(mnuMain)
    End Sub

    Private Sub ufrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pubConn = New OleDbConnection(ConfigurationManager.ConnectionStrings("MYERP").ConnectionString)
        pubConn.Open()
        Dim objComm As New OleDbCommand("select e.EMPNO,e.EMPNAM,d.DEPNO,d.DEPNAM,d.SYSID,e.TRANT from employees e left join departments d on d.SYSID=e.DEPID where e.EMPNO=?", pubConn)
        objComm.Parameters.AddWithValue("EMPNO", ConfigurationManager.AppSettings("EmpNo"))
        Dim objRead As OleDbDataReader = objComm.ExecuteReader()
        If objRead.Read Then
            pubEmpNo = readValue(objRead.GetValue(0), "") : pubEmpNam = readValue(objRead.GetValue(1), "")
            pubDepNo = readValue(objRead.GetValue(2), "") : pubDepNam = readValue(objRead.GetValue(3), "")
            pubDepId = readValue(objRead.GetValue(4), "") : pubEmpTrant = readValue(objRead.GetValue(5), "")
        End If
        objRead.Close()
        ExecSQL("select BH,MODNAM,FRMNAM from tbsysmod order by BH", True, objRead)
        Do While objRead.Read
            Dim item As New ToolStripMenuItem(readValue(objRead.GetValue(1), ShowTyp))
            item.Tag = readValue(objRead.GetValue(0), "")
            item.Name = readValue(objRead.GetValue(2), "")
            AddHandler item.Click, AddressOf mnuModule_Click
            mnuModules.DropDownItems.Add(item)
        Loop
        objRead.Close()
    End Sub

    ''' <summary>
    ''' Opens the module: a new form of the class its row names, Tag the module number, as MDI child.
    ''' </summary>
    Private Sub mnuModule_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim frm As Form = CType(Activator.CreateInstance(Type.GetType("MYERP." & item.Name.Trim, True)), Form)
        frm.Tag = item.Tag
        frm.MdiParent = Me
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub
End Class
