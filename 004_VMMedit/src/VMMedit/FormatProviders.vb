' Five formatter classes turn grid cell values into display text: byte counts as KB/MB/GB/TB,
' decimals with two places, a count as Yes/No, and seconds or milliseconds as m:ss or h:mm:ss.
' Each GetFormat returns the object itself only when asked for ICustomFormatter, so String.Format
' passes the value to its Format; for any other service it returns Nothing and default formatting
' applies. None of the Format methods reads fmt or provider.
Namespace VMMedit
''' <summary>
''' Custom byte formater for iGrid.
''' </summary>
Public Class MsgSizeFormatProvider
    Implements IFormatProvider, ICustomFormatter
    Public Function GetFormat(ByVal service As System.Type) As Object Implements System.IFormatProvider.GetFormat
        If service Is GetType(ICustomFormatter) Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
    Public Function Format(ByVal fmt As String, ByVal arg As Object, ByVal provider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        ' Nothing shows an empty cell; a value that CLng cannot convert, such as DBNull or
        ' non-numeric text, throws and the Catch also returns an empty string.
        If arg Is Nothing Then
            Return ""
        End If
        Try
            Dim filesize As Long = CLng(arg)
            ' The unit is chosen by range in binary steps of 1024. For example, 1536 falls in 1024
            ' To 1048575 and is shown as 1536 / 1024 = 1.5, with two decimals, plus " KB".
            ' Negative sizes reach Case Else and show empty.
            Select Case filesize
                Case Is >= 1099511627776
                    Return FormatNumber(filesize / 1099511627776, 2) & " TB"
                Case 1073741824 To 1099511627775
                    Return FormatNumber(filesize / 1073741824, 2) & " GB"
                Case 1048576 To 1073741823
                    Return FormatNumber(filesize / 1048576, 2) & " MB"
                Case 1024 To 1048575
                    Return FormatNumber(filesize / 1024, 2) & " KB"
                Case 0 To 1023
                    ' Plain byte counts also get two decimals, so 512 is shown as 512 with two
                    ' zero decimals plus " bytes".
                    Return FormatNumber(filesize, 2) & " bytes"
                Case Else
                    Return ""
            End Select
        Catch
            Return ""
        End Try
    End Function
End Class


''' <summary>
''' custom formatter that adjusts float values so they can utilize the ReadOnly formatting in the iGrid.  This way the readonly values in the iGrid still line up with the other values.
''' </summary>
Public Class BPMFormatProvider
    Implements IFormatProvider, ICustomFormatter
    Public Function GetFormat(ByVal service As System.Type) As Object Implements System.IFormatProvider.GetFormat
        If service Is GetType(ICustomFormatter) Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
    Public Function Format(ByVal fmt As String, ByVal arg As Object, ByVal provider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        ' DBNull and empty text both show an empty cell.
        If IsDBNull(arg) Then Return ""
        If CType(arg, String) = "" Then Return ""
        ' Val reads the leading number of the text. When that is 0, as with "0" or text that does
        ' not start with a digit, the value is shown as written rather than reformatted.
        If Val(arg) = 0 Then
            Return CStr(arg)
        End If
        Try
            Dim fVal As Decimal = CType(arg, Decimal)
            If fVal = 0 Then Return ""
            ' A nonzero value always gets exactly two decimals, so 120.5 shows as "120.50". A
            ' value that CType cannot turn into a Decimal shows empty.
            Return fVal.ToString("0.00")
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class

Public Class VideoFormatProvider
    Implements IFormatProvider, ICustomFormatter
    Public Function GetFormat(ByVal service As System.Type) As Object Implements System.IFormatProvider.GetFormat
        If service Is GetType(ICustomFormatter) Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
    Public Function Format(ByVal fmt As String, ByVal arg As Object, ByVal provider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        ' DBNull and Nothing both read "No". Any other value goes through CInt, so a positive
        ' count reads "Yes" and zero or a negative count reads "No".
        If IsDBNull(arg) Then Return "No"
        If arg Is Nothing Then Return "No"

        If CInt(arg) > 0 Then
            Return "Yes"
        Else
            Return "No"
        End If

    End Function
End Class

Public Class PlayLengthFormatProvider
    Implements IFormatProvider, ICustomFormatter
    Public Function GetFormat(ByVal service As System.Type) As Object Implements System.IFormatProvider.GetFormat
        If service Is GetType(ICustomFormatter) Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
    Public Function Format(ByVal fmt As String, ByVal arg As Object, ByVal provider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        If IsDBNull(arg) Then Return ""
        If arg Is Nothing Then Return ""

        Dim secs As Integer = CType(arg, Integer)
        If secs = 0 Then
            Return "0:00"
        Else
            ' From 3600 seconds up, hours are added and minutes are padded to two digits. For
            ' 3725: Int(3725 / 3600) = 1, Int(125 / 60) = 2, 3725 Mod 60 = 5, giving "1:02:05".
            ' Shorter lengths give m:ss, so 75 gives "1:15".
            If secs > 3599 Then
                Return String.Format("{0:0}", Int(secs / 3600)) & ":" & String.Format("{0:00}", Int((secs Mod 3600) / 60)) & ":" & String.Format("{0:00}", secs Mod 60)
            Else
                Return String.Format("{0:0}", Int(secs / 60)) & ":" & String.Format("{0:00}", secs Mod 60)
            End If
        End If

    End Function
End Class

Public Class PlayLengthFormatProviderMs
    Implements IFormatProvider, ICustomFormatter
    Public Function GetFormat(ByVal service As System.Type) As Object Implements System.IFormatProvider.GetFormat
        If service Is GetType(ICustomFormatter) Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
    Public Function Format(ByVal fmt As String, ByVal arg As Object, ByVal provider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        If IsDBNull(arg) Then Return ""
        If arg Is Nothing Then Return ""
        ' Blank text shows an empty cell and never reaches the division below.
        If String.IsNullOrWhiteSpace(arg) Then Return ""

        ' The division is floating-point, and storing the result in an Integer rounds it to the
        ' nearest whole second, with halves going to the even number. So 1500 ms gives 2 s, 2500
        ' ms also gives 2 s, and 499 ms gives "0:00".
        Dim secs As Integer = arg / 1000
        If secs = 0 Then
            Return "0:00"
        Else
            If secs > 3599 Then
                Return String.Format("{0:0}", Int(secs / 3600)) & ":" & String.Format("{0:00}", Int((secs Mod 3600) / 60)) & ":" & String.Format("{0:00}", secs Mod 60)
            Else
                Return String.Format("{0:0}", Int(secs / 60)) & ":" & String.Format("{0:00}", secs Mod 60)
            End If
        End If

    End Function
End Class
End Namespace
