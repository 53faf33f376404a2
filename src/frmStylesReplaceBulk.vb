' Lets the user build a list of style find-and-replace rules for paragraph or character styles,
' shows them in a list view, and returns them as indented JSON in BulkFindReplaceData. The caller
' fills FormParaStyles, FormCharStyles and BulkFindReplaceData before the form loads. Loading
' binds both combo boxes to one style dictionary and rebuilds the rules from any saved JSON. Each
' added rule is stored in FormStyleActions and in lstActions under the same string key taken from
' ActionCount, and removal depends on that shared key. Confirming serialises the rules, saves the
' last choices as user settings and opens the progress form.
Imports AuthorIT.Extensibility
Imports Newtonsoft.Json

Public Class frmStylesReplaceBulk

    ''' <summary>
    ''' Paragraph style ID mapped to display name; bound as Key/Value to both combo boxes while
    ''' paragraph is selected.
    ''' </summary>
    Public FormParaStyles As Dictionary(Of Integer, String)
    Public FormCharStyles As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Rules keyed by the text of ActionCount at the moment each was added; the same text is the
    ''' Name of the matching list view item.
    ''' </summary>
    Public FormStyleActions As Dictionary(Of String, StyleAction)
    ''' <summary>
    ''' Next rule key. It starts at 1 on load and is never decremented, so a removed rule's key is
    ''' not reused while the form is open.
    ''' </summary>
    Public ActionCount As Integer
    ''' <summary>
    ''' JSON in and out: an object whose "Default" property holds the rule dictionary. It must be
    ''' assigned before load, because load trims it.
    ''' </summary>
    Public BulkFindReplaceData As String

    Private Sub frmStylesReplaceBulk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormStyleActions = New Dictionary(Of String, StyleAction)

        With Me.lstActions
            .Columns.Add("Style Type", 70)
            .Columns.Add("Find Style", 180)
            .Columns.Add("Replace Style", 180)
            .Columns.Add("Clear Char Style", 90)
        End With

        Me.ActionCount = 1

        ' Any saved value other than "PARA" selects character styles.
        If My.Settings.DefStyleType = "PARA" Then
            rdoParagraph.Checked = True
            cmbFindStyle.DataSource = New BindingSource(FormParaStyles, Nothing)
            cmbFindStyle.ValueMember = "Key"
            cmbFindStyle.DisplayMember = "Value"
            cmbReplaceStyle.DataSource = New BindingSource(FormParaStyles, Nothing)
            cmbReplaceStyle.ValueMember = "Key"
            cmbReplaceStyle.DisplayMember = "Value"
        Else
            rdoCharacter.Checked = True
            cmbFindStyle.DataSource = New BindingSource(FormCharStyles, Nothing)
            cmbFindStyle.ValueMember = "Key"
            cmbFindStyle.DisplayMember = "Value"
            cmbReplaceStyle.DataSource = New BindingSource(FormCharStyles, Nothing)
            cmbReplaceStyle.ValueMember = "Key"
            cmbReplaceStyle.DisplayMember = "Value"
        End If

        chkRemoveStyle.Checked = My.Settings.DefRemoveStyle
        ' SelectedValue matches on the Key member, so the saved style IDs reselect the styles used
        ' last time.
        cmbFindStyle.SelectedValue = My.Settings.DefFindStyle
        cmbReplaceStyle.SelectedValue = My.Settings.DefReplaceStyle

        'populate action listView
        If Me.BulkFindReplaceData.Trim <> "" Then
            ' Only the "Default" entry is read. Its original keys are discarded and the rules are
            ' re-keyed 1, 2, 3..., so loaded rules and later additions share one numbering.
            Dim DeserialisedData As Dictionary(Of String, StyleAction) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Dictionary(Of String, StyleAction)))(Me.BulkFindReplaceData)("Default")
            Me.FormStyleActions = New Dictionary(Of String, StyleAction)
            For Each ActionID As String In DeserialisedData.Keys
                Dim CurrentAction As StyleAction = DeserialisedData(ActionID)
                ' The integer key is converted to text, matching the keys that btnAddAction_Click
                ' produces.
                Me.FormStyleActions.Add(Me.ActionCount, CurrentAction)
                Dim Act As ListViewItem
                ' The item's key is the same text as the dictionary key, and 1 is the image index.
                Act = lstActions.Items.Add(Me.ActionCount.ToString(), CurrentAction.StyleType, 1)
                Act.SubItems.Add(CurrentAction.FindStyleName)
                Act.SubItems.Add(CurrentAction.ReplaceStyleName)
                Act.SubItems.Add(CurrentAction.ClearCharStyle)
                Me.ActionCount = Me.ActionCount + 1
            Next
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If ValidateForm() = True Then

            Dim StyleType As String
            If rdoParagraph.Checked = True Then
                StyleType = "PARA"
            Else
                StyleType = "CHAR"
            End If

            Dim RemoveStyle As Boolean
            If chkRemoveStyle.Checked = True Then
                RemoveStyle = True
            Else
                RemoveStyle = False
            End If

            'Now save controls as defaults to user app settings
            My.Settings.DefStyleType = StyleType
            ' The combo values are the Key members, so these are style IDs rather than names.
            My.Settings.DefFindStyle = CInt(cmbFindStyle.SelectedValue)
            My.Settings.DefReplaceStyle = CInt(cmbReplaceStyle.SelectedValue)
            My.Settings.DefRemoveStyle = RemoveStyle

            ''''''''''''''''''''''''''''''''''
            'save rules to string variable
            ''''''''''''''''''''''''''''''''''

            Dim dataRoot As New Dictionary(Of String, Dictionary(Of String, StyleAction))
            ' Wraps the rules under "Default", the shape that load reads back.
            dataRoot.Add("Default", Me.FormStyleActions)

            Me.BulkFindReplaceData = JsonConvert.SerializeObject(dataRoot, Formatting.Indented)

            ''''''''''''''''''''''''''''''''''

            My.Settings.Save()

            ' The progress form is shown with its close button disabled.
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()
        Else
            ' Cancels any close the button would cause, so the user can keep editing after a
            ' failed check or a No answer.
            Me.DialogResult = DialogResult.None
        End If

    End Sub

    Private Function ValidateForm() As Boolean

        Dim blnValid As Boolean = False

        ' An empty rule list fails before the confirmation prompt is shown.
        If Me.lstActions.Items.Count < 1 Then
            MsgBox("There must be at least one style replcaement rule.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            Return blnValid
        End If

        ' Answering No returns False, so nothing is saved or run.
        If MsgBox("Are you sure you want to find and replace all of these styles? This action cannot be undone.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, sysvars.APP_NAME) = MsgBoxResult.No Then
            Return blnValid
        End If

        blnValid = True

        Return blnValid

    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Hides rather than closes, so the instance and its public fields stay available.
        Me.Hide()
    End Sub

    Private Sub SetFormElements()

        ' Clearing a style is offered only for character styles. Switching to paragraph unticks
        ' the option, and while it is ticked the replace box is emptied and disabled.
        If rdoCharacter.Checked = True Then
            chkRemoveStyle.Enabled = True
        Else
            chkRemoveStyle.Enabled = False
            chkRemoveStyle.Checked = False
            cmbReplaceStyle.Enabled = True
        End If
        If chkRemoveStyle.Checked = True Then
            cmbReplaceStyle.Enabled = False
            cmbReplaceStyle.Text = ""
        Else
            cmbReplaceStyle.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This fires on both check and uncheck. Rebinding supplies a new list, so the combo boxes take
    ''' the new style type's entries.
    ''' </summary>
    Private Sub rdoParagraph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoParagraph.CheckedChanged
        SetFormElements()
        cmbFindStyle.DataSource = New BindingSource(Me.FormParaStyles, Nothing)
        cmbFindStyle.ValueMember = "Key"
        cmbFindStyle.DisplayMember = "Value"
        cmbReplaceStyle.DataSource = New BindingSource(Me.FormParaStyles, Nothing)
        cmbReplaceStyle.ValueMember = "Key"
        cmbReplaceStyle.DisplayMember = "Value"
    End Sub

    Private Sub rdoCharacter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCharacter.CheckedChanged
        SetFormElements()
        cmbFindStyle.DataSource = New BindingSource(Me.FormCharStyles, Nothing)
        cmbFindStyle.ValueMember = "Key"
        cmbFindStyle.DisplayMember = "Value"
        cmbReplaceStyle.DataSource = New BindingSource(Me.FormCharStyles, Nothing)
        cmbReplaceStyle.ValueMember = "Key"
        cmbReplaceStyle.DisplayMember = "Value"
    End Sub

    Private Sub chkRemoveStyle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveStyle.CheckedChanged
        SetFormElements()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The topic name is appended to the base help address.
        Help.LaunchHelp(CommonSysVars.HELP_URL & "aitextrapi-replacestyles", "")
    End Sub

    Private Sub cmbFindStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFindStyle.SelectedIndexChanged

    End Sub

    Private Sub btnAddAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAction.Click

        Dim FormAction As StyleAction

        Dim StyleType As String
        If rdoCharacter.Checked = True Then
            StyleType = "CHAR"
        Else
            StyleType = "PARA"
        End If
        Dim ClearStyle As Boolean
        If chkRemoveStyle.Checked = True Then
            ClearStyle = True
        Else
            ClearStyle = False
        End If

        Dim FindStyleID As Integer = CInt(cmbFindStyle.SelectedValue)
        Dim FindStyleName As String = cmbFindStyle.Text
        Dim ReplaceStyleID As Integer = CInt(cmbReplaceStyle.SelectedValue)
        Dim ReplaceStyleName As String = cmbReplaceStyle.Text

        ' A clearing rule stores replace ID -1 and a blank name, whatever the replace combo still
        ' holds.
        If ClearStyle = True Then
            ReplaceStyleID = -1
            ReplaceStyleName = ""
        End If

        ' This rejects identical find and replace IDs, an empty replace style unless clearing, and
        ' any find ID already used by a rule of either style type.
        If ValidActionAddition(FindStyleID, ReplaceStyleID) = True Then

            ' Logs the raw combo values, not the -1 stored for a clearing rule.
            WriteLogDebug(3, "Adding Action: Find Style: " & cmbFindStyle.Text & " (" & cmbFindStyle.SelectedValue & "); Replace Style: " & cmbReplaceStyle.Text & " (" & cmbReplaceStyle.SelectedValue & ")")

            FormAction = New StyleAction
            FormAction.StyleType = StyleType
            FormAction.FindStyleID = FindStyleID
            FormAction.FindStyleName = FindStyleName
            FormAction.ClearCharStyle = ClearStyle
            FormAction.ReplaceStyleID = ReplaceStyleID
            FormAction.ReplaceStyleName = ReplaceStyleName

            ' Example: with ActionCount 3, the rule is stored under "3", the list item is named
            ' "3", and ActionCount becomes 4.
            Me.FormStyleActions.Add(Me.ActionCount.ToString(), FormAction)

            Dim Action As ListViewItem
            Action = lstActions.Items.Add(Me.ActionCount.ToString(), StyleType, 1)
            Action.SubItems.Add(FindStyleName)
            Action.SubItems.Add(ReplaceStyleName)
            ' The Boolean is shown as its text, "True" or "False".
            Action.SubItems.Add(ClearStyle)

            Me.ActionCount = Me.ActionCount + 1

        End If

    End Sub

    ''' <summary>
    ''' The checks run in order and only the first failure is reported, with one message. The ByRef
    ''' arguments are read but never changed.
    ''' </summary>
    Private Function ValidActionAddition(ByRef FindStyleID As Integer, ByRef ReplaceStyleID As Integer) As Boolean

        Dim blnValid As Boolean = True

        If FindStyleID = ReplaceStyleID Then
            MsgBox("Find and Replace styles must be different.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            blnValid = False
        ElseIf chkRemoveStyle.Checked = False AndAlso cmbReplaceStyle.Text = "" Then
            MsgBox("Replace style must be specified.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            blnValid = False
        Else
            Dim CheckFindStyle As Boolean = False
            ' Scans every existing rule. Example: if rule "2" already finds style 12, a new rule
            ' that finds 12 is rejected even when its replace style differs.
            For Each Key As String In Me.FormStyleActions.Keys
                If Me.FormStyleActions(Key).FindStyleID = FindStyleID Then
                    CheckFindStyle = True
                End If
            Next
            If CheckFindStyle = True Then
                MsgBox("You have already added this style to find.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                blnValid = False
            End If
        End If

        Return blnValid

    End Function

    ''' <summary>
    ''' Only the first selected item is removed. Its Name is the dictionary key, so the list and
    ''' FormStyleActions stay in step.
    ''' </summary>
    Private Sub btnRemoveAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAction.Click
        If Me.lstActions.SelectedItems.Count > 0 Then
            Dim KeyToRemove As String = Me.lstActions.SelectedItems(0).Name
            Me.lstActions.Items.RemoveByKey(KeyToRemove)
            Me.FormStyleActions.Remove(KeyToRemove)
        End If
    End Sub
End Class
