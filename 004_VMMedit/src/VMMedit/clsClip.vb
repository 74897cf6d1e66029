' clsClip extends clsFile with a Resolution string. clsClips keeps clips in an untyped
' CollectionBase list and casts them on the way out.
Namespace VMMedit
Public Class clsClip
    Inherits clsFile

    Private _Resolution As String

    Public Property Resolution() As String
        Get
            Return _Resolution
        End Get
        Set(ByVal Value As String)
            _Resolution = Value
        End Set
    End Property

End Class


Public Class clsClips
    Inherits CollectionBase

    Public Function Add(ByVal ValueFile As clsClip) As clsClip

        InnerList.Add(ValueFile)

        Return ValueFile

    End Function

    ''' <summary>
    ''' Fills only the string fields and marks the clip as not found, so Bytes and the DateTime
    ''' fields keep their defaults. The new clip is returned typed as clsFile.
    ''' </summary>
    Public Function Add(ByVal varPath As String, ByVal fileName As String, ByVal created As String, ByVal modified As String, ByVal varSize As String, ByVal ext As String) As clsFile

        Dim newClip As New clsClip

        newClip.Path = varPath

        newClip.Name = fileName

        newClip.Created = created

        newClip.Modified = modified

        newClip.Size = varSize

        newClip.ext = ext

        newClip.Found = False

        InnerList.Add(newClip)

        Return newClip

    End Function

    Public Function Item(ByVal Index As Integer) As clsClip

        Return DirectCast(InnerList(Index), clsClip)

    End Function

    Public Function Item(ByVal fileName As clsClip) As clsClip

        Dim Index As Integer

        ' A clip that is not in the list gives index -1, so the indexer below throws
        ' ArgumentOutOfRangeException.
        Index = InnerList.IndexOf(fileName)

        Return DirectCast(InnerList(Index), clsClip)

    End Function

    Public Sub Remove(ByVal fileName As clsClip)

        ' Removing a clip that is not in the list does nothing.
        If InnerList.Contains(fileName) Then

            InnerList.Remove(fileName)

        End If

    End Sub

    Public Sub Remove(ByVal Index As Integer)

        Dim entry As clsClip

        entry = CType(InnerList(Index), clsClip)

        ' An out-of-range Index throws at the cast above, before this check runs.
        If Not entry Is Nothing Then

            InnerList.Remove(entry)

        End If

    End Sub

End Class
End Namespace
