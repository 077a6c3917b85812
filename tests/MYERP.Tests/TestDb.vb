Imports System.Configuration
Imports MicoLibrary.sysUtils

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestDb
    ''' <summary>
    ''' Starts the program's main window, which opens pubConn on the test database (App.config).
    ''' </summary>
    Friend Sub Open()
        If pubConn Is Nothing OrElse pubConn.State <> ConnectionState.Open Then
            MYERP.My.MyProject.Forms.ufrmMain.Show()
        End If
    End Sub

    ''' <summary>
    ''' Opens a module from the main window's menu, as the user does, and returns its window.
    ''' </summary>
    Friend Function OpenModule(ByVal strBH As String) As Form
        Dim main As MYERP.ufrmMain = MYERP.My.MyProject.Forms.ufrmMain
        main.Show()
        For Each frm As Form In main.MdiChildren
            frm.Close()
        Next
        main.mnuModules.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Tag = strBH).PerformClick()
        Application.DoEvents()
        Return main.ActiveMdiChild
    End Function

    ''' <summary>
    ''' The dialogs answered by Answer, in order.
    ''' </summary>
    Friend Seen As New List(Of Form)

    ''' <summary>
    ''' Answers the next modal dialogs (message boxes too) with these results, one each.
    ''' </summary>
    Friend Sub Answer(ByVal ParamArray results As DialogResult())
        Dim queue As New Queue(Of DialogResult)(results)
        Dim tmr As New Timer With {.Interval = 100}
        Seen.Clear()
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not Seen.Contains(f))
                                 If dlg Is Nothing Then Return
                                 Seen.Add(dlg)
                                 dlg.DialogResult = queue.Dequeue()
                                 If queue.Count = 0 Then tmr.Stop()
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' The text of a message box that Answer answered.
    ''' </summary>
    Friend Function MessageText(ByVal dlg As Form) As String
        Return dlg.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg)
    End Function

    ''' <summary>
    ''' Chooses, in the next picker, the row whose column strColumn holds strValue.
    ''' </summary>
    Friend Sub Pick(ByVal strColumn As String, ByVal strValue As String)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As MYERP.ufrmShowtip = Application.OpenForms.OfType(Of MYERP.ufrmShowtip).LastOrDefault(Function(f) f.Modal)
                                 If dlg Is Nothing Then Return
                                 tmr.Stop()
                                 dlg.dgvList.ClearSelection()
                                 dlg.dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(strColumn).Value.ToString = strValue).Selected = True
                                 dlg.btnOK.PerformClick()
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Chooses, in the next print-format dialog, the format at intIndex.
    ''' </summary>
    Friend Sub ChooseFormat(ByVal intIndex As Integer)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Controls.OfType(Of ListBox).Any)
                                 If dlg Is Nothing Then Return
                                 tmr.Stop()
                                 dlg.Controls.OfType(Of ListBox).Single.SelectedIndex = intIndex
                                 dlg.DialogResult = DialogResult.OK
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Runs a statement on the test database.
    ''' </summary>
    Friend Sub Exec(ByVal strSQL As String)
        Open()
        ExecSQL(strSQL, False)
    End Sub
End Module
