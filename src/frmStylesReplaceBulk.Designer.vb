<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStylesReplaceBulk
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStylesReplaceBulk))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.rdoParagraph = New System.Windows.Forms.RadioButton
        Me.rdoCharacter = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkRemoveStyle = New System.Windows.Forms.CheckBox
        Me.groupRuleProperties = New System.Windows.Forms.GroupBox
        Me.cmbFindStyle = New System.Windows.Forms.ComboBox
        Me.cmbReplaceStyle = New System.Windows.Forms.ComboBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.btnAddAction = New System.Windows.Forms.Button
        Me.btnRemoveAction = New System.Windows.Forms.Button
        Me.lstActions = New System.Windows.Forms.ListView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSaveAsLibraryDefaults = New System.Windows.Forms.CheckBox
        Me.groupRuleProperties.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Find Style:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Replace with Style:"
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "AuthorIT Objects.xml"
        Me.dlgOpen.Filter = "AuthorIT XML (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "xml"
        Me.dlgSave.Filter = "AuthorIT XML (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(506, 414)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&Go"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(587, 414)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoParagraph
        '
        Me.rdoParagraph.AutoSize = True
        Me.rdoParagraph.Checked = True
        Me.rdoParagraph.Location = New System.Drawing.Point(112, 16)
        Me.rdoParagraph.Name = "rdoParagraph"
        Me.rdoParagraph.Size = New System.Drawing.Size(74, 17)
        Me.rdoParagraph.TabIndex = 15
        Me.rdoParagraph.TabStop = True
        Me.rdoParagraph.Text = "Paragraph"
        Me.rdoParagraph.UseVisualStyleBackColor = True
        '
        'rdoCharacter
        '
        Me.rdoCharacter.AutoSize = True
        Me.rdoCharacter.Location = New System.Drawing.Point(192, 16)
        Me.rdoCharacter.Name = "rdoCharacter"
        Me.rdoCharacter.Size = New System.Drawing.Size(71, 17)
        Me.rdoCharacter.TabIndex = 16
        Me.rdoCharacter.Text = "Character"
        Me.rdoCharacter.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Style type:"
        '
        'chkRemoveStyle
        '
        Me.chkRemoveStyle.AutoSize = True
        Me.chkRemoveStyle.Location = New System.Drawing.Point(112, 96)
        Me.chkRemoveStyle.Name = "chkRemoveStyle"
        Me.chkRemoveStyle.Size = New System.Drawing.Size(245, 17)
        Me.chkRemoveStyle.TabIndex = 18
        Me.chkRemoveStyle.Text = "Clear character style (revert to paragraph style)"
        Me.chkRemoveStyle.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkRemoveStyle.UseVisualStyleBackColor = True
        '
        'groupRuleProperties
        '
        Me.groupRuleProperties.Controls.Add(Me.chkRemoveStyle)
        Me.groupRuleProperties.Controls.Add(Me.Label1)
        Me.groupRuleProperties.Controls.Add(Me.btnAddAction)
        Me.groupRuleProperties.Controls.Add(Me.cmbReplaceStyle)
        Me.groupRuleProperties.Controls.Add(Me.Label2)
        Me.groupRuleProperties.Controls.Add(Me.Label6)
        Me.groupRuleProperties.Controls.Add(Me.rdoCharacter)
        Me.groupRuleProperties.Controls.Add(Me.cmbFindStyle)
        Me.groupRuleProperties.Controls.Add(Me.rdoParagraph)
        Me.groupRuleProperties.Location = New System.Drawing.Point(12, 12)
        Me.groupRuleProperties.Name = "groupRuleProperties"
        Me.groupRuleProperties.Size = New System.Drawing.Size(650, 121)
        Me.groupRuleProperties.TabIndex = 21
        Me.groupRuleProperties.TabStop = False
        Me.groupRuleProperties.Text = "Rule Properties"
        '
        'cmbFindStyle
        '
        Me.cmbFindStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFindStyle.FormattingEnabled = True
        Me.cmbFindStyle.Location = New System.Drawing.Point(112, 39)
        Me.cmbFindStyle.Name = "cmbFindStyle"
        Me.cmbFindStyle.Size = New System.Drawing.Size(185, 21)
        Me.cmbFindStyle.TabIndex = 21
        '
        'cmbReplaceStyle
        '
        Me.cmbReplaceStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReplaceStyle.FormattingEnabled = True
        Me.cmbReplaceStyle.Location = New System.Drawing.Point(112, 66)
        Me.cmbReplaceStyle.Name = "cmbReplaceStyle"
        Me.cmbReplaceStyle.Size = New System.Drawing.Size(185, 21)
        Me.cmbReplaceStyle.TabIndex = 19
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(9, 419)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(29, 13)
        Me.LinkLabel1.TabIndex = 23
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'btnAddAction
        '
        Me.btnAddAction.Location = New System.Drawing.Point(566, 92)
        Me.btnAddAction.Name = "btnAddAction"
        Me.btnAddAction.Size = New System.Drawing.Size(75, 23)
        Me.btnAddAction.TabIndex = 24
        Me.btnAddAction.Text = "Add Rule"
        Me.btnAddAction.UseVisualStyleBackColor = True
        '
        'btnRemoveAction
        '
        Me.btnRemoveAction.Location = New System.Drawing.Point(546, 240)
        Me.btnRemoveAction.Name = "btnRemoveAction"
        Me.btnRemoveAction.Size = New System.Drawing.Size(94, 23)
        Me.btnRemoveAction.TabIndex = 28
        Me.btnRemoveAction.Text = "Remove Rule"
        Me.btnRemoveAction.UseVisualStyleBackColor = True
        '
        'lstActions
        '
        Me.lstActions.FullRowSelect = True
        Me.lstActions.GridLines = True
        Me.lstActions.HideSelection = False
        Me.lstActions.Location = New System.Drawing.Point(10, 19)
        Me.lstActions.MultiSelect = False
        Me.lstActions.Name = "lstActions"
        Me.lstActions.Size = New System.Drawing.Size(630, 215)
        Me.lstActions.TabIndex = 27
        Me.lstActions.UseCompatibleStateImageBehavior = False
        Me.lstActions.View = System.Windows.Forms.View.Details
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstActions)
        Me.GroupBox1.Controls.Add(Me.btnRemoveAction)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 139)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(649, 269)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Rules"
        '
        'chkSaveAsLibraryDefaults
        '
        Me.chkSaveAsLibraryDefaults.AutoSize = True
        Me.chkSaveAsLibraryDefaults.Location = New System.Drawing.Point(312, 420)
        Me.chkSaveAsLibraryDefaults.Name = "chkSaveAsLibraryDefaults"
        Me.chkSaveAsLibraryDefaults.Size = New System.Drawing.Size(178, 17)
        Me.chkSaveAsLibraryDefaults.TabIndex = 30
        Me.chkSaveAsLibraryDefaults.Text = "Save settings as Library defaults"
        Me.chkSaveAsLibraryDefaults.UseVisualStyleBackColor = True
        '
        'frmStylesReplaceBulk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(675, 449)
        Me.Controls.Add(Me.chkSaveAsLibraryDefaults)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.groupRuleProperties)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(354, 311)
        Me.Name = "frmStylesReplaceBulk"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bulk Find and Replace Styles"
        Me.groupRuleProperties.ResumeLayout(False)
        Me.groupRuleProperties.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoParagraph As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCharacter As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveStyle As System.Windows.Forms.CheckBox
    Friend WithEvents groupRuleProperties As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFindStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbReplaceStyle As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnAddAction As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAction As System.Windows.Forms.Button
    Friend WithEvents lstActions As System.Windows.Forms.ListView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSaveAsLibraryDefaults As System.Windows.Forms.CheckBox
End Class
