Imports System.Data.OleDb
Imports MicoLibrary.sysUtils
Imports MicoLibrary
Imports Model
Partial Public Class ufrmFindOne
    Inherits MicoLibrary.ufrmCommon

    ''' <summary>
    ''' Companion edit form whose fields (Mainsel, the where fragments, MainAdpt, Mainds, the
    ''' HJ1–HJ4 controls) drive every handler below. Every handler dereferences it, so it must be
    ''' assigned before any event fires.
    ''' </summary>
    Friend edtForm As ufrmFindOne.TFrmEdit
    ''' <summary>
    ''' Settings looked up by string keys such as MASTTAB, MASTKEY, MGRDTAB, ISBILL and the HJ1_ to
    ''' HJ4_ groups. Most reads call ToString on the value, so a missing key raises a
    ''' NullReferenceException there.
    ''' </summary>
    Friend myhashTab As System.Collections.Hashtable
    ''' <summary>
    ''' picSign1 to picSign4 pair with HJ1_GH to HJ4_GH in PHandler, which shows the image for the
    ''' number typed in the matching slot.
    ''' </summary>
    Friend picSign1 As System.Windows.Forms.PictureBox
    Friend picSign2 As System.Windows.Forms.PictureBox
    Friend picSign3 As System.Windows.Forms.PictureBox
    Friend picSign4 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Holds the current record key as text. It is spliced straight into SQL and the event log, and
    ''' AddData sets it to "0" for a new record.
    ''' </summary>
    Protected Friend WithEvents lbSysbh As System.Windows.Forms.Label
    Friend WithEvents dat As System.Windows.Forms.MonthCalendar
    Friend WithEvents chkFormat As System.Windows.Forms.CheckBox
    Protected Friend WithEvents dgvView As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Undoes one processing slot. The menu item Tag picks the slot: E, F, G and H map to HJ1 to
    ''' HJ4. The record is then checked against that slot's condition, its status field is reset to
    ''' the slot's KSZT value, and its worker, date, name and picture fields are blanked. An event
    ''' row is logged, the edit controls are cleared, and finally the slot's procedure runs and its
    ''' result is shown.
    ''' </summary>
    Private Sub EHandlerSH2(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fieldstr, Eventstr, errTmp, modelBH, ghTmp, nameTmp, dateTmp, proTmp, picTmp, conTmp, PicConTmp As String
        modelBH = ""
        conTmp = ""
        Dim CStateTmp As String = ""
        ghTmp = ""
        nameTmp = ""
        dateTmp = ""
        proTmp = ""
        fieldstr = ""
        errTmp = ""
        PicConTmp = ""
        Dim textDate, textSUser, textSGH, CtextStat As Control   ''表单 edtForm
        ' Any Tag other than E, F, G or H leaves through the Else branch with nothing read or
        ' written.
        modelBH = CType(sender, ToolStripMenuItem).Tag.ToString.Trim
        If modelBH = "E" Then
            ' pubStrTmp1 keeps the slot's start value; it is later written to the status field and
            ' shown in the status control.
            pubStrTmp1 = myhashTab("HJ1_KSZT").ToString.Trim
            pubStrTmp2 = myhashTab("HJ1_JSZT").ToString.Trim
            ' modelBH is reused: from here on it holds the status field name, no longer the tag.
            modelBH = myhashTab("HJ1_INSSTAFIED").ToString.Trim
            conTmp = myhashTab("HJ1_COND_F").ToString.Trim
            nameTmp = myhashTab("HJ1_INSNAMFIED").ToString.Trim
            ghTmp = myhashTab("HJ1_INSGHFIED").ToString.Trim
            dateTmp = myhashTab("HJ1_INSDATFIED").ToString.Trim
            proTmp = myhashTab("HJ1_PROC_F").ToString.Trim
            picTmp = myhashTab("HJ1_PIC").ToString.Trim
            PicConTmp = myhashTab("HJ1_PIC_F").ToString.Trim
            CtextStat = edtForm.HJ1_Stat
            textDate = edtForm.HJ1_Date
            textSUser = edtForm.HJ1_User
            textSGH = edtForm.HJ1_GH
        ElseIf modelBH = "F" Then
            pubStrTmp1 = myhashTab("HJ2_KSZT").ToString.Trim
            pubStrTmp2 = myhashTab("HJ2_JSZT").ToString.Trim
            modelBH = myhashTab("HJ2_INSSTAFIED").ToString.Trim
            conTmp = myhashTab("HJ2_COND_F").ToString.Trim
            ghTmp = myhashTab("HJ2_INSGHFIED").ToString.Trim
            nameTmp = myhashTab("HJ2_INSNAMFIED").ToString.Trim
            dateTmp = myhashTab("HJ2_INSDATFIED").ToString.Trim
            proTmp = myhashTab("HJ2_PROC_F").ToString.Trim
            picTmp = myhashTab("HJ2_PIC").ToString.Trim
            PicConTmp = myhashTab("HJ2_PIC_F").ToString.Trim
            CtextStat = edtForm.HJ2_Stat
            textDate = edtForm.HJ2_Date
            textSUser = edtForm.HJ2_User
            textSGH = edtForm.HJ2_GH
        ElseIf modelBH = "G" Then
            pubStrTmp1 = myhashTab("HJ3_KSZT").ToString.Trim
            pubStrTmp2 = myhashTab("HJ3_JSZT").ToString.Trim
            modelBH = myhashTab("HJ3_INSSTAFIED").ToString.Trim
            conTmp = myhashTab("HJ3_COND_F").ToString.Trim
            ghTmp = myhashTab("HJ3_INSGHFIED").ToString.Trim
            nameTmp = myhashTab("HJ3_INSNAMFIED").ToString.Trim
            dateTmp = myhashTab("HJ3_INSDATFIED").ToString.Trim
            proTmp = myhashTab("HJ3_PROC_F").ToString.Trim
            picTmp = myhashTab("HJ3_PIC").ToString.Trim
            PicConTmp = myhashTab("HJ3_PIC_F").ToString.Trim
            CtextStat = edtForm.HJ3_Stat
            textDate = edtForm.HJ3_Date
            textSUser = edtForm.HJ3_User
            textSGH = edtForm.HJ3_GH
        ElseIf modelBH = "H" Then
            pubStrTmp1 = myhashTab("HJ4_KSZT").ToString.Trim
            pubStrTmp2 = myhashTab("HJ4_JSZT").ToString.Trim
            modelBH = myhashTab("HJ4_INSSTAFIED").ToString.Trim
            conTmp = myhashTab("HJ4_COND_F").ToString.Trim
            ghTmp = myhashTab("HJ4_INSGHFIED").ToString.Trim
            nameTmp = myhashTab("HJ4_INSNAMFIED").ToString.Trim
            dateTmp = myhashTab("HJ4_INSDATFIED").ToString.Trim
            proTmp = myhashTab("HJ4_PROC_F").ToString.Trim
            picTmp = myhashTab("HJ4_PIC").ToString.Trim
            PicConTmp = myhashTab("HJ4_PIC_F").ToString.Trim
            CtextStat = edtForm.HJ4_Stat
            textDate = edtForm.HJ4_Date
            textSUser = edtForm.HJ4_User
            textSGH = edtForm.HJ4_GH
        Else
            Exit Sub
        End If
        Dim rtmp As String = ""
        ' getFieldValue is asked for sysbh of the master row, further limited by the slot
        ' condition when one is set. For example, key 12 with condition "A=1" gives " where
        ' (SYSBH=12)  and A=1". An empty result stops the undo before any update.
        rtmp = getFieldValue(myhashTab("MASTTAB").ToString.Trim, "sysbh", " where (SYSBH=" & Me.lbSysbh.Text.Trim & ") " & returnStr(conTmp.Trim = "", "", " and " & conTmp.Trim))
        If rtmp.Trim = "" Then
            MsgBox(readValue("处理未能执行！", ShowTyp))
            Exit Sub
        End If
        ' Starts the update by setting the status field to the start value, with an N put before
        ' the AddYh result.
        fieldstr = "update " & myhashTab("MASTTAB").ToString.Trim & " set " & modelBH & "=N" & AddYh(pubStrTmp1)

        ' returnStr is used as a conditional pick, so each field is added only when its name is
        ' configured. For example, with GH and DAT set and no name field, this appends ",GH=''
        ' ,DAT='' ".
        fieldstr = fieldstr & returnStr(ghTmp.Trim = "", "", "," & ghTmp & "='' ") & returnStr(dateTmp.Trim = "", "", "," & dateTmp & "='' ") & returnStr(nameTmp.Trim = "", "", "," & nameTmp & "=''")
        ' The picture flag field, when configured, is set to the number 3 rather than blanked.
        fieldstr = fieldstr & returnStr(picTmp.Trim = "", "", "," & picTmp & "=3")
        fieldstr = fieldstr & returnStr(PicConTmp.Trim = "", "", "," & PicConTmp & "=''")
        ' The update targets the MASTKEY column, while the existence check above filtered on SYSBH
        ' by name.
        fieldstr = fieldstr & " where " & myhashTab("MASTKEY").ToString.Trim & "=" & Me.lbSysbh.Text.Trim
        ExecSQL(fieldstr, False)
        ' Logs the undo in tbsysevent under the current sysbh, with the menu text, the current
        ' date and time, and the employee. LookFlow lists these rows.
        Eventstr = "insert into tbsysevent (bh,shtyp,dat,empno,empnam,eventstr,sysbh,myadvice) values(" & myhashTab("BH") & ",N'[反处理->" & CType(sender, ToolStripMenuItem).Text.Trim & "]',N" & AddYh(FormatDateTime(Today, DateFormat.GeneralDate).Trim & " " & TimeOfDay.ToLongTimeString.Trim, 3) & "," & AddYh(pubEmpNo, 3) & ",N" & AddYh(pubEmpNam, 3) & ",N'执行本笔资料的反处理操作'," & Me.lbSysbh.Text.Trim & ",N'撤消前一次处理')"
        ExecSQL(Eventstr, False)
        ' Slot controls can be Nothing when the form has no such slot, so each one is checked
        ' before it is cleared.
        If textDate Is Nothing = False Then textDate.Text = ""
        If textSUser Is Nothing = False Then textSUser.Text = ""
        If textSGH Is Nothing = False Then textSGH.Text = ""
        If CtextStat Is Nothing = False Then CtextStat.Text = pubStrTmp1
        ' Runs last, after the update and the log, passing the slot procedure, the record key and
        ' the StrbhControl text to ExeCheck. Its result is shown through readValue.
        MsgBox(readValue(ExeCheck(proTmp, Me.lbSysbh.Text.Trim, edtForm.StrbhControl.Text.Trim), ShowTyp))
    End Sub
    ''' <summary>
    ''' Loads from the grid table (MGRDTAB) into the Mainds table named by MASTTAB. "(1=1)" lets
    ''' each filter be appended with " and". For example, Firstwhe "a&gt;1" with an empty Limitwhe
    ''' gives "select * from V where (1=1)  and a&gt;1".
    ''' </summary>
    Private Sub tmsFindFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ''查找第一笔,显示所有的字段
        pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB") & " where (1=1) "
        pubStrTmp1 = pubStrTmp1 & returnStr(edtForm.Firstwhe = "", "", " and " & edtForm.Firstwhe)
        pubStrTmp1 = pubStrTmp1 & returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)

        Me.edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1
        ' Clearing before Fill makes the new rows replace the old ones instead of adding to them.
        Me.edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
        Me.edtForm.MainAdpt.Fill(Me.edtForm.Mainds, myhashTab("MASTTAB"))
    End Sub
    ''' <summary>
    ''' Search; stops at once when oInitData returns False.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '执行查询的代码
        If oInitData() = False Then Exit Sub
        ' pubStrTmp2 first gathers filters meant for SEARCHTABNAM, and they are then wrapped into
        ' a subquery on the key. For example, with MASTKEY empty, CODENAM "sysbh", SEARCHTABNAM
        ' "S" and Buildwhe "x=1", the result is " where (1=1) and sysbh in (select sysbh from S
        ' where (1=1)  and (x=1))".
        pubStrTmp2 = " where (1=1) "
        pubStrTmp1 = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB")

        pubStrTmp2 = pubStrTmp2 & returnStr(edtForm.Limitwhe = "", "", " and " & edtForm.Limitwhe)
        pubStrTmp2 = pubStrTmp2 & returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
        pubStrTmp2 = " where (1=1) and " & IIf(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & pubStrTmp2 & ")"

        ' Buildord is appended as is, so it must carry its own leading space and order by.
        Me.edtForm.MainAdpt.SelectCommand.CommandText = pubStrTmp1 & pubStrTmp2 & edtForm.Buildord
        Me.edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
        ' When ISBILL is "T" the table is only cleared and stays empty.
        If myhashTab("ISBILL") <> "T" Then Me.edtForm.MainAdpt.Fill(Me.edtForm.Mainds, myhashTab("MASTTAB"))
        If chkFormat.Checked Then
            dgvView.AutoResizeRows()
            dgvView.AutoResizeColumns()
        End If
    End Sub
    ''' <summary>
    ''' Writes Mainds changes back through MainAdpt. It is skipped for ISBILL "T", where the search
    ''' never fills the table.
    ''' </summary>
    Private Sub tmsSaveList_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If myhashTab("ISBILL") <> "T" Then
            Me.edtForm.MainAdpt.Update(Me.edtForm.Mainds, myhashTab("MASTTAB"))
        End If
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            btnFind_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Only the middle button acts. The shared pubStrTmp1 becomes "NoTrant" unless pubEmpTrant or
    ''' the T22 setting is "1", and pubStrTmp2 takes the grid table name, both just before
    ''' dgvMouseUp is called.
    ''' </summary>
    Protected Friend Overloads Sub GridMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Middle Then      '若鼠标为中键则进行转置
            pubStrTmp1 = IIf(Not (pubEmpTrant = "1" Or myhashTab("T22") = "1"), "NoTrant", "")
            pubStrTmp2 = myhashTab("MGRDTAB")
            dgvMouseUp(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' 手写签字画面的初始化处理
    ''' </summary>
    Private Sub PHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Finds which of HJ1_GH to HJ4_GH raised the event by comparing control names, then shows
        ' the image for the typed number in the matching picture box. The sender must be a
        ' TextBox, or CType throws.
        Dim GhTmp1 As String = ""
        Dim PicAc As PictureBox = Nothing
        Dim ex As Exception
        '9.经办人
        If edtForm.HJ1_GH Is Nothing = False Then
            If CType(sender, TextBox).Name = edtForm.HJ1_GH.Name Then
                GhTmp1 = edtForm.HJ1_GH.Text.Trim
                PicAc = Me.picSign1
            End If
        End If
        If edtForm.HJ2_GH Is Nothing = False Then
            If CType(sender, TextBox).Name = edtForm.HJ2_GH.Name Then
                GhTmp1 = edtForm.HJ2_GH.Text.Trim
                PicAc = Me.picSign2
            End If
        End If
        If edtForm.HJ3_GH Is Nothing = False Then
            If CType(sender, TextBox).Name = edtForm.HJ3_GH.Name Then
                GhTmp1 = edtForm.HJ3_GH.Text.Trim
                PicAc = Me.picSign3
            End If
        End If
        If edtForm.HJ4_GH Is Nothing = False Then
            If CType(sender, TextBox).Name = edtForm.HJ4_GH.Name Then
                GhTmp1 = edtForm.HJ4_GH.Text.Trim
                PicAc = Me.picSign4
            End If
        End If
        ' A sender matching no slot leaves every picture untouched.
        If PicAc Is Nothing = True Then Exit Sub
        If GhTmp1.Trim = "" Then
            PicAc.Image = Nothing
            Exit Sub
        End If
        ' The image is cleared first, so a failed load, caught below, leaves the box blank instead
        ' of showing the previous signature.
        Try
            PicAc.Image = Nothing
            sysUtils.showPicout(PicAc, "t_cusfiles", "files", "cus", GhTmp1.Trim)
        Catch ex
            PicAc.Image = Nothing
        End Try
    End Sub

    Partial Public Class TFrmEdit
        Implements Model.IEditForm
        ''' <summary>
        ''' Mainds holds the table named by MASTTAB, which MainAdpt fills and updates.
        ''' </summary>
        Friend Mainds, Detds1, Detds2, Detds3 As DataSet

        Friend FormKind As Short
        Friend MultiChkBox As Boolean
        ''' <summary>
        ''' AddData clears EditContain1 to EditContain5; the StrbhControl text is passed to ExeCheck
        ''' after an undo.
        ''' </summary>
        Friend EditContain1, EditContain2, EditContain3, EditContain4, EditContain5, StrbhControl As Control

        Friend MainAdpt As System.Data.OleDb.OleDbDataAdapter
        ''' <summary>
        ''' An empty Mainsel means select *. Limitwhe, Firstwhe and Buildwhe are where fragments
        ''' without a leading "and", because the callers add it.
        ''' </summary>
        Friend Mainsel As String = ""
        Friend Limitwhe As String = ""
        Friend Firstwhe As String = ""
        Friend Buildwhe As String = "" '要查询语句
        Friend PrintRepName As String = "" '打印Rep模板路径
        Friend Buildord As String = "" '要查询语句
        ''' <summary>
        ''' One control per slot; any of them may be Nothing, and EHandlerSH2 and PHandler check
        ''' before use.
        ''' </summary>
        Friend HJ1_Stat, HJ2_Stat, HJ3_Stat, HJ4_Stat As Control
        Friend HJ1_GH, HJ2_GH, HJ3_GH, HJ4_GH As Control
        Friend HJ1_User, HJ2_User, HJ3_User, HJ4_User As Control
        Friend HJ1_Date, HJ2_Date, HJ3_Date, HJ4_Date As Control
        Friend prtdetTab1 As String = ""
        Friend prtdetTab2 As String = ""
        Friend prtdetTab3 As String = ""
        Friend prtdetTab4 As String = ""
        Friend prtdetTab5 As String = ""
        Friend repNam1 As String = ""
        Friend repNam2 As String = ""
        Friend repNam3 As String = ""
        Friend repNam4 As String = ""
        Friend repNam5 As String = ""
        Friend repfileNam1 As String = ""
        Friend repfileNam2 As String = ""
        Friend repfileNam3 As String = ""
        Friend repfileNam4 As String = ""
        Friend repfileNam5 As String = ""
        Friend nowGridRow As DataGridViewRow

        '新增资料的时候，清除资料处理信息
        Public Function AddData(ByVal blCopy As Boolean) As Boolean Implements IEditForm.AddData
            ' Works on the active MDI child, which must be a ufrmFindOne. If no child is active,
            ' NewForm is Nothing and the oAddData call throws.
            Dim NewForm As ufrmFindOne
            NewForm = CType(ufrmMain.ActiveMdiChild, ufrmFindOne)
            ' A copy keeps the current control values so they carry into the new record.
            If blCopy = False Then
                ClearControl(EditContain1)
                ClearControl(EditContain2)
                ClearControl(EditContain3)
                ClearControl(EditContain4)
                ClearControl(EditContain5)
            End If
            If NewForm.oAddData = True Then
                ' Key "0" and the bsNew state mark the record as not yet saved.
                NewForm.lbSysbh.Text = "0"
                NewForm.BillState = TBillState.bsNew
                Return True
            Else
                Return False
            End If
        End Function

        '流程查询
        Public Function LookFlow(ByVal modelBH As Long, ByVal intSYSBH As Long) As Boolean
            ' Shows a dialog of tbsysevent rows for the current record ordered by dat, leaving out
            ' sysbh 0 and 1. Always returns True.
            Dim NewForm As ufrmFindOne, tmpfrm As ufrmShowtip
            NewForm = CType(ufrmMain.ActiveMdiChild, ufrmFindOne)
            tmpfrm = New ufrmShowtip
            With tmpfrm
                .thisCheck = False : .thisImport = False
                .thisCondition = False
                .thisFilter = ""
                .thisSql("dat 日期,empno 工号,empnam 姓名,shtyp 事件类别,eventstr 事件描述,myadvice 处理意见,sysbh", _
                    "(sysbh<>0) and (sysbh<>1) and (sysbh=" & NewForm.lbSysbh.Text & ")", "order by dat") = "tbsysevent"
                .Tag = NewForm.Tag
                .ShowDialog()
                .Dispose()
            End With
            Return True
        End Function
        '手写签字
        Public Function ChkData(ByVal conTmp As Control) As Boolean Implements IEditForm.ChkData
            ' Shows cmsPop just under the control, since Y equals its height, and keeps only the
            ' items tagged A to D visible. Each item needs a Tag, or ToString throws.
            Dim NewForm As ufrmFindOne
            Dim nowpot As Point
            NewForm = CType(ufrmMain.ActiveMdiChild, ufrmFindOne)
            '手写签字
            nowpot.X = 0 : nowpot.Y = conTmp.Height
            NewForm.cmsPop.Show(conTmp, nowpot)
            For lint = 0 To NewForm.cmsPop.Items.Count - 1
                NewForm.cmsPop.Items(lint).Visible = False
                If NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "A" Or _
                    NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "B" Or _
                    NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "C" Or _
                    NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "D" Then
                    NewForm.cmsPop.Items(lint).Visible = True
                End If
            Next
            Return True
        End Function
        '手写签字
        Public Function UnChkData(ByVal conTmp As Control) As Boolean
            ' Same as ChkData but shows the E to H items, which EHandlerSH2 handles.
            Dim NewForm As ufrmFindOne
            Dim nowpot As Point
            NewForm = CType(ufrmMain.ActiveMdiChild, ufrmFindOne)
            '手写签字
            nowpot.X = 0 : nowpot.Y = conTmp.Height
            NewForm.cmsPop.Show(conTmp, nowpot)
            For lint = 0 To NewForm.cmsPop.Items.Count - 1
                NewForm.cmsPop.Items(lint).Visible = False
                If NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "E" Or _
                    NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "F" Or _
                    NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "G" Or _
                    NewForm.cmsPop.Items(lint).Tag.ToString.Trim = "H" Then
                    NewForm.cmsPop.Items(lint).Visible = True
                End If
            Next
            Return True
        End Function

    End Class

End Class
