' Stand-in for the Devart.Data.MySql provider, which no registry serves: only the members that
' 003_SharedUtils' table adapters call. The work is handed on to the served MySqlConnector
' package: ':name' parameters become '@name', MySqlType maps to MySqlDbType, and "Unicode=" is
' dropped from the connection string.
Imports System.Data.Common
Imports System.Text
Imports System.Text.RegularExpressions
Imports Real = MySqlConnector

Namespace Devart.Common
    ''' <summary>
    ''' DbCommandBase adds nothing to DbCommand in this stub, so none of the Devart command members
    ''' beyond DbCommand's exist unless MySqlCommand declares them.
    ''' </summary>
    Public MustInherit Class DbCommandBase
        Inherits DbCommand
    End Class

    Public MustInherit Class DbParameterBase
        Inherits DbParameter
    End Class
End Namespace

Namespace Devart.Data.MySql

    Public Enum MySqlType
        [Char]
        [Date]
        DateTime
        Int
        Text
        VarChar
    End Enum

    Public Class MySqlConnection
        Inherits DbConnection

        Friend ReadOnly Inner As New Real.MySqlConnection()

        Public Overrides Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = Regex.Replace(If(value, ""), "(^|;)\s*Unicode\s*=[^;]*", "", RegexOptions.IgnoreCase)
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

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Sub Open()
            Inner.Open()
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New MySqlCommand() With {.Connection = Me}
        End Function
    End Class

    Public Class MySqlParameter
        Inherits Devart.Common.DbParameterBase

        Public Property MySqlType As MySqlType = MySqlType.VarChar
        Public Overrides Property DbType As DbType = DbType.String
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub

        ''' <summary>
        ''' Only the name, the value (Nothing becomes DBNull), MySqlType and Direction are carried
        ''' over. Size, IsNullable and DbType are dropped, and DbType never affects the server type,
        ''' whereas Devart's parameter uses its Size and DbType.
        ''' </summary>
        Friend Function ToReal() As Real.MySqlParameter
            Dim p As New Real.MySqlParameter(ParameterName, If(Value, DBNull.Value))
            Select Case MySqlType
                Case MySqlType.Char : p.MySqlDbType = Real.MySqlDbType.String
                Case MySqlType.Date : p.MySqlDbType = Real.MySqlDbType.Date
                Case MySqlType.DateTime : p.MySqlDbType = Real.MySqlDbType.DateTime
                Case MySqlType.Int : p.MySqlDbType = Real.MySqlDbType.Int32
                Case MySqlType.Text : p.MySqlDbType = Real.MySqlDbType.Text
                Case MySqlType.VarChar : p.MySqlDbType = Real.MySqlDbType.VarChar
            End Select
            p.Direction = Direction
            Return p
        End Function
    End Class

    Public Class MySqlParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly items As New List(Of DbParameter)

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return items
            End Get
        End Property

        Public Overrides Function Add(value As Object) As Integer
            items.Add(DirectCast(value, DbParameter))
            Return items.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each v In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            items.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return items.Contains(TryCast(value, DbParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return items.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return items.IndexOf(TryCast(value, DbParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            items.Insert(index, DirectCast(value, DbParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            items.Remove(TryCast(value, DbParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            items.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return items(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return items(IndexOf(parameterName))
        End Function

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            items(index) = value
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            items(IndexOf(parameterName)) = value
        End Sub
    End Class

    Public Class MySqlCommand
        Inherits Devart.Common.DbCommandBase

        Private ReadOnly params As New MySqlParameterCollection()

        Public Shadows Property Connection As MySqlConnection
        Public Overrides Property CommandText As String
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.None
        Protected Overrides Property DbTransaction As DbTransaction

        Public Shadows ReadOnly Property Parameters As MySqlParameterCollection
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
            Set(value As DbConnection)
                Connection = DirectCast(value, MySqlConnection)
            End Set
        End Property

        ''' <summary>
        ''' Cancel does nothing in this stub, unlike Devart's command, which asks the server to stop
        ''' the running statement.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Prepare does nothing here, while Devart's command prepares the statement on the server.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New MySqlParameter()
        End Function

        ''' <summary>The same command for MySqlConnector, with its text and parameters carried over.</summary>
        Private Function ToReal() As Real.MySqlCommand
            Dim text As String = If(CommandType = CommandType.Text, AtParameters(CommandText), CommandText)
            Dim cmd As New Real.MySqlCommand(text, Connection.Inner) With {
                .CommandType = CommandType,
                .CommandTimeout = CommandTimeout,
                .Transaction = TryCast(DbTransaction, Real.MySqlTransaction)}
            For Each p As MySqlParameter In params
                cmd.Parameters.Add(p.ToReal())
            Next
            Return cmd
        End Function

        ''' <summary>Rewrites each ':name' outside quotes as '@name'.</summary>
        Private Shared Function AtParameters(sql As String) As String
            Dim sb As New StringBuilder(sql)
            Dim quote As Char = Nothing
            For i As Integer = 0 To sb.Length - 1
                Dim c As Char = sb(i)
                If quote <> Nothing Then
                    If c = "\"c Then
                        i += 1
                    ElseIf c = quote Then
                        quote = Nothing
                    End If
                ElseIf c = "'"c OrElse c = """"c OrElse c = "`"c Then
                    quote = c
                ElseIf c = ":"c AndAlso i + 1 < sb.Length AndAlso (Char.IsLetter(sb(i + 1)) OrElse sb(i + 1) = "_"c) Then
                    sb(i) = "@"c
                End If
            Next
            Return sb.ToString()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            ' Each execution builds a new MySqlConnector command, so output and return parameter
            ' values stay on its parameters and never reach this stub's MySqlParameter objects,
            ' unlike Devart, which writes them back.
            Return ToReal().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return ToReal().ExecuteScalar()
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ToReal().ExecuteReader(behavior)
        End Function
    End Class

    ''' <summary>
    ''' Only the parameterless constructor exists, and the adapter's commands are plain DbCommand.
    ''' Devart's adapter also offers constructors taking a command, or SQL text and a connection.
    ''' </summary>
    Public Class MySqlDataAdapter
        Inherits DbDataAdapter
    End Class

End Namespace
