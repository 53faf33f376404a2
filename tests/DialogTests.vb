Imports AuthorIT.API
Imports aitextraspi_replace_styles
Imports Newtonsoft.Json

''' <summary>
''' Drives the single and bulk style dialogs in memory, with both style lists filled from this
''' test's copy of the sample library, and answers their message boxes through Answer.
''' </summary>
Public Class DialogTests
    Inherits PluginTest

    Private ReadOnly ParaStyles As New Dictionary(Of Integer, String)
    Private ReadOnly CharStyles As New Dictionary(Of Integer, String)

    Public Sub New()
        ' GetStyles fills both dictionaries keyed by style ID with the style name as value,
        ' replacing anything already in them (see GetStylesFillsTheParagraphAndCharacterLists).
        Styles.GetStyles(Service(Of Services.Style)(), ParaStyles, CharStyles, False)
    End Sub

    ''' <summary>
    ''' Each call builds a new dialog, so any choice found already selected in it came from settings
    ''' saved by an earlier dialog.
    ''' </summary>
    Private Function SingleDialog() As frmStylesReplace
        Dim Dialog As New frmStylesReplace With {.FormParaStyles = ParaStyles, .FormCharStyles = CharStyles}
        Dialog.Show()
        Return Dialog
    End Function

    ''' <summary>
    ''' The data is the stored rule JSON; an empty string gives a dialog with no rules, which is how
    ''' the bulk tests start.
    ''' </summary>
    Private Function BulkDialog(ByVal data As String) As frmStylesReplaceBulk
        Dim Dialog As New frmStylesReplaceBulk With {.FormParaStyles = ParaStyles, .FormCharStyles = CharStyles, .BulkFindReplaceData = data}
        Dialog.Show()
        Return Dialog
    End Function

    ''' <summary>
    ''' The combo items are pairs of style ID and name, so this yields the IDs in list order for
    ''' comparing with the dictionary keys.
    ''' </summary>
    Private Shared Function Keys(ByVal combo As ComboBox) As IEnumerable(Of Integer)
        Return combo.Items.Cast(Of KeyValuePair(Of Integer, String))().Select(Function(i) i.Key)
    End Function

    ''' <summary>
    ''' Both radio buttons are set so the style type is explicit whatever an earlier rule left. An
    ''' empty result means Add raised no message box and the rule was accepted.
    ''' </summary>
    Private Shared Function AddRule(ByVal dialog As frmStylesReplaceBulk, ByVal paragraph As Boolean, ByVal find As Integer, ByVal replace As Integer,
                                    Optional ByVal clear As Boolean = False) As List(Of String)
        dialog.rdoParagraph.Checked = paragraph
        dialog.rdoCharacter.Checked = Not paragraph
        dialog.cmbFindStyle.SelectedValue = find
        dialog.cmbReplaceStyle.SelectedValue = replace
        dialog.chkRemoveStyle.Checked = clear
        Return Answer("OK", Sub() dialog.btnAddAction.PerformClick())
    End Function

    ''' <summary>
    ''' A valid Go raises no message and leaves the progress window visible. The second dialog must
    ''' start from the saved choices, and Match case, never checked, stays off.
    ''' </summary>
    <Fact>
    Public Sub GoSavesTheChoicesThatTheNextDialogRestores()
        Using Dialog = SingleDialog()
            Dialog.rdoParagraph.Checked = True
            Dialog.cmbFindStyle.SelectedValue = 1002
            Dialog.cmbReplaceStyle.SelectedValue = 1003
            Dialog.txtFindText.Text = "Intro"
            Dialog.chkExactMatch.Checked = True
            Assert.Empty(Answer("OK", Sub() Dialog.btnOK.PerformClick()))
            Assert.True(General.ProgressForm.Visible)
        End Using

        Using Dialog = SingleDialog()
            Assert.True(Dialog.rdoParagraph.Checked)
            Assert.Equal(1002, Dialog.cmbFindStyle.SelectedValue)
            Assert.Equal(1003, Dialog.cmbReplaceStyle.SelectedValue)
            Assert.Equal("Intro", Dialog.txtFindText.Text)
            Assert.True(Dialog.chkExactMatch.Checked)
            Assert.False(Dialog.chkMatchCase.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' Every refused Go leaves DialogResult at None and saves no style type; DefStyleType stays
    ''' empty because PluginTest clears the plug-in's settings before each test.
    ''' </summary>
    <Fact>
    Public Sub GoRefusesAnEmptyFindOrReplaceStyleUnlessClearing()
        Using Dialog = SingleDialog()
            ' The find style is checked first, so only its message appears even if other fields
            ' are valid.
            Dialog.cmbFindStyle.SelectedIndex = -1
            Assert.EndsWith(": Find style must be specified.", Assert.Single(Answer("OK", Sub() Dialog.btnOK.PerformClick())))
            Dialog.rdoParagraph.Checked = True
            Dialog.cmbReplaceStyle.SelectedIndex = -1
            Assert.EndsWith(": Replace style must be specified.", Assert.Single(Answer("OK", Sub() Dialog.btnOK.PerformClick())))
            ' Switching to character styles refills both lists (see
            ' StyleTypeSwitchesBothListsAndClearingDisablesReplace), so the replace style is
            ' emptied again to check the character case too.
            Dialog.rdoCharacter.Checked = True
            Dialog.cmbReplaceStyle.SelectedIndex = -1
            Assert.EndsWith(": Replace style must be specified.", Assert.Single(Answer("OK", Sub() Dialog.btnOK.PerformClick())))
            Assert.Equal(DialogResult.None, Dialog.DialogResult)
            Assert.Equal("", aitextraspi_replace_styles.My.Settings.DefStyleType)
            ' With Clear style checked, no replace style is needed, and Go passes with no message.
            Dialog.chkRemoveStyle.Checked = True
            Assert.Empty(Answer("OK", Sub() Dialog.btnOK.PerformClick()))
        End Using
    End Sub

    ''' <summary>
    ''' In paragraph mode both combos hold exactly the paragraph IDs and Clear is disabled. In
    ''' character mode they hold the character IDs, and checking Clear disables the replace list.
    ''' </summary>
    <Fact>
    Public Sub StyleTypeSwitchesBothListsAndClearingDisablesReplace()
        Using Dialog = SingleDialog()
            Dialog.rdoParagraph.Checked = True
            Assert.Equal(ParaStyles.Keys, Keys(Dialog.cmbFindStyle))
            Assert.Equal(ParaStyles.Keys, Keys(Dialog.cmbReplaceStyle))
            Assert.False(Dialog.chkRemoveStyle.Enabled)

            Dialog.rdoCharacter.Checked = True
            Assert.Equal(CharStyles.Keys, Keys(Dialog.cmbFindStyle))
            Assert.Equal(CharStyles.Keys, Keys(Dialog.cmbReplaceStyle))
            Dialog.chkRemoveStyle.Checked = True
            Assert.False(Dialog.cmbReplaceStyle.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' A paragraph rule 1001 to 1003 and a character rule clearing 2001 are added. Go then asks one
    ''' question, answered Yes, and the dialog's BulkFindReplaceData holds the stored JSON.
    ''' </summary>
    <Fact>
    Public Sub BulkGoStoresTheRulesThatTheNextDialogLoads()
        Dim Json As String
        Using Dialog = BulkDialog("")
            Assert.Empty(AddRule(Dialog, True, 1001, 1003))
            Assert.Empty(AddRule(Dialog, False, 2001, 2002, clear:=True))
            Assert.Single(Answer("Yes", Sub() Dialog.btnOK.PerformClick()))
            Json = Dialog.BulkFindReplaceData
        End Using

        ' The JSON maps a set name to its rules; here they sit under "Default", keyed "1" and "2"
        ' in the order they were added. The clearing rule stores -1 as its replace ID.
        Dim Stored = JsonConvert.DeserializeObject(Of Dictionary(Of String, Dictionary(Of String, StyleAction)))(Json)("Default")
        Assert.Equal({"1", "2"}, Stored.Keys)
        Assert.Equal(1003, Stored("1").ReplaceStyleID)
        Assert.Equal(-1, Stored("2").ReplaceStyleID)

        Using Dialog = BulkDialog(Json)
            ' Each row joins type, find name, replace name and clear flag with a bar. For example
            ' 1001 to 1003 shows as Body Text and Note, and the cleared 2001 shows Bold with an
            ' empty replace name.
            Assert.Equal({"PARA|Body Text|Note|False", "CHAR|Bold||True"},
                         Dialog.lstActions.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))))
            Assert.Equal({"1", "2"}, Dialog.FormStyleActions.Keys)
        End Using
    End Sub

    <Fact>
    Public Sub AddRuleRefusesEqualRepeatedOrMissingStylesAndRemoveDropsTheRule()
        Using Dialog = BulkDialog("")
            ' Go with no rules is refused before anything else is checked.
            Assert.EndsWith(": There must be at least one style replcaement rule.", Assert.Single(Answer("OK", Sub() Dialog.btnOK.PerformClick())))
            Dialog.rdoCharacter.Checked = True
            Dialog.cmbFindStyle.SelectedValue = 2001
            Dialog.cmbReplaceStyle.SelectedIndex = -1
            Assert.EndsWith(": Replace style must be specified.", Assert.Single(Answer("OK", Sub() Dialog.btnAddAction.PerformClick())))
            ' A rule whose find and replace styles are both 1001 is refused as having equal
            ' styles.
            Assert.EndsWith(": Find and Replace styles must be different.", Assert.Single(AddRule(Dialog, True, 1001, 1001)))
            Assert.Empty(AddRule(Dialog, True, 1001, 1002))
            Assert.Empty(AddRule(Dialog, True, 1002, 1003))
            ' 1001 is already the find style of the first accepted rule, so this is refused even
            ' though its replace style is new.
            Assert.EndsWith(": You have already added this style to find.", Assert.Single(AddRule(Dialog, True, 1001, 1003)))

            ' Removing the first row drops rule "1". The remaining rule keeps its key "2", so keys
            ' are not renumbered after a removal.
            Dialog.lstActions.Items(0).Selected = True
            Dialog.btnRemoveAction.PerformClick()
            Assert.Equal({"2"}, Dialog.lstActions.Items.Cast(Of ListViewItem)().Select(Function(i) i.Name))
            Assert.Equal({"2"}, Dialog.FormStyleActions.Keys)
        End Using
    End Sub

    <Fact>
    Public Sub HelpLinkOfBothDialogsStartsTheHelpPage()
        Dim OldUrl = CommonSysVars.HELP_URL
        ' The help page is made a shell script in a fresh temp folder. With HELP_URL set to that
        ' folder, LaunchHelp starts the folder path plus the topic, and the script appends one
        ' line to the marker file per run.
        Dim Folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        Dim Marker = Folder & "ran"
        ' Both dialogs must launch this same topic, since only this one script exists to write the
        ' marker.
        Dim Script = Folder & "aitextrapi-replacestyles"
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Script, "#!/bin/sh" & vbLf & "echo ran >> '" & Marker & "'" & vbLf)
        ' Starting the script by its path needs it to be executable, which chmod sets.
        Process.Start("chmod", "+x " & Script).WaitForExit()
        CommonSysVars.HELP_URL = Folder
        ' OnLinkClicked is not public, so reflection calls it to raise LinkClicked as a user's
        ' click would.
        Dim OnLinkClicked = GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Try
            Dim Runs = 0
            For Each Dialog As Form In {SingleDialog(), BulkDialog("")}
                Using Dialog
                    Dim Link = Dialog.Controls.OfType(Of LinkLabel)().Single()
                    OnLinkClicked.Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
                End Using
                Runs += 1
                ' The script runs in its own process, so the test polls for up to five seconds
                ' until the marker holds one line for each dialog so far.
                Dim Until = Date.Now.AddSeconds(5)
                Do While Date.Now < Until AndAlso Not (File.Exists(Marker) AndAlso File.ReadAllLines(Marker).Length >= Runs)
                    Threading.Thread.Sleep(50)
                Loop
                ' After the second dialog the marker must hold exactly two lines, showing that
                ' each link started the page once.
                Assert.Equal(Runs, If(File.Exists(Marker), File.ReadAllLines(Marker).Length, 0))
            Next
        Finally
            ' These run in Finally so that a failed assertion does not leave HELP_URL pointing at
            ' a deleted folder for later tests.
            CommonSysVars.HELP_URL = OldUrl
            Directory.Delete(Folder, True)
        End Try
    End Sub

End Class
