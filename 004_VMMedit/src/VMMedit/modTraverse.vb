' Recursively counts the files and folders under a path into the public counters f_count and
' d_count. Callers reset the counters and set First to True before the top call; First makes the
' starting folder count once, and later calls skip it. Each listing failure is logged and drops
' that folder's branch.
Imports System.IO

Namespace VMMedit
Module modTraverse

    Public First As Boolean
    Public f_count As Integer
    Public d_count As Integer

    Public Sub Traverse(ByVal path As String)

        ' Case-sensitive match on everything after the first character. "D:\$RECYCLE.BIN" is
        ' skipped, but "D:\$RECYCLE.BIN\" and "D:\x\RECYCLER" are not.
        If path.Substring(1).Equals(":\RECYCLER") Or path.Substring(1).Equals(":\System Volume Information") Or path.Substring(1).Equals(":\$RECYCLE.BIN") Then
            Exit Sub
        End If
        'process path
        If Not path.EndsWith("\") Then
            path += "\"
        End If
        'process files and recurse into subdirectories
        Dim dir As DirectoryInfo
        Dim Files() As IO.FileInfo
        Dim sExt As String
        Try
            dir = New DirectoryInfo(path)
        Catch ex As Exception
            LogError(ex, "clsTraverseAll: DirectoryInfo")
            Exit Sub
        End Try
        Try
            If First Then
                First = False
                d_count = d_count + 1
            End If
            Try
                Files = dir.GetFiles
            Catch ex As Exception
                LogError(ex, "clsTraverseAll: GetFiles")
                Exit Sub
            End Try
            For Each file As IO.FileInfo In Files
                sExt = "001"
                f_count = f_count + 1
            Next

            Try
                ' This listing only tests for failure, so a failure is logged under its own label;
                ' the list is read again below.
                Dim dirs As DirectoryInfo() = dir.GetDirectories
            Catch ex As Exception
                LogError(ex, "clsTraverseAll: GetDirectories")
                Exit Sub
            End Try


            Dim subDirs As DirectoryInfo() = dir.GetDirectories
            For Each sd As DirectoryInfo In subDirs
                d_count = d_count + 1
                Traverse(sd.FullName)
            Next
        Catch ex As Exception
            LogError(ex, "clsTraverseAll: Traverse Loop")
        End Try

    End Sub

End Module
End Namespace
