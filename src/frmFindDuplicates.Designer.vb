Partial Class frmFindDuplicates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFindDuplicates))
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.chkN = New System.Windows.Forms.CheckBox()
        Me.chkAddress = New System.Windows.Forms.CheckBox()
        Me.chkTEL = New System.Windows.Forms.CheckBox()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.chkMAIL = New System.Windows.Forms.CheckBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.lvwView = New System.Windows.Forms.ListView()
        Me.mainCol = New System.Windows.Forms.ColumnHeader()
        Me.col2 = New System.Windows.Forms.ColumnHeader()
        Me.btnMerge = New System.Windows.Forms.Button()
        Me.picView = New System.Windows.Forms.PictureBox()
        Me.backgroundWorkerAnalize = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerJoin = New System.ComponentModel.BackgroundWorker()
        Me.btnHelp = New System.Windows.Forms.Button()
        CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblIntro.Location = New System.Drawing.Point(0, 0)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(370, 24)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = ""
        Me.lblIntro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkN
        '
        Me.chkN.Location = New System.Drawing.Point(8, 24)
        Me.chkN.Name = "chkN"
        Me.chkN.Size = New System.Drawing.Size(64, 24)
        Me.chkN.TabIndex = 1
        Me.chkN.Text = ""
        '
        'chkAddress
        '
        Me.chkAddress.Location = New System.Drawing.Point(80, 24)
        Me.chkAddress.Name = "chkAddress"
        Me.chkAddress.Size = New System.Drawing.Size(72, 24)
        Me.chkAddress.TabIndex = 2
        Me.chkAddress.Text = ""
        '
        'chkTEL
        '
        Me.chkTEL.Location = New System.Drawing.Point(160, 24)
        Me.chkTEL.Name = "chkTEL"
        Me.chkTEL.Size = New System.Drawing.Size(128, 24)
        Me.chkTEL.TabIndex = 3
        Me.chkTEL.Text = ""
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prgBar.Location = New System.Drawing.Point(0, 298)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(370, 24)
        Me.prgBar.TabIndex = 5
        '
        'chkMAIL
        '
        Me.chkMAIL.Location = New System.Drawing.Point(296, 24)
        Me.chkMAIL.Name = "chkMAIL"
        Me.chkMAIL.Size = New System.Drawing.Size(56, 24)
        Me.chkMAIL.TabIndex = 4
        Me.chkMAIL.Text = ""
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(8, 272)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 6
        Me.btnStart.Text = ""
        '
        'lvwView
        '
        Me.lvwView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.mainCol, Me.col2})
        Me.lvwView.Location = New System.Drawing.Point(8, 48)
        Me.lvwView.Name = "lvwView"
        Me.lvwView.Size = New System.Drawing.Size(352, 218)
        Me.lvwView.TabIndex = 9
        Me.lvwView.UseCompatibleStateImageBehavior = False
        Me.lvwView.View = System.Windows.Forms.View.Details
        '
        'mainCol
        '
        Me.mainCol.Text = ""
        Me.mainCol.Width = 242
        '
        'col2
        '
        Me.col2.Text = ""
        Me.col2.Width = 83
        '
        'btnMerge
        '
        Me.btnMerge.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnMerge.Enabled = False
        Me.btnMerge.Location = New System.Drawing.Point(285, 272)
        Me.btnMerge.Name = "btnMerge"
        Me.btnMerge.Size = New System.Drawing.Size(75, 23)
        Me.btnMerge.TabIndex = 8
        Me.btnMerge.Text = ""
        '
        'picView
        '
        Me.picView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picView.Location = New System.Drawing.Point(8, 48)
        Me.picView.Name = "picView"
        Me.picView.Size = New System.Drawing.Size(352, 218)
        Me.picView.TabIndex = 10
        Me.picView.TabStop = False
        '
        'backgroundWorkerAnalize
        '
        Me.backgroundWorkerAnalize.WorkerReportsProgress = True
        Me.backgroundWorkerAnalize.WorkerSupportsCancellation = True
        '
        'BackgroundWorkerJoin
        '
        Me.BackgroundWorkerJoin.WorkerReportsProgress = True
        Me.BackgroundWorkerJoin.WorkerSupportsCancellation = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnHelp.Location = New System.Drawing.Point(146, 272)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = ""
        '
        'frmFindDuplicates
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 322)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnMerge)
        Me.Controls.Add(Me.lvwView)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.chkMAIL)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.chkTEL)
        Me.Controls.Add(Me.chkAddress)
        Me.Controls.Add(Me.chkN)
        Me.Controls.Add(Me.lblIntro)
        Me.Controls.Add(Me.picView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(378, 349)
        Me.Name = "frmFindDuplicates"
        Me.Text = ""
        CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents mainCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkN As System.Windows.Forms.CheckBox
    Friend WithEvents chkTEL As System.Windows.Forms.CheckBox
    Friend WithEvents chkMAIL As System.Windows.Forms.CheckBox
    Friend WithEvents lvwView As System.Windows.Forms.ListView
    Friend WithEvents chkAddress As System.Windows.Forms.CheckBox
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnMerge As System.Windows.Forms.Button
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Private WithEvents backgroundWorkerAnalize As System.ComponentModel.BackgroundWorker
    Private WithEvents BackgroundWorkerJoin As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
