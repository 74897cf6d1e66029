Imports System.IO

''' <summary>
''' The image rules that the editor exports to Rules.xml
''' (&lt;QUAMENO&gt;&lt;Rule File=".."&gt;...&lt;/Rule&gt;...&lt;/QUAMENO&gt;), and the choice of
''' those that fit a song. Each rule gets a document of its own, as a rule read from the
''' database does.
''' </summary>
Public Class Rules
    ''' <summary>
    ''' Set by the show: tells whether a file's share answers now, and hears of a share that
    ''' was slow to answer.
    ''' </summary>
    Public Shared PathReachable As Func(Of String, Boolean)
    Public Shared PathSlow As Action(Of String)

    Private ReadOnly _vVal As New List(Of Rule)
    Private ReadOnly _dropped As New DroppedFiles

    Public Sub New(ByVal RulesPath As String)
        If Not File.Exists(RulesPath) Then Throw New Exception("NORULES")
        Dim doc As New XmlDocument
        doc.Load(RulesPath)
        For Each e As XmlElement In doc.SelectNodes("/QUAMENO/Rule")
            _vVal.Add(New Rule(e.OuterXml))
        Next
    End Sub

    Public Sub DropFile(ByVal path As String)
        _dropped.Add(path)
    End Sub

    Public Function GetRules(ByVal Song As XmlElement) As RuleList
        Dim _return As New RuleList
        For Each r As Rule In _vVal
            Try
                If r.AppliesTo(Song) AndAlso Not _dropped.Contains(r.File) Then _return.Add(r)
            Catch ex As Exception
            End Try
        Next
        Return _return
    End Function

    Public Function GetAllRules() As RuleList
        Dim _return As New RuleList
        For Each r As Rule In _vVal
            _return.Add(r)
        Next
        Return _return
    End Function
End Class
