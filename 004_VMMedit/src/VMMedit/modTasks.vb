Imports System
Imports System.IO
Imports TenTec.Windows.iGridLib
Namespace VMMedit
Module modTasks
    Public Enum ScanResult
        OK
        Skipped
        Broken
    End Enum


    ''' <summary>
    ''' In the Valid column, 0 means found and 1 means missing. The database is written only when
    ''' that state changes; the grid cell is not updated here.
    ''' </summary>
    Public Function TaskValidateRow(ByVal row As iGRow) As ScanResult

        Dim oFile As New clsFile
        oFile.Path = row.Cells("FilePath").Text
        oFile.Name = row.Cells("FileName").Text
        Dim fInfo As System.IO.FileInfo = New FileInfo(oFile.FullPath)

        oFile.Found = fInfo.Exists()

        ' Check if the media is reachable at all (drive mounted / UNC share
        ' online). If not, there's no point recording the file as missing -
        ' leave its validation status untouched and let the scan move on.
        ' This keeps removable drives from permanently blanking files when
        ' scanned while they're offline.
        If Not oFile.Found AndAlso Not DriveAvailable(oFile.FullPath) Then
            Return ScanResult.Skipped
        End If

        ' Val treats blank or non-numeric Valid text as 0, so such rows are not written when
        ' found. When missing, only text exactly "0" is changed to 1.
        If oFile.Found Then
            ' file is ok, do we need to update the database? (only if the existing data indicates there is something wrong)
            If Val(row.Cells("Valid").Text) > 0 Then DBStuff.dbSaveFileValid(CInt(row.Cells("ID").Text), 0)
        Else
            ' file is gone
            If row.Cells("Valid").Text = "0" Then
                ' need to save and change.
                DBStuff.dbSaveFileValid(CInt(row.Cells("ID").Text), 1)
            End If
        End If

        ' return the new file status
        If oFile.Found Then
            Return ScanResult.OK
        Else
            Return ScanResult.Broken
        End If

    End Function ' TaskValidateRow

    ''' <summary>
    ''' GetPathRoot gives e.g. "D:\" or "\\server\share". A relative path gives an empty root and
    ''' bad path characters throw; both return False.
    ''' </summary>
    Private Function DriveAvailable(ByVal sFullPath As String) As Boolean
        ' Pre-checks mounted drive / accessible UNC share. If this returns
        ' False, the drive holding the file is offline and validation should
        ' skip the file rather than marking it broken.
        Try
            Dim sRoot As String = Path.GetPathRoot(sFullPath)
            Return Not String.IsNullOrEmpty(sRoot) AndAlso Directory.Exists(sRoot)
        Catch ex As Exception
            Return False
        End Try
    End Function ' DriveAvailable

    Public Sub FixGridFont(ByVal myGrid As iGrid)

        myGrid.SuspendLayout()

        Try
            myGrid.DefaultRow.Height = myGrid.GetPreferredRowHeight(True, True)
            myGrid.DefaultAutoGroupRow.Height = myGrid.DefaultRow.Height
            For Each row In myGrid.Rows
                row.Height = myGrid.DefaultRow.Height
            Next
        Finally
            myGrid.ResumeLayout()
            ' Runs in Finally after layout resumes, so columns are fitted even if row sizing
            ' throws.
            myGrid.Cols.AutoWidth()
        End Try

        FixGridAlpha(myGrid)
    End Sub

    Public Sub FixGridAlpha(ByVal myGrid As iGrid)
        ' GetScrollAlpha is 0 to 100; for example, 30 gives an opacity of 0.7.
        myGrid.ScrollBarSettings.Opacity = (100 - GetScrollAlpha()) / 100
    End Sub

    Public Function GetScrollAlpha() As Integer


        Dim sAlpha As String = fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\ABCS\AMPS4\Options", "ScrollAlpha", "0")
        ' Val reads the leading number and gives 0 for text such as "solmeren".
        Dim iAlpha As Integer = CInt(Val(sAlpha))

        ' Out-of-range values reset to 0, fully opaque, rather than clamping, so 150 gives 0.
        If iAlpha > 100 Then iAlpha = 0
        If iAlpha < 0 Then iAlpha = 0

        Return iAlpha
    End Function

    Public Function BuildFullPath(ByVal sPath As String, ByVal sFile As String) As String
        ' For example, "D:\Video" and "a.avi" give "D:\Video\a.avi" on Windows, and a trailing
        ' directory separator is not doubled.
        If Not sPath.EndsWith(IO.Path.DirectorySeparatorChar) Then
            sPath &= IO.Path.DirectorySeparatorChar
        End If
        Return sPath & sFile
    End Function

    Public Sub SaveOption(ByVal sOption As String, bValue As Boolean)

        ' Stored as "1" or "0". fnSaveRegKey puts both option sets in the same "Options" section.
        If bValue Then
            fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\ABCS\AMPS4\Options", sOption, "1")
        Else
            fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\ABCS\AMPS4\Options", sOption, "0")
        End If
    End Sub

    Public Sub SaveOptionQUAMENO(ByVal sOption As String, bValue As Boolean)
        If bValue Then
            fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\ABCS\AMPSvmm\Options", sOption, "1")
        Else
            fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\ABCS\AMPSvmm\Options", sOption, "0")
        End If
    End Sub


    Public Sub CheckMakePath(ByVal sPath As String)
        If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
            ' dir not found - need to create it
            MkDir(sPath) ' create the path
        End If
    End Sub ' CheckMakePath


    Public Function SafeImageLoad(ByVal sPath As String) As Image
        Dim oImage As Image = Nothing
        If File.Exists(sPath) = True Then
            Try
                ' The image is copied into a new Bitmap so the stream can close, because an Image
                ' from FromStream needs its stream open for its lifetime. Returns Nothing if the
                ' file is missing or cannot be decoded.
                Using fs As New FileStream(sPath, FileMode.Open, FileAccess.Read)
                    Using srcImage As Image = Image.FromStream(fs)
                        oImage = New Bitmap(srcImage)
                    End Using
                End Using
            Catch ex As Exception
            End Try
        End If
        Return oImage
    End Function ' SafeImage

    Public Function LoadQUAMENOImage(ByVal sPath As String, ByVal width As Integer, ByVal height As Integer) As Image
        ' width and height are not used.
        Return SafeImageLoad(sPath) ' resize removed to save some time.
    End Function ' LoadQUAMENOImage


End Module
End Namespace
