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
    End Module
End Namespace
