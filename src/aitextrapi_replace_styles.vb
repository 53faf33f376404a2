' Registers AuthorIT context-menu and toolbar commands that rewrite style references in the XML
' text of selected topics. The rules come either from one find/replace rule entered in a dialog or
' from a rule set stored as text in a library variable. Both handlers run the same steps in order:
' build an API context, log in, create the progress and help forms, open the log file, run the
' plug-in checks, validate the licence, load the library's styles into the shared ParaStyles and
' CharStyles dictionaries, show a dialog, and loop over the selected topics. Each topic's XML goes
' through Styles.FindAndReplaceStyles and is saved back only when replacements are reported.
' AuthoritAuthentication refreshes the token during long loops, and each handler logs out in its
' Finally block.
Imports AuthorIT.Extensibility
Imports Newtonsoft.Json


''' <summary>
''' Holds the state the two handlers share: the authentication service of the current run, its
''' licence and the style dictionaries. Each handler overwrites these fields at its start, so they
''' describe only the most recent run.
''' </summary>
Public Class aitextrapi_replace_styles
    Implements IPlugin

    ''' <summary>
    ''' Each handler sets this anew from its own ApplicationContext and logs out through it in
    ''' Finally, so it refers to a session only between that handler's login and logout.
    ''' </summary>
    Public _GLOBAL_AuthenticationService As AuthorIT.API.Services.Authentication
    ''' <summary>
    ''' Created once per run from the settings key and the library's licence folder; its IsTrial
    ''' decides whether the topic loops stop at TRIAL_LIMIT.
    ''' </summary>
    Public ApplicationLicence As Licence

    ''' <summary>
    ''' Number of topics a trial licence may process per run. The loops compare the processed count
    ''' i with this before each topic, so with 5 the sixth topic ends the loop and at most five are
    ''' handled.
    ''' </summary>
    Public TRIAL_LIMIT = 5

    ''' <summary>
    ''' Style ID to name maps that Styles.GetStyles receives and that are then handed to the dialogs
    ''' by reference, so each form works on these same instances.
    ''' </summary>
    Public ParaStyles, CharStyles As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Name of the library text variable that holds the bulk rules. The bulk handler stops unless
    ''' exactly one variable has this name and that variable is not a variant one.
    ''' </summary>
    Private Const BulkStyleReplaceVarName As String = "BulkStyleReplaceSettings"

    ''' <summary>
    ''' Host proxy, used in this class only by the constructor to register the menu and toolbar
    ''' entries.
    ''' </summary>
    Private _proxy As AitApplicationProxy

    ''' <summary>
    ''' Called by the host with its proxy. It registers the commands and creates the style
    ''' dictionaries that the handlers later fill.
    ''' </summary>
    Public Sub New(ByVal Proxy As AitApplicationProxy)

        _proxy = Proxy

        ' Update user settings with values from previous configuration
        General.UpgradeSettings()

        ' Open the Application log file
        Logs.strLogFileName = "aitextra.log"

        ' Upper-casing the domain name makes the comparison below case-insensitive. The bulk
        ' commands are registered only for the two fixed domain names tested there.
        Dim DomainUser As String = UCase(System.Environment.UserDomainName)

        ' Add the menu option to the context menu
        Dim MenuArg As New ContextMenuAddArgs

        ' The single-rule entry appears only when at least one object is selected and all selected
        ' objects are topics.
        With MenuArg
            .PluginName = "Find and Replace Styles..."
            .SelectedObjectsMin = 1
            .SelectedObjectsTypes = New ObjectType() {ObjectType.Topic}
            .SelectedObjectsSameType = True
            .OnClick = AddressOf FindAndReplaceStyles
            .IconImage = Global.aitextraspi_replace_styles.My.Resources.Resources.find_and_replace_styles_16x16
        End With

        _proxy.AddPluginToObjectContextMenu(MenuArg)

        ' Outside these two domains only the single-rule menu entry is registered; nothing else in
        ' this class wires up FindAndReplaceStylesBulk.
        If (DomainUser = "DEVSTATION01") Or (DomainUser = "EXAMPLEDOM") Then
            Dim BulkMenuArg As New ContextMenuAddArgs

            With BulkMenuArg
                .PluginName = "Bulk Find and Replace Styles..."
                .SelectedObjectsMin = 1
                .SelectedObjectsTypes = New ObjectType() {ObjectType.Topic}
                .SelectedObjectsSameType = True
                .OnClick = AddressOf FindAndReplaceStylesBulk
                .IconImage = Global.aitextraspi_replace_styles.My.Resources.Resources.find_and_replace_styles_16x16
            End With

            _proxy.AddPluginToObjectContextMenu(BulkMenuArg)

            ' The bulk command is also added as a button in the Find group of the main form's
            ' toolbar, using the larger icon.
            Dim ToolBarArgs As New ToolbarAddArgs

            With ToolBarArgs
                .PluginName = "Bulk Find and Replace Styles..."
                .TargetForm = AuthorIT.Extensibility.TargetForm.MainForm
                .TargetGroupName = "Find"
                .TargetButtonName = "Bulk Replace Styles"
                .IconImage = Global.aitextraspi_replace_styles.My.Resources.Resources.find_and_replace_styles_32x32
                .Tooltip = "Bulk Find and Replace Styles"
                .OnClick = AddressOf FindAndReplaceStylesBulk
            End With

            _proxy.AddPluginToToolbar(ToolBarArgs)
        End If

        ' Created here so the handlers can pass them to Styles.GetStyles; every run reuses these
        ' two instances.
        ParaStyles = New Dictionary(Of Integer, String)
        CharStyles = New Dictionary(Of Integer, String)

    End Sub

    ''' <summary>
    ''' Applies one find/replace rule, chosen in frmStylesReplace, to each selected topic in turn.
    ''' </summary>
    Private Sub FindAndReplaceStyles(ByVal sender As Object, ByVal e As AuthoritEventArgs)
        'This is the FindAndReplaceStyles code

        Dim LibAlias As String = CommonSysVars.LIBRARY_ALIAS

        ' The context is built on every click from the library alias and the event's connection
        ' data, so each run gets its own services and its own session.
        Dim ConfigList As New AuthorIT.API.Configuration.LibraryConfigurationList(CommonAuthorITProcs.CreateLibraryConfig(LibAlias, e))
        Dim CTX As New AuthorIT.API.ApplicationContext(ConfigList)

        _GLOBAL_AuthenticationService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        ' Everything after the context sits inside Try, so any exception produces a message box
        ' and the Finally block still logs out.
        Try

            'Replace the default debug level with the new value stored in the MySettings form
            If My.Settings.DebugLevel <> "" Then Logs.DEBUG_LEVEL = My.Settings.DebugLevel

            Dim LoginResponse As AuthorIT.API.Dto.LoginResponse
            ' Logs in with the credentials that the host passed in the event arguments. On failure
            ' the Exit Sub leaves through Finally, so Logout is still called.
            LoginResponse = _GLOBAL_AuthenticationService.Login(LibAlias, e.Username, e.Password)

            If LoginResponse.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & LoginResponse.ToString, MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            ' The helper's timer starts now, so the first token refresh can happen only after more
            ' than three whole minutes of this run.
            Dim _AuthenticationHelper As New AuthoritAuthentication

            Dim ObjectService = CTX.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim StyleService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Style)()

            ' A new progress form for each run replaces any previous one stored on General. It is
            ' shown only after the log file has been set.
            General.ProgressForm = New frmProgress

            General.HelpForm = New frmHelp

            'Try to create the logfile
            If General.SetLogFile("aitextrapi_replace_styles.log", e) = False Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Show the progress form
            General.ProgressForm.Show()

            'Now do the plugin-specific tasks
            'Check all the requirements have been me (ie enough filles etc)
            If General.LogPluginInformation() = False Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ' Enabling Close lets the user dismiss the progress window shown above. Each early
                ' exit after Show does this.
                General.ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            ' The licence is checked after the log file is set and the plug-in checks pass, so a
            ' licence failure is written to the log file.
            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(CTX))

            If General.CheckLicence(CTX, ApplicationLicence) = False Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                General.ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            Logs.WriteLogDebug(1, "Starting Replace Styles...")
            Dim TopicService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Topic)()
            Dim topic As AuthorIT.API.Dto.Topic

            Logs.WriteLogDebug(2, "Getting list of styles...")
            Dim i As Integer = 0
            Dim frmReplaceStyle = New frmStylesReplace With {.FormParaStyles = New Dictionary(Of Integer, String), _
                                                             .FormCharStyles = New Dictionary(Of Integer, String)}

            ' Fills the shared dictionaries from the library. The empty dictionaries from the form
            ' initializer above are then replaced by these.
            Styles.GetStyles(StyleService, ParaStyles, CharStyles, False)

            ' The form receives the class's dictionaries themselves, not copies, so any change the
            ' form makes to them stays in the fields.
            frmReplaceStyle.FormParaStyles = ParaStyles
            frmReplaceStyle.FormCharStyles = CharStyles

            ' Cancelling the dialog skips every topic and only logs that nothing was updated.
            If frmReplaceStyle.ShowDialog() = DialogResult.OK Then

                Dim StyleType As String
                Dim ExactMatch, MatchCase As Boolean
                Dim TopicText As String
                Dim TopicUpdated As Boolean
                Dim ReplaceCount As Integer

                ' StyleType is "PARA" when the paragraph option is checked and "CHAR" otherwise,
                ' and Styles.FindAndReplaceStyles receives it as a string.
                If frmReplaceStyle.rdoParagraph.Checked = True Then
                    StyleType = "PARA"
                Else
                    StyleType = "CHAR"
                End If

                If frmReplaceStyle.chkExactMatch.Checked = True Then
                    ExactMatch = True
                Else
                    ExactMatch = False
                End If

                If frmReplaceStyle.chkMatchCase.Checked = True Then
                    MatchCase = True
                Else
                    MatchCase = False
                End If

                ' TopicText is declared outside the loop and passed to each call. After the call
                ' it is read as the topic's new XML, and it is saved only when ReplaceCount is
                ' above zero.
                TopicText = ""

                Dim SelectedTopicIDs = e.SelectedObjectIDs

                Logs.WriteLogDebug(1, "Starting Operation Find and Replace Styles...")
                Logs.WriteLogDebug(1, "Style Type: " & StyleType)
                Logs.WriteLogDebug(1, "Finding Style: " & frmReplaceStyle.cmbFindStyle.Text & " (" & frmReplaceStyle.cmbFindStyle.SelectedValue & ")")
                Logs.WriteLogDebug(1, "Remove Style?: " & frmReplaceStyle.chkRemoveStyle.Checked)
                Logs.WriteLogDebug(1, "Replacing with Style: " & frmReplaceStyle.cmbReplaceStyle.Text & " (" & frmReplaceStyle.cmbReplaceStyle.SelectedValue & ")")
                Logs.WriteLogDebug(1, "Match Text: " & frmReplaceStyle.txtFindText.Text)
                Logs.WriteLogDebug(1, "Exact Match: " & ExactMatch)
                Logs.WriteLogDebug(1, "Match Case: " & MatchCase)

                For Each TopicId In SelectedTopicIDs

                    Dim objBrief = ObjectService.GetObjectBrief(TopicId)
                    ' i counts topics already processed, including those with no replacements or a
                    ' failed save. With a trial licence the loop stops once i reaches TRIAL_LIMIT,
                    ' before the topic itself is loaded.
                    If (i >= TRIAL_LIMIT) And ApplicationLicence.IsTrial Then
                        Logs.WriteLogDebug(1, "ERROR: Trial Limit of " & TRIAL_LIMIT & " topics exceeded. Finishing.")
                        Exit For
                    End If

                    topic = TopicService.[Get](objBrief.ObjectId)
                    Logs.WriteLogDebug(1, "Processing Topic: " & topic.ObjectId)

                    ' The call takes the topic's current XML and the dialog's choices, with the
                    ' style IDs taken from the combo boxes' SelectedValue and converted to
                    ' strings. The code below reads TopicText and ReplaceCount as its results.
                    Styles.FindAndReplaceStyles(True, TopicService.GetTopicTextXml(objBrief.ObjectId), TopicText, StyleType,
                                        CStr(frmReplaceStyle.cmbFindStyle.SelectedValue), frmReplaceStyle.chkRemoveStyle.Checked, CStr(frmReplaceStyle.cmbReplaceStyle.SelectedValue),
                                        frmReplaceStyle.txtFindText.Text, ExactMatch, MatchCase, TopicUpdated, ReplaceCount)

                    'If the Topic Text has been updated - save the new text
                    If ReplaceCount > 0 Then
                        ' A failed save is logged and the loop moves on to the next topic, so one
                        ' failure does not end the run.
                        Try
                            ' save ReplaceStyles into topic
                            TopicService.SaveTopicTextFromXml(objBrief.ObjectId, TopicText)
                            Logs.WriteLogDebug(1, "Topic Updated: " & topic.ObjectId)
                        Catch ex As Exception
                            Logs.WriteLogDebug(1, "WARNING: Could not update Topic " & topic.ObjectId & ": " & ex.Message)
                        End Try
                    Else
                        Logs.WriteLogDebug(1, "Topic Not Updated: " & topic.ObjectId)
                    End If

                    i += 1
                    General.ProgressForm.Refresh()

                    ' Called after each topic so that a long selection keeps a fresh token. The
                    ' helper refreshes only when its timer shows more than three minutes.
                    _AuthenticationHelper.ReAuthenticateIfNecessary(_GLOBAL_AuthenticationService)

                Next

                ' Reached only when the dialog was accepted. The loop may have ended early at the
                ' trial limit, which is logged, but the run still reports Finished.
                General.ProgressForm.btnClose.Enabled = True
                Logs.WriteLogDebug(1, "Finished.")
                MsgBox("Finished", MsgBoxStyle.OkOnly, sysvars.APP_NAME)

            Else
                General.ProgressForm.btnClose.Enabled = True
                Logs.WriteLogDebug(1, "No topics updated.")

            End If

            General.ProgressForm.btnClose.Focus()

        Catch ex As Exception
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            ' Runs on every exit from the Try, including the early Exit Sub branches and a failed
            ' login.
            _GLOBAL_AuthenticationService.Logout()
        End Try

    End Sub

    ''' <summary>
    ''' Applies a stored list of rules, edited in frmStylesReplaceBulk, to each selected topic,
    ''' running every rule in turn on the same XML.
    ''' </summary>
    Private Sub FindAndReplaceStylesBulk(ByVal sender As Object, ByVal e As AuthoritEventArgs)
        'This is the FindAndReplaceStyles code

        Dim LibAlias As String = CommonSysVars.LIBRARY_ALIAS

        Dim ConfigList As New AuthorIT.API.Configuration.LibraryConfigurationList(CommonAuthorITProcs.CreateLibraryConfig(LibAlias, e))
        Dim CTX As New AuthorIT.API.ApplicationContext(ConfigList)

        _GLOBAL_AuthenticationService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        Try

            'Replace the default debug level with the new value stored in the MySettings form
            If My.Settings.DebugLevel <> "" Then Logs.DEBUG_LEVEL = My.Settings.DebugLevel

            Dim LoginResponse As AuthorIT.API.Dto.LoginResponse
            LoginResponse = _GLOBAL_AuthenticationService.Login(LibAlias, e.Username, e.Password)

            If LoginResponse.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & LoginResponse.ToString, MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            Dim _AuthenticationHelper As New AuthoritAuthentication

            Dim ObjectService = CTX.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim StyleService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Style)()
            ' The variable and user services serve the stored rule set and the supervisor check,
            ' which the single-rule handler does not need.
            Dim VariableService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Variable)()
            Dim UserService = CTX.GetServiceInstance(Of AuthorIT.API.Services.UserAccount)()

            General.ProgressForm = New frmProgress

            General.HelpForm = New frmHelp

            'Try to create the logfile
            If General.SetLogFile("aitextrapi_replace_styles.log", e) = False Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Show the progress form
            General.ProgressForm.Show()

            'Now do the plugin-specific tasks
            'Check all the requirements have been me (ie enough filles etc)
            If General.LogPluginInformation() = False Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                General.ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(CTX))

            If General.CheckLicence(CTX, ApplicationLicence) = False Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                General.ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            Logs.WriteLogDebug(1, "Starting Bulk Replace Styles...")
            Dim TopicService = CTX.GetServiceInstance(Of AuthorIT.API.Services.Topic)()
            Dim topic As AuthorIT.API.Dto.Topic

            Logs.WriteLogDebug(2, "Getting list of styles...")
            Dim i As Integer = 0
            Dim frmReplaceStyleBulk = New frmStylesReplaceBulk With {.FormParaStyles = New Dictionary(Of Integer, String),
                                                             .FormCharStyles = New Dictionary(Of Integer, String)}

            Styles.GetStyles(StyleService, ParaStyles, CharStyles, False)

            frmReplaceStyleBulk.FormParaStyles = ParaStyles
            frmReplaceStyleBulk.FormCharStyles = CharStyles

            ' Looked up by login name. Supervisors get the controls to save defaults, edit rule
            ' properties and remove actions; for other users these controls are hidden or
            ' disabled.
            Dim _CurrentUser As AuthorIT.API.Dto.UserAccount = UserService.GetUserByName(e.Username)

            If _CurrentUser.IsSupervisor = True Then
                frmReplaceStyleBulk.chkSaveAsLibraryDefaults.Visible = True
                frmReplaceStyleBulk.groupRuleProperties.Enabled = True
                frmReplaceStyleBulk.btnRemoveAction.Visible = True
            Else
                frmReplaceStyleBulk.chkSaveAsLibraryDefaults.Visible = False
                frmReplaceStyleBulk.groupRuleProperties.Enabled = False
                frmReplaceStyleBulk.btnRemoveAction.Visible = False
            End If

            ' SearchByName must return exactly one match. Zero matches and several matches both
            ' stop the run before the dialog opens.
            If VariableService.SearchByName(BulkStyleReplaceVarName, False).Count <> 1 Then
                Logs.WriteLogDebug(1, "ERROR: The Bulk Style Replace Settings variable, <BulkStyleReplaceSettings>, is not set up in the Library. Create a text variable called <BulkStyleReplaceSettings>.")
                MsgBox("ERROR: The Bulk Style Replace Settings variable , <BulkStyleReplaceSettings>, is not set up in the Library. Create a text variable called <BulkStyleReplaceSettings>.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                General.ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            Dim _BulkStyleReplaceVar As AuthorIT.API.Dto.Variable
            _BulkStyleReplaceVar = VariableService.GetByName(BulkStyleReplaceVarName)

            ' A variant variable is refused, because only a plain variable's single Value is read
            ' and written.
            If _BulkStyleReplaceVar.IsVariantCriteria = True Then
                Logs.WriteLogDebug(1, "ERROR: <BulkStyleReplaceSettings> is a variant variable, which cannot be used.")
                MsgBox("ERROR: <BulkStyleReplaceSettings> is a variant variable, which cannot be used.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                General.ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            ' The variable's text goes into the form. After the dialog, BulkFindReplaceData is
            ' read back for saving, and FormStyleActions supplies the rules applied below.
            frmReplaceStyleBulk.BulkFindReplaceData = _BulkStyleReplaceVar.Value

            If frmReplaceStyleBulk.ShowDialog() = DialogResult.OK Then


                Dim StyleType As String
                Dim TopicUpdated As Boolean
                Dim ReplaceCount As Integer

                If frmReplaceStyleBulk.rdoParagraph.Checked = True Then
                    StyleType = "PARA"
                Else
                    StyleType = "CHAR"
                End If

                'Save the textbox values to the variables, if the current user is a supervisor
                If _CurrentUser.IsSupervisor = True Then
                    ' Saving needs both supervisor rights and the checkbox. The form's text
                    ' replaces the variable's Value and is written through SetVariables as a
                    ' one-item list.
                    If frmReplaceStyleBulk.chkSaveAsLibraryDefaults.Checked = True Then
                        Logs.WriteLogDebug(1, "Saving find/replace rules to <BulkStyleReplaceSettings> variable.")
                        Logs.WriteLogDebug(2, "JSON: " & frmReplaceStyleBulk.BulkFindReplaceData)

                        _BulkStyleReplaceVar.Value = frmReplaceStyleBulk.BulkFindReplaceData

                        Dim _variablesList As New Generic.List(Of AuthorIT.API.Dto.Variable)
                        _variablesList.Add(_BulkStyleReplaceVar)

                        VariableService.SetVariables(_variablesList)
                    End If
                End If

                Dim SelectedTopicIDs = e.SelectedObjectIDs

                Logs.WriteLogDebug(1, "Starting Operation Find and Replace Styles...")

                ' Unlike the single-rule loop, this loop tolerates unreadable IDs and non-topic
                ' objects. Both are logged and skipped before i is incremented, so they do not
                ' count toward the trial limit.
                For Each TopicId In SelectedTopicIDs

                    Dim objBrief As AuthorIT.API.Dto.ObjectBrief

                    Try
                        objBrief = ObjectService.GetObjectBrief(TopicId)
                    Catch ex As Exception
                        Logs.WriteLogDebug(1, "WARNING: Could not read Topic " & TopicId & ": " & ex.Message)
                        Continue For
                    End Try
                    If objBrief.ObjectType <> AuthorIT.API.Dto.ObjectType.Topic Then
                        Logs.WriteLogDebug(1, "Object is not a topic: " & objBrief.Description & " (" & objBrief.ObjectId & ")")
                        Continue For
                    End If


                    ' The trial check comes after the type check, so only real topics are counted.
                    ' With TRIAL_LIMIT at 5, the sixth topic ends the loop.
                    If (i >= TRIAL_LIMIT) And ApplicationLicence.IsTrial Then
                        Logs.WriteLogDebug(1, "ERROR: Trial Limit of " & TRIAL_LIMIT & " topics exceeded. Finishing.")
                        Exit For
                    End If

                    topic = TopicService.[Get](objBrief.ObjectId)
                    Logs.WriteLogDebug(1, "Processing Topic: " & topic.ObjectId)

                    Dim TopicText As String
                    ' The XML is read once per topic and starts fresh here, whereas the
                    ' single-rule handler's TopicText carries over between topics.
                    TopicText = TopicService.GetTopicTextXml(objBrief.ObjectId)
                    Dim ActionID As String
                    Dim ReplaceCountTotal As Integer = 0

                    ' Rules run in the order of FormStyleActions.Keys, each on the previous rule's
                    ' output, because TopicText is passed both as input and as result. A rule can
                    ' therefore match a style that an earlier rule just introduced. Text matching
                    ' is switched off: empty find text, no exact match and no case match.
                    For Each ActionID In frmReplaceStyleBulk.FormStyleActions.Keys
                        Dim FindReplaceAction As StyleAction = frmReplaceStyleBulk.FormStyleActions.Item(ActionID)

                        Logs.WriteLogDebug(2, "    Style Type: " & FindReplaceAction.StyleType)
                        Logs.WriteLogDebug(2, "    Finding Style: " & FindReplaceAction.FindStyleName & " (" & FindReplaceAction.FindStyleID & ")")
                        Logs.WriteLogDebug(2, "    Remove Style?: " & FindReplaceAction.ClearCharStyle)
                        Logs.WriteLogDebug(2, "    Replacing with Style: " & FindReplaceAction.ReplaceStyleName & " (" & FindReplaceAction.ReplaceStyleID & ")")

                        Styles.FindAndReplaceStyles(True, TopicText, TopicText, FindReplaceAction.StyleType,
                                        CStr(FindReplaceAction.FindStyleID), FindReplaceAction.ClearCharStyle, CStr(FindReplaceAction.ReplaceStyleID),
                                        "", False, False, TopicUpdated, ReplaceCount)

                        ' Counts are summed across rules. For example, 2 replacements from one
                        ' rule and 0 from another give 2, so the topic is saved once if any rule
                        ' changed it.
                        ReplaceCountTotal += ReplaceCount
                    Next


                    'If the Topic Text has been updated - save the new text
                    If ReplaceCountTotal > 0 Then
                        Try
                            ' save ReplaceStyles into topic
                            TopicService.SaveTopicTextFromXml(objBrief.ObjectId, TopicText)
                            Logs.WriteLogDebug(1, "Topic Updated: " & topic.ObjectId)
                        Catch ex As Exception
                            Logs.WriteLogDebug(1, "WARNING: Could not update Topic " & topic.ObjectId & ": " & ex.Message)
                        End Try
                    Else
                        Logs.WriteLogDebug(1, "Topic Not Updated: " & topic.ObjectId)
                    End If

                    i += 1
                    General.ProgressForm.Refresh()

                    ' Same per-topic token refresh as in the single-rule loop, using this run's
                    ' own helper.
                    _AuthenticationHelper.ReAuthenticateIfNecessary(_GLOBAL_AuthenticationService)

                Next

                General.ProgressForm.btnClose.Enabled = True
                Logs.WriteLogDebug(1, "Finished.")
                MsgBox("Finished", MsgBoxStyle.OkOnly, sysvars.APP_NAME)

            Else
                General.ProgressForm.btnClose.Enabled = True
                Logs.WriteLogDebug(1, "No topics updated.")

            End If

            General.ProgressForm.btnClose.Focus()

        Catch ex As Exception
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            ' Logs out on every path, including when the variable checks stopped the run.
            _GLOBAL_AuthenticationService.Logout()
        End Try

    End Sub

End Class


''' <summary>
''' Tracks when the session token was last refreshed and renews it once more than three whole
''' minutes have passed.
''' </summary>
Public Class AuthoritAuthentication
    ''' <summary>
    ''' Compared with TimeSpan.Minutes, so a refresh needs a minutes component of at least four.
    ''' </summary>
    Private Const ReAuthenticateTime As Integer = 3
    ''' <summary>
    ''' Starts at construction, so each handler's new helper counts from the start of its own run.
    ''' </summary>
    Private _RunningTimer As DateTime = System.DateTime.Now

    Public ReadOnly Property RunningTimer As DateTime
        Get
            Return Me._RunningTimer
        End Get
    End Property

    ''' <summary>
    ''' Restarts the interval without contacting the server.
    ''' </summary>
    Public Sub ResetTimer()
        _RunningTimer = System.DateTime.Now
    End Sub

    ''' <summary>
    ''' Example: 4 min 10 s after the last refresh gives Minutes 4, which is above 3, so
    ''' RefreshToken runs and the timer restarts. At 3 min 59 s Minutes is 3 and nothing happens.
    ''' </summary>
    Public Sub ReAuthenticateIfNecessary(ByRef authentication As AuthorIT.API.Services.Authentication)
        Dim AuthenticateSpan As TimeSpan = DateTime.Now - _RunningTimer

        If AuthenticateSpan.Minutes > ReAuthenticateTime Then
            Logs.WriteLogDebug(1, "Refreshing token after (min): " & AuthenticateSpan.Minutes)
            ' On failure the timer is left unchanged, so the next call tries again. The error is
            ' logged rather than thrown, so the topic loop continues.
            Try
                authentication.RefreshToken()
                _RunningTimer = DateTime.Now
            Catch ex As Exception
                Logs.WriteLogDebugWithException(1, "ERROR: Could not refresh token: " & ex.Message, ex)
            End Try
        End If
    End Sub

End Class
