''' <summary>
''' One Value child of a rule Field: the text to look for and how it is compared, kept as
''' &lt;Value Compare="CaseIgnoreContains"&gt;text&lt;/Value&gt;. A missing Compare reads as
''' CaseIgnoreMatch.
''' </summary>
Public Class Value
    ''' <summary>
    ''' The document that toElement creates its elements in. Callers point it at the rule's
    ''' document before they add values.
    ''' </summary>
    Public Shared doc As New XmlDocument

    Public a As String = ""
    Public Compare As ValueCompareType = ValueCompareType.CaseIgnoreMatch

    Public Sub New(ByVal VElement As XmlElement)
        a = VElement.InnerText
        Dim sCompare As String = VElement.GetAttribute("Compare")
        If sCompare <> "" Then Compare = [Enum].Parse(GetType(ValueCompareType), sCompare)
    End Sub

    Public Sub New(ByVal text As String, Optional ByVal compareType As ValueCompareType = ValueCompareType.CaseIgnoreMatch)
        a = text
        Compare = compareType
    End Sub

    Public Function toElement() As XmlElement
        Dim e As XmlElement = doc.CreateElement("Value")
        e.SetAttribute("Compare", Compare.ToString)
        e.AppendChild(doc.CreateTextNode(a))
        Return e
    End Function
End Class
