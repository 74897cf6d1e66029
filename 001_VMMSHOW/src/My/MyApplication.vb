' Runs the application's startup and its crash reporting. Startup first repairs unreadable user
' settings, hooks a handler for exceptions on other threads, picks the display language from the
' command line or else the ini file, loads translations, asks the user to confirm launch, creates
' the working folders and a marker file, and then checks dependencies. Both exception handlers
' write the error text to the same file in C:\AMPS\LOG\ and pass the exception to LogQuietly. The
' main-thread handler also shows a message and ends the application.
Namespace My

    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim startupString As String

            ' This runs before any other code here, so a corrupt settings file is repaired before
            ' anything reads My.Settings.
            CheckUserSettings()

            '---- ACTIVATE BACKGROUND THREAD EXCEPTION HANDLING
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf DomainUnhandledException

            ' The match is a case-insensitive substring test, so an argument such as "/LANG=HEB"
            ' also selects Hebrew. The override then stops the ini file from being read.
            For Each cl In e.CommandLine
                If cl.ToLower.Contains("/lang=he") Then
                    sDisplayLanguage = "HEB"
                    bLanguageOverride = True
                End If
            Next

            If (bLanguageOverride = False) Then
                ' If loading or reading the ini file throws, sDisplayLanguage keeps whatever value
                ' it already had.
                Try                              ' get DisplayLanguage
                    objQuamenoIni.Load()
                    sDisplayLanguage = objQuamenoIni.GetString("Display", "DisplayLanguage", "ENG")
                Catch ex As Exception
                End Try
            End If

            ' The translation file is expected next to the executable.
            Dim CsvFileName As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "heb-txt.csv")

            LoadTranslations(CsvFileName)

            ' Declining only sets e.Cancel. The folders and the marker file below are still
            ' created, and only CheckDependencies is skipped.
            If frmFancyMsgBox.ShowMsg("Launch AMPSvmm ?", MsgBoxStyle.YesNo, "AMPSvmm", Nothing) <> MsgBoxResult.Yes Then
                e.Cancel = True
            End If

            ' Each level is created parent first, so the xml folder exists before startup.txt is
            ' written into it.
            startupString = "C:\AMPS\"
            If (My.Computer.FileSystem.DirectoryExists(startupString) = False) Then
                My.Computer.FileSystem.CreateDirectory(startupString)
            End If

            startupString = "C:\AMPS\quameno\"
            If (My.Computer.FileSystem.DirectoryExists(startupString) = False) Then
                My.Computer.FileSystem.CreateDirectory(startupString)
            End If

            startupString = "C:\AMPS\quameno\xml\"
            If (My.Computer.FileSystem.DirectoryExists(startupString) = False) Then
                My.Computer.FileSystem.CreateDirectory(startupString)
            End If

            startupString = "C:\AMPS\quameno\xml\startup.txt"
            Try
                ' File.Create makes an empty file or truncates an existing one. Dispose closes the
                ' handle so the file is not left open.
                System.IO.File.Create(startupString).Dispose()
            Catch ex As Exception
                LogQuietly(ex)
            End Try

            If Not e.Cancel Then
                Try
                    CheckDependencies()
                Catch ex As Exception
                    LogQuietly(ex)
                End Try
            End If
        End Sub

        Private Sub CheckUserSettings()
            ' Ensure the user's settings are not in a corrupt or incompatible state.
            Try
                ' Reading any setting forces the user.config file to load, which is where a
                ' corrupt file throws.
                Dim rc As Integer = My.Settings.RunCount
            Catch ex As System.Configuration.ConfigurationErrorsException
                Dim ce As System.Configuration.ConfigurationErrorsException =
                        TryCast(ex, System.Configuration.ConfigurationErrorsException)

                Dim fn As String = ce.Filename
                Dim cei As System.Configuration.ConfigurationErrorsException =
                        TryCast(ce.InnerException, System.Configuration.ConfigurationErrorsException)

                ' The failing file's name may be on the outer exception or on its inner
                ' ConfigurationErrorsException.
                If (String.IsNullOrEmpty(fn) AndAlso (Not cei Is Nothing)) Then
                    fn = cei.Filename
                End If

                Try
                    If ((Not String.IsNullOrEmpty(fn)) _
                        AndAlso System.IO.File.Exists(fn)) Then

                        ' The bad file is kept as a ".bad" copy, then deleted so that Reload falls
                        ' back to default values.
                        System.IO.File.Copy(fn, (fn & ".bad"), True)
                        System.IO.File.Delete(fn)
                    End If
                Catch
                End Try

                My.Settings.Reload()
            End Try

            Try
                ' A RunCount below 1 is treated as a fresh settings file, so values from a
                ' previous version's settings are pulled in with Upgrade.
                If (My.Settings.RunCount < 1) Then

                    My.Settings.Upgrade()
                End If
            Catch
            End Try
        End Sub

        Private Sub DomainUnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
            Try
                Dim directoryPath As String = "C:\AMPS\LOG\"

                System.IO.Directory.CreateDirectory(directoryPath)
                ' WriteAllText overwrites the file, so only the most recent error, from either
                ' handler, is kept.
                System.IO.File.WriteAllText(directoryPath & "vmmshow_error.txt", "Background thread" & vbCrLf & Convert.ToString(e.ExceptionObject))
            Catch
            End Try

            Try
                ' ExceptionObject is typed as Object and need not be an Exception, so only a real
                ' Exception is passed on.
                Dim ex = TryCast(e.ExceptionObject, Exception)
                If ex IsNot Nothing Then
                    LogQuietly(ex)
                End If
            Catch
            End Try
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                Dim directoryPath As String = "C:\AMPS\LOG\"

                System.IO.Directory.CreateDirectory(directoryPath)
                System.IO.File.WriteAllText(directoryPath & "vmmshow_error.txt", e.Exception.ToString())
            Catch
            End Try

            Try
                LogQuietly(e.Exception)
            Catch
            End Try

            Dim friendlyMessage As String = Nothing
            Try
                friendlyMessage = modDependencies.DescribeLoadFailure(e.Exception)
            Catch
            End Try
            ' A generic message is used when DescribeLoadFailure returns Nothing or throws.
            If friendlyMessage Is Nothing Then
                friendlyMessage = "AMPSvmm encountered an unexpected error:" & vbCrLf & vbCrLf & e.Exception.Message
            End If
            frmFancyMsgBox.ShowMsg(friendlyMessage, MsgBoxStyle.OkOnly, "AMPSvmm : Error", Nothing)
            ' Setting this ends the application after the user closes the message.
            e.ExitApplication = True
        End Sub
    End Class

End Namespace
