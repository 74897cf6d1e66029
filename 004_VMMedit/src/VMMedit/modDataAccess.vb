Namespace VMMedit
Module modDataAccess

    ''' <summary>
    ''' Creates the quamenoMedia table in a new database (the copy of blank2010.mdb that
    ''' DoCreateAccess makes). The columns are those the program's SQL reads and writes; VideoList
    ''' is made later by DoCreateVideoList.
    ''' </summary>
    Public Sub DoMakeTables(ByVal sPath As String)
        Using oConn As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPath & ";persist security info=False")
            oConn.Open()
            Using oCmd As New Data.OleDb.OleDbCommand("CREATE TABLE quamenoMedia ([ID] COUNTER IDENTITY(1,1) PRIMARY KEY, [Valid] SMALLINT, " & _
                "[FilePath] LONGTEXT, [FileName] LONGTEXT, [FileExt] CHAR, [Created] DATETIME, [Modified] DATETIME, [FileSize] DOUBLE, " & _
                "[video_length] DECIMAL(18,0), [video_start] DOUBLE, [video_duration] DOUBLE, [rule] LONGTEXT, [filelength] DECIMAL(18,0), " & _
                "[tag_Type] CHAR, [tag_Stamp] DATETIME, [tag_Artist] CHAR, [tag_Title] CHAR, [tag_Album] CHAR, [tag_Year] CHAR, " & _
                "[tag_Genre] CHAR, [tag_Track] CHAR, [tag_Comment] CHAR, [tag_BPM] CHAR, [bitrate] CHAR, [channels] CHAR, " & _
                "[tag_encoder] CHAR, [fileformat] CHAR)", oConn)
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub ' DoMakeTables

End Module
End Namespace
