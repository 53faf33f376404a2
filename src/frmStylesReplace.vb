''' <summary>
''' Collects the options for a style find-and-replace, saves them to application settings and then
''' opens the progress form. FormParaStyles and FormCharStyles must be filled before the form loads,
''' because Load binds both combo boxes to one of them. The radio buttons switch which dictionary is
''' bound, and SetFormElements keeps the remove-style option and the replace combo consistent. OK
''' validates, persists every option as the next run's defaults and shows ProgressForm; if
''' validation fails, the dialog stays open.
''' </summary>
Public Class frmStylesReplace

    ''' <summary>
    ''' Keys are style ids, bound as each combo's ValueMember; values are the names shown to the
    ''' user.
    ''' </summary>
    Public FormParaStyles As Dictionary(Of Int32, String)
    Public FormCharStyles As Dictionary(Of Int32, String)

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Check states are saved as the strings "True"/"False", and Load turns them back into
        ' Boolean.
        Dim sStyleType, sExactMatch, sMatchCase, sRemoveStyle As String

        If ValidateForm() = True Then

            If rdoParagraph.Checked = True Then
                sStyleType = "PARA"
            Else
                sStyleType = "CHAR"
            End If

            If chkExactMatch.Checked = True Then
                sExactMatch = "True"
            Else
                sExactMatch = "False"
            End If

            If chkMatchCase.Checked = True Then
                sMatchCase = "True"
            Else
                sMatchCase = "False"
            End If

            If chkRemoveStyle.Checked = True Then
                sRemoveStyle = "True"
            Else
                sRemoveStyle = "False"
            End If

            My.Settings.DefStyleType = sStyleType
            ' Saves the dictionary key, not the shown name, so Load can reselect the style through
            ' SelectedValue.
            My.Settings.DefFindStyle = cmbFindStyle.SelectedValue
            My.Settings.DefFindText = txtFindText.Text
            My.Settings.DefExactMatch = sExactMatch
            My.Settings.DefMatchCase = sMatchCase
            My.Settings.DefReplaceStyle = cmbReplaceStyle.SelectedValue
            My.Settings.DefRemoveStyle = sRemoveStyle
            My.Settings.Save()

            ' ProgressForm is shown modelessly with Close disabled, so this handler returns
            ' straight after showing it.
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()

        Else
            ' Resetting DialogResult to None keeps the dialog open so the user can correct the
            ' input.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
    End Sub

    ''' <summary>
    ''' The find style is always required. The replace style is required only when the style is not
    ''' being removed, because SetFormElements blanks that combo when removal is checked.
    ''' </summary>
    Private Function ValidateForm() As Boolean

        ValidateForm = False

        If cmbFindStyle.Text = "" Then
            MsgBox("Find style must be specified.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ElseIf chkRemoveStyle.Checked = False AndAlso cmbReplaceStyle.Text = "" Then
            MsgBox("Replace style must be specified.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        Else
            ValidateForm = True
        End If
    End Function

    Private Sub frmStylesReplace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any saved value other than "PARA", including an empty one on first run, selects
        ' character styles.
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

        ' VB converts the saved strings to Boolean; a string other than "True" or "False" would
        ' throw InvalidCastException.
        chkExactMatch.Checked = My.Settings.DefExactMatch
        chkMatchCase.Checked = My.Settings.DefMatchCase
        chkRemoveStyle.Checked = My.Settings.DefRemoveStyle
        ' Selections are restored only after the data sources are bound, because SelectedValue
        ' matches against bound keys.
        cmbFindStyle.SelectedValue = My.Settings.DefFindStyle
        cmbReplaceStyle.SelectedValue = My.Settings.DefReplaceStyle
        txtFindText.Text = My.Settings.DefFindText

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Hiding rather than closing keeps the instance and its style dictionaries for the next
        ' showing.
        Me.Hide()
    End Sub

    Private Sub SetFormElements()

        ' Removing a style is offered only for character styles, so choosing paragraph unchecks
        ' it.
        If rdoCharacter.Checked = True Then
            chkRemoveStyle.Enabled = True
        Else
            chkRemoveStyle.Enabled = False
            chkRemoveStyle.Checked = False
            cmbReplaceStyle.Enabled = True
        End If

        ' A removal has no replacement, so the combo is disabled and blanked.
        If chkRemoveStyle.Checked = True Then
            cmbReplaceStyle.Enabled = False
            cmbReplaceStyle.Text = ""
        Else
            cmbReplaceStyle.Enabled = True
        End If

    End Sub

    Private Sub rdoParagraph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoParagraph.CheckedChanged

        SetFormElements()

        ' Each combo gets its own BindingSource, so selecting in one does not move the other's
        ' current item.
        cmbFindStyle.DataSource = New BindingSource(FormParaStyles, Nothing)
        cmbFindStyle.ValueMember = "Key"
        cmbFindStyle.DisplayMember = "Value"

        cmbReplaceStyle.DataSource = New BindingSource(FormParaStyles, Nothing)
        cmbReplaceStyle.ValueMember = "Key"
        cmbReplaceStyle.DisplayMember = "Value"

    End Sub

    Private Sub rdoCharacter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCharacter.CheckedChanged

        SetFormElements()

        cmbFindStyle.DataSource = New BindingSource(FormCharStyles, Nothing)
        cmbFindStyle.ValueMember = "Key"
        cmbFindStyle.DisplayMember = "Value"

        cmbReplaceStyle.DataSource = New BindingSource(FormCharStyles, Nothing)
        cmbReplaceStyle.ValueMember = "Key"
        cmbReplaceStyle.DisplayMember = "Value"

    End Sub

    Private Sub chkRemoveStyle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveStyle.CheckedChanged

        SetFormElements()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' Appends this dialog's topic name to the base help URL.
        Help.LaunchHelp(CommonSysVars.HELP_URL & "aitextrapi-replacestyles", "")

    End Sub

    Private Sub cmbFindStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFindStyle.SelectedIndexChanged

    End Sub

End Class
