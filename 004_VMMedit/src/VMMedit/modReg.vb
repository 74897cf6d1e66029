Option Explicit On 
Namespace VMMedit
Module modReg

    ' this section emulates the registry reads and writes using the
    ' ini file class.


    Public Enum enRegRoot   ' not used, but kept for source compatability
        ''' <summary>
        ''' enRoot is ignored by both functions below.
        ''' </summary>
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_CURRENT_USER = &H80000001
    End Enum

    Public Function fnGetRegKey(ByVal enRoot As enRegRoot, ByVal sKey As String, ByVal sItem As String, ByVal sDef As String) As String
        Dim sValue As String = ""
        Dim sSection As String = ""


        ' Only the last key segment names the ini section, so "SOFTWARE\ABCS\AMPS4\Options" and
        ' "SOFTWARE\ABCS\AMPSvmm\Options" both read and write the section "Options".
        If sKey.Contains("\") = True Then
            sSection = sKey.Substring(sKey.LastIndexOf("\") + 1)
        Else
            sSection = sKey
        End If

        ' read the value using the ini class
        sValue = iniQUAMENO.GetSetting(sSection, sItem, sDef)

        ' A stored empty string reads back as sDef.
        If sValue = "" Then sValue = sDef

        fnGetRegKey = sValue


    End Function ' fnGetRegKey

    Public Sub fnSaveRegKey(ByVal enRoot As enRegRoot, ByVal sKey As String, ByVal sItem As String, ByVal sVal As String)
        Dim sSection As String = ""

        If sKey.Contains("\") = True Then
            sSection = sKey.Substring(sKey.LastIndexOf("\") + 1)
        Else
            sSection = sKey
        End If

        ' save the value using the ini class
        iniQUAMENO.SaveSetting(sSection, sItem, sVal)
        ' Commit runs after every save, so each value is written at once.
        iniQUAMENO.Commit()

    End Sub ' fnSaveRegKey

End Module
End Namespace
