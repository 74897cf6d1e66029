Imports System.IO

''' <summary>
''' The image rules that the editor exports to Rules.xml
''' (&lt;QUAMENO&gt;&lt;Rule File=".."&gt;...&lt;/Rule&gt;...&lt;/QUAMENO&gt;). They are chosen for a song,
''' and dropped, as the video rules are. Each rule gets a document of its own, as a rule read
''' from the database does.
''' </summary>
Public Class Rules
    Inherits VideoRules

    ''' <summary>
    ''' Set by the show: tells whether a file's share answers now, and hears of a share that
    ''' was slow to answer.
    ''' </summary>
    Public Shared PathReachable As Func(Of String, Boolean)
    Public Shared PathSlow As Action(Of String)

    Public Sub New(ByVal RulesPath As String)
        MyBase.New(False)
        If Not File.Exists(RulesPath) Then Throw New Exception("NORULES")
        Dim doc As New XmlDocument
        doc.Load(RulesPath)
        For Each e As XmlElement In doc.SelectNodes("/QUAMENO/Rule")
            _vVal.Add(New Rule(e.OuterXml))
        Next
    End Sub
End Class
