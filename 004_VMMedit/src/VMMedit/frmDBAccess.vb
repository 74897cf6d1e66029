Imports System.IO
Namespace VMMedit
''' <summary>
''' Database Location: shows where the media library database is kept and how many items it
''' holds. The path is fixed (PATH_DATABASE), so nothing is read back from this dialog.
''' </summary>
Public Class frmDBAccess

    Private Sub frmDBAccess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sPath As String = PATH_DATABASE & "quameno2026.mdb"
        txtPath.Text = sPath
        If File.Exists(sPath) Then
            Try
                lblInfo.Text = "Access database, " & PooledConnection.ExecuteInteger("select count(*) from quamenoMedia") & " media items."
            Catch ex As Exception
                LogError(ex, "frmDBAccess: count")
                lblInfo.Text = "Access database: " & ex.Message
            End Try
        Else
            lblInfo.Text = "The database file is missing."
        End If
    End Sub

End Class
End Namespace
