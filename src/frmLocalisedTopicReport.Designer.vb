<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalisedTopicReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocalisedTopicReport))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbTopicTemplates = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtSaveToFile = New System.Windows.Forms.TextBox
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.cmbPrimaryReleaseStates = New System.Windows.Forms.ComboBox
        Me.cmbVariantReleaseStates = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(238, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Report on topics using this template:"
        '
        'cmbTopicTemplates
        '
        Me.cmbTopicTemplates.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTopicTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTopicTemplates.FormattingEnabled = True
        Me.cmbTopicTemplates.Location = New System.Drawing.Point(303, 18)
        Me.cmbTopicTemplates.Name = "cmbTopicTemplates"
        Me.cmbTopicTemplates.Size = New System.Drawing.Size(312, 24)
        Me.cmbTopicTemplates.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(515, 188)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(100, 28)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(407, 188)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.MinimumSize = New System.Drawing.Size(100, 28)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 28)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "&Go"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 127)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 17)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Save report to file:"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(515, 121)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 28)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "Browse..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtSaveToFile
        '
        Me.txtSaveToFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSaveToFile.Location = New System.Drawing.Point(144, 127)
        Me.txtSaveToFile.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSaveToFile.Name = "txtSaveToFile"
        Me.txtSaveToFile.Size = New System.Drawing.Size(363, 22)
        Me.txtSaveToFile.TabIndex = 31
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "csv"
        Me.dlgSave.Filter = "Comma Separated Values (*.csv)|*.csv|All files (*.*)|*.*"
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "AuthorIT Objects.xml"
        Me.dlgOpen.Filter = "AuthorIT XML (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'cmbPrimaryReleaseStates
        '
        Me.cmbPrimaryReleaseStates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPrimaryReleaseStates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrimaryReleaseStates.FormattingEnabled = True
        Me.cmbPrimaryReleaseStates.Location = New System.Drawing.Point(303, 49)
        Me.cmbPrimaryReleaseStates.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPrimaryReleaseStates.Name = "cmbPrimaryReleaseStates"
        Me.cmbPrimaryReleaseStates.Size = New System.Drawing.Size(312, 24)
        Me.cmbPrimaryReleaseStates.TabIndex = 32
        '
        'cmbVariantReleaseStates
        '
        Me.cmbVariantReleaseStates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbVariantReleaseStates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVariantReleaseStates.FormattingEnabled = True
        Me.cmbVariantReleaseStates.Location = New System.Drawing.Point(303, 81)
        Me.cmbVariantReleaseStates.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbVariantReleaseStates.Name = "cmbVariantReleaseStates"
        Me.cmbVariantReleaseStates.Size = New System.Drawing.Size(312, 24)
        Me.cmbVariantReleaseStates.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(271, 17)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Include primary objects with release state:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(267, 17)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Include variant objects with release state:"
        '
        'frmLocalisedTopicReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(636, 229)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbVariantReleaseStates)
        Me.Controls.Add(Me.cmbPrimaryReleaseStates)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtSaveToFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbTopicTemplates)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(654, 276)
        Me.Name = "frmLocalisedTopicReport"
        Me.Text = "Localised Topics Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbTopicTemplates As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtSaveToFile As System.Windows.Forms.TextBox
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmbPrimaryReleaseStates As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVariantReleaseStates As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
