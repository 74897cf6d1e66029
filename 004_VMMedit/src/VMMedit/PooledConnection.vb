Imports System
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Namespace VMMedit


' This class maintains a pool of database connections which are
' created and recycled with the intent of speeding up performance in
' website applications.

' The application should repeatedly call PooledConnection.MakeNew() to
' obtain a connection, provide the connection with a SQL command, and
' read the results.

' When finished, the application MUST call the Release() method of
' the connection object to return the connection object to the pool so
' that it can be reused.  This is somewhat tricky, but if you do it
' wrong, you'll have connections going out of scope and never being
' closed or reused.

Public Class PooledConnection

    ' This class provides thread safe access to a database connection.

    Private Shared Pool As New Collection ' A shared connection object that belongs to everyone - but is only given to one thread at a time
    ''' <summary>
    ''' Holds borrowed objects keyed by ID text; Release removes them by that key.
    ''' </summary>
    Private Shared Outstanding As New Collection
    Private Shared nextID As Integer = 1
    ''' <summary>
    ''' Every pooled object uses this single connection. The pool recycles command objects, not
    ''' connections.
    ''' </summary>
    Private Shared DBConn1 As System.Data.IDbConnection = Nothing
    ''' <summary>
    ''' Taken in MakeNew and Release, where it guards Pool, Outstanding and nextID while an object
    ''' is handed out or returned.
    ''' </summary>
    Private Shared mutex As New System.Threading.Mutex()

    ''' <summary>
    ''' Opens the shared connection once; later calls return at once. The path matches PATH_DATABASE
    ''' plus quameno2026.mdb.
    ''' </summary>
    Private Sub OpenDatabase()

        If DBConn1 Is Nothing Then
            Dim sPath As String = "C:\AMPS\database\quameno\quameno2026.mdb"

            ' If the file is missing this throws before DBConn1 is set, so the next call tries
            ' again.
            If Not File.Exists(sPath) Then
                ' to minimize damage we should throw a delegate here
                ' which the application should handle and deal with
                ' for example, populate the
                ' database with sensible default data.

                ' basically a catastrophe error. The program must create a completely new database.
                Throw New FileNotFoundException("Critical database missing. Run quamenoEdit to create missing data.", sPath)

            End If

            DBConn1 = New OleDb.OleDbConnection
            DBConn1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPath & ";persist security info=False"
            DBConn1.Open()
        End If

    End Sub

    ''' <summary>
    ''' Called only from MakeNew with the mutex held, which keeps nextID unique.
    ''' </summary>
    Private Sub New() ' this call is protected by a mutex
        ' there are no idle connections available, 
        ' so we make a new one.

        OpenDatabase()


        ' Each object gets its own command on the shared connection.
        command = DBConn1.CreateCommand()
        ID = nextID
        nextID += 1
    End Sub

    Public Shared Function MakeNew() As PooledConnection
        ' Sorry for the yucky structured exception handling but that's
        ' just how VB6 rolls.  The whole point is that I need to make
        ' sure that the mutex is relinquished when this function exits.

        ' No whammies please.

        Dim conn As PooledConnection

        mutex.WaitOne()

        Try
            ' If someone has put something into the pool
            If Pool.Count > 0 Then
                ' obtain it
                ' watch out, this is a 1-based collection
                conn = DirectCast(Pool(1), PooledConnection)
                Pool.Remove(1)
            Else
                ' no go, we have to make a new one
                conn = New PooledConnection()
            End If
            ' Reopens the shared connection if it is closed, for example after ReleaseAll.
            If DBConn1.State <> ConnectionState.Open Then
                DBConn1.Close()
                DBConn1.Open()
            End If
            ' Records the borrower's call stack to trace objects that are never released.
            conn.st = New System.Diagnostics.StackTrace
            ' A duplicate key would throw, but IDs come from nextID, so each one is unique.
            Outstanding.Add(conn, conn.ID.ToString)
        Finally
            mutex.ReleaseMutex()

        End Try

        MakeNew = conn

    End Function

    ' the GetReader() and ExecuteUpdate() functions create a limitation: you can only be
    ' executing one at a time on a given connection.

    Private command As Object = Nothing
    Private reader As OleDb.OleDbDataReader = Nothing
    Private ID As Integer

    Public Function GetCommand() As System.Data.IdbCommand
        Return DirectCast(command, System.Data.IdbCommand)
    End Function ' GetCommand

    ''' <summary>
    ''' The caller must call Release to close this reader before the object is reused.
    ''' </summary>
    Public Function GetReader(ByVal Sql As String) As OleDb.OleDbDataReader

        command.CommandText = Sql
        reader = command.ExecuteReader()
        ' not sure you can have one of these without one of these
        Return reader

    End Function

    Public Function GetReader(ByVal Sql As String, ByVal Value As Object, ByVal type As OleDbType) As OleDb.OleDbDataReader

        Dim prm As Object

        command.CommandText = Sql
        ' OLE DB binds parameters by position, so the SQL needs one "?" placeholder and the name
        ' is ignored. Parameters are cleared only in Release, so make one parameterised call per
        ' borrow.
        prm = command.Parameters.Add("@p1", type)
        prm.Value = Value
        reader = command.ExecuteReader()
        ' not sure you can have one of these without one of these
        Return reader

    End Function

    ' This function does the resource claim and release
    ' duty on behalf of the caller. 
    Public Shared Function ExecuteInteger(ByVal sql As String) As Integer

        Dim n As Object

        n = ExecuteScaler(sql)

        If n Is Nothing Then
            Return 0
        Else
            Return CInt(n)
        End If

    End Function


    ' This function does the resource claim and release
    ' duty on behalf of the caller
    Public Shared Function ExecuteScaler(ByVal sql As String) As Object

        Dim result As Object
        Dim conn As PooledConnection = Nothing

        Try
            conn = PooledConnection.MakeNew()
            With CObj(conn.GetCommand)
                .CommandText = sql
                Dim scalar As Object = .ExecuteScalar
                ' No row (Nothing) and SQL NULL (DBNull) are both returned as Nothing.
                If scalar Is Nothing OrElse scalar.GetType.Name.Equals("DBNull") = True Then
                    result = Nothing
                Else
                    result = scalar
                End If
            End With
        Finally
            If conn IsNot Nothing Then
                conn.Release()
            End If
        End Try

        Return result ' Integer

    End Function

    ' This function does the resource claim and release
    ' duty on behalf of the caller. 
    Public Shared Function ExecuteInteger(ByVal sql As String, ByVal Value As Object, ByVal type As OleDbType) As Integer

        Dim n As Object

        n = ExecuteScaler(sql, Value, type)

        If n Is Nothing Then
            Return 0
        Else
            Return CInt(n)
        End If

    End Function


    ' This function does the resource claim and release
    ' duty on behalf of the caller
    Public Shared Function ExecuteScaler(ByVal sql As String, ByVal Value As Object, ByVal type As OleDbType) As Object

        Dim result As Object
        Dim conn As PooledConnection = Nothing

        Try
            conn = PooledConnection.MakeNew()

            With CObj(conn.GetCommand)
                .CommandText = sql
                Dim prm = .Parameters.Add("@p1", type)
                prm.Value = Value
                Dim scalar As Object = .ExecuteScalar
                If scalar Is Nothing OrElse scalar.GetType.Name.Equals("DBNull") = True Then
                    result = Nothing
                Else
                    result = scalar
                End If
            End With
        Finally
            If conn IsNot Nothing Then
                conn.Release()
            End If
        End Try

        Return result ' Integer

    End Function


    Public Shared Function ExecuteUpdate(ByVal sql As String) As Integer
        ' This function does the resource claim and release
        ' duty on behalf of the caller
        Dim nRows As Integer
        Dim conn As PooledConnection = Nothing

        Try

            conn = MakeNew()

            With CObj(conn.GetCommand)
                .CommandText = sql
                nRows = .ExecuteNonQuery
            End With
        Finally
            If conn IsNot Nothing Then
                conn.Release()
            End If
        End Try

        Return nRows
    End Function ' ExecuteUpdate

    Public Shared Function ExecuteUpdate(ByVal sql As String, ByVal Value As Object, ByVal type As OleDbType) As Integer
        ' This function does the resource claim and release
        ' duty on behalf of the caller
        Dim nRows As Integer
        Dim conn As PooledConnection = Nothing

        Try

            conn = MakeNew()

            With CObj(conn.GetCommand)
                .CommandText = sql
                Dim prm = .Parameters.Add("@p1", type)
                prm.Value = Value
                nRows = .ExecuteNonQuery
            End With
        Finally
            If conn IsNot Nothing Then
                conn.Release()
            End If
        End Try

        Return nRows


    End Function

    Public Function GetAdapter(ByVal SQL As String) As OleDb.OleDbDataAdapter

        Dim result As OleDb.OleDbDataAdapter

        ' Uses the shared connection directly, not this object's command.
        result = New OleDb.OleDbDataAdapter(SQL, DirectCast(DBConn1, OleDb.OleDbConnection))

        Return result

    End Function

    ''' <summary>
    ''' Releases every borrowed object and closes the shared connection, and the next MakeNew
    ''' reopens it. Errors are shown rather than thrown.
    ''' </summary>
    Public Shared Sub ReleaseAll()
        Dim x As PooledConnection

        Try
            For Each x In Outstanding
                x.Release()
            Next x
            For Each x In Pool
            Next x

            DBConn1.Close()

            ' ** close all the outstanding connections here
            ' if you don't then you get a messy database.
        Catch ex As Exception
            frmFancyMsgBox.ShowMsg("Database close error: " & ex.Message, MsgBoxStyle.OkOnly, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Call exactly once per MakeNew. A second call finds no key in Outstanding and throws.
    ''' </summary>
    Public Sub Release()
        ' return myself to the pool
        mutex.WaitOne()
        Try
            Outstanding.Remove(ID.ToString)
            ' Closing the reader and clearing the parameters and text leaves the command ready for the
            ' next borrower.
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            command.Parameters.Clear() ' should also release them, but I don't think so...
            command.CommandText = ""

            Pool.Add(Me)
        Finally
            mutex.ReleaseMutex()
        End Try
    End Sub

    ' place for keeping state so that we know what and where this object was
    Dim st As System.Diagnostics.StackTrace = Nothing

End Class
End Namespace
