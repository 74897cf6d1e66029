Option Explicit On
Imports System.IO
Namespace VMMedit
Module modCheckSet

    Public Const PATH_QUAMENO As String = "C:\AMPS\quameno\"
    Public Const PATH_XML As String = "C:\AMPS\quameno\xml\"
    Public Const PATH_DATABASE As String = "C:\AMPS\database\quameno\"
    Public Const PATH_LOG As String = "C:\AMPS\LOG\"
    Public Const PATH_VMMPLAY As String = "C:\AMPS\vmmplay\"
    ''' <summary>
    ''' Creates every missing folder level and does nothing if the folder is already there. Run it
    ''' before DoPrepareDatabase, which writes into this folder.
    ''' </summary>
    Public Sub DoCheckSetPaths()
        Directory.CreateDirectory(PATH_DATABASE)
    End Sub ' DoCheckSetPaths

    Public Sub DoPrepareDatabase()
        ' An existing quameno2026.mdb is used as it is; it is never replaced or checked here.
        If Not File.Exists(PATH_DATABASE & "quameno2026.mdb") Then
            ' quameno2026 doesn't exist. If quameno2020 does, migrate it
            ' over; otherwise create a fresh blank database.
            If File.Exists(PATH_DATABASE & "quameno2020.mdb") Then
                DoMigrateDatabase()
            Else
                DoCreateAccess()
            End If
        End If
    End Sub ' DoPrepareDatabase

    Public Sub DoMigrateDatabase()
        ' Copy the earlier database (C:\AMPS\database\quameno\quameno2020.mdb) to
        ' quameno2026.mdb, leaving the old one untouched.
        Dim sOldPath As String = PATH_DATABASE & "quameno2020.mdb"
        Dim sPath As String = PATH_DATABASE & "quameno2026.mdb"
        Dim sTempPath As String = sPath & ".new"

        Try
            ' Write to a temp file first, widen the FileSize column in the
            ' copy if needed, then rename over quameno2026.mdb. If anything goes
            ' wrong, quameno2020.mdb was never touched.
            If File.Exists(sTempPath) Then
                File.Delete(sTempPath)
            End If

            ' The old file is opened read-only and shared for read, write and delete, so the copy
            ' works while other programs hold quameno2020.mdb open.
            Using srcStream As New FileStream(sOldPath, FileMode.Open, FileAccess.Read, FileShare.Read Or FileShare.Write Or FileShare.Delete)
                ' CreateNew throws if the temp file exists, which is why any leftover is deleted
                ' first.
                Using dstStream As New FileStream(sTempPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                    srcStream.CopyTo(dstStream)
                End Using
            End Using

            ' This is done on the copy before the rename, so quameno2026.mdb only ever appears with
            ' the widened column.
            WidenFileSizeColumn(sTempPath)
            ' Throws if quameno2026.mdb already exists, and the Catch then removes the temp file.
            File.Move(sTempPath, sPath)
        Catch ex As Exception
            LogError(ex, "DoMigrateDatabase")
            ' Cleanup errors are swallowed so that the copy failure, kept as InnerException, is
            ' what gets reported.
            Try
                If File.Exists(sTempPath) Then
                    File.Delete(sTempPath)
                End If
            Catch
            End Try
            Throw New ApplicationException("The VMMedit database could not be copied from quameno2020.mdb to quameno2026.mdb:" & vbCrLf & ex.Message, ex)
        End Try

        ' Reached only on success, since every failure throws above.
        frmFancyMsgBox.ShowMsg("The media library was copied to a new database, quameno2026.mdb." & vbCrLf & vbCrLf & "quameno2020.mdb is left unchanged for earlier versions of VMMedit and quamenoShow; changes made from now on go to the new database.", MsgBoxStyle.OkOnly, "Access Database", Nothing)
    End Sub ' DoMigrateDatabase

    Private Sub WidenFileSizeColumn(ByVal sPath As String)
        ' Widen quamenoMedia.FileSize to DOUBLE if it is not one already.
        Using oConn As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OleDb.4.0;data source=" & sPath & ";OLE DB Services=-4")
            oConn.Open()

            Dim bNeedsWidening As Boolean
            ' WHERE 1=0 returns no rows, only the column schema.
            Using oCmd As New Data.OleDb.OleDbCommand("SELECT FileSize FROM quamenoMedia WHERE 1=0", oConn)
                Using oReader As Data.OleDb.OleDbDataReader = oCmd.ExecuteReader()
                    ' Any type other than Double, such as a 32-bit integer, is widened.
                    bNeedsWidening = (oReader.GetFieldType(0) IsNot GetType(Double))
                End Using
            End Using

            If bNeedsWidening Then
                Using oCmd As New Data.OleDb.OleDbCommand("ALTER TABLE quamenoMedia ALTER COLUMN FileSize DOUBLE", oConn)
                    oCmd.ExecuteNonQuery()
                End Using
            End If
        End Using
    End Sub ' WidenFileSizeColumn

    Public Sub DoCreateAccess()
        Dim sPath As String = ""
        Dim bExists As Boolean = False

        ' checking for the default .mdb and creating if not there.
        sPath = PATH_DATABASE & "quameno2026.mdb"

        If File.Exists(sPath) Then
            bExists = True
        Else
            ' Create the database at a temporary path first. Only if everything
            ' succeeds do we rename it into place, so a partially built file is
            ' never named quameno2026.mdb. Any failure is logged and reported.
            Dim sTempPath As String = sPath & ".new"

            Try
                If File.Exists(sTempPath) Then
                    File.Delete(sTempPath)
                End If

                ' blank2010.mdb must sit beside the executable. If it is missing the copy throws
                ' and the Catch cleans up.
                File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "blank2010.mdb"), sTempPath)
                DoMakeTables(sTempPath)

                File.Move(sTempPath, sPath)
            Catch ex As Exception
                LogError(ex, "DoCreateAccess")
                Try
                    If File.Exists(sTempPath) Then
                        File.Delete(sTempPath)
                    End If
                Catch
                End Try
                Throw New ApplicationException("The VMMedit database could not be created:" & vbCrLf & sPath & vbCrLf & ex.Message, ex)
            End Try

            bExists = False
        End If

        If bExists Then
            frmFancyMsgBox.ShowMsg("Connected to existing default database.", MsgBoxStyle.OkOnly, "Access Database", Nothing)
        Else
            frmFancyMsgBox.ShowMsg("Blank database prepared.", MsgBoxStyle.OkOnly, "Access Database", Nothing)
        End If


    End Sub ' DoCreateAccess
    Public Sub DoCreateVideoList()
        ' check the DB for the list table and create if needed
        If Not DBStuff.DoQueryVideoListTable() Then
            DBStuff.DoCreateVideoListTable()
        End If
    End Sub

End Module
End Namespace
