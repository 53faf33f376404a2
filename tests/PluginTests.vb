Imports aitextraspi_replace_styles

Public Class PluginTests
    Inherits PluginTest

    <Fact>
    Public Sub LoadRegistersTheEntriesForThisDomain()
        ' The first context entry opens the single dialog. It accepts only Topic objects, and its
        ' icon must be 16 by 16.
        Dim Entry = Proxy.ContextMenuEntries(0)
        Assert.Equal("Find and Replace Styles...", Entry.PluginName)
        Assert.Equal({AuthorIT.Extensibility.ObjectType.Topic}, Entry.SelectedObjectsTypes)
        Assert.Equal(New Drawing.Size(16, 16), Entry.IconImage.Size)

        ' The bulk entry and its toolbar button are registered only on the listed domains,
        ' compared upper-case. There the counts are 2 entries and 1 button; elsewhere they are 1
        ' and 0.
        Dim BulkDomain = {"DEVSTATION01", "EXAMPLEDOM"}.Contains(UCase(Environment.UserDomainName))
        Assert.Equal(If(BulkDomain, 2, 1), Proxy.ContextMenuEntries.Count)
        Assert.Equal(If(BulkDomain, 1, 0), Proxy.ToolbarButtons.Count)
    End Sub

    <Fact>
    Public Sub WrongPasswordCannotConnectAndLogsOut()
        ' A wrong password gives one error box. RefreshToken then throws, because the plug-in's
        ' authentication service has no user logged in.
        Dim Seen = Answer("OK", Sub() Proxy.ContextMenuEntries(0).OnClick.Invoke(Proxy, Click("writer", "wrong", 101)))

        Assert.StartsWith("Plugin Error: Cannot connect", Assert.Single(Seen))
        Assert.Throws(Of InvalidOperationException)(Sub() Plugin._GLOBAL_AuthenticationService.RefreshToken())
    End Sub

    <Fact>
    Public Sub RunLogsPluginInformationAndStopsAtTheLicence()
        ' A correct log-in reaches the licence check. The Licence class used here never reports
        ' valid, so the run ends with the invalid-licence box.
        Dim Seen = Answer("OK", Sub() Proxy.ContextMenuEntries(0).OnClick.Invoke(Proxy, Click("writer", "write", 101)))

        Assert.Equal(sysvars.APP_NAME & ": ERROR: Invalid Licence", Assert.Single(Seen))
        Dim Log = File.ReadAllText(Path.Combine(Logs.LOG_FOLDER, "aitextrapi_replace_styles.log"))
        Assert.Contains(sysvars.APP_NAME & " " & sysvars.PLUGIN_VERSION, Log)
        Assert.EndsWith("ERROR: Invalid Licence" & vbCrLf, Log)
        Assert.True(General.ProgressForm.btnClose.Enabled)
        ' Every line written to the log file was also added to the progress list, so their counts
        ' match.
        Assert.Equal(General.ProgressForm.lstLog.Items.Count, Log.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        Assert.Throws(Of InvalidOperationException)(Sub() Plugin._GLOBAL_AuthenticationService.RefreshToken())
    End Sub

    <Fact>
    Public Sub LogLinesAboveTheDebugLevelAreLeftOut()
        ' With DEBUG_LEVEL at 1, level 1 passes and level 2 is dropped before anything is written.
        ' The file is deleted first so it holds only this test's lines.
        Logs.strLogFileName = "levels.log"
        File.Delete(Path.Combine(Logs.LOG_FOLDER, "levels.log"))
        Logs.WriteLogDebug(1, "shown")
        Logs.WriteLogDebug(2, "hidden")

        Dim Log = File.ReadAllText(Path.Combine(Logs.LOG_FOLDER, "levels.log"))
        Assert.Contains("shown", Log)
        Assert.DoesNotContain("hidden", Log)
        ' The progress form is new for each test and starts empty, so only the shown line is in
        ' its list.
        Assert.Single(General.ProgressForm.lstLog.Items)
    End Sub

End Class
