Namespace VMMedit
''' <summary>
''' Shown on its own thread while frmMain fills the library grid. It polls bLoadingDone and
''' closes itself once the load is done.
''' </summary>
Public Class frmLoading

    Public iRowsToRead As Integer

    Private Sub frmLoading_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblInfo.Text = "Loading " & iRowsToRead & " media items..."
        tmrDone.Start()
    End Sub

    Private Sub tmrDone_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDone.Tick
        If bLoadingDone Then
            tmrDone.Stop()
            Close()
        End If
    End Sub

End Class
End Namespace
