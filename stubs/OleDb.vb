' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0), a Windows DLL that Mono lacks.
' The meet file named by the connection string's Data Source is opened as a SQLite database
' through Mono.Data.Sqlite, and the program's SQL is passed to it unchanged. Only the members
' that the program calls are here; the build compiles this folder only off Windows.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private text As String
        Friend Inner As SqliteConnection

        ''' <summary>
        ''' As with Jet, the string can't be changed while the connection is open.
        ''' </summary>
        Public Property ConnectionString As String
            Get
                Return text
            End Get
            Set(value As String)
                If Inner IsNot Nothing Then Throw New InvalidOperationException("接続が開いている間は ConnectionString を変更できません。")
                text = value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' Opens the Data Source file; a missing file fails, as with Jet, and is never created.
        ''' </summary>
        Public Sub Open()
            Dim builder As New DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}
            Dim source As String = CStr(builder("Data Source")).Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
            ' When the connection is already open, this Close() drops it and Open goes on to
            ' reopen it, whereas the real OleDbConnection.Open throws InvalidOperationException on
            ' an open connection.
            Close()
            Try
                Inner = New SqliteConnection("Data Source=" & source & ";FailIfMissing=True")
                Inner.Open()
            Catch ex As SqliteException
                Inner = Nothing
                Throw New OleDbException($"'{source}' を開けません。{ex.Message}", ex)
            End Try
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(Nothing, Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Private ReadOnly connection As OleDbConnection

        ''' <summary>
        ''' A command made here has no connection, and the field is read-only, so Fill fails with
        ''' NullReferenceException, where the real OleDbCommand throws InvalidOperationException for
        ''' a connection that was never set.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(commandText As String, connection As OleDbConnection)
            Me.CommandText = commandText
            Me.connection = connection
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Dim table As New DataTable()
            Fill(table)
            Return New OleDbDataReader(table)
        End Function

        ''' <summary>
        ''' Runs the query into table, opening a closed connection for the call only.
        ''' </summary>
        Friend Function Fill(table As DataTable) As Integer
            ' The real OleDbCommand.ExecuteReader throws InvalidOperationException on a closed
            ' connection; this stub opens it for the one call and closes it again, so
            ' ExecuteReader returns rows already read into memory and leaves the connection as it
            ' found it.
            Dim wasClosed As Boolean = connection.Inner Is Nothing
            If wasClosed Then connection.Open()
            Try
                Using command As New SqliteCommand(CommandText, connection.Inner), adapter As New SqliteDataAdapter(command)
                    Return adapter.Fill(table)
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            Finally
                If wasClosed Then connection.Close()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly command As OleDbCommand

        Public Sub New(command As OleDbCommand)
            Me.command = command
        End Sub

        Public Function Fill(table As DataTable) As Integer
            Return command.Fill(table)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' The query's rows, read from memory through a DataTableReader.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDataRecord

        Private ReadOnly rows As DataTableReader

        Friend Sub New(table As DataTable)
            rows = table.CreateDataReader()
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return rows.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return rows.Read()
        End Function

        Public Sub Close()
            rows.Close()
        End Sub

        Public ReadOnly Property FieldCount As Integer Implements IDataRecord.FieldCount
            Get
                Return rows.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(i As Integer) As Object Implements IDataRecord.Item
            Get
                Return rows(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object Implements IDataRecord.Item
            Get
                Return rows(name)
            End Get
        End Property

        Public Function GetName(i As Integer) As String Implements IDataRecord.GetName
            Return rows.GetName(i)
        End Function

        Public Function GetDataTypeName(i As Integer) As String Implements IDataRecord.GetDataTypeName
            Return rows.GetDataTypeName(i)
        End Function

        Public Function GetFieldType(i As Integer) As Type Implements IDataRecord.GetFieldType
            Return rows.GetFieldType(i)
        End Function

        Public Function GetValue(i As Integer) As Object Implements IDataRecord.GetValue
            Return rows.GetValue(i)
        End Function

        Public Function GetValues(values() As Object) As Integer Implements IDataRecord.GetValues
            Return rows.GetValues(values)
        End Function

        Public Function GetOrdinal(name As String) As Integer Implements IDataRecord.GetOrdinal
            Return rows.GetOrdinal(name)
        End Function

        Public Function GetBoolean(i As Integer) As Boolean Implements IDataRecord.GetBoolean
            Return rows.GetBoolean(i)
        End Function

        Public Function GetByte(i As Integer) As Byte Implements IDataRecord.GetByte
            Return rows.GetByte(i)
        End Function

        Public Function GetBytes(i As Integer, fieldOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long Implements IDataRecord.GetBytes
            Return rows.GetBytes(i, fieldOffset, buffer, bufferOffset, length)
        End Function

        Public Function GetChar(i As Integer) As Char Implements IDataRecord.GetChar
            Return rows.GetChar(i)
        End Function

        Public Function GetChars(i As Integer, fieldOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long Implements IDataRecord.GetChars
            Return rows.GetChars(i, fieldOffset, buffer, bufferOffset, length)
        End Function

        Public Function GetGuid(i As Integer) As Guid Implements IDataRecord.GetGuid
            Return rows.GetGuid(i)
        End Function

        Public Function GetInt16(i As Integer) As Short Implements IDataRecord.GetInt16
            Return rows.GetInt16(i)
        End Function

        Public Function GetInt32(i As Integer) As Integer Implements IDataRecord.GetInt32
            Return rows.GetInt32(i)
        End Function

        Public Function GetInt64(i As Integer) As Long Implements IDataRecord.GetInt64
            Return rows.GetInt64(i)
        End Function

        Public Function GetFloat(i As Integer) As Single Implements IDataRecord.GetFloat
            Return rows.GetFloat(i)
        End Function

        Public Function GetDouble(i As Integer) As Double Implements IDataRecord.GetDouble
            Return rows.GetDouble(i)
        End Function

        Public Function GetString(i As Integer) As String Implements IDataRecord.GetString
            Return rows.GetString(i)
        End Function

        Public Function GetDecimal(i As Integer) As Decimal Implements IDataRecord.GetDecimal
            Return rows.GetDecimal(i)
        End Function

        Public Function GetDateTime(i As Integer) As Date Implements IDataRecord.GetDateTime
            Return rows.GetDateTime(i)
        End Function

        Public Function GetData(i As Integer) As IDataReader Implements IDataRecord.GetData
            Return rows.GetData(i)
        End Function

        Public Function IsDBNull(i As Integer) As Boolean Implements IDataRecord.IsDBNull
            Return rows.IsDBNull(i)
        End Function
    End Class

    Public Class OleDbException
        Inherits DbException

        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class
End Namespace
