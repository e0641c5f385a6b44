Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblTrial = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lnkMark = New System.Windows.Forms.LinkLabel()
        Me.txtKey = New TextBoxPlus()
        Me.txtUser = New TextBoxPlus()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(332, 40)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "about this program"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(248, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LinkLabel1.Location = New System.Drawing.Point(0, 40)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(332, 16)
        Me.LinkLabel1.TabIndex = 5
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.vendor.example"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(332, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Written by Example Author © 2008-2025"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 240)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 32)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "vCard Organizer(tm) is a trademark of Example Author"
        '
        'LabelVersion
        '
        Me.LabelVersion.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelVersion.Location = New System.Drawing.Point(0, 80)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(332, 20)
        Me.LabelVersion.TabIndex = 5
        Me.LabelVersion.Text = "Version:"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUserName
        '
        Me.lblUserName.Location = New System.Drawing.Point(8, 138)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(80, 16)
        Me.lblUserName.TabIndex = 8
        Me.lblUserName.Text = "Registered to:"
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(8, 160)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(72, 16)
        Me.lblKey.TabIndex = 10
        Me.lblKey.Text = "Key:"
        '
        'lblTrial
        '
        Me.lblTrial.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTrial.Location = New System.Drawing.Point(0, 100)
        Me.lblTrial.Name = "lblTrial"
        Me.lblTrial.Size = New System.Drawing.Size(332, 24)
        Me.lblTrial.TabIndex = 12
        Me.lblTrial.Text = "TRIAL MODE! To buy click the following link "
        Me.lblTrial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 219)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(148, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Visit my ohter program on:"
        '
        'lnkMark
        '
        Me.lnkMark.AutoSize = True
        Me.lnkMark.Location = New System.Drawing.Point(162, 219)
        Me.lnkMark.Name = "lnkMark"
        Me.lnkMark.Size = New System.Drawing.Size(64, 13)
        Me.lnkMark.TabIndex = 14
        Me.lnkMark.TabStop = True
        Me.lnkMark.Text = "MarkShare"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(88, 160)
        Me.txtKey.Multiline = True
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(224, 48)
        Me.txtKey.TabIndex = 11
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(88, 136)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(224, 20)
        Me.txtUser.TabIndex = 9
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(332, 282)
        Me.Controls.Add(Me.lblTrial)
        Me.Controls.Add(Me.lnkMark)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtUser As TextBoxPlus
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtKey As TextBoxPlus
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lnkMark As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTrial As System.Windows.Forms.Label
End Class
