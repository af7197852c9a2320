' Handles command lines passed on to the already-running single instance and routes each one to a
' method on the ServiceHubHelper form. Only the first argument picks the action. For the
' blocked-app notice, every argument is scanned for key=value pairs. Any exception raised while
' parsing or dispatching goes to WriteError instead of escaping the handler.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Try
                ' The list copy of the second launch's arguments allows Count and First to be used
                ' below.
                Dim args As New List(Of String)(e.CommandLine)

                If args.Count > 0 Then
                    ' Each test is a prefix match tried in order, so the first branch that matches
                    ' wins and the later ones are not checked.
                    If args.First().StartsWith("-end") Then
                        My.Forms.ServiceHubHelper.EndGracefully()
                    ElseIf args.First().StartsWith("-first-run") Then
                        My.Forms.ServiceHubHelper.PipeServiceUserData()
                    ElseIf args.First().StartsWith("-delete-stats") Then
                        My.Forms.ServiceHubHelper.DeleteStats()
                    ElseIf args.First().StartsWith("-notify-app-blocked") Then
                        Dim appName As String = Nothing
                        Dim blockType As Integer = 0
                        Dim rule As String = Nothing
                        Dim blockId As String = Nothing

                        For Each arg As String In args
                            If arg.StartsWith("-notify-app-blocked=") Then
                                ' Question marks become spaces and the value is trimmed, so
                                ' "-notify-app-blocked=My?App" yields "My App".
                                appName = arg.Substring("-notify-app-blocked=".Length).Replace("?", " ").Trim()
                            ElseIf arg.StartsWith("-and-block-type=") Then
                                ' A block type that is not a number ends the whole handler, so no
                                ' stats are collected and no notice is sent.
                                If Not Integer.TryParse(arg.Substring("-and-block-type=".Length).Trim(), blockType) Then
                                    Return
                                End If
                            ElseIf arg.StartsWith("-and-rule=") Then
                                rule = arg.Substring("-and-rule=".Length).Replace("?", " ").Trim()
                            ElseIf arg.StartsWith("-and-blockId=") Then
                                blockId = arg.Substring("-and-blockId=".Length).Replace("?", " ").Trim()
                            End If
                        Next

                        ' Stats are collected whenever an app name is present, but the notice also
                        ' needs both the rule and the blockId.
                        If appName IsNot Nothing Then
                            My.Forms.ServiceHubHelper.CollectBlockedStats(appName)
                            If rule IsNot Nothing And blockId IsNot Nothing Then
                                ' Forward slashes in the rule become backslashes, so "a/b" is
                                ' passed as "a\b".
                                My.Forms.ServiceHubHelper.NotifyAppBlocked(appName, blockType, rule.Replace("/", "\"), blockId)
                            End If
                        End If
                    ElseIf args.First().StartsWith("-notify-unsupported-browser-blocked") Then
                        ' Splitting with a limit of 2 keeps any later '=' inside the value. A
                        ' first argument with no '=' makes index 1 throw, and WriteError receives
                        ' that exception.
                        My.Forms.ServiceHubHelper.NotifyBrowserUnsupported(args.First().Split(New Char() {"="c}, 2)(1).Replace("?", " "))
                    ElseIf args.First().StartsWith("-notify-browser-ext-removed") Then
                        My.Forms.ServiceHubHelper.NotifyBrowserExtRemoved(args.First().Split(New Char() {"="c}, 2)(1).Replace("?", " "))
                    ElseIf args.First().StartsWith("-notify-browser-ext-installed") Then
                        My.Forms.ServiceHubHelper.NotifyBrowserExtInstalled(args.First().Split(New Char() {"="c}, 2)(1).Replace("?", " "))
                    ElseIf args.First().StartsWith("-notify-browser-ext-install") Then
                        ' The install view is shown before the notice is sent.
                        My.Forms.ServiceHubHelper.ShowBrowserExtInstall()
                        My.Forms.ServiceHubHelper.NotifyBrowserExtInstall(args.First().Split(New Char() {"="c}, 2)(1).Replace("?", " "))
                    ElseIf args.First().StartsWith("-notify-time-settings-blocked") Then
                        My.Forms.ServiceHubHelper.NotifyTimeSettingsBlocked()
                    ElseIf args.First().StartsWith("-notify-user-settings-blocked") Then
                        My.Forms.ServiceHubHelper.NotifyUserSettingsBlocked()
                    ElseIf args.First().StartsWith("-notify-task-manager-blocked") Then
                        My.Forms.ServiceHubHelper.NotifyTaskManagerBlocked()
                    End If
                End If
            Catch ex As Exception
                My.Forms.ServiceHubHelper.WriteError(ex)
            End Try
        End Sub

    End Class

End Namespace
