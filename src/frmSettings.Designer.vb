<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtWorkingFolder As TextBoxPlus
    Friend WithEvents txtNewvCardTemplate As TextBoxPlus
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnSelectFolder As System.Windows.Forms.Button
    Friend WithEvents chkUTF8ByDefaultOnVersion3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowUnknownParameters As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtWidth As TextBoxPlus
    Friend WithEvents txtHeight As TextBoxPlus
    Friend WithEvents Label4 As Label
    Friend WithEvents btnReset As Button
    Friend WithEvents chkKeepCustomUpperCase As CheckBox
    Friend WithEvents chkAddNewLineToImages As CheckBox
    Friend WithEvents btnNewvCardTemplate As Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.btnSelectFolder = New System.Windows.Forms.Button()
        Me.btnNewvCardTemplate = New System.Windows.Forms.Button()
        Me.chkUTF8ByDefaultOnVersion3 = New System.Windows.Forms.CheckBox()
        Me.chkShowUnknownParameters = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.chkKeepCustomUpperCase = New System.Windows.Forms.CheckBox()
        Me.txtHeight = New vCardOrganizer.TextBoxPlus()
        Me.txtWidth = New vCardOrganizer.TextBoxPlus()
        Me.txtNewvCardTemplate = New vCardOrganizer.TextBoxPlus()
        Me.txtWorkingFolder = New vCardOrganizer.TextBoxPlus()
        Me.chkAddNewLineToImages = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 28)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Working Folder:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 29)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "New vCard Template:"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(10, 235)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(90, 28)
        Me.btnOk.TabIndex = 14
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(434, 235)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 28)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "vcf"
        Me.OpenFileDialog.Filter = "Default files|*.vcf"
        Me.OpenFileDialog.Title = "Select New vCard Template"
        '
        'btnSelectFolder
        '
        Me.btnSelectFolder.AccessibleName = "Select button"
        Me.btnSelectFolder.Location = New System.Drawing.Point(499, 7)
        Me.btnSelectFolder.Name = "btnSelectFolder"
        Me.btnSelectFolder.Size = New System.Drawing.Size(27, 24)
        Me.btnSelectFolder.TabIndex = 2
        Me.btnSelectFolder.TabStop = False
        Me.btnSelectFolder.Text = "..."
        '
        'btnNewvCardTemplate
        '
        Me.btnNewvCardTemplate.AccessibleName = "Select button"
        Me.btnNewvCardTemplate.Location = New System.Drawing.Point(499, 48)
        Me.btnNewvCardTemplate.Name = "btnNewvCardTemplate"
        Me.btnNewvCardTemplate.Size = New System.Drawing.Size(27, 25)
        Me.btnNewvCardTemplate.TabIndex = 5
        Me.btnNewvCardTemplate.TabStop = False
        Me.btnNewvCardTemplate.Text = "..."
        '
        'chkUTF8ByDefaultOnVersion3
        '
        Me.chkUTF8ByDefaultOnVersion3.AccessibleDescription = "Checked the UTF-8 encoding is set by default for new vCards Version 3.0"
        Me.chkUTF8ByDefaultOnVersion3.AccessibleName = "Select button"
        Me.chkUTF8ByDefaultOnVersion3.AutoSize = True
        Me.chkUTF8ByDefaultOnVersion3.Location = New System.Drawing.Point(154, 158)
        Me.chkUTF8ByDefaultOnVersion3.Name = "chkUTF8ByDefaultOnVersion3"
        Me.chkUTF8ByDefaultOnVersion3.Size = New System.Drawing.Size(185, 19)
        Me.chkUTF8ByDefaultOnVersion3.TabIndex = 11
        Me.chkUTF8ByDefaultOnVersion3.Text = "Use UTF-8 by Default On Version 3"
        Me.chkUTF8ByDefaultOnVersion3.UseVisualStyleBackColor = True
        '
        'chkShowUnknownParameters
        '
        Me.chkShowUnknownParameters.AccessibleDescription = "Checked the UTF-8 encoding is set by default for new vCards Version 3.0"
        Me.chkShowUnknownParameters.AccessibleName = "chkShowUnknownParameters"
        Me.chkShowUnknownParameters.AutoSize = True
        Me.chkShowUnknownParameters.Location = New System.Drawing.Point(154, 129)
        Me.chkShowUnknownParameters.Name = "chkShowUnknownParameters"
        Me.chkShowUnknownParameters.Size = New System.Drawing.Size(183, 19)
        Me.chkShowUnknownParameters.TabIndex = 10
        Me.chkShowUnknownParameters.Text = "Show Unknown Parameters"
        Me.chkShowUnknownParameters.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 28)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "vCard Window Size:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(320, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 29)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "x"
        '
        'btnReset
        '
        Me.btnReset.AccessibleDescription = "Reset the width and height of the results window Listbox"
        Me.btnReset.AccessibleName = "Reset button"
        Me.btnReset.Image = My.Resources.Resources.arrow_undo
        Me.btnReset.Location = New System.Drawing.Point(499, 88)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(27, 24)
        Me.btnReset.TabIndex = 8
        Me.btnReset.TabStop = False
        '
        'chkKeepCustomUpperCase
        '
        Me.chkKeepCustomUpperCase.AccessibleDescription = "Checked the UTF-8 encoding is set by default for new vCards Version 3.0"
        Me.chkKeepCustomUpperCase.AccessibleName = "chkShowUnknownParameters"
        Me.chkKeepCustomUpperCase.AutoSize = True
        Me.chkKeepCustomUpperCase.Location = New System.Drawing.Point(154, 187)
        Me.chkKeepCustomUpperCase.Name = "chkKeepCustomUpperCase"
        Me.chkKeepCustomUpperCase.Size = New System.Drawing.Size(191, 19)
        Me.chkKeepCustomUpperCase.TabIndex = 12
        Me.chkKeepCustomUpperCase.Text = "Keep Custom Upper Case"
        Me.chkKeepCustomUpperCase.UseVisualStyleBackColor = True
        '
        'txtHeight
        '
        Me.txtHeight.AccessibleName = "txt H"
        Me.txtHeight.Location = New System.Drawing.Point(350, 89)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(149, 23)
        Me.txtHeight.TabIndex = 7
        '
        'txtWidth
        '
        Me.txtWidth.AccessibleName = "txt W"
        Me.txtWidth.Location = New System.Drawing.Point(154, 89)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(148, 23)
        Me.txtWidth.TabIndex = 6
        '
        'txtNewvCardTemplate
        '
        Me.txtNewvCardTemplate.AccessibleName = "txt tmpl path"
        Me.txtNewvCardTemplate.Location = New System.Drawing.Point(154, 49)
        Me.txtNewvCardTemplate.Name = "txtNewvCardTemplate"
        Me.txtNewvCardTemplate.Size = New System.Drawing.Size(345, 23)
        Me.txtNewvCardTemplate.TabIndex = 4
        '
        'txtWorkingFolder
        '
        Me.txtWorkingFolder.AccessibleName = "txt working fld"
        Me.txtWorkingFolder.Location = New System.Drawing.Point(154, 8)
        Me.txtWorkingFolder.Name = "txtWorkingFolder"
        Me.txtWorkingFolder.Size = New System.Drawing.Size(345, 23)
        Me.txtWorkingFolder.TabIndex = 1
        '
        'chkAddNewLineToImages
        '
        Me.chkAddNewLineToImages.AccessibleDescription = "Checked the UTF-8 encoding is set by default for new vCards Version 3.0"
        Me.chkAddNewLineToImages.AccessibleName = "chkAddNewLineToImages"
        Me.chkAddNewLineToImages.AutoSize = True
        Me.chkAddNewLineToImages.Location = New System.Drawing.Point(154, 216)
        Me.chkAddNewLineToImages.Name = "chkAddNewLineToImages"
        Me.chkAddNewLineToImages.Size = New System.Drawing.Size(197, 19)
        Me.chkAddNewLineToImages.TabIndex = 13
        Me.chkAddNewLineToImages.Text = "Add New Line To Images"
        Me.chkAddNewLineToImages.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(535, 271)
        Me.Controls.Add(Me.chkAddNewLineToImages)
        Me.Controls.Add(Me.chkKeepCustomUpperCase)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkShowUnknownParameters)
        Me.Controls.Add(Me.chkUTF8ByDefaultOnVersion3)
        Me.Controls.Add(Me.btnNewvCardTemplate)
        Me.Controls.Add(Me.btnSelectFolder)
        Me.Controls.Add(Me.txtNewvCardTemplate)
        Me.Controls.Add(Me.txtWorkingFolder)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
