Imports MicoLibrary.sysUtils

''' <summary>
''' The one-table form: the list page and the edit page show the rows of the module's master table,
''' saved and deleted through the form's adapter.
''' </summary>
Public Class ufrmTabOne
    Inherits ufrmFindOne

    Friend Overrides Function oSavData() As Boolean
        bsMain.EndEdit()
        edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB"))
        bsMain.ResetCurrentItem()
        bsMain_CurrentChanged(bsMain, EventArgs.Empty)
        Return True
    End Function

    Friend Overrides Function oDelData() As Boolean
        If bsMain.Current Is Nothing Then Return False
        If MessageBox.Show(readValue("确定删除本笔资料？", ShowTyp), Me.Text, MessageBoxButtons.YesNo) <> DialogResult.Yes Then Return False
        bsMain.RemoveCurrent()
        edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB"))
        Return True
    End Function
End Class
