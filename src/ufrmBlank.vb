' Shows a maximized module window whose title comes from module settings that
' MicoLibrary.sysUtils.ModInit loads using the form's Tag.
Imports System.Windows.Forms

Public Class ufrmBlank
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private myhashTab As Hashtable = New Hashtable
    
    Private Sub ufrmBlank_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.WindowState = FormWindowState.Maximized
        Me.Refresh()
    End Sub

    Private Sub ufrmBlank_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Tag must hold the module key before the form is first shown.
        MicoLibrary.sysUtils.ModInit(Me.Tag.ToString.Trim, myhashTab)
        Me.Text = myhashTab("MODNAM")
    End Sub
End Class
