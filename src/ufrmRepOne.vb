Imports System.Data.OleDb
Imports MicoLibrary.sysUtils

''' <summary>
''' The query and report base: the toolbar, the search bar (pnlBottom), the list (dgvView, a merge
''' grid) in tcMain/tabPage1/pnlShowClient with the hint panel pnlBottomts below it. On Load it runs
''' oInitData and fills the module's master table into the grid; the search fills it again.
''' </summary>
Public Class ufrmRepOne
    Inherits MicoLibrary.ufrmCommon

    ''' <summary>
    ''' OnLoad needs its MainAdpt and Mainds set before it runs. The constructor creates a fresh
    ''' instance, so a subclass assigns them in its own constructor.
    ''' </summary>
    Friend edtForm As ufrmFindOne.TFrmEdit
    ''' <summary>
    ''' ModInit fills it at Load with the module's tbsysmod row under upper-case column names. The
    ''' search, title, check and uncheck read their keys from it.
    ''' </summary>
    Friend myhashTab As Hashtable
    Friend WithEvents tsMain As ToolStrip
    Friend WithEvents Button1, Button2, Button5, Button6, Button8, btnAdd, btnPrint, btnClose As ToolStripButton
    Friend WithEvents tcMain As TabControl
    Friend WithEvents tabPage1 As TabPage
    Friend WithEvents pnlShowClient As Panel
    Friend WithEvents pnlBottomts As Panel
    Friend WithEvents pnlBottom As Panel
    Friend WithEvents dgvView As RowMergeView
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents chkFormat As CheckBox
    Friend WithEvents chkDat As CheckBox
    Friend WithEvents dat1 As DateTimePicker
    Friend WithEvents lbTo As Label
    Friend WithEvents dat2 As DateTimePicker
    Friend WithEvents lbKey As Label
    Friend WithEvents btnFind As Button
    Friend WithEvents btnAdvance As Button
    Friend WithEvents lbSYSBH As Label
    Friend WithEvents cmsMenu As ContextMenuStrip

    Public Sub New()
        edtForm = New ufrmFindOne.TFrmEdit
        myhashTab = New Hashtable
        Me.tsMain = New ToolStrip
        Me.Button1 = New ToolStripButton("保存")
        Me.Button2 = New ToolStripButton("删除")
        Me.btnPrint = New ToolStripButton("预览")
        Me.Button5 = New ToolStripButton("审核")
        Me.Button6 = New ToolStripButton("反审核")
        Me.Button8 = New ToolStripButton("模块")
        Me.btnAdd = New ToolStripButton("新增")
        Me.btnClose = New ToolStripButton("关闭")
        Me.tcMain = New TabControl
        Me.tabPage1 = New TabPage
        Me.pnlShowClient = New Panel
        Me.pnlBottomts = New Panel
        Me.pnlBottom = New Panel
        Me.dgvView = New RowMergeView
        Me.TextBox1 = New TextBox
        Me.chkFormat = New CheckBox
        Me.chkDat = New CheckBox
        Me.dat1 = New DateTimePicker
        Me.lbTo = New Label
        Me.dat2 = New DateTimePicker
        Me.lbKey = New Label
        Me.btnFind = New Button
        Me.btnAdvance = New Button
        Me.lbSYSBH = New Label
        Me.cmsMenu = New ContextMenuStrip
        Me.SuspendLayout()
        Me.tsMain.Items.AddRange(New ToolStripItem() {Me.btnAdd, Me.Button1, Me.Button2, Me.btnPrint, Me.Button5, Me.Button6, Me.Button8, Me.btnClose})
        ' A ToolStrip takes only ToolStripItems, so the label goes in through a control host.
        Me.tsMain.Items.Add(New ToolStripControlHost(Me.lbSYSBH))
        '
        'pnlBottom: the search bar
        '
        Me.chkDat.Text = "期间:"
        Me.chkDat.Location = New Point(116, 5)
        Me.chkDat.AutoSize = True
        Me.dat1.Format = DateTimePickerFormat.Custom
        Me.dat1.Enabled = False
        Me.dat1.Location = New Point(279, 3)
        Me.dat1.Size = New Size(72, 23)
        Me.lbTo.Text = "至"
        Me.lbTo.Location = New Point(357, 9)
        Me.lbTo.AutoSize = True
        Me.dat2.Format = DateTimePickerFormat.Custom
        Me.dat2.Enabled = False
        Me.dat2.Location = New Point(376, 3)
        Me.dat2.Size = New Size(72, 23)
        Me.lbKey.Text = "查询字:"
        Me.lbKey.Location = New Point(614, 31)
        Me.lbKey.AutoSize = True
        Me.TextBox1.Location = New Point(670, 28)
        Me.TextBox1.Size = New Size(221, 23)
        Me.btnFind.Text = "查询"
        Me.btnFind.Size = New Size(52, 23)
        Me.btnFind.Location = New Point(895, 3)
        Me.btnAdvance.Text = "高级"
        Me.btnAdvance.Size = New Size(52, 23)
        Me.btnAdvance.Location = New Point(950, 3)
        Me.chkFormat.Text = "自适应行高列宽"
        Me.chkFormat.Location = New Point(895, 30)
        Me.chkFormat.AutoSize = True
        Me.pnlBottom.Controls.AddRange(New Control() {Me.TextBox1, Me.chkFormat, Me.chkDat, Me.dat1, Me.lbTo, Me.dat2, Me.lbKey, Me.btnFind, Me.btnAdvance})
        Me.pnlBottom.Dock = DockStyle.Top
        Me.pnlBottom.Height = 54
        '
        'tcMain/tabPage1: the list over the hint panel
        '
        Me.dgvView.Dock = DockStyle.Fill
        ' No blank new-row line appears at the bottom of the list.
        Me.dgvView.AllowUserToAddRows = False
        Me.pnlShowClient.Controls.Add(Me.dgvView)
        Me.pnlShowClient.Dock = DockStyle.Fill
        Me.pnlBottomts.Dock = DockStyle.Bottom
        ' Hidden until a subclass shows it.
        Me.pnlBottomts.Visible = False
        Me.tabPage1.Padding = New Padding(3)
        Me.tabPage1.Text = "查询视图"
        Me.tabPage1.Controls.Add(Me.pnlShowClient)
        ' Docking works from the last control added, so the hint panel takes the bottom edge first
        ' and the Fill panel gets what is left.
        Me.tabPage1.Controls.Add(Me.pnlBottomts)
        Me.tcMain.Controls.Add(Me.tabPage1)
        Me.tcMain.Dock = DockStyle.Fill
        Me.ClientSize = New Size(1010, 600)
        ' For the same reason the toolbar docks at the very top, the search bar below it, and the
        ' tab control fills the rest.
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.tsMain)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The module's keys before the subclass's Load; after it, oInitData, the adapter's commands on
    ''' the connection and a first fill of the master table, bound to the grid before Shown.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' ufrmMain puts the module number in Tag. ModInit runs before MyBase.OnLoad raises Load,
        ' so the subclass's Load handlers already see the keys.
        ModInit(readValue(Me.Tag, "").Trim, myhashTab)
        Me.Text = myhashTab("MODNAM")
        ' Raises Load; the subclass sees the keys, but the adapter is not wired or filled yet.
        MyBase.OnLoad(e)
        ' Its result is ignored here, unlike in a search started by the user.
        oInitData()
        ' Every command the adapter has is put on pubConn, which ufrmMain opens before any module
        ' form.
        For Each cmd As OleDbCommand In {edtForm.MainAdpt.SelectCommand, edtForm.MainAdpt.InsertCommand, edtForm.MainAdpt.UpdateCommand, edtForm.MainAdpt.DeleteCommand}
            If cmd IsNot Nothing Then cmd.Connection = pubConn
        Next
        ' Adds an empty table of that name if there is none, so the Clear in FindData and the
        ' binding below always find it.
        If Not edtForm.Mainds.Tables.Contains(myhashTab("MASTTAB")) Then edtForm.Mainds.Tables.Add(myhashTab("MASTTAB"))
        ' Passes False so oInitData, which ran just above, does not run twice.
        FindData(False)
        dgvView.DataSource = edtForm.Mainds.Tables(myhashTab("MASTTAB"))
    End Sub

    ''' <summary>
    ''' The search: oInitData, then the MGRDTAB rows whose key is among the SEARCHTABNAM rows that
    ''' Limitwhe and Buildwhe keep, in Buildord, with the user's placeholders filled in.
    ''' </summary>
    Private Sub FindData(ByVal blInit As Boolean)
        If blInit AndAlso oInitData() = False Then Exit Sub
        ' Each part is parenthesised and ANDed after (1=1), so either may be empty. For example,
        ' Limitwhe "a=1" with an empty Buildwhe gives " where (1=1) and (a=1)".
        Dim strWhe As String = " where (1=1)" & returnStr(edtForm.Limitwhe = "", "", " and (" & edtForm.Limitwhe & ")") & returnStr(edtForm.Buildwhe.Trim = "", "", " and (" & edtForm.Buildwhe.Trim & ")")
        ' The criteria apply to the search table. The listed rows of MGRDTAB are those whose key,
        ' sysbh when MASTKEY is blank, is among that table's CODENAM values.
        strWhe = " where (1=1) and " & returnStr(myhashTab("MASTKEY").ToString.Trim = "", "sysbh", myhashTab("MASTKEY").ToString.Trim) & " in (select " & myhashTab("CODENAM") & " from " & myhashTab("SEARCHTABNAM") & strWhe & ")"
        ' Replace is case-sensitive, so both spellings of the number's placeholder are listed.
        ' Names have their quotes doubled because they sit inside SQL literals; numbers and ids go
        ' in as they are.
        strWhe = strWhe.Replace("@EmpNo", pubEmpNo).Replace("@EmpNO", pubEmpNo).Replace("@EmpNam", pubEmpNam.Replace("'", "''"))
        strWhe = strWhe.Replace("@DepNo", pubDepNo).Replace("@DepNam", pubDepNam.Replace("'", "''")).Replace("@DepId", pubDepId)
        edtForm.Lastwhe = strWhe
        ' Buildord is appended as it stands, so it must begin with its own space and order by.
        edtForm.MainAdpt.SelectCommand.CommandText = "select " & returnStr(edtForm.Mainsel.Trim = "", "*", edtForm.Mainsel.Trim) & " from " & myhashTab("MGRDTAB") & strWhe & edtForm.Buildord
        ' Cleared so that a fill does not add to old rows. A bill module (ISBILL "T") keeps the
        ' table empty.
        edtForm.Mainds.Tables(myhashTab("MASTTAB")).Clear()
        If myhashTab("ISBILL") <> "T" Then edtForm.MainAdpt.Fill(edtForm.Mainds, myhashTab("MASTTAB"))
        ' The resize goes over every row and column, so it runs only when the box is checked.
        If chkFormat.Checked Then
            dgvView.AutoResizeRows()
            dgvView.AutoResizeColumns()
        End If
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click, btnAdvance.Click
        FindData(True)
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then FindData(True)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Validate()
        ' Mono does not implement Validate: the grid's pending edit is ended here as well.
        dgvView.EndEdit()
        ' Pushes the grid's current row edit into the DataTable, so the adapter's Update sees the
        ' change.
        BindingContext(dgvView.DataSource).EndCurrentEdit()
        oSavData()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        oDelData()
    End Sub

    ''' <summary>
    ''' oPrtData chooses the report; the preview gets it with the list's table and prtp1-3.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        ' A False result from oPrtData means no report was chosen, so no preview opens.
        If oPrtData() = False Then Exit Sub
        ufrmReportView.ShowReport(edtForm.PrintRepName, edtForm.Mainds.Tables(myhashTab("MASTTAB")), pubShareHash)
    End Sub

    ''' <summary>
    ''' Check and uncheck: the module's first step, its end status naming the check and its start
    ''' status naming the uncheck.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        ' CurrentRow is Nothing when the list is empty; the base oChkData ignores all its
        ' arguments.
        oChkData(dgvView.CurrentRow, myhashTab("HJ1_INSSTAFIED"), myhashTab("HJ1_JSZT"))
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        oUnChkData(myhashTab("HJ1_INSSTAFIED"), myhashTab("HJ1_KSZT"))
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returning False cancels a search started by the user before any query runs.
    ''' </summary>
    Friend Overridable Function oInitData() As Boolean
        Return True
    End Function

    Friend Overridable Function oRefresh() As Boolean
        FindData(True)
        Return True
    End Function

    Friend Overridable Function oPrtData(Optional ByVal intStart As Integer = 10) As Boolean
        Return edtForm.ChooseRep()
    End Function

    Friend Overridable Function oDelData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Writes each pending insert, change and delete of the master table through the adapter's
    ''' matching command.
    ''' </summary>
    Friend Overridable Function oSavData() As Boolean
        edtForm.MainAdpt.Update(edtForm.Mainds, myhashTab("MASTTAB"))
        Return True
    End Function

    Friend Overridable Function oChkData(ByVal grdRow As DataGridViewRow, ByVal chkFlag As String, Optional ByVal chkFlagNam As String = "") As Boolean
        Return True
    End Function

    Friend Overridable Function oUnChkData(ByVal chkFlag As String, Optional ByVal chkFlagNam As String = "") As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The columns a detail grid adds to those of its table: a check box to choose rows with
    ''' (blMulti) and the action button of each row (blButton).
    ''' </summary>
    Friend Sub initGridColumns(ByVal strBH As String, ByVal strGrid As String, ByVal grid As DataGridView, ByVal strEmpNo As String, ByVal blMulti As Boolean, ByVal strTable As String, ByVal blT19 As Boolean, ByVal blT20 As Boolean, ByVal blButton As Boolean)
        ' Inserted at index 0 so the choice column comes first.
        If blMulti Then grid.Columns.Insert(0, New DataGridViewCheckBoxColumn With {.Name = "CHK", .HeaderText = ""})
        ' UseColumnTextForButtonValue puts the same caption on every row's button.
        If blButton Then grid.Columns.Add(New DataGridViewButtonColumn With {.Name = "BTN", .HeaderText = readValue("操作", ShowTyp), .Text = readValue("作废", ShowTyp), .UseColumnTextForButtonValue = True})
    End Sub

    ''' <summary>
    ''' Repaints the span headers while the grid scrolls or its columns change width.
    ''' </summary>
    Friend Sub dgvRefreshTitle(ByVal sender As Object, ByVal e As ScrollEventArgs)
        ' A span header covers several columns, so the whole grid is repainted, not only the cells
        ' that moved.
        CType(sender, DataGridView).Invalidate()
    End Sub

    Friend Sub ChangedColumnWidth(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        CType(sender, DataGridView).Invalidate()
    End Sub

    ''' <summary>
    ''' The row number in the row header.
    ''' </summary>
    Friend Sub RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs)
        Dim grid As DataGridView = CType(sender, DataGridView)
        ' RowIndex is zero-based, so the first row shows 1. The number is right-aligned within the
        ' row-header width.
        TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, grid.RowHeadersDefaultCellStyle.Font, New Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height), grid.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
    End Sub

    ''' <summary>
    ''' A value the cell can't take is refused without a dialog.
    ''' </summary>
    Friend Sub grdDataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        ' Leaving ThrowException False keeps the grid from raising the error, so no dialog
        ' appears.
        e.ThrowException = False
    End Sub

    ''' <summary>
    ''' A grid that paints equal adjacent values of MergeColumnNames as one cell (isMergeModel on),
    ''' and span headers (AddSpanHeader) over groups of columns.
    ''' </summary>
    Public Class RowMergeView
        Inherits DataGridView
        ''' <summary>
        ''' With this off, nothing is merged even when MergeColumnNames has names.
        ''' </summary>
        Public isMergeModel As Boolean
        Private names As New List(Of String)
        Public MergeColumnHeaderBackColor As Color = SystemColors.Control
        ''' <summary>
        ''' Each entry is {first column index, column count, text}; the painting reads them in that
        ''' order.
        ''' </summary>
        Private ReadOnly spans As New List(Of Object())

        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Public Property MergeColumnNames As List(Of String)
            Get
                Return names
            End Get
            Set(ByVal value As List(Of String))
                ' A Nothing assignment becomes an empty list, so the Contains test in
                ' OnCellPainting always has a list.
                names = If(value, New List(Of String))
            End Set
        End Property

        Public Sub AddSpanHeader(ByVal intCol As Integer, ByVal intCount As Integer, ByVal strText As String)
            spans.Add(New Object() {intCol, intCount, strText})
            ' The header height is fixed at 44: the upper 22 pixels hold the span text, the lower
            ' 22 the column's own header.
            Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.ColumnHeadersHeight = 44
        End Sub

        Private Function SameAsAbove(ByVal col As Integer, ByVal row As Integer) As Boolean
            ' Row 0 is never the same as the row above it. Values are compared with Object.Equals,
            ' not by their text.
            Return row > 0 AndAlso Object.Equals(Rows(row).Cells(col).Value, Rows(row - 1).Cells(col).Value)
        End Function

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            ' The row-header column keeps its default painting.
            If e.ColumnIndex < 0 Then Exit Sub
            If e.RowIndex = -1 Then
                ' The first span that contains the column is used; a span {2, 3} covers columns 2,
                ' 3 and 4. A column in no span keeps its default header.
                Dim span As Object() = spans.Find(Function(s) e.ColumnIndex >= s(0) And e.ColumnIndex < s(0) + s(1))
                If span Is Nothing Then Exit Sub
                Dim half As Integer = e.CellBounds.Height \ 2
                e.PaintBackground(e.CellBounds, False)
                ' The column's own header text goes in the lower half.
                TextRenderer.DrawText(e.Graphics, Columns(e.ColumnIndex).HeaderText, e.CellStyle.Font, New Rectangle(e.CellBounds.X, e.CellBounds.Y + half, e.CellBounds.Width, half), e.CellStyle.ForeColor)
                Dim top As New Rectangle(e.CellBounds.X, e.CellBounds.Y, 0, half)
                ' The top box spans the visible columns of the span and is shifted left by those
                ' before this one. With widths 50, 60, 70, painting column 3 gives width 180 and X
                ' at the cell's left edge minus 50, so every cell draws the same box.
                For i As Integer = span(0) To span(0) + span(1) - 1
                    If i < ColumnCount AndAlso Columns(i).Visible Then top.Width += Columns(i).Width
                    If i < e.ColumnIndex AndAlso i < ColumnCount AndAlso Columns(i).Visible Then top.X -= Columns(i).Width
                Next
                Using br As New SolidBrush(MergeColumnHeaderBackColor)
                    e.Graphics.FillRectangle(br, top)
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, top.X, top.Y, top.Width - 1, top.Height - 1)
                TextRenderer.DrawText(e.Graphics, span(2), e.CellStyle.Font, top, e.CellStyle.ForeColor)
                ' Marked handled so the default header painting does not cover the drawing.
                e.Handled = True
            ElseIf isMergeModel AndAlso names.Contains(Columns(e.ColumnIndex).Name) Then
                ' OrElse keeps a row past the last from being read. For values A, A, B, row 0 is
                ' not last, row 1 is last (A differs from B), and row 2 is the final row.
                Dim last As Boolean = e.RowIndex = RowCount - 1 OrElse Not SameAsAbove(e.ColumnIndex, e.RowIndex + 1)
                Dim selected As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
                Using br As New SolidBrush(If(selected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor))
                    e.Graphics.FillRectangle(br, e.CellBounds)
                End Using
                ' The right edge is drawn on every cell, but the bottom edge only at the end of a
                ' run, so a run reads as one cell.
                e.Graphics.DrawLine(SystemPens.ControlDark, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
                If last Then e.Graphics.DrawLine(SystemPens.ControlDark, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                ' The value is painted only in the first row of a run; for A, A, B, rows 0 and 2
                ' show text and row 1 stays blank.
                If Not SameAsAbove(e.ColumnIndex, e.RowIndex) Then e.PaintContent(e.CellBounds)
                e.Handled = True
            End If
        End Sub
    End Class
End Class
