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
    ''' Runs act on the next modal dialog, as a user filling it in.
    ''' </summary>
    Friend Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As T = Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f.Modal)
                                 If dlg Is Nothing Then Return
                                 tmr.Stop()
                                 act(dlg)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Chooses, in the next picker, the row whose column strColumn holds strValue.
    ''' </summary>
    Friend Sub Pick(ByVal strColumn As String, ByVal strValue As String)
        OnDialog(Of MYERP.ufrmShowtip)(Sub(dlg)
                                           dlg.dgvList.ClearSelection()
                                           dlg.dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(strColumn).Value.ToString = strValue).Selected = True
                                           dlg.btnOK.PerformClick()
                                       End Sub)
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
    ''' The back colour the form's CellFormatting gives the row whose strColumn holds strValue.
    ''' </summary>
    Friend Function RowColor(ByVal grid As DataGridView, ByVal strColumn As String, ByVal strValue As String) As Drawing.Color
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(strColumn).Value.ToString = strValue)
        Dim args As New DataGridViewCellFormattingEventArgs(0, row.Index, row.Cells(0).Value, GetType(String), New DataGridViewCellStyle)
        GetType(DataGridView).GetMethod("OnCellFormatting", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {args})
        Return args.CellStyle.BackColor
    End Function

    ''' <summary>
    ''' Clicks a grid's cell, as the user does.
    ''' </summary>
    Friend Sub ClickCell(ByVal grid As DataGridView, ByVal cell As DataGridViewCell)
        grid.CurrentCell = cell
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex)})
    End Sub

    ''' <summary>
    ''' Clicks (or, with OnDoubleClick, double-clicks) a control, as the user does.
    ''' </summary>
    Friend Sub ClickOn(ByVal ctl As Control, Optional ByVal strEvent As String = "OnClick")
        GetType(Control).GetMethod(strEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Presses a key in a control, as the user does.
    ''' </summary>
    Friend Sub PressKey(ByVal ctl As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' Departments on two levels, an employee, subjects, budget items and claims for the reports.
    ''' </summary>
    Friend Sub BudgetData()
        Exec("delete from tbyskind; delete from tbyssyskm; delete from tbyssysxm; delete from tbyssysxmjz; delete from tbyssyspz; delete from tbyssyspzmx; delete from tbysdept;" &
             "delete from departments where SYSID>=100; delete from employees where SYSID>=100; update tbcwparam set valstr='0' where namstr='ysysegl';" &
             "insert into departments (SYSID,PREID,DEPNO,DEPNAM,部門級別) values (100,0,'D10',N'业务部',1),(101,100,'D11',N'销售科',2);" &
             "insert into employees (SYSID,EMPNO,EMPNAM,DEPID) values (102,'B007',N'张三',101);" &
             "insert into tbyskind (SYSID,PREID,TYPBH,TYPNAM) values (1,0,'FY',N'费用类');" &
             "insert into tbyssyskm (SYSBH,YER,KMBH,KMMC,TYPID,EXP3) values (10,'2026','6601',N'差旅费',1,0),(11,'2026','660101',N'国内差旅',1,10),(12,'2026','6602',N'办公费',1,0);" &
             "insert into tbyssysxm (SYSBH,YER,DWRATE,HSWB,EXP3,EXP2,DAT07N,KMBH,KMMC,ISQMTH,DAT02) values " &
             "(30,'2026','202612','Y',11,N'国内差旅',100,'D10',N'业务部',1,400),(31,'2026','202612','Y',11,N'国内差旅',102,'B007',N'张三',0,100),(32,'2026','202612','Y',12,N'办公费',101,'D11',N'销售科',1,300);" &
             "insert into tbyssyspz (SYSBH,PZRQ,YER,YUE,PZZ,PZXH) values (40,'2026-12-05','2026','12','Z',1);" &
             "insert into tbyssyspzmx (PZID,KMID,BMID,EMPID,JF) values (40,11,101,102,60)")
    End Sub

    ''' <summary>
    ''' Runs a statement on the test database.
    ''' </summary>
    Friend Sub Exec(ByVal strSQL As String)
        Open()
        ExecSQL(strSQL, False)
    End Sub
End Module
