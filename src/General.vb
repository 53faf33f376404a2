Imports System.IO
Imports AuthorIT.Extensibility

Module General

    Public ProgressForm As frmProgress
    Public HelpForm As frmHelp

    ''' <summary>
    ''' The files the plug-in needs beside its DLL.
    ''' </summary>
    Private ReadOnly RequiredFiles As String() = {"Newtonsoft.Json.dll", "System.Resources.Extensions.dll"}

    ''' <summary>
    ''' Settings of a previous version are carried over once, on the first load of a new version.
    ''' </summary>
    Sub UpgradeSettings()

        If My.Settings.UpgradeRequired = True Then
            My.Settings.Upgrade()
            My.Settings.UpgradeRequired = False
            My.Settings.Save()
        End If

    End Sub

    ''' <summary>
    ''' Each run starts a new log file, which the log lines of the run are written to.
    ''' </summary>
    Function SetLogFile(ByVal FileName As String, ByVal e As AuthoritEventArgs) As Boolean

        Try
            Directory.CreateDirectory(Logs.LOG_FOLDER)
            File.WriteAllText(Path.Combine(Logs.LOG_FOLDER, FileName), "")
            Logs.strLogFileName = FileName
            Logs.WriteLog("Log started by " & e.Username & " on " & e.LibraryPath)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The required files are looked for where the DLL was loaded from, not in a shadow copy.
    ''' </summary>
    Function LogPluginInformation() As Boolean

        Logs.WriteLog(sysvars.APP_NAME & " " & sysvars.PLUGIN_VERSION & " (" & sysvars.APP_ID & ")")

        Dim PluginFolder As String = Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath)
        For Each RequiredFile As String In RequiredFiles
            If Not File.Exists(Path.Combine(PluginFolder, RequiredFile)) Then
                Logs.WriteLog("ERROR: Required file missing: " & Path.Combine(PluginFolder, RequiredFile))
                Return False
            End If
        Next

        Return True

    End Function

    Function CheckLicence(ByVal CTX As AuthorIT.API.ApplicationContext, ByVal ApplicationLicence As Licence) As Boolean

        Logs.WriteLogDebug(1, "Licence valid: " & ApplicationLicence.IsValid & "; trial: " & ApplicationLicence.IsTrial)
        Return ApplicationLicence.IsValid

    End Function

End Module
