' clsFile describes one file in two forms: as display strings (Created, Modified, Size) and as
' typed values (dtCreated, dtModified, Bytes). GetFSO fills both forms of the dates from a
' FileInfo but leaves Size and Found alone. clsFiles stores clsFile objects in a CollectionBase
' list, with adding, lookup and removal by index or by object. Objects are matched by reference,
' since clsFile does not override Equals.
Imports System.Collections.Generic

Namespace VMMedit
Public Class clsFile
    Private _Name As String
    Private _Path As String
    Private _ext As String
    Private _Created As String
    Private _Modified As String
    Private _Size As String
    Private _Found As Boolean
    Private _dtModified As DateTime
    Private _dtCreated As DateTime
    Private _Bytes As Long
    ''' <summary>
    ''' Year-month-day, two spaces, then 24-hour time. GetFSO uses this format for the Created and
    ''' Modified strings.
    ''' </summary>
    Private sTimeFormat As String = "yyyy-MM-dd  HH:mm:ss"
    Private _ruleXML As String = ""

    Public Property RuleXML() As String
        Get
            Return _ruleXML
        End Get
        Set(ByVal Value As String)
            _ruleXML = Value
        End Set
    End Property


    Public Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal Value As String)
            _Path = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property ext() As String
        Get
            Return _ext
        End Get
        Set(ByVal Value As String)
            _ext = Value
        End Set
    End Property

    Public Property Created() As String
        Get
            Return _Created
        End Get
        Set(ByVal Value As String)
            _Created = Value
        End Set
    End Property

    Public Property Modified() As String
        Get
            Return _Modified
        End Get
        Set(ByVal Value As String)
            _Modified = Value
        End Set
    End Property

    Public Property Size() As String
        Get
            Return _Size
        End Get
        Set(ByVal Value As String)
            _Size = Value
        End Set
    End Property
    Public Property Bytes() As Long
        Get
            Return _Bytes
        End Get
        Set(ByVal Value As Long)
            _Bytes = Value
        End Set
    End Property
    Public Property dtCreated() As DateTime
        Get
            Return _dtCreated
        End Get
        Set(ByVal Value As DateTime)
            _dtCreated = Value
        End Set
    End Property
    Public Property dtModified() As DateTime
        Get
            Return _dtModified
        End Get
        Set(ByVal Value As DateTime)
            _dtModified = Value
        End Set
    End Property

    Public Property Found() As Boolean
        Get
            Return _Found
        End Get
        Set(ByVal Value As Boolean)
            _Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Inverted as a number: 0 when the file was found, 1 when it was not.
    ''' </summary>
    Public ReadOnly Property Valid() As Integer
        Get
            If _Found Then
                Return 0
            Else
                Return 1
            End If
        End Get
    End Property

    Public ReadOnly Property FullPath() As String
        Get
            ' Adds a separator only when Path lacks a trailing one. Path "clips" and Name "a.mp4"
            ' give "clips\a.mp4" where the separator is a backslash. A Path of Nothing makes
            ' EndsWith throw.
            If Path.EndsWith(IO.Path.DirectorySeparatorChar) Then
                Return Path & Name
            Else
                Return Path & IO.Path.DirectorySeparatorChar & Name
            End If
        End Get
    End Property

    Public Function ModTimeCheck(ByVal dtTest As DateTime) As Integer
        ' Compares exactly against the stored write time: 0 means unchanged, and 1 means any
        ' difference at all.
        If dtTest = _dtModified Then
            Return 0
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' FileInfo.Length throws for a file that does not exist, and by then Path, Name and ext are
    ''' already set.
    ''' </summary>
    Sub GetFSO(ByVal FI As System.IO.FileInfo)

        _Path = FI.DirectoryName
        Name = FI.Name
        _ext = FI.Extension
        _dtCreated = FI.CreationTime
        _dtModified = FI.LastWriteTime
        _Bytes = FI.Length
        _Created = Format(_dtCreated, sTimeFormat)
        _Modified = Format(_dtModified, sTimeFormat)

    End Sub
End Class


Public Class clsFiles
    Inherits CollectionBase

    Public Function Add(ByVal ValueFile As clsFile) As clsFile

        InnerList.Add(ValueFile)

        Return ValueFile

    End Function

    ''' <summary>
    ''' Works like the clsClips string overload but creates a plain clsFile: the strings are set,
    ''' Found is False and the typed fields keep their defaults.
    ''' </summary>
    Public Function Add(ByVal varPath As String, ByVal fileName As String, ByVal created As String, ByVal modified As String, ByVal varSize As String, ByVal ext As String) As clsFile

        Dim newFile As New clsFile

        newFile.Path = varPath

        newFile.Name = fileName

        newFile.Created = created

        newFile.Modified = modified

        newFile.Size = varSize

        newFile.ext = ext

        newFile.Found = False

        InnerList.Add(newFile)

        Return newFile

    End Function

    Public Function Item(ByVal Index As Integer) As clsFile

        Return DirectCast(InnerList(Index), clsFile)

    End Function

    Public Function Item(ByVal fileName As clsFile) As clsFile

        Dim Index As Integer

        ' IndexOf compares by reference here. An object that is not in the list gives -1, and the
        ' indexer throws.
        Index = InnerList.IndexOf(fileName)

        Return DirectCast(InnerList(Index), clsFile)

    End Function

    Public Sub Remove(ByVal fileName As clsFile)

        ' Does nothing for an object that is not in the list.
        If InnerList.Contains(fileName) Then

            InnerList.Remove(fileName)

        End If

    End Sub

    Public Sub Remove(ByVal Index As Integer)

        Dim entry As clsFile

        ' An out-of-range Index throws here, before the Nothing check.
        entry = CType(InnerList(Index), clsFile)

        If Not entry Is Nothing Then

            InnerList.Remove(entry)

        End If

    End Sub

End Class
End Namespace
