' Stands in for System.Data.OleDb (Jet OLE DB), which Mono lacks: the members the program calls,
' handing on to System.Data.SQLite. Data Source in the Jet connection string names the SQLite file;
' the Jet password has no counterpart. As in Jet, ? and @name markers are bound by position.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String
        Friend cn As New SQLiteConnection

        Public Sub New(Optional connString As String = "")
            ConnectionString = connString
        End Sub

        Public Sub Open()
            Dim jet As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            ' As with Jet, a missing file makes the open fail (FailIfMissing) instead of SQLite
            ' creating an empty database; backslashes in the Jet path are turned into the
            ' platform's separator.
            Dim file = CStr(jet("Data Source")).Replace("\", IO.Path.DirectorySeparatorChar)
            cn.ConnectionString = New SQLiteConnectionStringBuilder With {.DataSource = file, .FailIfMissing = True}.ToString
            cn.Open()
        End Sub

        Public Sub Close()
            cn.Close()
        End Sub

        Public Sub Dispose()
            cn.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        ''' <summary>
        ''' The name is dropped, since binding is by position as in OleDb; unlike the real
        ''' AddWithValue, this returns no parameter whose type or size could then be set.
        ''' </summary>
        Public Sub AddWithValue(nome As String, valore As Object)
            Add(valore)
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(Optional sql As String = "", Optional cnn As OleDbConnection = Nothing)
            CommandText = sql
            Connection = cnn
        End Sub

        ' Every ? or @name outside a quoted literal becomes the next anonymous SQLite parameter.
        Friend Function Comando() As SQLiteCommand
            Dim cmd As New SQLiteCommand(Regex.Replace(CommandText, "'[^']*'|\?|@\w+", Function(m) If(m.Value.StartsWith("'"), m.Value, "?")), Connection.cn)
            For Each valore In Parameters
                cmd.Parameters.Add(New SQLiteParameter With {.Value = valore})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd = Comando()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd = Comando()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Comando().ExecuteReader())
        End Function

        ' Nothing to free: each Execute makes its own SQLite command.
        Public Sub Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly cmd As OleDbCommand

        Public Sub New(sql As String, cnn As OleDbConnection)
            cmd = New OleDbCommand(sql, cnn)
        End Sub

        Public Function Fill(ds As DataSet, tabella As String) As Integer
            Return New SQLiteDataAdapter(cmd.Comando()).Fill(ds, tabella)
        End Function
    End Class

    ' DbDataReader, so that it goes where the code takes an IDataReader; every member is SQLite's.
    Public Class OleDbDataReader
        Inherits DbDataReader
        Private ReadOnly r As SQLiteDataReader

        Friend Sub New(rdr As SQLiteDataReader)
            r = rdr
        End Sub

        Public Overrides Function Read() As Boolean
            Return r.Read()
        End Function
        Public Overrides Sub Close()
            r.Close()
        End Sub
        Public Overrides Function NextResult() As Boolean
            Return r.NextResult()
        End Function
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return r.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return r.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return r.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return r.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return r.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(i As Integer) As Object
            Get
                Return r(i)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(nome As String) As Object
            Get
                Return r(nome)
            End Get
        End Property
        Public Overrides Function GetValue(i As Integer) As Object
            Return r.GetValue(i)
        End Function
        Public Overrides Function GetValues(v As Object()) As Integer
            Return r.GetValues(v)
        End Function
        Public Overrides Function IsDBNull(i As Integer) As Boolean
            Return r.IsDBNull(i)
        End Function
        Public Overrides Function GetName(i As Integer) As String
            Return r.GetName(i)
        End Function
        Public Overrides Function GetOrdinal(nome As String) As Integer
            Return r.GetOrdinal(nome)
        End Function
        Public Overrides Function GetDataTypeName(i As Integer) As String
            Return r.GetDataTypeName(i)
        End Function
        Public Overrides Function GetFieldType(i As Integer) As Type
            Return r.GetFieldType(i)
        End Function
        Public Overrides Function GetEnumerator() As Collections.IEnumerator
            Return r.GetEnumerator()
        End Function
        Public Overrides Function GetBoolean(i As Integer) As Boolean
            Return r.GetBoolean(i)
        End Function
        Public Overrides Function GetByte(i As Integer) As Byte
            Return r.GetByte(i)
        End Function
        Public Overrides Function GetBytes(i As Integer, da As Long, buf As Byte(), pos As Integer, n As Integer) As Long
            Return r.GetBytes(i, da, buf, pos, n)
        End Function
        Public Overrides Function GetChar(i As Integer) As Char
            Return r.GetChar(i)
        End Function
        Public Overrides Function GetChars(i As Integer, da As Long, buf As Char(), pos As Integer, n As Integer) As Long
            Return r.GetChars(i, da, buf, pos, n)
        End Function
        Public Overrides Function GetDateTime(i As Integer) As Date
            Return r.GetDateTime(i)
        End Function
        Public Overrides Function GetDecimal(i As Integer) As Decimal
            Return r.GetDecimal(i)
        End Function
        Public Overrides Function GetDouble(i As Integer) As Double
            Return r.GetDouble(i)
        End Function
        Public Overrides Function GetFloat(i As Integer) As Single
            Return r.GetFloat(i)
        End Function
        Public Overrides Function GetGuid(i As Integer) As Guid
            Return r.GetGuid(i)
        End Function
        Public Overrides Function GetInt16(i As Integer) As Short
            Return r.GetInt16(i)
        End Function
        Public Overrides Function GetInt32(i As Integer) As Integer
            Return r.GetInt32(i)
        End Function
        Public Overrides Function GetInt64(i As Integer) As Long
            Return r.GetInt64(i)
        End Function
        Public Overrides Function GetString(i As Integer) As String
            Return r.GetString(i)
        End Function
    End Class

End Namespace
