' Wraps one rule stored as XML: a Rule root whose Field children each hold a Name, any number of
' Value elements and an optional RE pattern. The document is built lazily, so a rule made from a
' string is parsed only when RuleNode or doc is first read. Editing goes through GetField and the
' FieldValues indexer, which write Value elements, and CalcRegularExpression turns those values
' into each field's RE. AppliesTo reads only the RE elements and compiles them through a shared
' cache, so values affect matching only after their pattern has been calculated or set.
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Collections.Generic


Public Class Rule

#Region "Constructors and rule management"
    ''' <summary>
    ''' Raw XML is kept until the document is first needed, and toXML returns it unchanged if that
    ''' never happens.
    ''' </summary>
    Dim sXML As String = ""
    Dim _doc As XmlDocument = Nothing
    Dim _RuleNode As XmlElement = Nothing

    ''' <summary>
    ''' Upper bound on each match, so a costly pattern ends in a timeout instead of stalling
    ''' AppliesTo.
    ''' </summary>
    Private Shared ReadOnly RegexLimit As TimeSpan = TimeSpan.FromMilliseconds(250)
    ''' <summary>
    ''' Shared by all rules and keyed by the exact pattern text; a Nothing value records a pattern
    ''' that failed to compile so it is not compiled again.
    ''' </summary>
    Private Shared ReadOnly RegexCache As New Dictionary(Of String, Regex)(StringComparer.Ordinal)

    ''' <summary>
    ''' Reading doc here creates an empty Rule root straight away.
    ''' </summary>
    Public Sub New()
        Dim d = Me.doc
    End Sub


    Public Sub New(ByVal ruleElement As XmlElement)
        _RuleNode = ruleElement
        _doc = _RuleNode.OwnerDocument
    End Sub

    Public Sub New(ByVal ruleXml As String)
        sXML = ruleXml
    End Sub

    ''' <summary>
    ''' Loads the XML into the caller's document, replacing whatever it held, and takes its root as
    ''' the rule node.
    ''' </summary>
    Public Sub New(ByVal ruleXml As String, ByVal document As XmlDocument)
        sXML = ruleXml
        _doc = document
        _doc.LoadXml(sXML)
        _RuleNode = _doc.DocumentElement
    End Sub

    Public ReadOnly Property RuleNode() As XmlElement
        Get
            ' Forces the lazy build so _RuleNode is set before it is returned.
            If _doc Is Nothing Then
                Dim d = Me.doc
            End If
            Return _RuleNode
        End Get
    End Property


    Public ReadOnly Property doc() As XmlDocument
        Get
            ' Built once: with no XML a bare Rule element becomes the root, otherwise the string
            ' is parsed and malformed XML throws here.
            If _doc Is Nothing Then
                _doc = New XmlDocument
                If sXML = "" Then
                    _RuleNode = _doc.CreateElement("Rule")
                    _doc.AppendChild(_RuleNode)
                Else
                    _doc.LoadXml(sXML)
                    _RuleNode = _doc.DocumentElement
                End If
            End If
            Return _doc
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return toEnglish()
    End Function

    Public Function toXML() As String
        If _doc Is Nothing Then
            Return sXML
        Else
            Return _doc.OuterXml
        End If

    End Function
#End Region

#Region "Finding what we need"

    Public Property File() As String
        Get
            Return RuleNode.GetAttribute("File")
        End Get
        Set(ByVal Value As String)
            RuleNode.SetAttribute("File", Value)
        End Set
    End Property
    Public ReadOnly Property PhotoKey() As String
        Get
            Return RuleNode.GetAttribute("PhotoKey").Trim
        End Get
    End Property
    Public ReadOnly Property Attribution() As String
        Get
            Return RuleNode.GetAttribute("Attribution").Trim
        End Get
    End Property
    Public ReadOnly Property Source() As String
        Get
            Return RuleNode.GetAttribute("Source").Trim
        End Get
    End Property

    Public Property PlayAt As String
        Get
            Return RuleNode.GetAttribute("PlayAt")
        End Get
        Set(value As String)
            RuleNode.SetAttribute("PlayAt", value)
        End Set
    End Property
    Public Property PlayEnd As String
        Get
            Return RuleNode.GetAttribute("PlayEnd")
        End Get
        Set(value As String)
            RuleNode.SetAttribute("PlayEnd", value)
        End Set
    End Property

    Public Property Advanced() As Boolean
        Get
            ' Only the exact text True counts, so a missing or differently cased attribute reads
            ' as False.
            Return RuleNode.GetAttribute("Advanced").Equals(Boolean.TrueString)
        End Get
        Set(ByVal Value As Boolean)
            ' Switching the flag on from off rebuilds every field's RE from its current values
            ' first; setting it on again leaves hand-written patterns alone.
            If Value = True And Not RuleNode.GetAttribute("Advanced").Equals(Boolean.TrueString) Then
                CalcRegularExpression()
            End If
            RuleNode.SetAttribute("Advanced", Value.ToString)
        End Set
    End Property

    Public ReadOnly Property Fields() As List(Of String)
        Get
            Dim vRet As New List(Of String)
            ' The path is absolute, so it is evaluated from the document root and finds fields
            ' only when that root is the Rule element.
            For Each fe As XmlElement In RuleNode.SelectNodes("/Rule/Field/Name")
                vRet.Add(fe.InnerText)
            Next
            Return vRet
        End Get
    End Property

    Default Public Property FieldValues(ByVal FieldName As String) As List(Of Value)
        Get
            Dim vRet As New List(Of Value)
            ' A missing field gives an empty list, never Nothing.
            Dim eName As XmlElement = RuleNode.SelectSingleNode("/Rule/Field/Name[.=""" & FieldName & """]")
            If Not eName Is Nothing Then
                Dim eVals As XmlNodeList = eName.ParentNode.SelectNodes("Value")
                For Each VElement As XmlElement In eVals
                    vRet.Add(New Value(VElement))
                Next
            End If
            Return vRet
        End Get
        Set(ByVal Value As List(Of Value))
            ' An empty list deletes the whole Field element, its RE included, instead of leaving
            ' an empty field behind.
            If Value.Count = 0 Then
                Dim eName As XmlElement = RuleNode.SelectSingleNode("/Rule/Field/Name[.=""" & FieldName & """]")
                If Not eName Is Nothing Then
                    eName = eName.ParentNode
                    eName.ParentNode.RemoveChild(eName)
                End If
                Return
            End If

            Dim eParent As XmlElement = GetField(FieldName)
            Dim eVals As XmlNodeList = eParent.SelectNodes("Value")
            ' ToList takes a snapshot so removing children does not disturb the live node list.
            For Each VElement As XmlElement In eVals.Cast(Of XmlElement)().ToList()
                eParent.RemoveChild(VElement)
            Next

            ' AppendChild accepts only nodes owned by this document, so the shared Value.doc is
            ' pointed here before toElement is called.
            QUAMENORules.Value.doc = Me.doc
            ' Any existing RE is left as it was; CalcRegularExpression brings it in line with the
            ' new values.
            For Each v As QUAMENORules.Value In Value
                eParent.AppendChild(v.toElement)
            Next


        End Set

    End Property

    Public Sub CopyConditionsFrom(ByVal source As Rule)
        ' Fields are gathered first because removing nodes while walking the SelectNodes result
        ' would upset the enumeration.
        Dim holdList As New List(Of XmlElement)

        'Clear any existing conditions from here
        For Each f As XmlElement In RuleNode.SelectNodes("Field")
            holdList.Add(f)
        Next
        For Each e As XmlElement In holdList
            RuleNode.RemoveChild(e)
        Next


        For Each e As XmlElement In source.RuleNode.SelectNodes("Field")
            ' A deep ImportNode copies each field with its values and RE into this document,
            ' leaving the source untouched.
            RuleNode.AppendChild(doc.ImportNode(e, True))
        Next
        ' The Advanced flag is copied or removed so this rule reads as Advanced exactly when the
        ' source does.
        If source.RuleNode.HasAttribute("Advanced") Then
            Me.RuleNode.SetAttribute("Advanced", source.RuleNode.GetAttribute("Advanced"))
        Else
            Me.RuleNode.RemoveAttribute("Advanced")
        End If

    End Sub

    ''' <summary>
    ''' Removes only Field elements; attributes such as File, PlayAt and Advanced stay.
    ''' </summary>
    Public Sub Clear()
        For Each fld As XmlElement In RuleNode.SelectNodes("/Rule/Field").Cast(Of XmlElement)().ToList()
            RuleNode.RemoveChild(fld)
        Next
    End Sub

    ''' <summary>
    ''' When no field matches, an empty Field with its Name is created and appended, so callers that
    ''' only read through it can still add a field.
    ''' </summary>
    Private Function GetField(ByVal FieldName As String) As XmlElement
        Dim eName As XmlElement = RuleNode.SelectSingleNode("/Rule/Field/Name[.=""" & FieldName & """]")
        If eName Is Nothing Then
            eName = doc.CreateElement("Field")
            Me.RuleNode.AppendChild(eName)
            Dim eVal = doc.CreateElement("Name")
            eVal.AppendChild(doc.CreateTextNode(FieldName))
            eName.AppendChild(eVal)
        Else
            eName = eName.ParentNode
        End If
        Return eName
    End Function

    Public Sub Add(ByVal FieldName As String, ByVal Val As Value)
        QUAMENORules.Value.doc = Me.doc
        GetField(FieldName).AppendChild(Val.toElement)
    End Sub

    ''' <summary>
    ''' Example: a field Artist with values Match Abba and Contains Live gives [Artist] is "Abba" or
    ''' [Artist] contains "Live", and each later field follows on a new line after AND.
    ''' </summary>
    Public Function toEnglish() As String
        Dim vRet As String = ""
        Dim FirstField As Boolean = True
        For Each f As XmlElement In RuleNode.SelectNodes("/Rule/Field")
            If FirstField Then
                FirstField = False
            Else
                vRet &= vbCrLf & " AND "
            End If
            ' In Advanced mode a field that has an RE shows its raw pattern instead of its values.
            If Advanced AndAlso f.SelectSingleNode("RE") IsNot Nothing Then
                vRet &= "[" & f.SelectSingleNode("Name").InnerText & "] = " & f.SelectSingleNode("RE").InnerText
            Else
                Dim FirstValue As Boolean = True
                For Each VElement As XmlElement In f.SelectNodes("Value")
                    Dim v As New Value(VElement)
                    If FirstValue Then
                        FirstValue = False
                    Else
                        vRet &= " or "
                    End If
                    Select Case v.Compare
                        Case ValueCompareType.CaseIgnoreMatch
                            vRet &= "[" & f.SelectSingleNode("Name").InnerText & "] is """ & v.a & """"
                        Case ValueCompareType.CaseIgnoreContains
                            vRet &= "[" & f.SelectSingleNode("Name").InnerText & "] contains """ & v.a & """"
                    End Select
                Next
            End If
        Next
        Return vRet
    End Function

    ''' <summary>
    ''' Forgets the patterns that failed to compile, so they are tried again.
    ''' </summary>
    Public Shared Sub ClearRegexFailures()
        SyncLock RegexCache
            ' Failed keys are listed first because entries cannot be removed while the dictionary
            ' is being enumerated.
            For Each sPattern As String In RegexCache.Where(Function(kv) kv.Value Is Nothing).Select(Function(kv) kv.Key).ToList
                RegexCache.Remove(sPattern)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Compiles a pattern ignoring case and with the match time limit, caching success or failure
    ''' under the lock so concurrent callers share one instance.
    ''' </summary>
    Private Shared Function GetRegex(ByVal pattern As String) As Regex
        SyncLock RegexCache
            Dim rx As Regex = Nothing
            If RegexCache.TryGetValue(pattern, rx) Then Return rx
            Try
                rx = New Regex(pattern, RegexOptions.IgnoreCase, RegexLimit)
            Catch ex As ArgumentException
                ' An invalid pattern is cached as Nothing, which AppliesTo treats as no match.
                rx = Nothing
            End Try

            ' Once 10000 patterns are held the whole cache is emptied rather than single entries
            ' evicted, which bounds its size.
            If RegexCache.Count >= 10000 Then
                RegexCache.Clear()
            End If
            RegexCache(pattern) = rx
            Return rx
        End SyncLock
    End Function


    ''' <summary>
    ''' Every Field must match: a missing Name, song field or RE, a failed compile, a mismatch or a
    ''' timeout returns False at once, and a rule with no fields returns False. Example: RE (^abba$)
    ''' on field Artist matches a song Field Name="Artist" with text ABBA because the pattern
    ''' ignores case.
    ''' </summary>
    Public Function AppliesTo(ByVal Song As XmlElement) As Boolean

        Dim vRet As Boolean = False
        ' A relative path, so only direct Field children of this rule node are tested.
        For Each f As XmlElement In RuleNode.SelectNodes("Field")
            Dim eName As XmlNode = f.SelectSingleNode("Name")
            If eName Is Nothing Then Return False
            Dim songField As XmlElement = FindSongField(Song, eName.InnerText)
            If songField Is Nothing Then Return False
            Dim eRE As XmlNode = f.SelectSingleNode("RE")
            If eRE Is Nothing Then Return False
            Dim rex As Regex = GetRegex(eRE.InnerText)
            If rex Is Nothing Then Return False
            Try
                If Not rex.IsMatch(songField.InnerText) Then Return False
            Catch ex As RegexMatchTimeoutException
                Return False
            End Try

            vRet = True
        Next
        Return vRet

    End Function
    ''' <summary>
    ''' Returns the first song Field whose Name attribute equals the name exactly, case included.
    ''' </summary>
    Private Shared Function FindSongField(ByVal Song As XmlElement, ByVal name As String) As XmlElement
        For Each ele As XmlElement In Song.SelectNodes("Field")
            If ele.GetAttribute("Name") = name Then Return ele
        Next
        Return Nothing
    End Function


    Private Function AppliesToField(ByVal FieldElement As XmlElement, ByVal value As String) As Boolean
        For Each VElement As XmlElement In FieldElement.SelectNodes("Value")
            Dim v As New Value(VElement)
            Select Case v.Compare
                Case ValueCompareType.CaseIgnoreMatch
                    If value.Equals(v.a, StringComparison.CurrentCultureIgnoreCase) Then _
                        Return True
            End Select
        Next
        Return False
    End Function

#End Region



#Region "calculate regular expressions"


    ''' <summary>
    ''' Reading goes through GetField, so asking for a field that does not exist adds an empty one.
    ''' </summary>
    Public Property FieldRegularExpression(ByVal FieldName As String) As String
        Get
            Dim eRE As XmlElement = GetField(FieldName).SelectSingleNode("RE")
            If eRE Is Nothing Then Return ""
            Return eRE.InnerText
        End Get
        Set(ByVal value As String)
            ' The trial match compiles the pattern; an invalid or Nothing pattern throws, and the
            ' setter returns with any existing RE left in place.
            Try
                If Regex.IsMatch("", value) Then
                End If
            Catch ex As Exception
                Return
            End Try

            Dim eField As XmlElement = GetField(FieldName)
            Dim eRE As XmlElement = eField.SelectSingleNode("RE")
            ' The old RE is removed so each field keeps at most one.
            If Not eRE Is Nothing Then eField.RemoveChild(eRE)
            eRE = Me.doc.CreateElement("RE")
            eRE.AppendChild(doc.CreateTextNode(value))
            eField.AppendChild(eRE)

        End Set
    End Property

    ''' <summary>
    ''' Each value is escaped, wrapped as (^text$) for a whole match or (text) for contains, and
    ''' joined with |. Example: Match A.B and Contains Live give (^A\.B$)|(Live).
    ''' </summary>
    Private Function CalcRegularExpression(ByVal FieldName As String) As String
        Dim vRet As String = ""
        Dim FirstValue As Boolean = True
        Dim eField As XmlElement = GetField(FieldName)
        For Each VElement As XmlElement In eField.SelectNodes("Value")
            Dim v As New Value(VElement)
            If FirstValue Then
                FirstValue = False
            Else
                vRet &= "|"
            End If
            Dim s As String = Regex.Escape(v.a)
            Select Case v.Compare
                Case ValueCompareType.CaseIgnoreMatch
                    vRet &= "(^" & s & "$)"
                Case ValueCompareType.CaseIgnoreContains
                    vRet &= "(" & s & ")"
            End Select
        Next
        ' Stored through the property so the same compile check and replacement apply.
        Me.FieldRegularExpression(FieldName) = vRet
        Return vRet
    End Function
    Public Sub CalcRegularExpression()
        ' Each Field needs a Name child, because its text selects the field to recalculate.
        For Each f As XmlElement In RuleNode.SelectNodes("/Rule/Field")
            CalcRegularExpression(f.SelectSingleNode("Name").InnerText)
        Next

    End Sub
#End Region
    ''' <summary>
    ''' Fixed at Image, whatever the rule contains.
    ''' </summary>
    Public ReadOnly Property Type() As RuleType
        Get
            Return RuleType.Image
        End Get
    End Property
End Class
