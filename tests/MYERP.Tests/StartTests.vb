Imports MicoLibrary.sysUtils

' The start path: the main window lists tbsysmod's modules, and choosing one opens its form.
Public Class StartTests
    <Fact>
    Public Sub MainMenuOpensTheBlankModuleTitledFromTheModuleTable()
        ' OpenModule starts the main window, which logs in as A001 of 财务部.
        Dim main As MYERP.ufrmMain = MYERP.My.MyProject.Forms.ufrmMain
        OpenModule("250101").Close()
        Assert.Equal("A001", pubEmpNo)
        Assert.Equal("财务部", pubDepNam)
        ' The menu item's name and text come from the module table. Clicking it opens a maximized
        ' child window, and DoEvents lets that window become active.
        Dim item As ToolStripMenuItem = main.mnuModules.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Name = "ufrmBlank")
        Assert.Equal("空白窗口", item.Text)
        item.PerformClick()
        Application.DoEvents()
        Dim child As Form = main.ActiveMdiChild
        Assert.IsType(Of MYERP.ufrmBlank)(child)
        Assert.Equal("空白窗口", child.Text)
        Assert.Equal(FormWindowState.Maximized, child.WindowState)
        main.Close()
    End Sub
End Class
