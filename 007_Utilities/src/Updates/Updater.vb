' Checks at startup whether the running application meets the update specification and, if it does
' not, tries to update it. The first time an update is needed, it launches Updater.exe with the
' installer folder URL, the required version, the app name and the installer name, and it exits if
' the process starts. If the launch fails, it sets the TRIED_FOR_UPDATE flag. On the next run with
' the flag set, it clears the flag and asks the user whether to download the installer manually;
' it exits after opening the link, or when a forced update is declined.
Imports Foundation
Imports Utilities.WhiteLabelSupport

Namespace Updates

Public Class Updater
    Private ReadOnly updateSpec As UpdateSpecification

    Public Sub New()
        ' The constructor fetches the spec over HTTP at once, so creating an Updater can block for
        ' up to the request timeout.
        Me.updateSpec = New UpdateSpecification()
    End Sub

    Public Sub CheckAndInstallUpdates()

        Dim applicationName As String = Utils.GetApplicationName()
        Dim localAppVersion As Version = Foundation.Utils.GetApplicationVersion()

        logger.AddLine(logger.MessageType.LogInfoToServer, "Client Version: " & Foundation.Utils.GetApplicationInformationalVersion())

        ' Without a spec, the check stops here and the application keeps running.
        If Not (updateSpec.SuccessfullyRetrievedSpec) Then
            logger.AddLine(logger.MessageType.LogInfoToServer, "Unable to retrieve required version from update server.")
            Return
        End If

        Dim bUpdateRequired As Boolean = updateSpec.UpdateRequired(localAppVersion)
        ' Uses this class's GetRequiredVersion, which repeats the spec check already passed above.
        Dim requiredVersion As Version = GetRequiredVersion()
        Dim installerName As String = updateSpec.GetInstallerName()
        Dim forceRequired As Boolean = updateSpec.IsVersionForced()

        logger.AddLine(logger.MessageType.LogInfoToServer, "Required Version: " & _
                   requiredVersion.ToString & If(forceRequired, " (forced)", ""))

        If bUpdateRequired Then

            If Not WhiteLabelBoolean(DataBaseItem.TRIED_FOR_UPDATE) Then

                'Attempt to run the updater.
                logger.AddLine(logger.MessageType.LogInfoToServer, String.Format("Attempting update to {0}", requiredVersion))

                ' Success means only that the process started, not that the install finished.
                Dim bUpdateSuccess As Boolean = RunTrueUpdateClient(requiredVersion, applicationName, installerName)

                If bUpdateSuccess Then
                    logger.AddLine(logger.MessageType.LogInfoToServer, "Update Successful.")
                    ' Environment.Exit ends the process with code 0 and does not return, so the
                    ' Return after it is never reached.
                    Environment.Exit(0)
                    Return
                Else
                    logger.AddLine(logger.MessageType.LogInfoToServer, "Update Failed.")
                    ' Recording the failure makes the next startup take the manual-download branch
                    ' instead of launching again.
                    WhiteLabelBoolean(DataBaseItem.TRIED_FOR_UPDATE) = True
                End If
            Else

                'If running updater fails and update is forced, flat-out refuse to continue running
                'If running updater fails and update is not forced, just run the application!

                logger.AddLine(logger.MessageType.LogInfoToServer, "Already tried for Update.")
                ' Clearing the flag makes attempts alternate: the next startup that still needs an
                ' update will launch Updater.exe again.
                WhiteLabelBoolean(DataBaseItem.TRIED_FOR_UPDATE) = False
                Dim dlgResult As DialogResult = Utils.MsgboxWait(My.Resources.newerversion, _
                                                                 MsgBoxStyle.YesNo, installerName, _
                                                                 "", DataBaseItem.CURRENT_LAYOUT, False)
                If dlgResult = System.Windows.Forms.DialogResult.Yes Then
                    ' The link is the configured download folder URL combined with the installer
                    ' name; Uri(base, relative) replaces the base's last segment when it lacks a
                    ' trailing slash.
                    ManuallyUpgrade(New Uri(ConfigurationService.Instance.DownloadInstallerFolderUrl, installerName))
                    ' Application.Exit closes the message loops but does not end the process
                    ' immediately, so control returns to the caller.
                    Application.Exit()
                    Return
                End If
                ' Declining an update that is not forced lets the application keep running.
                If forceRequired Then
                    logger.AddLine(logger.MessageType.LogInfoToServer, "Forced update declined; exiting.")
                    Environment.Exit(0)
                    Return
                End If
            End If
        End If

    End Sub

    Public Function GetRequiredVersion() As Version

        If Not (updateSpec.SuccessfullyRetrievedSpec) Then
            ' Returns Nothing instead of throwing when the spec could not be fetched.
            Return Nothing
        End If

        Return updateSpec.GetRequiredVersion
    End Function

#Region "Private Methods"

    Private Shared Function RunTrueUpdateClient(ByVal requiredVersion As Version, ByVal applicationName As String, ByVal installerName As String) As Boolean
        Try
            Dim myProcess As New System.Diagnostics.Process()
            myProcess.StartInfo.FileName = "Updater.exe"
            myProcess.StartInfo.Arguments = "Url=" + ConfigurationService.Instance.DownloadInstallerFolderUrl.ToString + " ReqVer=" + requiredVersion.ToString + " AppName=" + applicationName + " InstallerName=" + installerName
            myProcess.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
            ' Start returns False when no new process starts; a missing Updater.exe throws instead
            ' and is caught below.
            Return myProcess.Start()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogInfoToServer, "Exception while attempting to auto-update: " + ex.Message + ControlChars.NewLine + ex.StackTrace)
            Return False
        End Try
    End Function

    Private Shared Sub ManuallyUpgrade(ByVal url As Uri)
        Try
            ' On .NET Framework, starting a URL string goes through the shell, which opens it in
            ' the default browser.
            Process.Start(url.ToString())
        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogInfoToServer, "Exception launching browser to manually upgrade: " + ex.Message + ControlChars.NewLine + ex.StackTrace)
        End Try
    End Sub

#End Region


End Class

End Namespace
