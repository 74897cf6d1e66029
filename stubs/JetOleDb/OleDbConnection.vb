' Stand-in for System.Data.OleDb.OleDbConnection (Microsoft Jet OLE DB 4.0). The Data Source file
' of the connection string is opened as a SQLite database through Mono.Data.Sqlite; the Provider
' and the other Jet keys are not used.
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

#If JET_OLEDB_PUBLIC Then
    Public Class OleDbConnection
#Else
    Friend Class OleDbConnection
#End If
        Implements IDbConnection

        Private _conn As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String Implements IDbConnection.ConnectionString

        ''' <summary>
        ''' The open SQLite connection that the commands of this connection run on.
        ''' </summary>
        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                Return _conn
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState Implements IDbConnection.State
            Get
                If _conn Is Nothing Then Return ConnectionState.Closed
                Return _conn.State
            End Get
        End Property

        ''' <summary>
        ''' Like Jet, a missing file throws. The name is resolved as the File methods resolve it, so
        ''' a "C:\..." path names the same file for both.
        ''' </summary>
        Public Sub Open() Implements IDbConnection.Open
            If _conn Is Nothing Then
                Dim b As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
                Dim sPath As String = Path.GetFullPath(CStr(b("Data Source")))
                If Not File.Exists(sPath) Then Throw New FileNotFoundException("Could not find file '" & sPath & "'.", sPath)
                _conn = New SqliteConnection("Data Source=" & sPath)
            End If
            _conn.Open()
        End Sub

        ''' <summary>
        ''' The next Open reads the connection string again, as Jet does.
        ''' </summary>
        Public Sub Close() Implements IDbConnection.Close
            Dispose()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Private Function IDbConnection_CreateCommand() As IDbCommand Implements IDbConnection.CreateCommand
            Return CreateCommand()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If _conn IsNot Nothing Then _conn.Dispose()
            _conn = Nothing
        End Sub

        ' Members that IDbConnection requires and no caller uses.
        Private Function BeginTransaction() As IDbTransaction Implements IDbConnection.BeginTransaction
            Return _conn.BeginTransaction()
        End Function

        Private Function BeginTransaction(il As IsolationLevel) As IDbTransaction Implements IDbConnection.BeginTransaction
            Return _conn.BeginTransaction(il)
        End Function

        Private Sub ChangeDatabase(databaseName As String) Implements IDbConnection.ChangeDatabase
            Throw New NotSupportedException()
        End Sub

        Private ReadOnly Property ConnectionTimeout As Integer Implements IDbConnection.ConnectionTimeout
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        Private ReadOnly Property Database As String Implements IDbConnection.Database
            Get
                Throw New NotSupportedException()
            End Get
        End Property

    End Class

End Namespace
