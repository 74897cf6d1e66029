Namespace VMMedit
''' <summary>
''' View › Select Visible Columns: the same columns as the grid header menu. FileName always
''' stays visible; OK applies the ticks to the library grid.
''' </summary>
Public Class frmColumns

    Private ReadOnly sKeys() As String = {"FilePath", "FileName", "FileExt", "Created", "Modified", "FileSize", "video_length", "video_start", "video_duration"}

    Private Sub frmColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clbColumns.Items.Clear()
        For Each sKey As String In sKeys
            With frmMain.iGridLibrary.Cols(sKey)
                clbColumns.Items.Add(.Text, .Visible)
            End With
        Next
    End Sub

    Private Sub clbColumns_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles clbColumns.ItemCheck
        ' FileName cannot be hidden, as in the header menu.
        If sKeys(e.Index) = "FileName" Then e.NewValue = CheckState.Checked
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        For i As Integer = 0 To sKeys.Length - 1
            frmMain.iGridLibrary.Cols(sKeys(i)).Visible = clbColumns.GetItemChecked(i)
        Next
        Close()
    End Sub

End Class
End Namespace
