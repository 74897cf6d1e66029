' Plain record of two integers and two path strings, with no behavior.
Namespace VMMedit
Public Class clsVideoItem

    Public key As Integer
    Public rowIndex As Integer
    Public path As String
    Public fullPath As String

End Class
End Namespace
