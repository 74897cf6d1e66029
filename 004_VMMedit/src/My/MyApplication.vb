' Handles application events: startup does nothing, and an unhandled exception is logged, shown in
' a message box, then ends the program.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, _
            ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) _
            Handles Me.Startup

        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, _
            ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) _
            Handles Me.UnhandledException

            ' Separate Try blocks let the message box still appear if logging fails, and keep
            ' either failure from escaping the handler.
            Try

                LogError(e.Exception, "UnhandledException")

            Catch

            End Try

            Try

                frmFancyMsgBox.ShowMsg("VMMedit encountered an unexpected error:" & vbCrLf & vbCrLf & _
                    e.Exception.Message, MsgBoxStyle.OkOnly, _
                    "VMMedit : Error", Nothing)

            Catch

            End Try

            ' The framework closes the application once this handler returns.
            e.ExitApplication = True

        End Sub

    End Class

End Namespace
