Option Explicit On
Imports System.IO
Imports System.Xml

Namespace VMMedit
''' <summary>
''' This class provides a simple interface for setting and retreiving data from an XML ini files.
''' </summary>
''' <remarks>
''' This is an XML based cache for settings.
''' </remarks>
Public Class XMLINI

    Private doc As New XmlDocument
    Private xmlfile As String
    ''' <summary>
    ''' Every read, write and save of doc holds this lock.
    ''' </summary>
    Private ReadOnly docLock As New Object()

    ''' <summary>
    ''' A missing file, unparsable XML, or a document without a /sections root each start a fresh
    ''' empty document. Nothing is written to disk until Commit runs.
    ''' </summary>
    Public Sub New(ByVal Filename As String)

        Dim fExist As Boolean = True
        xmlfile = Filename
        If Not System.IO.File.Exists(Filename) Then  'Cant load
            fExist = False
        End If
        Try
            If fExist Then
                doc.Load(Filename)
            End If

        Catch ex As Exception 'Invalid XML file
            LogError(ex, "XMLINI.New")

            fExist = False
            'Keep a copy of the malformed file for later review
            Try
                ' The unreadable file is copied to ".bad", replacing any earlier copy, before the
                ' fresh document is built.
                System.IO.File.Copy(Filename, Filename & ".bad", True)
            Catch ex2 As Exception
                LogError(ex2, "XMLINI.New backup")
            End Try


        End Try

        If Not fExist Then  'Starting New File
            BuildXML()
        End If

        If fExist Then
            Dim sectionsNode As System.Xml.XmlNode = doc.SelectSingleNode("/sections")
            If sectionsNode Is Nothing Then
                'Wrong XML file format
                BuildXML()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Build a new XML doc with the base settings
    ''' </summary>
    Private Sub BuildXML()
        ' Replaces the whole document, so anything loaded earlier is discarded.
        doc = New XmlDocument
        ' This encoding goes into the declaration, which governs how the document is written by
        ' Commit.
        Dim encoding As String = "UTF-16"

        Dim xmlDeclaration As System.Xml.XmlDeclaration
        xmlDeclaration = doc.CreateXmlDeclaration("1.0", encoding, Nothing)
        doc.AppendChild(xmlDeclaration)

        'Build root node
        Dim rootNode As XmlElement = doc.CreateElement("sections")
        doc.AppendChild(rootNode)
    End Sub

    ''' <summary>
    ''' With no file name, Commit always returns False and settings live only in memory.
    ''' </summary>
    Public Sub New()
        'Working in memory only
        xmlfile = ""
        BuildXML()
    End Sub

    'Writes unsaved changes back to disk.  
    Public Function Commit() As Boolean
        If xmlfile = "" Then Return False
        SyncLock docLock
            Try
                ' Saving to a temporary file first means a failed save leaves the existing
                ' settings file as it was.
                Dim newfile As String = xmlfile & ".tmp"
                doc.Save(newfile)
                ' File.Replace needs the target to exist already, so a first save moves the
                ' temporary file into place instead.
                If System.IO.File.Exists(xmlfile) Then
                    System.IO.File.Replace(newfile, xmlfile, Nothing)
                Else
                    System.IO.File.Move(newfile, xmlfile)
                End If
                Return True
            Catch ex As Exception
                LogError(ex, "XMLINI.Commit")
                Return False
            End Try
        End SyncLock

    End Function


    ''' <summary>
    ''' Retrieves, from RAM, the value for the specified Section and Key.
    ''' </summary>
    ''' <param name="Section">Section name or BLANK.</param>
    ''' <param name="Key">Key name or valid IW/IE command.</param>
    ''' <param name="DefaultValue">Return this if not found.</param>
    ''' <returns>Stored value or DefaultValue.</returns>
    Public Function GetSetting(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String

        SyncLock docLock
            Try
                ' Any error here returns an empty string, not DefaultValue.
                Dim theNode As System.Xml.XmlNode = doc.SelectSingleNode("/sections/section[@name='" _
                                                                         & Section & "']/item[@key='" & Key & "']")

                If theNode Is Nothing Then
                    Return DefaultValue
                End If

                Return theNode.Attributes("value").Value

            Catch ex As Exception
                LogError(ex, "XMLINI.GetSetting")
                Return ""
            End Try
        End SyncLock

    End Function

    ''' <summary>
    ''' Retrieves, from RAM, the value for the specified Index.
    ''' </summary>
    ''' <param name="Index">Style is "Section/Key"</param>
    ''' <param name="DefaultValue">Return this if not found.</param>
    ''' <returns>Stored value or DefaultValue.</returns>
    Public Function GetSetting(ByVal Index As String, ByVal DefaultValue As String) As String

        ' An index without "/" returns an empty string, not DefaultValue.
        If Not Index.Contains("/") Then Return ""

        ' Only the first two parts are used, so "a/b/c" reads key "b" in section "a".
        Dim parts As String() = Index.Split("/"c)
        Dim Section As String = parts(0)
        Dim Key As String = parts(1)

        SyncLock docLock
            Try
                Dim theNode As System.Xml.XmlNode = doc.SelectSingleNode("/sections/section[@name='" _
                                                                         & Section & "']/item[@key='" & Key & "']")

                If theNode Is Nothing Then
                    Return DefaultValue
                End If

                Return theNode.Attributes("value").Value

            Catch ex As Exception
                LogError(ex, "XMLINI.GetSetting(Index)")
                Return ""
            End Try
        End SyncLock

    End Function


    ''' <summary>
    ''' Modifies, into RAM, the value for the specified Section and Key.
    ''' </summary>
    ''' <param name="Section">Section name or BLANK.</param>
    ''' <param name="Key">Key name or valid IW/IE command.</param>
    ''' <param name="NewValue">The new value.</param>
    Public Sub SaveSetting(ByVal Section As String, ByVal Key As String, ByVal NewValue As String)

        ' Changes stay in memory until Commit. If anything fails, the change is only logged and is
        ' not applied.
        SyncLock docLock
            Try
                Dim sectionNode As System.Xml.XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']")
                ' A missing section is created first so that the item below always has a parent.
                If sectionNode Is Nothing Then 'Create a section node because we didn't find it
                    sectionNode = doc.SelectSingleNode("/sections")
                    'Create the "section" node with a "name" attribute
                    Dim newNode As System.Xml.XmlNode = doc.CreateElement("section")
                    Dim newattrib As System.Xml.XmlAttribute = doc.CreateAttribute("name")
                    newattrib.Value = Section
                    newNode.Attributes.Append(newattrib)
                    sectionNode.AppendChild(newNode)
                    'Reselect the section node to add the item to later
                    sectionNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']")
                End If

                Dim SettingNode As System.Xml.XmlNode = doc.SelectSingleNode("/sections/section[@name='" & Section & "']/item[@key='" & Key & "']")

                If SettingNode Is Nothing Then 'Create a item node because we didn't find it
                    'Create the "item" node with a "key" attribute
                    Dim newNode As System.Xml.XmlNode = doc.CreateElement("item")
                    Dim newattrib As System.Xml.XmlAttribute = doc.CreateAttribute("key")
                    newattrib.Value = Key
                    newNode.Attributes.Append(newattrib)
                    newattrib = doc.CreateAttribute("value")
                    newattrib.Value = NewValue
                    newNode.Attributes.Append(newattrib)
                    sectionNode.AppendChild(newNode)

                Else 'Either way, make sure the value=newValue
                    SettingNode.Attributes("value").Value = NewValue

                End If

            Catch ex As Exception
                LogError(ex, "XMLINI.SaveSetting")

            End Try
        End SyncLock

    End Sub


End Class
End Namespace
