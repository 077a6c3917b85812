Imports System.Data.OleDb

Namespace Global.MicoLibrary
    ''' <summary>
    ''' The library's shared state (connection, current user, scratch values) and its database helpers.
    ''' </summary>
    Public Module sysUtils
        Public pubConn As OleDbConnection
        Public ShowTyp As String = ""
        Public pubEmpNo As String = ""
        Public pubEmpNam As String = ""
        Public pubDepNo As String = ""
        Public pubDepNam As String = ""
        Public pubDepId As String = ""
        Public pubEmpTrant As String = ""
        Public pubStrTmp1 As String = ""
        Public pubStrTmp2 As String = ""
        Public pubStrTmp3 As String = ""
        Public pubShareHash As New Hashtable
        Public pubTempHash1 As New Hashtable
        Public pubTempHash2 As New Hashtable
        Public pubRead1, pubRead2 As OleDbDataReader
        Public pubComm1, pubComm2 As OleDbCommand

        ''' <summary>
        ''' Runs strSQL (a ";" batch too) on pubConn: a query leaves its reader open in objRead, anything
        ''' else is executed. A reader still open in objRead is closed first; objComm keeps the connection.
        ''' </summary>
        Public Function ExecSQL(ByVal strSQL As String, ByVal blRead As Boolean, Optional ByRef objRead As OleDbDataReader = Nothing, Optional ByVal blFlag As Boolean = True, Optional ByRef objComm As OleDbCommand = Nothing) As Boolean
            If objRead IsNot Nothing AndAlso Not objRead.IsClosed Then objRead.Close()
            If objComm Is Nothing Then objComm = New OleDbCommand
            objComm.Connection = pubConn
            objComm.CommandText = strSQL
            If blRead Then
                objRead = objComm.ExecuteReader()
            Else
                objComm.ExecuteNonQuery()
            End If
            Return True
        End Function

        ''' <summary>
        ''' The first value of "select strField from strTab strWhe", or "" when there is no row or it is NULL.
        ''' </summary>
        Public Function getFieldValue(ByVal strTab As String, ByVal strField As String, ByVal strWhe As String) As String
            Dim objComm As New OleDbCommand("select " & strField & " from " & strTab & " " & strWhe, pubConn)
            Return readValue(objComm.ExecuteScalar(), "")
        End Function

        ''' <summary>
        ''' blList: the first column of every row into cmbList's items. Otherwise hash is cleared and gets
        ''' the first row's values under their column names.
        ''' </summary>
        Public Function getFieldValues(ByVal strTab As String, ByVal strFields As String, ByVal strWhe As String, ByVal blList As Boolean, ByRef hash As Hashtable, ByVal cmbList As ComboBox) As Boolean
            Dim objRead As OleDbDataReader = Nothing
            ExecSQL("select " & strFields & " from " & strTab & " " & strWhe, True, objRead)
            Try
                If blList Then
                    If cmbList IsNot Nothing Then cmbList.Items.Clear()
                    Do While objRead.Read
                        If cmbList IsNot Nothing Then cmbList.Items.Add(readValue(objRead.GetValue(0), ShowTyp))
                    Loop
                    Return True
                End If
                hash.Clear()
                If Not objRead.Read Then Return False
                For i As Integer = 0 To objRead.FieldCount - 1
                    hash(objRead.GetName(i)) = objRead.GetValue(i)
                Next
                Return True
            Finally
                objRead.Close()
            End Try
        End Function

        ''' <summary>
        ''' The value as display text: "" for Nothing and DBNull.
        ''' </summary>
        Public Function readValue(ByVal objValue As Object, ByVal strTyp As String) As String
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
            Return objValue.ToString
        End Function

        ''' <summary>
        ''' strValue as a quoted SQL literal, its quotes doubled; the caller writes any N prefix.
        ''' </summary>
        Public Function AddYh(ByVal strValue As String, Optional ByVal intTyp As Integer = 3) As String
            Return "'" & strValue.Replace("'", "''") & "'"
        End Function

        Public Function returnStr(ByVal blCond As Boolean, ByVal strTrue As String, ByVal strFalse As String) As String
            If blCond Then Return strTrue
            Return strFalse
        End Function

        ''' <summary>
        ''' Fills hash from the module's row of tbsysmod: each column under its upper-case name.
        ''' </summary>
        Public Sub ModInit(ByVal strBH As String, ByVal hash As Hashtable)
            Dim objComm As New OleDbCommand("select * from tbsysmod where BH=?", pubConn)
            objComm.Parameters.AddWithValue("BH", strBH)
            Dim objRead As OleDbDataReader = objComm.ExecuteReader()
            Try
                If objRead.Read Then
                    For i As Integer = 0 To objRead.FieldCount - 1
                        hash(objRead.GetName(i).ToUpper) = readValue(objRead.GetValue(i), "")
                    Next
                End If
            Finally
                objRead.Close()
            End Try
        End Sub
        ''' <summary>
        ''' Runs a step's procedure (a PostgreSQL function of the record number and the bill number)
        ''' and returns its message; with none named, the plain confirmation.
        ''' </summary>
        Public Function ExeCheck(ByVal strProc As String, ByVal strSysbh As String, ByVal strBillNo As String) As String
            If strProc.Trim = "" Then Return "处理完成！"
            Dim objComm As New OleDbCommand("select " & strProc & "(?,?)", pubConn)
            objComm.Parameters.AddWithValue("sysbh", Val(strSysbh))
            objComm.Parameters.AddWithValue("billno", strBillNo)
            Dim strMsg As String = readValue(objComm.ExecuteScalar(), "")
            Return returnStr(strMsg = "", "处理完成！", strMsg)
        End Function

        ''' <summary>
        ''' A middle click transposes the grid (rows become columns) and back, unless pubStrTmp1 is "NoTrant".
        ''' </summary>
        Public Sub dgvMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Middle Or pubStrTmp1 = "NoTrant" Then Exit Sub
            Dim grid As DataGridView = CType(sender, DataGridView)
            If TypeOf grid.Tag Is Object() Then
                Dim saved As Object() = CType(grid.Tag, Object())
                grid.Tag = saved(1)
                grid.DataSource = saved(0)
                Exit Sub
            End If
            Dim tbl As New DataTable
            tbl.Columns.Add("项目")
            For i As Integer = 0 To grid.Rows.Count - 1
                tbl.Columns.Add((i + 1).ToString)
            Next
            For Each col As DataGridViewColumn In grid.Columns
                If Not col.Visible Then Continue For
                Dim drw As DataRow = tbl.Rows.Add(col.HeaderText)
                For i As Integer = 0 To grid.Rows.Count - 1
                    drw(i + 1) = grid.Rows(i).Cells(col.Index).FormattedValue
                Next
            Next
            grid.Tag = New Object() {grid.DataSource, grid.Tag}
            grid.DataSource = tbl
        End Sub

        ''' <summary>
        ''' Shows in pic the picture stored in strTab.strPicFld of the row whose strKeyFld is strKey.
        ''' </summary>
        Public Sub showPicout(ByVal pic As PictureBox, ByVal strTab As String, ByVal strPicFld As String, ByVal strKeyFld As String, ByVal strKey As String)
            Dim objComm As New OleDbCommand("select " & strPicFld & " from " & strTab & " where " & strKeyFld & "=?", pubConn)
            objComm.Parameters.AddWithValue("key", strKey)
            Dim bytes As Byte() = TryCast(objComm.ExecuteScalar(), Byte())
            If bytes Is Nothing Then pic.Image = Nothing Else pic.Image = Image.FromStream(New IO.MemoryStream(bytes))
        End Sub

        ''' <summary>
        ''' Empties the input controls inside conTmp (none when it is Nothing); a combo loses its
        ''' choice too, so that a form's own default takes again.
        ''' </summary>
        Public Sub ClearControl(ByVal conTmp As Control)
            If conTmp Is Nothing Then Exit Sub
            For Each ctl As Control In conTmp.Controls
                If TypeOf ctl Is ComboBox Then CType(ctl, ComboBox).SelectedIndex = -1
                If TypeOf ctl Is TextBox Or TypeOf ctl Is ComboBox Then ctl.Text = ""
                If TypeOf ctl Is CheckBox Then CType(ctl, CheckBox).Checked = False
                If TypeOf ctl Is PictureBox Then CType(ctl, PictureBox).Image = Nothing
                ClearControl(ctl)
            Next
        End Sub
        ''' <summary>
        ''' Adds the nodes of strView whose parent is intPreid (and that strWhe keeps) to nodes: text
        ''' "[code]name", tag the node's number.
        ''' </summary>
        Public Sub ReadNode(ByVal nodes As TreeNodeCollection, ByVal intPreid As Long, ByVal strView As String, ByVal strWhe As String)
            Dim objComm As New OleDbCommand("select SYSBH,BH,MC from " & strView & " where PREID=?" & returnStr(strWhe.Trim = "", "", " and (" & strWhe & ")") & " order by BH", pubConn)
            objComm.Parameters.AddWithValue("preid", intPreid)
            Dim objRead As OleDbDataReader = objComm.ExecuteReader()
            Try
                Do While objRead.Read
                    nodes.Add(FormatNode(objRead)).Tag = readValue(objRead.GetValue(0), "")
                Loop
            Finally
                objRead.Close()
            End Try
        End Sub

        Private Function FormatNode(ByVal objRead As OleDbDataReader) As String
            Return "[" & readValue(objRead.GetValue(1), ShowTyp).Trim & "]" & readValue(objRead.GetValue(2), ShowTyp).Trim
        End Function

        ''' <summary>
        ''' With intID 0, the children of strView under every node of nodes, all the way down; else those
        ''' under the node of nodes whose number is intID.
        ''' </summary>
        Public Sub ReadChild(ByVal nodes As TreeNodeCollection, ByVal intID As Long, ByVal strView As String)
            For Each node As TreeNode In nodes
                If intID = 0 Then
                    ReadNode(node.Nodes, Val(ParseBH(node.Tag, True)), strView, "")
                    ReadChild(node.Nodes, 0, strView)
                ElseIf Val(ParseBH(node.Tag, True)) = intID Then
                    ReadNode(node.Nodes, intID, strView, "")
                End If
            Next
        End Sub

        ''' <summary>
        ''' A node's number from its tag (blIDPart), else the tag itself.
        ''' </summary>
        Public Function ParseBH(ByVal objTag As Object, ByVal blIDPart As Boolean) As String
            If Not blIDPart Then Return readValue(objTag, "")
            Return CLng(Val(readValue(objTag, ""))).ToString
        End Function

        ''' <summary>
        ''' A LIKE literal that finds strValue anywhere: N'%value%'.
        ''' </summary>
        Public Function FormatLike(ByVal strValue As String, Optional ByVal intTyp As Integer = 3) As String
            Return "N" & AddYh("%" & strValue & "%", intTyp)
        End Function
    End Module
End Namespace
