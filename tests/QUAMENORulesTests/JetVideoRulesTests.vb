Imports System.IO
Imports QUAMENORules
Imports Xunit

''' <summary>
''' Runs through the Jet OLE DB stand-in as it is compiled into QUAMENORules. Its types are Friend
''' there, so the test reaches them by late binding, as the editor does with its commands.
''' </summary>
Public Class JetVideoRulesTests
    Private Shared ReadOnly RulesLib As Reflection.Assembly = GetType(VideoRules).Assembly

    ' An empty file is an empty SQLite database.
    Private Shared Function Connect(ByVal sPath As String) As Object
        File.WriteAllBytes(sPath, New Byte() {})
        Dim c As Object = Activator.CreateInstance(RulesLib.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPath)
        c.Open()
        Return c
    End Function

    ' typeValue: OleDbType name, value, ... added in order as @p1, @p2 ...
    Private Shared Function Run(ByVal c As Object, ByVal sql As String, ByVal ParamArray typeValue() As Object) As Object
        Dim cmd As Object = c.CreateCommand()
        cmd.CommandText = sql
        For i As Integer = 0 To typeValue.Length - 1 Step 2
            cmd.Parameters.Add("@p" & (i \ 2 + 1), [Enum].Parse(RulesLib.GetType("System.Data.OleDb.OleDbType"), typeValue(i))).Value = typeValue(i + 1)
        Next
        Return cmd.ExecuteScalar()
    End Function

    Private Shared Function Song(ByVal sArtist As String) As XmlElement
        Dim doc As New XmlDocument
        doc.LoadXml("<Song><Field Name=""Artist"">" & sArtist & "</Field></Song>")
        Return doc.DocumentElement
    End Function

    <Fact>
    Public Sub VideoRulesLoadVideoRowsFromDatabase()
        Dim c As Object = Connect(QuamenoDatabase.DatabasePath)
        Try
            Run(c, "CREATE TABLE quamenoMedia ([ID] COUNTER IDENTITY(1,1) PRIMARY KEY, [rule] LONGTEXT, " &
                   "[video_length] DECIMAL(18,0), [video_start] CHAR, [video_duration] CHAR)")
            Dim sInsert As String = "insert into quamenoMedia (rule, video_length, video_start, video_duration) Values (@p1,@p2,@p3,@p4)"
            For Each row As Object() In {
                    New Object() {"<Rule File=""a.mp4""><Field><Name>Artist</Name><RE>^abba$</RE></Field></Rule>", 60000, "30000", "15000"},
                    New Object() {"<Rule File=""b.mp4""><Field><Name>Artist</Name><RE>^queen$</RE></Field></Rule>", 9000, Nothing, "5000"},
                    New Object() {"<Rule File=""c.jpg""><Field><Name>Artist</Name><RE>^abba$</RE></Field></Rule>", 0, Nothing, Nothing},
                    New Object() {"<Rule File=""d.mp4""", 9000, "1", "2"}}
                Run(c, sInsert, "LongVarWChar", row(0), "BigInt", row(1), "VarChar", row(2), "VarChar", row(3))
            Next
            c.Close()

            Dim vr As New VideoRules()
            Assert.Equal(1, vr.SkippedRows)
            Assert.Equal({"a.mp4:30000-45000", "b.mp4:0-5000"},
                         Enumerable.Range(0, 2).Select(Function(i) vr.GetAllRules()(i).File & ":" & vr.GetAllRules()(i).PlayAt & "-" & vr.GetAllRules()(i).PlayEnd).ToArray)
            Dim fit As RuleList = vr.GetRules(Song("ABBA"))
            Assert.Equal(1, fit.Count)
            Assert.Equal("a.mp4", fit(0).File)
        Finally
            c.Close()
            File.Delete(QuamenoDatabase.DatabasePath)
        End Try
    End Sub

    <Fact>
    Public Sub JetFormsOfTheEditorWork()
        Dim sPath As String = Path.GetTempFileName()
        Dim c As Object = Connect(sPath)
        Try
            ' DBStuff's VideoList table, its insert (nine values for eight placeholders) and @@IDENTITY.
            Assert.Null(Run(c, "CREATE TABLE VideoList ([id] COUNTER IDENTITY(1,1) PRIMARY KEY, " &
                                "[Valid] SMALLINT, [fullpath] LONGTEXT, [FileCreated] DATETIME, " &
                                "[FileModified] DATETIME, [FileSize] DECIMAL(18,0), " &
                                "[video_length] DECIMAL(18,0), [video_resolution] CHAR , " &
                                "[clip_start] CHAR , [clip_end] CHAR )"))
            For Each sFile As String In {"/v/a.mp4", "/v/b.mp4"}
                Assert.Null(Run(c, "insert into VideoList (Fullpath, FileCreated, FileModified, FileSize, video_length, video_Resolution, clip_start, clip_end, Valid ) Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,0)",
                                "LongVarWChar", sFile, "Date", #1/2/2020#, "Date", #1/3/2020#, "Decimal", 1234, "Decimal", 5000,
                                "VarChar", "640x480", "VarChar", "0", "VarChar", "5000", "Integer", 0))
            Next
            Assert.Equal(2, CInt(Run(c, "select @@IDENTITY")))
            ' Bound by position, not by name, as AddRowAccess relies on.
            Run(c, "update VideoList set clip_start=@p2 where fullpath=@p1", "VarChar", "9", "LongVarWChar", "/v/b.mp4")
            Assert.Equal("9", Run(c, "select clip_start from VideoList where ID=2"))

            ' WidenFileSizeColumn's probe and ALTER COLUMN; the rows stay.
            Dim cmd As Object = c.CreateCommand()
            cmd.CommandText = "SELECT FileSize FROM VideoList WHERE 1=0"
            Dim types As New List(Of Type)
            For Each sAlter As String In {"", "ALTER TABLE VideoList ALTER COLUMN FileSize DOUBLE"}
                If sAlter <> "" Then Run(c, sAlter)
                Dim rd As Object = cmd.ExecuteReader()
                types.Add(rd.GetFieldType(0))
                rd.Close()
            Next
            Assert.Equal({GetType(Decimal), GetType(Double)}, types.ToArray)
            Assert.Equal(2, CInt(Run(c, "Select count(ID) FROM VideoList")))

            ' DoPurgeData: the autonumber starts again at 1.
            Run(c, "DELETE From VideoList")
            Run(c, "ALTER TABLE VideoList ALTER COLUMN id COUNTER(1,1)")
            Run(c, "insert into VideoList (Fullpath, Valid) Values (@p1,0)", "LongVarWChar", "/v/c.mp4")
            Assert.Equal(1, CInt(Run(c, "select @@IDENTITY")))

            ' DoQueryVideoListTable takes an error as a missing table.
            Assert.ThrowsAny(Of Exception)(Function() Run(c, "Select count(ID) FROM NoSuchTable"))
        Finally
            c.Close()
            File.Delete(sPath)
        End Try
    End Sub
End Class
