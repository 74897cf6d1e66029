' Holds module-level state that the editor's forms share, plus helpers to open a media file with
' its associated program and to log errors. MediaPlay calls Process.Start on a new thread, so a
' slow shell launch does not block the UI. On failure, the message goes back to the main form
' through BeginInvoke, or to the log when no usable main form exists. LogError appends to one
' fixed file and never throws.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Namespace VMMedit
''' <summary>
''' Globals and helpers shared by the editor's forms.
''' </summary>
Module modCommon

    Public Structure MediaFileTag
        Public Tag As String
        Public Stamp As DateTime
        Public Artist As String
        Public Title As String
        Public Album As String
        Public Year As String
        Public Genre As String
        Public Track As String
        Public Comment As String
        Public BPM As String
        Public BitRate As String
        Public Channels As String
        Public Encoder As String
        Public FileFormat As String
        Public FileLength As Long
    End Structure

    Public Enum ViewState
        All
        Pictures
        VideoClips
    End Enum

    Public myFiles As clsFiles

    ''' <summary>
    ''' Win32 GetSysColor, which returns the COLORREF of a system colour index.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetSysColor", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Function GetSysColor(ByVal nIndex As Integer) As Integer
    End Function

    Public Sub MediaPlay(ByVal sTargetPath As String)
        If String.IsNullOrEmpty(sTargetPath) Then Return
        ' A new Thread is a foreground thread by default, so the process stays alive until the
        ' launch returns.
        Dim t As New Thread(Sub() DoShell(sTargetPath))
        t.Start()
    End Sub

    Private Sub DoShell(ByVal sTargetPath As String)
        Try
            Process.Start(sTargetPath)
        Catch ex As Exception
            ShowFromThread("Unable to run " & sTargetPath, "File Error")
        End Try
    End Sub

    Private Sub ShowFromThread(ByVal sMessage As String, ByVal sTitle As String)
        Try
            Dim f As Form = My.Application.ApplicationContext.MainForm
            ' BeginInvoke needs a created, undisposed handle; it queues the message box onto the
            ' UI thread instead of showing a form from this worker thread.
            If f IsNot Nothing AndAlso f.IsHandleCreated AndAlso Not f.IsDisposed Then
                f.BeginInvoke(New Action(Sub() frmFancyMsgBox.ShowMsg(sMessage, MsgBoxStyle.OkOnly, sTitle)))
            Else
                LogError(New InvalidOperationException(sMessage), "modCommon: shell")
            End If
        Catch ex As Exception
            LogError(ex, "modCommon: shell")
        End Try
    End Sub

    Public _fields As New Fields
    Public iniQUAMENO As New XMLINI
    Public bSourceOnline As Boolean = False
    Public sSourcePath As String = ""
    Public sSourcePath2 As String = ""
    Public myVideos As New clsVideos
    Public bAutoFireWizard As Boolean = False
    Public fSplash As New frmSplash
    Public bUseAMPSHighlight As Boolean = True
    Public bUseSplashScreen As Boolean = True
    Public bRTL As Boolean = False
    Public bDoReload As Boolean = False
    Public iTotalRowsToRead As Integer = 0
    ''' <summary>
    ''' Polled by frmLoading's timer, which closes the loading form once this becomes True.
    ''' </summary>
    Public bLoadingDone As Boolean = False

    ''' <summary>
    ''' Appends a timestamped entry to C:\AMPS\LOG\VMMedit_ErrorLog.txt; any logging failure is
    ''' swallowed so logging can never throw.
    ''' </summary>
    Public Sub LogError(ByVal ex As Exception, Optional ByVal context As String = "")
        Try
            Dim logDir As String = "C:\AMPS\LOG"
            If Not Directory.Exists(logDir) Then Directory.CreateDirectory(logDir)

            Dim logPath As String = Path.Combine(logDir, "VMMedit_ErrorLog.txt")
            ' Entries carry local time on a 24-hour clock; the context appears in brackets when
            ' one is given.
            Dim logMessage As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " - "
            If Not String.IsNullOrEmpty(context) Then logMessage &= "[" & context & "] "
            logMessage &= ex.Message & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf

            ' AppendAllText creates the file when it does not exist yet.
            File.AppendAllText(logPath, logMessage)
        Catch
        End Try
    End Sub

End Module
End Namespace
