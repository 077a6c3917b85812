' STAND-IN for System.Data.OleDb, which Mono does not implement and whose SQL Server provider
' can't be had here. Only the members the program calls; the work is handed on to Npgsql and
' PostgreSQL. Just before a command runs, the SQL Server dialect PostgreSQL's grammar can't take
' is rewritten (see OleDbCommand.Rewrite): select top N, convert(varchar, x) and positional ?.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
        Currency = 6
        BigInt = 20
        VarWChar = 202
    End Enum

    Public Class OleDbConnection
        Inherits DbConnection
        Friend Inner As New NpgsqlConnection()
        Friend OpenReader As OleDbDataReader
        Private connStr As String = ""

        Public Sub New()
        End Sub
        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub
        Public Overrides Property ConnectionString As String
            Get
                Return connStr
            End Get
            Set(ByVal value As String)
                connStr = value
                Inner.ConnectionString = value
            End Set
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property
        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub
        Public Overrides Sub Open()
            Inner.Open()
        End Sub
        Public Overrides Sub Close()
            If OpenReader IsNot Nothing Then OpenReader.Close()
            Inner.Close()
        End Sub
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter
        Public Property OleDbType As OleDbType
        ''' <summary>
        ''' DbType and OleDbType are two separate properties here, so setting one leaves the other
        ''' as it was, and ResetDbType does nothing; in System.Data.OleDb the two are kept in step.
        ''' </summary>
        Public Overrides Property DbType As DbType
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name : Me.Value = value
        End Sub
        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String)
            ParameterName = name : OleDbType = dataType : Me.Size = size : Me.SourceColumn = sourceColumn
        End Sub
        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal sourceColumn As String, ByVal sourceVersion As DataRowVersion, ByVal value As Object)
            Me.New(name, dataType, size, sourceColumn)
            Me.Direction = direction : Me.IsNullable = isNullable : Me.SourceVersion = sourceVersion : Me.Value = value
        End Sub
        Public Overrides Sub ResetDbType()
        End Sub

        ' The value as PostgreSQL gets it: typed by OleDbType; text and NULL left for the server to type.
        Friend Function ToNpgsql(ByVal name As String) As NpgsqlParameter
            ' A Nothing value goes out as DBNull, and DBNull or a String goes out untyped so
            ' PostgreSQL infers the type from the query. Only Currency (Decimal) and BigInt
            ' (Int64) use OleDbType; for any other value Npgsql picks the type from the .NET
            ' value. System.Data.OleDb binds every parameter by its OleDbType.
            Dim v As Object = If(Value Is Nothing, DBNull.Value, Value)
            Dim p As New NpgsqlParameter(name, NpgsqlTypes.NpgsqlDbType.Unknown)
            If v Is DBNull.Value OrElse TypeOf v Is String Then
                p.Value = v
                Return p
            End If
            Select Case OleDbType
                Case OleDbType.Currency : v = Convert.ToDecimal(v)
                Case OleDbType.BigInt : v = Convert.ToInt64(v)
            End Select
            Return New NpgsqlParameter(name, v)
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection
        Private ReadOnly items As New List(Of OleDbParameter)

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            items.Add(value)
            Return value
        End Function
        Public Overloads Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function
        Public Overloads Sub AddRange(ByVal values As OleDbParameter())
            items.AddRange(values)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return items(index)
            End Get
            Set(ByVal value As OleDbParameter)
                items(index) = value
            End Set
        End Property
        Public Overrides Function Add(ByVal value As Object) As Integer
            items.Add(CType(value, OleDbParameter))
            Return items.Count - 1
        End Function
        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub
        Public Overrides Sub Clear()
            items.Clear()
        End Sub
        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return items.Contains(TryCast(value, OleDbParameter))
        End Function
        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function
        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(items, ICollection).CopyTo(array, index)
        End Sub
        Public Overrides ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property
        Public Overrides Function GetEnumerator() As IEnumerator
            Return items.GetEnumerator()
        End Function
        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return items(index)
        End Function
        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return items(IndexOf(parameterName))
        End Function
        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return items.IndexOf(TryCast(value, OleDbParameter))
        End Function
        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            items.Insert(index, CType(value, OleDbParameter))
        End Sub
        Public Overrides Sub Remove(ByVal value As Object)
            items.Remove(CType(value, OleDbParameter))
        End Sub
        Public Overrides Sub RemoveAt(ByVal index As Integer)
            items.RemoveAt(index)
        End Sub
        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            items.RemoveAt(IndexOf(parameterName))
        End Sub
        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            items(index) = CType(value, OleDbParameter)
        End Sub
        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            items(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return items
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Inherits DbCommand
        Private ReadOnly params As New OleDbParameterCollection
        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both
        Public Shadows Property Connection As OleDbConnection
        Protected Overrides Property DbTransaction As DbTransaction

        Public Sub New()
        End Sub
        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub
        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText : Me.Connection = connection
        End Sub
        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return params
            End Get
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return params
            End Get
        End Property
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Connection
            End Get
            Set(ByVal value As DbConnection)
                Connection = CType(value, OleDbConnection)
            End Set
        End Property
        ''' <summary>
        ''' Cancel and Prepare do nothing here; in System.Data.OleDb, Prepare prepares the command
        ''' on the provider and Cancel tries to stop a running one.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub
        Public Overrides Sub Prepare()
        End Sub
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ' SQL Server's dialect in the program's SQL, put into PostgreSQL's grammar.
        Friend Shared Function Rewrite(ByVal sql As String) As String
            ' System.Data.OleDb sends CommandText to the provider unchanged, but this code
            ' rewrites it. Splitting on the quote leaves the text outside literals at the even
            ' indices. Each ? found there becomes @p1, @p2 and so on, in order, which matches the
            ' names p1, p2 that Build gives the parameters by position. For example, "a=? and
            ' b='?' and c=?" becomes "a=@p1 and b='?' and c=@p2".
            Dim parts As String() = sql.Split("'"c)
            Dim n As Integer = 0
            For i As Integer = 0 To parts.Length - 1 Step 2      ' outside quoted literals
                Dim s As String = parts(i)
                Do While s.Contains("?")
                    n += 1
                    Dim k As Integer = s.IndexOf("?")
                    s = s.Substring(0, k) & "@p" & n & s.Substring(k + 1)
                Loop
                parts(i) = s
            Next
            sql = String.Join("'", parts)
            ' The length is dropped, so "convert(varchar(20), x)" becomes "cast(x as varchar)".
            ' ScopeEnd finds the parenthesis that closes the call. The pattern is searched again
            ' from the start after each replacement because the text has shifted.
            Dim m As Match = Regex.Match(sql, "\bconvert\s*\(\s*(n?varchar(\s*\(\s*\d+\s*\))?)\s*,", RegexOptions.IgnoreCase)
            Do While m.Success
                Dim close As Integer = ScopeEnd(sql, m.Index + m.Length)
                sql = sql.Substring(0, m.Index) & "cast(" & sql.Substring(m.Index + m.Length, close - m.Index - m.Length) & " as varchar)" & sql.Substring(close + 1)
                m = Regex.Match(sql, "\bconvert\s*\(\s*(n?varchar(\s*\(\s*\d+\s*\))?)\s*,", RegexOptions.IgnoreCase)
            Loop
            ' Matches are handled from last to first so that the indices of earlier matches stay
            ' valid. The TOP clause is cut out and " limit N" is put where that select's scope
            ' ends. For example, "select top 5 a from t where b=1" becomes "select a from t where
            ' b=1 limit 5", and "(select top 1 x from t)" becomes "(select x from t limit 1)".
            Dim tops As MatchCollection = Regex.Matches(sql, "\bselect\s+(distinct\s+)?(top\s+(\d+)\s+)", RegexOptions.IgnoreCase)
            For j As Integer = tops.Count - 1 To 0 Step -1
                Dim t As Match = tops(j)
                Dim g As Group = t.Groups(2)
                Dim body As String = sql.Substring(0, g.Index) & sql.Substring(g.Index + g.Length)
                Dim e As Integer = ScopeEnd(body, g.Index)
                sql = body.Substring(0, e) & " limit " & t.Groups(3).Value & body.Substring(e)
            Next
            Return sql
        End Function

        ' Where the scope that starts at pos ends: the unmatched ")", a ";" or the end of the text.
        Private Shared Function ScopeEnd(ByVal sql As String, ByVal pos As Integer) As Integer
            Dim depth As Integer = 0, quoted As Boolean = False
            For i As Integer = pos To sql.Length - 1
                Dim c As Char = sql(i)
                If c = "'"c Then
                    quoted = Not quoted
                ElseIf Not quoted Then
                    If c = "("c Then
                        depth += 1
                    ElseIf c = ")"c Then
                        If depth = 0 Then Return i
                        depth -= 1
                    ElseIf c = ";"c AndAlso depth = 0 Then
                        Return i
                    End If
                End If
            Next
            Return sql.Length
        End Function

        ' The Npgsql command for this one; while a reader holds the connection, a connection of its own
        ' (as SQL Server's OLE DB provider opens one for a second command).
        Private Function Build(ByRef own As Boolean) As NpgsqlCommand
            Dim conn As NpgsqlConnection = Connection.Inner
            own = Connection.OpenReader IsNot Nothing AndAlso Not Connection.OpenReader.IsClosed
            If own Then
                conn = New NpgsqlConnection(Connection.ConnectionString)
                conn.Open()
            End If
            Dim cmd As New NpgsqlCommand(Rewrite(CommandText), conn)
            cmd.CommandTimeout = CommandTimeout
            For i As Integer = 0 To params.Count - 1
                cmd.Parameters.Add(params(i).ToNpgsql("p" & (i + 1)))
            Next
            Return cmd
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Dim own As Boolean
            Dim cmd As NpgsqlCommand = Build(own)
            Try
                Return cmd.ExecuteNonQuery()
            Finally
                If own Then cmd.Connection.Close()
            End Try
        End Function
        Public Overrides Function ExecuteScalar() As Object
            Dim own As Boolean
            Dim cmd As NpgsqlCommand = Build(own)
            Try
                Return cmd.ExecuteScalar()
            Finally
                If own Then cmd.Connection.Close()
            End Try
        End Function
        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return CType(ExecuteDbDataReader(CommandBehavior.Default), OleDbDataReader)
        End Function
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim own As Boolean
            Dim cmd As NpgsqlCommand = Build(own)
            If own Then behavior = behavior Or CommandBehavior.CloseConnection
            Dim rd As New OleDbDataReader(cmd.ExecuteReader(behavior), CommandText)
            If Not own Then Connection.OpenReader = rd
            Return rd
        End Function
    End Class

    ' Hands on to Npgsql's reader; column names come back spelled as the SQL spells them (PostgreSQL
    ' folds them to lower case), otherwise upper case, as the schema's columns are written.
    Public Class OleDbDataReader
        Inherits DbDataReader
        Private ReadOnly inner As NpgsqlDataReader
        Private ReadOnly sql As String

        Friend Sub New(ByVal reader As NpgsqlDataReader, ByVal commandText As String)
            inner = reader : sql = commandText
        End Sub
        ''' <summary>
        ''' System.Data.OleDb returns the name the provider reports. Here, a name made only of
        ''' lower-case letters, digits and underscores is spelled as its last occurrence in the SQL
        ''' (occurrences after @ are skipped). For example, "sysbh" in "select SYSBH from t" gives
        ''' "SYSBH". If the name is not in the SQL, it is upper-cased. Any other name is returned
        ''' unchanged.
        ''' </summary>
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Dim name As String = inner.GetName(ordinal)
            If Not Regex.IsMatch(name, "^[a-z_][a-z0-9_]*$") Then Return name
            Dim found As MatchCollection = Regex.Matches(sql, "(?<![\w@])" & name & "(?!\w)", RegexOptions.IgnoreCase)
            If found.Count > 0 Then Return found(found.Count - 1).Value
            Return name.ToUpperInvariant()
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return inner.GetOrdinal(name)
        End Function
        ' The columns' names and types (Npgsql's own schema table asks the server about every column).
        Public Overrides Function GetSchemaTable() As DataTable
            ' This schema table has only four columns, and AllowDBNull is always True; the one
            ' from System.Data.OleDb also gives ColumnSize, precision, key and other columns.
            Dim tbl As New DataTable("SchemaTable")
            tbl.Columns.Add("ColumnName", GetType(String))
            tbl.Columns.Add("ColumnOrdinal", GetType(Integer))
            tbl.Columns.Add("DataType", GetType(Type))
            tbl.Columns.Add("AllowDBNull", GetType(Boolean))
            For i As Integer = 0 To FieldCount - 1
                tbl.Rows.Add(GetName(i), i, GetFieldType(i), True)
            Next
            Return tbl
        End Function
        Public Overrides Sub Close()
            inner.Close()
        End Sub
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return inner.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return inner.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return inner.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return inner.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return inner.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property
        Public Overrides Function Read() As Boolean
            Return inner.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return inner.NextResult()
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return inner.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return inner.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return inner.IsDBNull(ordinal)
        End Function
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return inner.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return inner.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return inner.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return inner.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return inner.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return inner.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return inner.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return inner.GetDouble(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return inner.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return inner.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return inner.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return inner.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return inner.GetInt64(ordinal)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return inner.GetString(ordinal)
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub
        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property
        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property
        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property
    End Class
End Namespace
