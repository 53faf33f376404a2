<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStylesReplace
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStylesReplace))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFindText = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rdoParagraph = New System.Windows.Forms.RadioButton()
        Me.rdoCharacter = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkRemoveStyle = New System.Windows.Forms.CheckBox()
        Me.chkExactMatch = New System.Windows.Forms.CheckBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.Find = New System.Windows.Forms.GroupBox()
        Me.cmbFindStyle = New System.Windows.Forms.ComboBox()
        Me.Replace = New System.Windows.Forms.GroupBox()
        Me.cmbReplaceStyle = New System.Windows.Forms.ComboBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Find.SuspendLayout()
        Me.Replace.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Find Style:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 54)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Replace with Style:"
        '
        'txtFindText
        '
        Me.txtFindText.Location = New System.Drawing.Point(147, 60)
        Me.txtFindText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtFindText.Name = "txtFindText"
        Me.txtFindText.Size = New System.Drawing.Size(245, 22)
        Me.txtFindText.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Match text:"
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
        Me.btnOK.Location = New System.Drawing.Point(221, 287)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 28)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&Go"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(329, 287)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoParagraph
        '
        Me.rdoParagraph.AutoSize = True
        Me.rdoParagraph.Checked = True
        Me.rdoParagraph.Location = New System.Drawing.Point(101, 15)
        Me.rdoParagraph.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoParagraph.Name = "rdoParagraph"
        Me.rdoParagraph.Size = New System.Drawing.Size(96, 21)
        Me.rdoParagraph.TabIndex = 15
        Me.rdoParagraph.TabStop = True
        Me.rdoParagraph.Text = "Paragraph"
        Me.rdoParagraph.UseVisualStyleBackColor = True
        '
        'rdoCharacter
        '
        Me.rdoCharacter.AutoSize = True
        Me.rdoCharacter.Location = New System.Drawing.Point(208, 15)
        Me.rdoCharacter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoCharacter.Name = "rdoCharacter"
        Me.rdoCharacter.Size = New System.Drawing.Size(91, 21)
        Me.rdoCharacter.TabIndex = 16
        Me.rdoCharacter.Text = "Character"
        Me.rdoCharacter.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 17)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 17)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Style type:"
        '
        'chkRemoveStyle
        '
        Me.chkRemoveStyle.AutoSize = True
        Me.chkRemoveStyle.Location = New System.Drawing.Point(12, 23)
        Me.chkRemoveStyle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkRemoveStyle.Name = "chkRemoveStyle"
        Me.chkRemoveStyle.Size = New System.Drawing.Size(330, 21)
        Me.chkRemoveStyle.TabIndex = 18
        Me.chkRemoveStyle.Text = "Clear character style (revert to paragraph style)"
        Me.chkRemoveStyle.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkRemoveStyle.UseVisualStyleBackColor = True
        '
        'chkExactMatch
        '
        Me.chkExactMatch.AutoSize = True
        Me.chkExactMatch.Location = New System.Drawing.Point(147, 92)
        Me.chkExactMatch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkExactMatch.Name = "chkExactMatch"
        Me.chkExactMatch.Size = New System.Drawing.Size(106, 21)
        Me.chkExactMatch.TabIndex = 19
        Me.chkExactMatch.Text = "Exact match"
        Me.chkExactMatch.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(268, 92)
        Me.chkMatchCase.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(102, 21)
        Me.chkMatchCase.TabIndex = 20
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'Find
        '
        Me.Find.Controls.Add(Me.cmbFindStyle)
        Me.Find.Controls.Add(Me.chkMatchCase)
        Me.Find.Controls.Add(Me.chkExactMatch)
        Me.Find.Controls.Add(Me.Label1)
        Me.Find.Controls.Add(Me.Label3)
        Me.Find.Controls.Add(Me.txtFindText)
        Me.Find.Location = New System.Drawing.Point(16, 43)
        Me.Find.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Find.Name = "Find"
        Me.Find.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Find.Size = New System.Drawing.Size(416, 133)
        Me.Find.TabIndex = 21
        Me.Find.TabStop = False
        Me.Find.Text = "Find"
        '
        'cmbFindStyle
        '
        Me.cmbFindStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFindStyle.FormattingEnabled = True
        Me.cmbFindStyle.Location = New System.Drawing.Point(147, 27)
        Me.cmbFindStyle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbFindStyle.Name = "cmbFindStyle"
        Me.cmbFindStyle.Size = New System.Drawing.Size(245, 24)
        Me.cmbFindStyle.TabIndex = 21
        '
        'Replace
        '
        Me.Replace.Controls.Add(Me.cmbReplaceStyle)
        Me.Replace.Controls.Add(Me.chkRemoveStyle)
        Me.Replace.Controls.Add(Me.Label2)
        Me.Replace.Location = New System.Drawing.Point(16, 183)
        Me.Replace.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Replace.Name = "Replace"
        Me.Replace.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Replace.Size = New System.Drawing.Size(416, 96)
        Me.Replace.TabIndex = 22
        Me.Replace.TabStop = False
        Me.Replace.Text = "Replace"
        '
        'cmbReplaceStyle
        '
        Me.cmbReplaceStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReplaceStyle.FormattingEnabled = True
        Me.cmbReplaceStyle.Location = New System.Drawing.Point(147, 52)
        Me.cmbReplaceStyle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbReplaceStyle.Name = "cmbReplaceStyle"
        Me.cmbReplaceStyle.Size = New System.Drawing.Size(245, 24)
        Me.cmbReplaceStyle.TabIndex = 19
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(24, 299)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(37, 17)
        Me.LinkLabel1.TabIndex = 23
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'frmStylesReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(449, 327)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.rdoCharacter)
        Me.Controls.Add(Me.rdoParagraph)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Find)
        Me.Controls.Add(Me.Replace)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(467, 374)
        Me.MinimumSize = New System.Drawing.Size(467, 374)
        Me.Name = "frmStylesReplace"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find and Replace Styles"
        Me.Find.ResumeLayout(False)
        Me.Find.PerformLayout()
        Me.Replace.ResumeLayout(False)
        Me.Replace.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFindText As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoParagraph As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCharacter As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveStyle As System.Windows.Forms.CheckBox
    Friend WithEvents chkExactMatch As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents Find As System.Windows.Forms.GroupBox
    Friend WithEvents Replace As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFindStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbReplaceStyle As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
