Imports System.IO
Namespace VMMedit
''' <summary>
''' File Details: the properties of one media file. The caller sets myPath and shows the dialog
''' only when ReadFile returns True.
''' </summary>
Public Class frmFI_any

    Public myPath As String = ""

    ''' <summary>
    ''' Fills the list from the file; False (nothing to show) when the file cannot be read.
    ''' </summary>
    Public Function ReadFile() As Boolean
        lvDetails.Items.Clear()
        Try
            Dim fi As New FileInfo(myPath)
            If Not fi.Exists Then Return False
            Me.Text = "File Details - " & fi.Name
            AddDetail("File Name", fi.Name)
            AddDetail("Folder", fi.DirectoryName)
            AddDetail("Size", Format(fi.Length, "#,##0") & " bytes")
            AddDetail("Created", fi.CreationTime.ToString)
            AddDetail("Modified", fi.LastWriteTime.ToString)
            ' Pictures also show their dimensions; other media only the file data.
            Dim oImage As Image = SafeImageLoad(myPath)
            If oImage IsNot Nothing Then
                AddDetail("Dimensions", oImage.Width & " x " & oImage.Height)
                oImage.Dispose()
            End If
            Return True
        Catch ex As Exception
            LogError(ex, "frmFI_any: ReadFile")
            Return False
        End Try
    End Function

    Private Sub AddDetail(ByVal sName As String, ByVal sValue As String)
        lvDetails.Items.Add(New ListViewItem(New String() {sName, sValue}))
    End Sub

End Class
End Namespace
