' Stand-in for System.Data.OleDb.OleDbCommand (Microsoft Jet OLE DB 4.0). It runs its Jet SQL,
' translated by JetSql, on the SQLite connection of its OleDbConnection, with the parameters
' bound by position as Jet binds them.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

#If JET_OLEDB_PUBLIC Then
    Public Class OleDbCommand
#Else
    Friend Class OleDbCommand
#End If
        Implements IDbCommand

        Private _conn As OleDbConnection
        Private ReadOnly _params As New OleDbParameterCollection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            _conn = connection
        End Sub

        Public Property CommandText As String Implements IDbCommand.CommandText

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _params
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer Implements IDbCommand.ExecuteNonQuery
            If JetSql.AlterColumn(_conn.Sqlite, CommandText) Then Return 0
            Using cmd As SqliteCommand = NewSqliteCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' A statement that returns no rows, such as INSERT or CREATE TABLE, gives Nothing.
        ''' </summary>
        Public Function ExecuteScalar() As Object Implements IDbCommand.ExecuteScalar
            If JetSql.AlterColumn(_conn.Sqlite, CommandText) Then Return Nothing
            Using cmd As SqliteCommand = NewSqliteCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(NewSqliteCommand().ExecuteReader())
        End Function

        ''' <summary>
        ''' The n-th placeholder (@name or ?) takes the n-th parameter added, whatever its name;
        ''' parameters beyond the last placeholder are ignored.
        ''' </summary>
        Friend Function NewSqliteCommand() As SqliteCommand
            Dim cmd As SqliteCommand = _conn.Sqlite.CreateCommand()
            Dim n As Integer = 0
            cmd.CommandText = Regex.Replace(JetSql.Translate(CommandText), "@\w+|\?",
                Function(m)
                    n += 1
                    If n <= _params.Count Then cmd.Parameters.Add(_params(n - 1).ToSqlite("@j" & n))
                    Return "@j" & n
                End Function)
            Return cmd
        End Function

        Private Function IDbCommand_ExecuteReader() As IDataReader Implements IDbCommand.ExecuteReader
            Return ExecuteReader()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' Members that IDbCommand requires and no caller uses.
        Private Function ExecuteReader(behavior As CommandBehavior) As IDataReader Implements IDbCommand.ExecuteReader
            Return New OleDbDataReader(NewSqliteCommand().ExecuteReader(behavior))
        End Function

        Private ReadOnly Property IDbCommand_Parameters As IDataParameterCollection Implements IDbCommand.Parameters
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        Private Property Connection As IDbConnection Implements IDbCommand.Connection
            Get
                Return _conn
            End Get
            Set(value As IDbConnection)
                _conn = DirectCast(value, OleDbConnection)
            End Set
        End Property

        Private Function CreateParameter() As IDbDataParameter Implements IDbCommand.CreateParameter
            Throw New NotSupportedException()
        End Function

        Private Sub Cancel() Implements IDbCommand.Cancel
            Throw New NotSupportedException()
        End Sub

        Private Sub Prepare() Implements IDbCommand.Prepare
        End Sub

        Private Property CommandTimeout As Integer Implements IDbCommand.CommandTimeout
        Private Property CommandType As CommandType = CommandType.Text Implements IDbCommand.CommandType
        Private Property Transaction As IDbTransaction Implements IDbCommand.Transaction
        Private Property UpdatedRowSource As UpdateRowSource Implements IDbCommand.UpdatedRowSource

    End Class

End Namespace
