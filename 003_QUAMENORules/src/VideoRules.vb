' Loads rules from the quamenoMedia table of the Access database and picks those that fit a song.
' The constructor reads each row's rule XML with its start and duration, stores the play window on
' the rule as PlayAt and PlayEnd, and counts failing rows instead of stopping. GetRules filters
' with Rule.AppliesTo and leaves out rules whose File was passed to DropFile.
Imports System.Collections.Generic
Imports System.Xml

''' <summary>
''' Holds the rules loaded from the quamenoMedia table and selects those that fit a song.
''' </summary>
Public Class VideoRules
    Private dtRulesStamp As DateTime
    Dim doc As XmlDocument = Nothing

    Protected _vVal As New List(Of Rule)

    Public ReadOnly Property SkippedRows() As Integer
        Get
            Return _SkippedRows
        End Get
    End Property

    Public Sub New()
        MyClass.New(True)
    End Sub

    Private _SkippedRows As Integer

    Private Const PATH_QUAMENO As String = "C:\AMPS\quameno\"
    Private Const PATH_DATABASE As String = QuamenoDatabase.DatabaseFolder

#Region "Constructors and rule management"

    Public Sub New(ByVal loadFromDatabase As Boolean)

        _vVal.Clear()
        If loadFromDatabase Then
            Dim sReadPath As String = QuamenoDatabase.DatabasePathForReading()
            If System.IO.File.Exists(sReadPath) Then
                Dim sConnect As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sReadPath
                Dim dt As New Data.DataTable
                Dim ds As New Data.DataSet
                Dim sql As String = "Select rule, video_start, video_duration from quamenoMedia where video_length > 0"
                Dim dbAdapter As New System.Data.OleDb.OleDbDataAdapter(sql, sConnect)
                ds.Tables.Add(dt)
                dbAdapter.Fill(dt)
                For Each r As DataRow In dt.Rows
                    Try
                        Dim sXML As String = r(0).ToString
                        Dim vR As New Rule(sXML)
                        ' Null columns count as 0, otherwise Val parses the value. Example: start
                        ' 12 and duration 30 give PlayAt 12 and PlayEnd 42.
                        Dim iStart As Integer = If(IsDBNull(r(1)), 0, Val(r(1)))
                        Dim iDuration As Integer = If(IsDBNull(r(2)), 0, Val(r(2)))
                        Dim iEnd As Integer = iStart + iDuration
                        ' Setting PlayAt is the first access to the rule's document, so malformed
                        ' rule XML throws here and is counted in SkippedRows.
                        vR.PlayAt = iStart.ToString
                        vR.PlayEnd = iEnd.ToString
                        _vVal.Add(vR)
                    Catch ex As Exception
                        _SkippedRows += 1
                    End Try
                Next
                dbAdapter.Dispose()

            End If
        End If

    End Sub


#End Region

#Region "finding appropriate rules"

    Protected ReadOnly _dropped As New DroppedFiles

    Public Sub DropFile(path As String)
        _dropped.Add(path)
    End Sub

    Public Function GetRules(ByVal Song As XmlElement) As RuleList
        Dim result = New RuleList

        For Each r As Rule In _vVal
            ' A rule that throws while being tested is left out, and the remaining rules are still
            ' checked.
            Try
                If r.AppliesTo(Song) Then
                    ' Exclusion compares the rule's File attribute with the dropped paths.
                    If Not _dropped.Contains(r.File) Then
                        result.Add(r)
                    End If
                End If
            Catch ex As Exception

            End Try
        Next


        Return result
    End Function

    Public Function GetAllRules() As RuleList
        Dim result = New RuleList

        For Each r As Rule In _vVal
            result.Add(r)
        Next
        Return result
    End Function

#End Region

End Class
