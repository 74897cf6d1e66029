' Loads a metadata XML file on first use and answers questions about the Field entries under its
' QUAMENO root. All members read through Doc, so they share one loaded document. FieldsDrop caches
' a drop-down of every field name. The default property builds a drop-down of one field's values.
Namespace VMMedit
Public Class Fields
    Private FieldsDoc As Xml.XmlDocument = Nothing
    Dim FieldList As TenTec.Windows.iGridLib.iGDropDownList = Nothing

    Private ReadOnly Property Doc() As Xml.XmlDocument
        Get
            If FieldsDoc Is Nothing Then
                FieldsDoc = New Xml.XmlDocument
                FieldsDoc.Load("C:\AMPS\quameno\xml\MetaData.xml")
            End If
            Return FieldsDoc
        End Get
    End Property

    Public Function IsField(ByVal fieldname As String) As Boolean
        ' A match needs a Name whose whole text equals fieldname exactly, case included.
        Return Not (Doc.SelectSingleNode("/QUAMENO/Field/Name[.=""" & fieldname & """]") Is Nothing)
    End Function

    Public ReadOnly Property FieldsDrop() As TenTec.Windows.iGridLib.iGDropDownList
        Get
            ' Built once, so the same list instance is returned on every later call.
            If FieldList Is Nothing Then
                FieldList = New TenTec.Windows.iGridLib.iGDropDownList
                For Each ele As Xml.XmlElement In Doc.SelectNodes("/QUAMENO/Field/Name")
                    FieldList.Items.Add(ele.InnerText)
                Next
            End If
            Return FieldList
        End Get
    End Property

    Default Public ReadOnly Property FieldValues(ByVal FieldName As String) As TenTec.Windows.iGridLib.iGDropDownList
        Get
            ' A new list is made on each call, so a name with no matching Field yields an empty
            ' list.
            Dim dd As New TenTec.Windows.iGridLib.iGDropDownList()
            Dim fnEle As Xml.XmlElement = Doc.SelectSingleNode("/QUAMENO/Field/Name[.=""" & FieldName & """]")
            If Not fnEle Is Nothing Then
                ' Values are the Value siblings of Name inside the first matching Field element.
                For Each ele As Xml.XmlElement In fnEle.ParentNode.SelectNodes("Value")
                    dd.Items.Add(ele.InnerText)
                Next
            End If
            Return dd
        End Get
    End Property
End Class
End Namespace
