Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.FormMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FormToolStrip = New System.Windows.Forms.ToolStrip()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.pnlClient = New System.Windows.Forms.Panel()
        Me.savFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteSingle = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuADR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLABEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNICKNAME = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEMAIL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTITLE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuORG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuROLE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNOTE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBDAY = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuURL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPHOTO = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLOGO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCUSTOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGoToFirst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToPrev = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToLast = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEraseEmptyEntries = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteDuplicatesUIDs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteExactDuplicates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMergeTelephoneNumbers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMergeBirthdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuApplyAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonFirst = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPrev = New System.Windows.Forms.ToolStripButton()
        Me.lblPos = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonExit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripTextSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButtonSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonConvert = New System.Windows.Forms.ToolStripButton()
        Me.StatusMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Rev = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Version = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FormMenuStrip.SuspendLayout()
        Me.FormToolStrip.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormMenuStrip
        '
        Me.FormMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.AddToolStripMenuItem, Me.mnuGoTo, Me.ToolsToolStripMenuItem})
        Me.FormMenuStrip.Name = "FormMenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuSave, Me.mnuSaveAs, Me.mnuSplit, Me.ToolStripMenuItem1, Me.mnuPageSetup, Me.mnuPrint, Me.mnuPrintPreview, Me.ToolStripMenuItem2, Me.mnuClose})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Text = "New"
        Me.mnuNew.Visible = False
        Me.mnuSave.Image = My.Resources.Resources.disk
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Text = "&Save"
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "Save &As..."
        Me.mnuSplit.Name = "mnuSplit"
        Me.mnuSplit.Text = "Save Selection As..."
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.mnuPageSetup.Name = "mnuPageSetup"
        Me.mnuPageSetup.Text = "Page Set&up..."
        Me.mnuPrint.Image = My.Resources.Resources.printer
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrint.Text = "&Print..."
        Me.mnuPrintPreview.Image = My.Resources.Resources.page_white_magnify
        Me.mnuPrintPreview.Name = "mnuPrintPreview"
        Me.mnuPrintPreview.Text = "Print Pre&view"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.mnuClose.Image = My.Resources.Resources.door_out
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuDelete, Me.ToolStripMenuItem3, Me.mnuSelectAll, Me.mnuDeleteSingle})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Text = "&Edit"
        Me.mnuCut.Image = My.Resources.Resources.cut
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Text = "Cu&t"
        Me.mnuCopy.Image = My.Resources.Resources.page_copy
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Text = "&Copy"
        Me.mnuPaste.Image = My.Resources.Resources.page_paste
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Text = "&Paste"
        Me.mnuDelete.Image = My.Resources.Resources.cross
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Text = "&Delete"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Text = "Select &All"
        Me.mnuDeleteSingle.Name = "mnuDeleteSingle"
        Me.mnuDeleteSingle.Text = "Delete Single Card"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuADR, Me.mnuLABEL, Me.mnuNICKNAME, Me.mnuTEL, Me.mnuEMAIL, Me.mnuTITLE, Me.mnuORG, Me.mnuROLE, Me.mnuNOTE, Me.mnuBDAY, Me.mnuURL, Me.mnuPHOTO, Me.mnuLOGO, Me.ToolStripMenuItem4, Me.mnuCUSTOM})
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Text = "&Add"
        Me.mnuADR.Name = "mnuADR"
        Me.mnuADR.Text = "ADR"
        Me.mnuLABEL.Name = "mnuLABEL"
        Me.mnuLABEL.Text = "LABEL"
        Me.mnuNICKNAME.Name = "mnuNICKNAME"
        Me.mnuNICKNAME.Text = "NICKNAME"
        Me.mnuTEL.Name = "mnuTEL"
        Me.mnuTEL.Text = "TEL"
        Me.mnuEMAIL.Name = "mnuEMAIL"
        Me.mnuEMAIL.Text = "EMAIL"
        Me.mnuTITLE.Name = "mnuTITLE"
        Me.mnuTITLE.Text = "TITLE"
        Me.mnuORG.Name = "mnuORG"
        Me.mnuORG.Text = "ORG"
        Me.mnuROLE.Name = "mnuROLE"
        Me.mnuROLE.Text = "ROLE"
        Me.mnuNOTE.Name = "mnuNOTE"
        Me.mnuNOTE.Text = "NOTE"
        Me.mnuBDAY.Name = "mnuBDAY"
        Me.mnuBDAY.Text = "BDAY"
        Me.mnuURL.Name = "mnuURL"
        Me.mnuURL.Text = "URL"
        Me.mnuPHOTO.Name = "mnuPHOTO"
        Me.mnuPHOTO.Text = "PHOTO"
        Me.mnuLOGO.Name = "mnuLOGO"
        Me.mnuLOGO.Text = "LOGO"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.mnuCUSTOM.Name = "mnuCUSTOM"
        Me.mnuCUSTOM.Text = "CUSTOM..."
        '
        'mnuGoTo
        '
        Me.mnuGoTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGoToIndex, Me.ToolStripSeparator4, Me.mnuGoToFirst, Me.mnuGoToPrev, Me.mnuGoToNext, Me.mnuGoToLast})
        Me.mnuGoTo.Name = "mnuGoTo"
        Me.mnuGoTo.Text = "&Go To"
        Me.mnuGoToIndex.Name = "mnuGoToIndex"
        Me.mnuGoToIndex.Text = "Index..."
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.mnuGoToFirst.Image = My.Resources.Resources.resultset_first
        Me.mnuGoToFirst.Name = "mnuGoToFirst"
        Me.mnuGoToFirst.Text = "First"
        Me.mnuGoToPrev.Image = My.Resources.Resources.resultset_previous
        Me.mnuGoToPrev.Name = "mnuGoToPrev"
        Me.mnuGoToPrev.Text = "Previous"
        Me.mnuGoToNext.Image = My.Resources.Resources.resultset_next
        Me.mnuGoToNext.Name = "mnuGoToNext"
        Me.mnuGoToNext.Text = "Next"
        Me.mnuGoToLast.Image = My.Resources.Resources.resultset_last
        Me.mnuGoToLast.Name = "mnuGoToLast"
        Me.mnuGoToLast.Text = "Last"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEraseEmptyEntries, Me.mnuDeleteDuplicatesUIDs, Me.mnuDeleteExactDuplicates, Me.mnuMergeTelephoneNumbers, Me.mnuMergeBirthdate, Me.ToolStripMenuItem5, Me.mnuApplyAll})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.mnuEraseEmptyEntries.Name = "mnuEraseEmptyEntries"
        Me.mnuEraseEmptyEntries.Text = "Erase Empty Entries"
        Me.mnuDeleteDuplicatesUIDs.Name = "mnuDeleteDuplicatesUIDs"
        Me.mnuDeleteDuplicatesUIDs.Text = "Delete Duplicate UIDs"
        Me.mnuDeleteExactDuplicates.Name = "mnuDeleteExactDuplicates"
        Me.mnuDeleteExactDuplicates.Text = "Delete Exact Duplicates"
        Me.mnuMergeTelephoneNumbers.Name = "mnuMergeTelephoneNumbers"
        Me.mnuMergeTelephoneNumbers.Text = "Merge Telephone Numbers"
        Me.mnuMergeBirthdate.Name = "mnuMergeBirthdate"
        Me.mnuMergeBirthdate.Text = "Merge Birthdate"
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.mnuApplyAll.Name = "mnuApplyAll"
        Me.mnuApplyAll.Text = "Apply All"
        '
        'FormToolStrip
        '
        Me.FormToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonSave, Me.ToolStripButtonRefresh, Me.ToolStripButtonDelete, Me.ToolStripSeparator1, Me.ToolStripButtonFirst, Me.ToolStripButtonPrev, Me.lblPos, Me.ToolStripButtonNext, Me.ToolStripButtonLast, Me.ToolStripSeparator2, Me.ToolStripButtonExit, Me.ToolStripSeparator3, Me.ToolStripTextSearch, Me.ToolStripButtonSearch, Me.ToolStripButtonConvert})
        Me.FormToolStrip.Name = "FormToolStrip"
        Me.ToolStripButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSave.Image = My.Resources.Resources.disk
        Me.ToolStripButtonSave.Name = "ToolStripButtonSave"
        Me.ToolStripButtonSave.Text = "Save"
        Me.ToolStripButtonRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRefresh.Image = My.Resources.Resources.arrow_refresh
        Me.ToolStripButtonRefresh.Name = "ToolStripButtonRefresh"
        Me.ToolStripButtonRefresh.Text = "Refresh"
        Me.ToolStripButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDelete.Image = My.Resources.Resources.cross
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        Me.ToolStripButtonDelete.Text = "Delete File"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripButtonFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFirst.Image = My.Resources.Resources.resultset_first
        Me.ToolStripButtonFirst.Name = "ToolStripButtonFirst"
        Me.ToolStripButtonFirst.Text = "First"
        Me.ToolStripButtonPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPrev.Image = My.Resources.Resources.resultset_previous
        Me.ToolStripButtonPrev.Name = "ToolStripButtonPrev"
        Me.ToolStripButtonPrev.Text = "Previous"
        Me.lblPos.Name = "lblPos"
        Me.ToolStripButtonNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNext.Image = My.Resources.Resources.resultset_next
        Me.ToolStripButtonNext.Name = "ToolStripButtonNext"
        Me.ToolStripButtonNext.Text = "Next"
        Me.ToolStripButtonLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLast.Image = My.Resources.Resources.resultset_last
        Me.ToolStripButtonLast.Name = "ToolStripButtonLast"
        Me.ToolStripButtonLast.Text = "Last"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripButtonExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonExit.Image = My.Resources.Resources.door_out
        Me.ToolStripButtonExit.Name = "ToolStripButtonExit"
        Me.ToolStripButtonExit.Text = "Close"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripTextSearch.Name = "ToolStripTextSearch"
        Me.ToolStripTextSearch.Size = New System.Drawing.Size(120, 25)
        ' Mono lays a ToolStripTextBox out with no width.
        Me.ToolStripTextSearch.TextBox.MinimumSize = New System.Drawing.Size(120, 0)
        Me.ToolStripButtonSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSearch.Image = My.Resources.Resources.zoom
        Me.ToolStripButtonSearch.Name = "ToolStripButtonSearch"
        Me.ToolStripButtonSearch.Text = "Search"
        Me.ToolStripButtonConvert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonConvert.Image = My.Resources.Resources.lightning
        Me.ToolStripButtonConvert.Name = "ToolStripButtonConvert"
        Me.ToolStripButtonConvert.Text = "Convert Version 2 Cards"
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMsg, Me.Rev, Me.Version})
        Me.StatusBar.Name = "StatusBar"
        Me.StatusMsg.Name = "StatusMsg"
        Me.StatusMsg.Spring = True
        Me.StatusMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Rev.Name = "Rev"
        Me.Version.Name = "Version"
        '
        'pnlClient
        '
        Me.pnlClient.AutoScroll = True
        Me.pnlClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClient.Name = "pnlClient"
        '
        'savFileDialog
        '
        Me.savFileDialog.DefaultExt = "vcf"
        Me.savFileDialog.Filter = "vCard files (*.vcf)|*.vcf|All files (*.*)|*.*"
        '
        'frmDataView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 450)
        Me.Controls.Add(Me.pnlClient)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.FormToolStrip)
        Me.Controls.Add(Me.FormMenuStrip)
        Me.MainMenuStrip = Me.FormMenuStrip
        Me.Name = "frmDataView"
        Me.FormMenuStrip.ResumeLayout(False)
        Me.FormMenuStrip.PerformLayout()
        Me.FormToolStrip.ResumeLayout(False)
        Me.FormToolStrip.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
