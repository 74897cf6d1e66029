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
            ' Enum.Parse turns the type name string into the Friend OleDbType value; the @p names
            ' are only labels, since parameters bind by position.
            cmd.Parameters.Add("@p" & (i \ 2 + 1), [Enum].Parse(RulesLib.GetType("System.Data.OleDb.OleDbType"), typeValue(i))).Value = typeValue(i + 1)
        Next
        ' ExecuteScalar serves for every statement here; for CREATE and INSERT it gives Nothing.
        Return cmd.ExecuteScalar()
    End Function

    Private Shared Function Song(ByVal sArtist As String) As XmlElement
        Dim doc As New XmlDocument
        doc.LoadXml("<Song><Field Name=""Artist"">" & sArtist & "</Field></Song>")
        Return doc.DocumentElement
    End Function

    <Fact>
    Public Sub VideoRulesLoadVideoRowsFromDatabase()
        ' VideoRules is built without a path at 701, so the table is written at
        ' QuamenoDatabase.DatabasePath, which the Finally block deletes.
        Dim c As Object = Connect(QuamenoDatabase.DatabasePath)
        Try
            ' Unlike DoMakeTables, video_start and video_duration are CHAR here, and the rows pass
            ' them as strings or Nothing.
            Run(c, "CREATE TABLE quamenoMedia ([ID] COUNTER IDENTITY(1,1) PRIMARY KEY, [rule] LONGTEXT, " &
                   "[video_length] DECIMAL(18,0), [video_start] CHAR, [video_duration] CHAR)")
            Dim sInsert As String = "insert into quamenoMedia (rule, video_length, video_start, video_duration) Values (@p1,@p2,@p3,@p4)"
            ' The fourth rule is cut-off XML, and only one row is expected to be skipped; the
            ' c.jpg row, whose Artist pattern also fits ABBA, must stay out of the match at 705.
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
            ' Worked values: a.mp4 starts at 30000 and lasts 15000, ending at 45000; b.mp4 has no
            ' start, taken as 0, so it ends at 5000.
            Assert.Equal({"a.mp4:30000-45000", "b.mp4:0-5000"},
                         Enumerable.Range(0, 2).Select(Function(i) vr.GetAllRules()(i).File & ":" & vr.GetAllRules()(i).PlayAt & "-" & vr.GetAllRules()(i).PlayEnd).ToArray)
            ' The ^abba$ pattern must fit "ABBA" here, so the test expects matching without regard
            ' to case.
            Dim fit As RuleList = vr.GetRules(Song("ABBA"))
            Assert.Equal(1, fit.Count)
            Assert.Equal("a.mp4", fit(0).File)
        Finally
            c.Close()
            File.Delete(QuamenoDatabase.DatabasePath)
        End Try
    End Sub
End Class
