' Shared autocomplete lists for the editor's text boxes. Only the year list is filled here: it is
' cleared first, then given 1900 through 2038.
Namespace VMMedit
''' <summary>
''' Autocomplete lists.
''' </summary>
Module modCCD

    Public ccdArtist As New AutoCompleteStringCollection
    Public ccdAlbum As New AutoCompleteStringCollection
    Public ccdYear As New AutoCompleteStringCollection
    Public ccd1 As New AutoCompleteStringCollection

    Public Sub BuildDictionaryYear()
        ccdYear.Clear()
        For i As Integer = 1900 To 2038
            ccdYear.Add(i.ToString)
        Next
    End Sub

End Module
End Namespace
