Namespace VMMedit
Module modCommonMedia

    ' Common Media functions (PMP)
    Public Function TimeFormat(ByVal arg As Object) As String   ' pass in the time in MS. 
        Dim iVal As Integer

        If arg Is Nothing Then
            TimeFormat = ""
            Exit Function
        End If

        ' Object division gives a Double that is rounded, halves to even, rather than truncated.
        ' For example, 1499 ms gives 1 s, 1500 ms gives 2 s and 2500 ms gives 2 s.
        iVal = arg / 1000   ' convert to seconds, no fractions

        If iVal = 0 Then
            TimeFormat = "0:00"
        ElseIf iVal > 3599 Then ' seconds
            ' Example: 3725000 ms is 3725 s, shown as "1:02:05".
            TimeFormat = String.Format("{0:0}", Int(iVal / 3600)) & ":" & String.Format("{0:00}", Int((iVal Mod 3600) / 60)) & ":" & String.Format("{0:00}", iVal Mod 60)
        Else
            ' Example: 754000 ms is 754 s, shown as "12:34".
            TimeFormat = String.Format("{0:0}", Int(iVal / 60)) & ":" & String.Format("{0:00}", iVal Mod 60)
        End If

    End Function ' TimeFormat

    Public Enum PlayListModeEnum
        Destructive = 1
        Sequential
        Looping
        Shuffle
    End Enum

    Public Enum MediaStopReason
        MediaEnded
        ButtonNext
        ButtonStop
    End Enum

    Public iMediaCurrentMs As Long = 0 ' the current time count of the media. Pass this to the uCtlPicBox
    Public PlayerStopReason As MediaStopReason = MediaStopReason.MediaEnded


End Module
End Namespace
