Imports System.IO
Imports QUAMENORules
Imports Xunit

Public Class RulesTests
    ''' <summary>
    ''' Arguments alternate field name and value; each pair becomes one Field element with a Name
    ''' attribute, and an odd count would index past the end.
    ''' </summary>
    Private Shared Function Song(ByVal ParamArray nameValue() As String) As XmlElement
        Dim doc As New XmlDocument
        Dim e As XmlElement = doc.CreateElement("Song")
        doc.AppendChild(e)
        For i As Integer = 0 To nameValue.Length - 1 Step 2
            Dim f As XmlElement = doc.CreateElement("Field")
            f.SetAttribute("Name", nameValue(i))
            f.InnerText = nameValue(i + 1)
            e.AppendChild(f)
        Next
        Return e
    End Function

    Private Shared Function NewRule(ByVal sFile As String, ByVal sField As String, ByVal sValue As String, ByVal cmp As ValueCompareType) As Rule
        Dim r As New Rule()
        r.File = sFile
        ' Value.doc is shared, so it is pointed at this rule's document before each New Value, as
        ' again at 745.
        Value.doc = r.doc
        r.Add(sField, New Value(sValue, cmp))
        ' CalcRegularExpression runs after each Add; the test at 835 reads the Field/RE node it
        ' leaves in RuleNode.
        r.CalcRegularExpression()
        Return r
    End Function

    <Fact>
    Public Sub RuleBuiltFromValuesMatchesOnlyItsSong()
        Dim r As Rule = NewRule("a.jpg", "Artist", "Abba", ValueCompareType.CaseIgnoreMatch)
        Value.doc = r.doc
        r.Add("Title", New Value("live", ValueCompareType.CaseIgnoreContains))
        r.CalcRegularExpression()
        Assert.True(r.AppliesTo(Song("Artist", "ABBA", "Title", "Waterloo (Live)")))
        ' "Abba Band" only contains Abba, and CaseIgnoreMatch needs the whole value to match.
        Assert.False(r.AppliesTo(Song("Artist", "Abba Band", "Title", "Live")))
        ' The Title field is missing, so a rule with two fields fails when either one is absent.
        Assert.False(r.AppliesTo(Song("Artist", "Abba")))
    End Sub

    <Fact>
    Public Sub RuleXmlRoundTripKeepsValuesAndCompare()
        Dim r As Rule = NewRule("b.jpg", "Artist", "Queen", ValueCompareType.CaseIgnoreContains)
        ' The rule is rebuilt from its own XML; file, value and compare type must all survive the
        ' round trip.
        Dim back As New Rule(r.toXML())
        Dim vals As List(Of Value) = back.FieldValues("Artist")
        Assert.Equal("b.jpg", back.File)
        Assert.Single(vals)
        Assert.Equal("Queen", vals(0).a)
        Assert.Equal(ValueCompareType.CaseIgnoreContains, vals(0).Compare)
        Assert.Equal("[Artist] contains ""Queen""", back.toEnglish())
        Assert.True(back.AppliesTo(Song("Artist", "Queen and friends")))
    End Sub

    <Fact>
    Public Sub RulesFileGivesTheRulesOfASongAndNoRulesWhenMissing()
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "Rules-" & Guid.NewGuid.ToString("N") & ".xml")
        Dim a As Rule = NewRule("a.jpg", "Artist", "Abba", ValueCompareType.CaseIgnoreMatch)
        Dim b As Rule = NewRule("b.jpg", "Artist", "Queen", ValueCompareType.CaseIgnoreMatch)
        ' The rules file is written as UTF-16 (Encoding.Unicode), unlike the default encoding used
        ' at 806.
        File.WriteAllText(sPath, "<QUAMENO>" & a.toXML() & b.toXML() & "</QUAMENO>", System.Text.Encoding.Unicode)
        Try
            Dim rs As New Rules(sPath)
            Assert.Equal(2, rs.GetAllRules().Count)
            Dim fit As RuleList = rs.GetRules(Song("Artist", "queen"))
            Assert.Equal(1, fit.Count)
            Assert.Equal("b.jpg", fit(0).File)
        Finally
            File.Delete(sPath)
        End Try
        ' xUnit's Throws requires the exact type Exception, so a missing file must raise a plain
        ' Exception, not a subclass.
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() New Rules(sPath))
        Assert.Equal("NORULES", ex.Message)
    End Sub

    <Fact>
    Public Sub NextRuleWalksInOrderAndStartsOver()
        Dim l As New RuleList
        ' An empty list gives Nothing rather than throwing.
        Assert.Null(l.NextRule)
        For Each s As String In {"c.jpg", "a.jpg", "b.jpg"}
            l.Add(NewRule(s, "Artist", "x", ValueCompareType.CaseIgnoreMatch))
        Next
        l.Order = RuleListOrder.SortOrder
        ' Added as c, a, b but walked as a, b, c, and the fourth call starts over at a.
        Assert.Equal({"a.jpg", "b.jpg", "c.jpg", "a.jpg"}, {l.NextRule.File, l.NextRule.File, l.NextRule.File, l.NextRule.File})
        l.Order = RuleListOrder.RandomUnique
        Dim seen As New List(Of String) From {l.NextRule.File, l.NextRule.File, l.NextRule.File}
        ' RandomUnique may give any order, so the three draws are sorted; each file must come up
        ' exactly once.
        Assert.Equal({"a.jpg", "b.jpg", "c.jpg"}, seen.OrderBy(Function(s) s).ToArray)
    End Sub

    <Fact>
    Public Sub RemovedAndDroppedRulesLeaveTheShow()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "drop-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim sPic As String = Path.Combine(sDir, "p.jpg")
        File.WriteAllText(sPic, "x")
        Dim sPath As String = Path.Combine(sDir, "Rules.xml")
        File.WriteAllText(sPath, "<QUAMENO>" & NewRule(sPic, "Artist", "Abba", ValueCompareType.CaseIgnoreMatch).toXML() & "</QUAMENO>")
        Dim rs As New Rules(sPath)
        Dim l As RuleList = rs.GetRules(Song("Artist", "Abba"))
        ' Removing the rule that NextRule has already given keeps the walk on the next one.
        l.Add(NewRule("z.jpg", "Artist", "Abba", ValueCompareType.CaseIgnoreMatch))
        l.Order = RuleListOrder.SortOrder
        Dim first As Rule = l.NextRule
        ' Remove takes the index found by IndexOf.
        l.Remove(l.IndexOf(first))
        Assert.Equal("z.jpg", l.NextRule.File)
        ' A dropped file is left out until it changes.
        rs.DropFile(sPic)
        Assert.Equal(0, rs.GetRules(Song("Artist", "Abba")).Count)
        ' Moving the last-write time a minute ahead makes the dropped file count as changed, so
        ' its rule returns.
        File.SetLastWriteTimeUtc(sPic, DateTime.UtcNow.AddMinutes(1))
        Assert.Equal(1, rs.GetRules(Song("Artist", "Abba")).Count)
        ' While the share is down the file stays out without being looked at.
        rs.DropFile(sPic)
        File.SetLastWriteTimeUtc(sPic, DateTime.UtcNow.AddMinutes(2))
        ' PathReachable is shared, so it is reset to Nothing in Finally before other tests run.
        Rules.PathReachable = Function(s) False
        Try
            Assert.Equal(0, rs.GetRules(Song("Artist", "Abba")).Count)
        Finally
            Rules.PathReachable = Nothing
            Directory.Delete(sDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub BrokenPatternsNeverMatchAndBrokenRuleXmlThrows()
        Dim r As Rule = NewRule("a.jpg", "Artist", "x", ValueCompareType.CaseIgnoreMatch)
        ' "(unclosed" is not a valid pattern; AppliesTo must give False rather than throw.
        r.RuleNode.SelectSingleNode("Field/RE").InnerText = "(unclosed"
        Assert.False(r.AppliesTo(Song("Artist", "(unclosed")))
        Dim bad As New Rule("<Rule><Field")
        ' The constructor accepts the broken XML, and the XmlException is expected only when File
        ' is read.
        Assert.ThrowsAny(Of XmlException)(Function() bad.File)
    End Sub
End Class
