<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOptions))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDebugLevel = New System.Windows.Forms.NumericUpDown()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.chkClearLog = New System.Windows.Forms.CheckBox()
        Me.txtLogFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseLogFolder = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dlgLogFolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.txtDebugLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(349, 210)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 28)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(447, 210)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 28)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Debug Level:"
        '
        'txtDebugLevel
        '
        Me.txtDebugLevel.Location = New System.Drawing.Point(127, 75)
        Me.txtDebugLevel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDebugLevel.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtDebugLevel.Name = "txtDebugLevel"
        Me.txtDebugLevel.Size = New System.Drawing.Size(49, 22)
        Me.txtDebugLevel.TabIndex = 3
        Me.txtDebugLevel.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 212)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 28)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Apply"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(16, 188)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(37, 17)
        Me.LinkLabel1.TabIndex = 10
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'chkClearLog
        '
        Me.chkClearLog.AutoSize = True
        Me.chkClearLog.Location = New System.Drawing.Point(127, 47)
        Me.chkClearLog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkClearLog.Name = "chkClearLog"
        Me.chkClearLog.Size = New System.Drawing.Size(205, 21)
        Me.chkClearLog.TabIndex = 11
        Me.chkClearLog.Text = "Clear log file before running"
        Me.chkClearLog.UseVisualStyleBackColor = True
        '
        'txtLogFolder
        '
        Me.txtLogFolder.Location = New System.Drawing.Point(127, 15)
        Me.txtLogFolder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLogFolder.Name = "txtLogFolder"
        Me.txtLogFolder.Size = New System.Drawing.Size(300, 22)
        Me.txtLogFolder.TabIndex = 17
        '
        'btnBrowseLogFolder
        '
        Me.btnBrowseLogFolder.Location = New System.Drawing.Point(436, 14)
        Me.btnBrowseLogFolder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnBrowseLogFolder.Name = "btnBrowseLogFolder"
        Me.btnBrowseLogFolder.Size = New System.Drawing.Size(100, 28)
        Me.btnBrowseLogFolder.TabIndex = 18
        Me.btnBrowseLogFolder.Text = "Browse..."
        Me.btnBrowseLogFolder.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 20)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 17)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Log Folder:"
        '
        'dlgOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 245)
        Me.Controls.Add(Me.txtLogFolder)
        Me.Controls.Add(Me.btnBrowseLogFolder)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkClearLog)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtDebugLevel)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(567, 292)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(567, 292)
        Me.Name = "dlgOptions"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        CType(Me.txtDebugLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDebugLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents chkClearLog As System.Windows.Forms.CheckBox
    Friend WithEvents txtLogFolder As TextBox
    Friend WithEvents btnBrowseLogFolder As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents dlgLogFolderBrowser As FolderBrowserDialog
End Class
