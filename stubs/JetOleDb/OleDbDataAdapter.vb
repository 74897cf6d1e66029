' Stand-in for System.Data.OleDb.OleDbDataAdapter (Microsoft Jet OLE DB 4.0): fills a DataTable
' from its select command through Mono.Data.Sqlite's data adapter.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

#If JET_OLEDB_PUBLIC Then
    Public Class OleDbDataAdapter
#Else
    Friend Class OleDbDataAdapter
#End If

        Private _cmd As OleDbCommand
        Private _conn As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(selectCommandText As String, selectConnectionString As String)
            Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            _conn = selectConnection
            _cmd = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>
        ''' A closed connection is opened for the fill and closed again after it.
        ''' </summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Dim bOpened As Boolean = _conn.State <> ConnectionState.Open
            If bOpened Then _conn.Open()
            Try
                Using cmd As SqliteCommand = _cmd.NewSqliteCommand(), a As New SqliteDataAdapter(cmd)
                    Return a.Fill(dataTable)
                End Using
            Finally
                If bOpened Then _conn.Close()
            End Try
        End Function

        ' Nothing is held: Fill closes the connection that it opened.
        Public Sub Dispose()
        End Sub

    End Class

End Namespace
