Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowseFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTitles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcons = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChooseDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileCol0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileCol7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDirections = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSkype = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImagePreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.zoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.zoom50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAVCardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindDuplicatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindDuplicatesPlusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddFormattedNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddPhonePrefixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameFormattedNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlatFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdateREV = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutVCardOrganizerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBrowse = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtFilter = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripFilter = New System.Windows.Forms.ToolStripButton()
        Me.staBar = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.LargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderWatcher = New System.IO.FileSystemWatcher()
        Me.picView = New System.Windows.Forms.PictureBox()
        Me.mnupopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvwView = New ListViewPlus()
        Me.TitleDoc = New System.Windows.Forms.ColumnHeader()
        Me.TitleCol = New System.Windows.Forms.ColumnHeader()
        Me.Phone = New System.Windows.Forms.ColumnHeader()
        Me.FAX = New System.Windows.Forms.ColumnHeader()
        Me.CELL = New System.Windows.Forms.ColumnHeader()
        Me.URL = New System.Windows.Forms.ColumnHeader()
        Me.NOTE = New System.Windows.Forms.ColumnHeader()
        Me.EMAIL = New System.Windows.Forms.ColumnHeader()
        Me.MainMenu.SuspendLayout()
        Me.MainStrip.SuspendLayout()
        Me.staBar.SuspendLayout()
        DirectCast(Me.FolderWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnupopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MainMenu.Size = New System.Drawing.Size(547, 24)
        Me.MainMenu.TabIndex = 10
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.BrowseFolderToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExportToolStripMenuItem, Me.ToolStripMenuItem15, Me.PageSetupToolStripMenuItem, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = My.Resources.Resources.page_white
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.NewToolStripMenuItem.Text = "New Contact"
        '
        'BrowseFolderToolStripMenuItem
        '
        Me.BrowseFolderToolStripMenuItem.Image = My.Resources.Resources.folder_explore
        Me.BrowseFolderToolStripMenuItem.Name = "BrowseFolderToolStripMenuItem"
        Me.BrowseFolderToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.BrowseFolderToolStripMenuItem.Text = "Browse Folder"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(146, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(146, 6)
        '
        'PageSetupToolStripMenuItem
        '
        Me.PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
        Me.PageSetupToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.PageSetupToolStripMenuItem.Text = "Page Setup"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = My.Resources.Resources.printer
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = My.Resources.Resources.page_white_magnify
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Preview"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(146, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.door_out
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZzToolStripMenuItem, Me.CopyToolStripMenuItem, Me.mnuPaste, Me.DeleteToolStripMenuItem, Me.MergeToolStripMenuItem1, Me.SplitToolStripMenuItem, Me.ToolStripMenuItem3, Me.SelectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'ZzToolStripMenuItem
        '
        Me.ZzToolStripMenuItem.Name = "ZzToolStripMenuItem"
        Me.ZzToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ZzToolStripMenuItem.Text = "[Placeholder]"
        Me.ZzToolStripMenuItem.Visible = False
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.page_copy
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = My.Resources.Resources.page_paste
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(164, 22)
        Me.mnuPaste.Text = "Paste"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = My.Resources.Resources.cross
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'MergeToolStripMenuItem1
        '
        Me.MergeToolStripMenuItem1.Image = My.Resources.Resources.arrow_join
        Me.MergeToolStripMenuItem1.Name = "MergeToolStripMenuItem1"
        Me.MergeToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MergeToolStripMenuItem1.Size = New System.Drawing.Size(164, 22)
        Me.MergeToolStripMenuItem1.Text = "Merge"
        '
        'SplitToolStripMenuItem
        '
        Me.SplitToolStripMenuItem.Image = My.Resources.Resources.arrow_divide
        Me.SplitToolStripMenuItem.Name = "SplitToolStripMenuItem"
        Me.SplitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SplitToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SplitToolStripMenuItem.Text = "Split"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(161, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select All"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTitles, Me.mnuIcons, Me.mnuList, Me.mnuDetails, Me.ToolStripMenuItem7, Me.ChooseDetailsToolStripMenuItem, Me.mnuDirections, Me.mnuSkype, Me.ToolStripMenuItem16, Me.mnuImagePreview, Me.mnuPreviewOnTop, Me.mnuPreviewZoom})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'mnuTitles
        '
        Me.mnuTitles.Name = "mnuTitles"
        Me.mnuTitles.Size = New System.Drawing.Size(154, 22)
        Me.mnuTitles.Text = "Titles"
        '
        'mnuIcons
        '
        Me.mnuIcons.Name = "mnuIcons"
        Me.mnuIcons.Size = New System.Drawing.Size(154, 22)
        Me.mnuIcons.Text = "Large Icons"
        '
        'mnuList
        '
        Me.mnuList.Name = "mnuList"
        Me.mnuList.Size = New System.Drawing.Size(154, 22)
        Me.mnuList.Text = "List"
        '
        'mnuDetails
        '
        Me.mnuDetails.Checked = True
        Me.mnuDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDetails.Name = "mnuDetails"
        Me.mnuDetails.Size = New System.Drawing.Size(154, 22)
        Me.mnuDetails.Text = "Details"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(151, 6)
        '
        'ChooseDetailsToolStripMenuItem
        '
        Me.ChooseDetailsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileCol0, Me.fileCol1, Me.fileCol2, Me.fileCol3, Me.fileCol4, Me.fileCol5, Me.fileCol6, Me.fileCol7})
        Me.ChooseDetailsToolStripMenuItem.Name = "ChooseDetailsToolStripMenuItem"
        Me.ChooseDetailsToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ChooseDetailsToolStripMenuItem.Text = "Choose Details"
        '
        'FileCol0
        '
        Me.FileCol0.Checked = True
        Me.FileCol0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FileCol0.Enabled = False
        Me.FileCol0.Name = "FileCol0"
        Me.FileCol0.Size = New System.Drawing.Size(144, 22)
        Me.FileCol0.Text = "Document name"
        '
        'fileCol1
        '
        Me.fileCol1.Checked = True
        Me.fileCol1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.fileCol1.Name = "fileCol1"
        Me.fileCol1.Size = New System.Drawing.Size(144, 22)
        Me.fileCol1.Text = "Titolo"
        '
        'fileCol2
        '
        Me.fileCol2.Checked = True
        Me.fileCol2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.fileCol2.Name = "fileCol2"
        Me.fileCol2.Size = New System.Drawing.Size(144, 22)
        Me.fileCol2.Text = "Phone"
        '
        'fileCol3
        '
        Me.fileCol3.Name = "fileCol3"
        Me.fileCol3.Size = New System.Drawing.Size(144, 22)
        Me.fileCol3.Text = "FAX"
        '
        'fileCol4
        '
        Me.fileCol4.Name = "fileCol4"
        Me.fileCol4.Size = New System.Drawing.Size(144, 22)
        Me.fileCol4.Text = "CELL"
        '
        'fileCol5
        '
        Me.fileCol5.Name = "fileCol5"
        Me.fileCol5.Size = New System.Drawing.Size(144, 22)
        Me.fileCol5.Text = "URL"
        '
        'fileCol6
        '
        Me.fileCol6.Name = "fileCol6"
        Me.fileCol6.Size = New System.Drawing.Size(144, 22)
        Me.fileCol6.Text = "Note"
        '
        'fileCol7
        '
        Me.fileCol7.Checked = True
        Me.fileCol7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.fileCol7.Name = "fileCol7"
        Me.fileCol7.Size = New System.Drawing.Size(144, 22)
        Me.fileCol7.Text = "E-mail"
        '
        'mnuDirections
        '
        Me.mnuDirections.Checked = True
        Me.mnuDirections.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDirections.Name = "mnuDirections"
        Me.mnuDirections.Size = New System.Drawing.Size(154, 22)
        Me.mnuDirections.Text = "Show Directions"
        '
        'mnuSkype
        '
        Me.mnuSkype.Checked = True
        Me.mnuSkype.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSkype.Name = "mnuSkype"
        Me.mnuSkype.Size = New System.Drawing.Size(154, 22)
        Me.mnuSkype.Text = "Show Skype"
        Me.mnuSkype.Visible = False
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(151, 6)
        '
        'mnuImagePreview
        '
        Me.mnuImagePreview.Name = "mnuImagePreview"
        Me.mnuImagePreview.Size = New System.Drawing.Size(154, 22)
        Me.mnuImagePreview.Text = "Show Image"
        '
        'mnuPreviewOnTop
        '
        Me.mnuPreviewOnTop.Name = "mnuPreviewOnTop"
        Me.mnuPreviewOnTop.Size = New System.Drawing.Size(154, 22)
        Me.mnuPreviewOnTop.Text = "Preview On Top"
        '
        'mnuPreviewZoom
        '
        Me.mnuPreviewZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.zoom100, Me.zoom50})
        Me.mnuPreviewZoom.Name = "mnuPreviewZoom"
        Me.mnuPreviewZoom.Size = New System.Drawing.Size(154, 22)
        Me.mnuPreviewZoom.Text = "Preview Zoom"
        '
        'zoom100
        '
        Me.zoom100.Checked = True
        Me.zoom100.CheckState = System.Windows.Forms.CheckState.Checked
        Me.zoom100.Name = "zoom100"
        Me.zoom100.Size = New System.Drawing.Size(102, 22)
        Me.zoom100.Text = "100%"
        '
        'zoom50
        '
        Me.zoom50.Name = "zoom50"
        Me.zoom50.Size = New System.Drawing.Size(102, 22)
        Me.zoom50.Text = "50%"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindAVCardToolStripMenuItem, Me.FindDuplicatesToolStripMenuItem, Me.FindDuplicatesPlusToolStripMenuItem, Me.AddFormattedNameToolStripMenuItem, Me.AddPhonePrefixToolStripMenuItem, Me.RenameFormattedNameToolStripMenuItem, Me.FlatFieldToolStripMenuItem, Me.ToolStripMenuItem5, Me.BackupToolStripMenuItem, Me.RestoreToolStripMenuItem, Me.ToolStripMenuItem6, Me.OptionsToolStripMenuItem, Me.mnuUpdateREV})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'FindAVCardToolStripMenuItem
        '
        Me.FindAVCardToolStripMenuItem.Image = My.Resources.Resources.zoom
        Me.FindAVCardToolStripMenuItem.Name = "FindAVCardToolStripMenuItem"
        Me.FindAVCardToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindAVCardToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.FindAVCardToolStripMenuItem.Text = "Find a VCard"
        '
        'FindDuplicatesToolStripMenuItem
        '
        Me.FindDuplicatesToolStripMenuItem.Name = "FindDuplicatesToolStripMenuItem"
        Me.FindDuplicatesToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.FindDuplicatesToolStripMenuItem.Text = "Find Duplicates"
        '
        'FindDuplicatesPlusToolStripMenuItem
        '
        Me.FindDuplicatesPlusToolStripMenuItem.Name = "FindDuplicatesPlusToolStripMenuItem"
        Me.FindDuplicatesPlusToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.FindDuplicatesPlusToolStripMenuItem.Text = "Find Duplicates Plus"
        Me.FindDuplicatesPlusToolStripMenuItem.Visible = False
        '
        'AddFormattedNameToolStripMenuItem
        '
        Me.AddFormattedNameToolStripMenuItem.Name = "AddFormattedNameToolStripMenuItem"
        Me.AddFormattedNameToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.AddFormattedNameToolStripMenuItem.Text = "Add Formatted Name"
        '
        'AddPhonePrefixToolStripMenuItem
        '
        Me.AddPhonePrefixToolStripMenuItem.Name = "AddPhonePrefixToolStripMenuItem"
        Me.AddPhonePrefixToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.AddPhonePrefixToolStripMenuItem.Text = "Add Phone Prefix"
        '
        'RenameFormattedNameToolStripMenuItem
        '
        Me.RenameFormattedNameToolStripMenuItem.Name = "RenameFormattedNameToolStripMenuItem"
        Me.RenameFormattedNameToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.RenameFormattedNameToolStripMenuItem.Text = "Rename Formatted Name"
        '
        'FlatFieldToolStripMenuItem
        '
        Me.FlatFieldToolStripMenuItem.Name = "FlatFieldToolStripMenuItem"
        Me.FlatFieldToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.FlatFieldToolStripMenuItem.Text = "Flat Field"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(195, 6)
        '
        'BackupToolStripMenuItem
        '
        Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        Me.BackupToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.BackupToolStripMenuItem.Text = "Backup"
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.RestoreToolStripMenuItem.Text = "Restore"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(195, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        Me.OptionsToolStripMenuItem.Visible = False
        '
        'mnuUpdateREV
        '
        Me.mnuUpdateREV.Name = "mnuUpdateREV"
        Me.mnuUpdateREV.Size = New System.Drawing.Size(198, 22)
        Me.mnuUpdateREV.Text = "Update REV"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndexToolStripMenuItem, Me.CustomerSupportToolStripMenuItem, Me.ToolStripMenuItem4, Me.AboutVCardOrganizerToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Image = My.Resources.Resources.book
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.IndexToolStripMenuItem.Text = "Index of HELP"
        '
        'CustomerSupportToolStripMenuItem
        '
        Me.CustomerSupportToolStripMenuItem.Name = "CustomerSupportToolStripMenuItem"
        Me.CustomerSupportToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.CustomerSupportToolStripMenuItem.Text = "Customer Support"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(189, 6)
        '
        'AboutVCardOrganizerToolStripMenuItem
        '
        Me.AboutVCardOrganizerToolStripMenuItem.Image = My.Resources.Resources.information
        Me.AboutVCardOrganizerToolStripMenuItem.Name = "AboutVCardOrganizerToolStripMenuItem"
        Me.AboutVCardOrganizerToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.AboutVCardOrganizerToolStripMenuItem.Text = "About vCard Organizer..."
        '
        'MainStrip
        '
        Me.MainStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripNew, Me.ToolStripRefresh, Me.ToolStripBrowse, Me.ToolStripFind, Me.ToolStripLabel1, Me.txtFilter, Me.ToolStripFilter})
        Me.MainStrip.Location = New System.Drawing.Point(0, 24)
        Me.MainStrip.Name = "MainStrip"
        Me.MainStrip.Size = New System.Drawing.Size(547, 25)
        Me.MainStrip.TabIndex = 11
        Me.MainStrip.Text = "ToolStrip1"
        '
        'ToolStripNew
        '
        Me.ToolStripNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripNew.Image = My.Resources.Resources.page_white
        Me.ToolStripNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripNew.Name = "ToolStripNew"
        Me.ToolStripNew.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripNew.Text = "New vCard"
        '
        'ToolStripRefresh
        '
        Me.ToolStripRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripRefresh.Image = My.Resources.Resources.arrow_refresh
        Me.ToolStripRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripRefresh.Name = "ToolStripRefresh"
        Me.ToolStripRefresh.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripRefresh.Text = "Refresh"
        '
        'ToolStripBrowse
        '
        Me.ToolStripBrowse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripBrowse.Image = My.Resources.Resources.folder_explore
        Me.ToolStripBrowse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBrowse.Name = "ToolStripBrowse"
        Me.ToolStripBrowse.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripBrowse.Text = "Browse folder"
        '
        'ToolStripFind
        '
        Me.ToolStripFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripFind.Image = My.Resources.Resources.zoom
        Me.ToolStripFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripFind.Name = "ToolStripFind"
        Me.ToolStripFind.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripFind.Text = "Find"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripLabel1.Text = "Filter:"
        '
        'txtFilter
        '
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(116, 25)
        '
        'ToolStripFilter
        '
        Me.ToolStripFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripFilter.Image = My.Resources.Resources.filter
        Me.ToolStripFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripFilter.Name = "ToolStripFilter"
        Me.ToolStripFilter.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripFilter.Text = "Filter"
        '
        'staBar
        '
        Me.staBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.ToolStripProgressBar})
        Me.staBar.Location = New System.Drawing.Point(0, 383)
        Me.staBar.Name = "staBar"
        Me.staBar.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.staBar.Size = New System.Drawing.Size(547, 22)
        Me.staBar.TabIndex = 12
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(530, 17)
        Me.ToolStripStatusLabel.Spring = True
        Me.ToolStripStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        Me.ToolStripProgressBar.Size = New System.Drawing.Size(117, 18)
        Me.ToolStripProgressBar.Visible = False
        '
        'LargeImageList
        '
        Me.LargeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.LargeImageList.ImageStream = CType(resources.GetObject("LargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LargeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.LargeImageList.Images.SetKeyName(0, "")
        Me.LargeImageList.Images.SetKeyName(1, "")
        Me.LargeImageList.Images.SetKeyName(2, "112_ArrowUp_Blue_24x24_72.png")
        Me.LargeImageList.Images.SetKeyName(3, "112_ArrowDown_Blue_24x24_72.png")
        '
        'SmallImageList
        '
        Me.SmallImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.SmallImageList.ImageStream = CType(resources.GetObject("SmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallImageList.Images.SetKeyName(0, "")
        Me.SmallImageList.Images.SetKeyName(1, "")
        Me.SmallImageList.Images.SetKeyName(2, "112_ArrowUp_Blue_24x24_72.png")
        Me.SmallImageList.Images.SetKeyName(3, "112_ArrowDown_Blue_24x24_72.png")
        '
        'FolderWatcher
        '
        Me.FolderWatcher.EnableRaisingEvents = True
        Me.FolderWatcher.Filter = "*"
        Me.FolderWatcher.NotifyFilter = CType((System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.LastWrite), System.IO.NotifyFilters)
        Me.FolderWatcher.SynchronizingObject = Me
        '
        'picView
        '
        Me.picView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picView.Location = New System.Drawing.Point(0, 49)
        Me.picView.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.picView.Name = "picView"
        Me.picView.Size = New System.Drawing.Size(547, 334)
        Me.picView.TabIndex = 14
        Me.picView.TabStop = False
        '
        'mnupopup
        '
        Me.mnupopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripMenuItem14, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12, Me.ToolStripSeparator1, Me.ToolStripMenuItem13})
        Me.mnupopup.Name = "mnupopup"
        Me.mnupopup.Size = New System.Drawing.Size(165, 170)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(161, 6)
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Image = My.Resources.Resources.page_copy
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem8.Text = "Copy"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Image = My.Resources.Resources.page_paste
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem9.Text = "Paste"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Image = My.Resources.Resources.cross
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem10.Text = "Delete"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Image = My.Resources.Resources.arrow_join
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem11.Text = "Merge"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Image = My.Resources.Resources.arrow_divide
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem12.Text = "Split"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem13.Text = "Select All"
        '
        'lvwView
        '
        Me.lvwView.AllowDrop = True
        Me.lvwView.colorRighe = System.Drawing.Color.Black
        Me.lvwView.colorTitleCol = System.Drawing.Color.Black
        Me.lvwView.colorTitleDoc = System.Drawing.Color.Black
        Me.lvwView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TitleDoc, Me.TitleCol, Me.Phone, Me.FAX, Me.CELL, Me.URL, Me.NOTE, Me.EMAIL})
        Me.lvwView.ContextMenuStrip = Me.mnupopup
        Me.lvwView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwView.drawgrid = True
        Me.lvwView.FontRighe = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lvwView.FontTitleCol = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lvwView.FontTitleDoc = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lvwView.HideSelection = False
        Me.lvwView.LargeImageList = Me.LargeImageList
        Me.lvwView.Location = New System.Drawing.Point(0, 49)
        Me.lvwView.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lvwView.Name = "lvwView"
        Me.lvwView.Size = New System.Drawing.Size(547, 334)
        Me.lvwView.SmallImageList = Me.SmallImageList
        Me.lvwView.TabIndex = 13
        Me.lvwView.Title = ""
        Me.lvwView.UseCompatibleStateImageBehavior = False
        Me.lvwView.View = System.Windows.Forms.View.Details
        '
        'TitleDoc
        '
        Me.TitleDoc.Text = "Document name"
        Me.TitleDoc.Width = 145
        '
        'TitleCol
        '
        Me.TitleCol.Text = "Titolo"
        Me.TitleCol.Width = 100
        '
        'Phone
        '
        Me.Phone.Text = "Phone"
        Me.Phone.Width = 100
        '
        'FAX
        '
        Me.FAX.Text = "FAX"
        Me.FAX.Width = 100
        '
        'CELL
        '
        Me.CELL.Text = "CELL"
        Me.CELL.Width = 100
        '
        'URL
        '
        Me.URL.Text = "URL"
        Me.URL.Width = 100
        '
        'NOTE
        '
        Me.NOTE.Text = "Note"
        Me.NOTE.Width = 100
        '
        'EMAIL
        '
        Me.EMAIL.Text = "E-Mail"
        Me.EMAIL.Width = 80
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 405)
        Me.Controls.Add(Me.lvwView)
        Me.Controls.Add(Me.picView)
        Me.Controls.Add(Me.staBar)
        Me.Controls.Add(Me.MainStrip)
        Me.Controls.Add(Me.MainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "frmMain"
        Me.Text = "Libreria vCard"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.MainStrip.ResumeLayout(False)
        Me.MainStrip.PerformLayout()
        Me.staBar.ResumeLayout(False)
        Me.staBar.PerformLayout()
        DirectCast(Me.FolderWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnupopup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
