<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProcessBook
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessBook))
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbPublishingProfile = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBook = New System.Windows.Forms.TextBox()
        Me.txtBookTemplate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtSaveToFile = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkIncludeTopicText = New System.Windows.Forms.CheckBox()
        Me.chkCreateNewBook = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkIncludeHeadingStyles = New System.Windows.Forms.CheckBox()
        Me.chkMatchStyles = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdoCharacter = New System.Windows.Forms.RadioButton()
        Me.txtFindText = New System.Windows.Forms.TextBox()
        Me.rdoParagraph = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbFindStyle = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.chkExactMatch = New System.Windows.Forms.CheckBox()
        Me.chkIncludeVariants = New System.Windows.Forms.CheckBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "AuthorIT Objects.xml"
        Me.dlgOpen.Filter = "AuthorIT XML (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "csv"
        Me.dlgSave.Filter = "Comma Separated Values (*.csv)|*.csv|All files (*.*)|*.*"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(443, 514)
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
        Me.btnCancel.Location = New System.Drawing.Point(551, 514)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 80)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 17)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Use Publishing Profile:"
        '
        'cmbPublishingProfile
        '
        Me.cmbPublishingProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPublishingProfile.FormattingEnabled = True
        Me.cmbPublishingProfile.Location = New System.Drawing.Point(165, 76)
        Me.cmbPublishingProfile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbPublishingProfile.Name = "cmbPublishingProfile"
        Me.cmbPublishingProfile.Size = New System.Drawing.Size(443, 24)
        Me.cmbPublishingProfile.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 17)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Book:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 52)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 17)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Book Template:"
        '
        'txtBook
        '
        Me.txtBook.Enabled = False
        Me.txtBook.Location = New System.Drawing.Point(165, 16)
        Me.txtBook.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtBook.Name = "txtBook"
        Me.txtBook.Size = New System.Drawing.Size(443, 22)
        Me.txtBook.TabIndex = 24
        '
        'txtBookTemplate
        '
        Me.txtBookTemplate.Enabled = False
        Me.txtBookTemplate.Location = New System.Drawing.Point(165, 48)
        Me.txtBookTemplate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtBookTemplate.Name = "txtBookTemplate"
        Me.txtBookTemplate.Size = New System.Drawing.Size(443, 22)
        Me.txtBookTemplate.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 26)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 17)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Save Report to File:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(509, 16)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 28)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "Browse..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtSaveToFile
        '
        Me.txtSaveToFile.Location = New System.Drawing.Point(165, 20)
        Me.txtSaveToFile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtSaveToFile.Name = "txtSaveToFile"
        Me.txtSaveToFile.Size = New System.Drawing.Size(335, 22)
        Me.txtSaveToFile.TabIndex = 28
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtBook)
        Me.GroupBox1.Controls.Add(Me.cmbPublishingProfile)
        Me.GroupBox1.Controls.Add(Me.txtBookTemplate)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(635, 119)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Process Book:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkIncludeTopicText)
        Me.GroupBox2.Controls.Add(Me.chkCreateNewBook)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.txtSaveToFile)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 142)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(635, 90)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Output:"
        '
        'chkIncludeTopicText
        '
        Me.chkIncludeTopicText.AutoSize = True
        Me.chkIncludeTopicText.Location = New System.Drawing.Point(395, 52)
        Me.chkIncludeTopicText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkIncludeTopicText.Name = "chkIncludeTopicText"
        Me.chkIncludeTopicText.Size = New System.Drawing.Size(145, 21)
        Me.chkIncludeTopicText.TabIndex = 30
        Me.chkIncludeTopicText.Text = "Include Topic Text"
        Me.chkIncludeTopicText.UseVisualStyleBackColor = True
        '
        'chkCreateNewBook
        '
        Me.chkCreateNewBook.AutoSize = True
        Me.chkCreateNewBook.Location = New System.Drawing.Point(13, 52)
        Me.chkCreateNewBook.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkCreateNewBook.Name = "chkCreateNewBook"
        Me.chkCreateNewBook.Size = New System.Drawing.Size(366, 21)
        Me.chkCreateNewBook.TabIndex = 29
        Me.chkCreateNewBook.Text = "Create a new book that includes the matching topics?"
        Me.chkCreateNewBook.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkIncludeHeadingStyles)
        Me.GroupBox3.Controls.Add(Me.chkMatchStyles)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.rdoCharacter)
        Me.GroupBox3.Controls.Add(Me.txtFindText)
        Me.GroupBox3.Controls.Add(Me.rdoParagraph)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.cmbFindStyle)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.chkMatchCase)
        Me.GroupBox3.Controls.Add(Me.chkExactMatch)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 239)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(635, 228)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Style Options"
        '
        'chkIncludeHeadingStyles
        '
        Me.chkIncludeHeadingStyles.AutoSize = True
        Me.chkIncludeHeadingStyles.Location = New System.Drawing.Point(13, 118)
        Me.chkIncludeHeadingStyles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkIncludeHeadingStyles.Name = "chkIncludeHeadingStyles"
        Me.chkIncludeHeadingStyles.Size = New System.Drawing.Size(387, 21)
        Me.chkIncludeHeadingStyles.TabIndex = 42
        Me.chkIncludeHeadingStyles.Text = "Also check styles specified on topic's Print and Help tabs"
        Me.chkIncludeHeadingStyles.UseVisualStyleBackColor = True
        '
        'chkMatchStyles
        '
        Me.chkMatchStyles.AutoSize = True
        Me.chkMatchStyles.Location = New System.Drawing.Point(13, 25)
        Me.chkMatchStyles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkMatchStyles.Name = "chkMatchStyles"
        Me.chkMatchStyles.Size = New System.Drawing.Size(267, 21)
        Me.chkMatchStyles.TabIndex = 41
        Me.chkMatchStyles.Text = "Only include topics that use this style:"
        Me.chkMatchStyles.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 55)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 17)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Style type:"
        '
        'rdoCharacter
        '
        Me.rdoCharacter.AutoSize = True
        Me.rdoCharacter.Location = New System.Drawing.Point(199, 53)
        Me.rdoCharacter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoCharacter.Name = "rdoCharacter"
        Me.rdoCharacter.Size = New System.Drawing.Size(91, 21)
        Me.rdoCharacter.TabIndex = 36
        Me.rdoCharacter.Text = "Character"
        Me.rdoCharacter.UseVisualStyleBackColor = True
        '
        'txtFindText
        '
        Me.txtFindText.Location = New System.Drawing.Point(92, 142)
        Me.txtFindText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtFindText.Name = "txtFindText"
        Me.txtFindText.Size = New System.Drawing.Size(245, 22)
        Me.txtFindText.TabIndex = 33
        '
        'rdoParagraph
        '
        Me.rdoParagraph.AutoSize = True
        Me.rdoParagraph.Checked = True
        Me.rdoParagraph.Location = New System.Drawing.Point(92, 53)
        Me.rdoParagraph.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoParagraph.Name = "rdoParagraph"
        Me.rdoParagraph.Size = New System.Drawing.Size(96, 21)
        Me.rdoParagraph.TabIndex = 35
        Me.rdoParagraph.TabStop = True
        Me.rdoParagraph.Text = "Paragraph"
        Me.rdoParagraph.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 145)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 17)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Match text:"
        '
        'cmbFindStyle
        '
        Me.cmbFindStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFindStyle.FormattingEnabled = True
        Me.cmbFindStyle.Location = New System.Drawing.Point(92, 85)
        Me.cmbFindStyle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbFindStyle.Name = "cmbFindStyle"
        Me.cmbFindStyle.Size = New System.Drawing.Size(245, 24)
        Me.cmbFindStyle.TabIndex = 40
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 85)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 17)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Find Style:"
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(213, 174)
        Me.chkMatchCase.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(102, 21)
        Me.chkMatchCase.TabIndex = 39
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'chkExactMatch
        '
        Me.chkExactMatch.AutoSize = True
        Me.chkExactMatch.Location = New System.Drawing.Point(92, 174)
        Me.chkExactMatch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkExactMatch.Name = "chkExactMatch"
        Me.chkExactMatch.Size = New System.Drawing.Size(106, 21)
        Me.chkExactMatch.TabIndex = 38
        Me.chkExactMatch.Text = "Exact match"
        Me.chkExactMatch.UseVisualStyleBackColor = True
        '
        'chkIncludeVariants
        '
        Me.chkIncludeVariants.AutoSize = True
        Me.chkIncludeVariants.Location = New System.Drawing.Point(29, 480)
        Me.chkIncludeVariants.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkIncludeVariants.Name = "chkIncludeVariants"
        Me.chkIncludeVariants.Size = New System.Drawing.Size(212, 21)
        Me.chkIncludeVariants.TabIndex = 33
        Me.chkIncludeVariants.Text = "Include all variants of topics?"
        Me.chkIncludeVariants.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(24, 521)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(37, 17)
        Me.LinkLabel1.TabIndex = 34
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'frmProcessBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(673, 558)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.chkIncludeVariants)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(691, 605)
        Me.MinimumSize = New System.Drawing.Size(691, 605)
        Me.Name = "frmProcessBook"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Object Reports: Topics in Book"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbPublishingProfile As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBook As System.Windows.Forms.TextBox
    Friend WithEvents txtBookTemplate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtSaveToFile As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCreateNewBook As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoCharacter As System.Windows.Forms.RadioButton
    Friend WithEvents txtFindText As System.Windows.Forms.TextBox
    Friend WithEvents rdoParagraph As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbFindStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkExactMatch As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchStyles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeHeadingStyles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeVariants As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents chkIncludeTopicText As System.Windows.Forms.CheckBox
End Class
