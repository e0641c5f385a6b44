' Runs the main window's menu commands: some handlers open other forms, others copy, delete or
' merge the vCard files in workFolder, or act on the items selected in lvwView, whose Tag holds a
' vCardStream. Delete and Merge drain the selection by taking SelectedItems(0) and deselecting it
' until none remain, so they use up the selection they act on. Split hands its work to
' SplitSelectedItems on a background thread kept in thdSplit. InitProgress and HideProgress show,
' reset and hide the status-bar progress bar.
Imports vCardOrganizer.Options
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Math
Imports System.Drawing.Printing
Imports vCardOrganizer.vCardDAL
Imports Microsoft.Win32
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the thread started by Split; each Split click replaces it with a new Thread, and
    ''' IsBackground lets the application exit while it is still running.
    ''' </summary>
    Private thdSplit As Threading.Thread

    Private Sub FindAVCardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindAVCardToolStripMenuItem.Click
        OpenFind()
    End Sub

    Private Sub FindDuplicatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindDuplicatesToolStripMenuItem.Click
        ' ModifierKeys is compared for equality, so only Shift on its own, not Ctrl+Shift, opens
        ' frmFindDuplicates2, the same form the Plus item opens.
        If (ModifierKeys = Keys.Shift) Then
            frmFindDuplicates2.Show()
        Else
            frmFindDuplicates.Show()
        End If
    End Sub

    Private Sub FindDuplicatesPlusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindDuplicatesPlusToolStripMenuItem.Click
        frmFindDuplicates2.Show()
    End Sub

    Private Sub AddFormattedNameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddFormattedNameToolStripMenuItem.Click
        frmAddFormattedName.ShowDialog()
    End Sub

    Private Sub AddPhonePrefixToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddPhonePrefixToolStripMenuItem.Click
        frmAddPhonePref.ShowDialog()
    End Sub

    Private Sub RenameFormattedNameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameFormattedNameToolStripMenuItem.Click
        frmRenameFormattedName.ShowDialog()
    End Sub

    Private Sub FlatFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FlatFieldToolStripMenuItem.Click
        frmFlatField.ShowDialog()
    End Sub

    Private Sub BackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackupToolStripMenuItem.Click
        Dim ofdBrowseFolder As New FolderBrowserDialog
        ofdBrowseFolder.Description = "Please select a target folder"
        If ofdBrowseFolder.ShowDialog = DialogResult.OK Then
            ' Copies every file directly in workFolder, whatever its extension, into the chosen
            ' folder. The True argument overwrites files of the same name there, and subfolders
            ' are not copied.
            For Each vcf As FileInfo In workFolder.GetFiles
                File.Copy(vcf.FullName, ofdBrowseFolder.SelectedPath & "\" & vcf.Name, True)
            Next
            MessageBox("Backup completed", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreToolStripMenuItem.Click
        Dim ofdBrowseFolder As New FolderBrowserDialog
        ofdBrowseFolder.Description = "Please select the folder where the backup is"
        ofdBrowseFolder.ShowNewFolderButton = False
        If ofdBrowseFolder.ShowDialog = DialogResult.OK Then
            ' Starts a second instance of this executable rather than restoring in place; the
            ' argument is joined without a separator, so a folder C:\Backup gives
            ' "/f:C:\Backup/r".
            Process.Start(Application.ExecutablePath, "/f:" & ofdBrowseFolder.SelectedPath & "/r")
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        ' If the template file is missing, New does nothing; otherwise a vCardStream read from it
        ' goes to Edit_NewvCard with 0.
        If newtemplate.Exists Then
            Dim vcf As New vCardStream(newtemplate.FullName)
            Edit_NewvCard(vcf, 0)
        End If
    End Sub

    Private Sub BrowseFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseFolderToolStripMenuItem.Click
        Dim psiTemp As New ProcessStartInfo("EXPLORER")
        psiTemp.Arguments = workFolder.FullName
        ' With zero or several selected items Explorer opens workFolder; with exactly one it opens
        ' the containing folder with that contact's file highlighted through the /select, switch.
        If lvwView.SelectedItems.Count = 1 Then
            psiTemp.Arguments = "/select," & DirectCast(lvwView.SelectedItems(0).Tag, vCardStream).FileInfo.FullName & ""
        End If
        Process.Start(psiTemp)
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        frmSettings.ShowDialog()
        ' AndAlso means the question is asked only when frmSettings reports that a restart is
        ' needed.
        If frmSettings.RestartRequired AndAlso MessageBox("One of the configulation options you have changed requires a restart. Do you want to restart now?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            ' Options are saved before Application.Restart because Environment.Exit(0) then ends
            ' this process at once, without the normal form closing.
            SaveOptions(Me)
            Application.Restart()
            Environment.Exit(0)
        End If
    End Sub

    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        Dim frmExportTemp As New frmExport(Me)
        frmExportTemp.ShowDialog()
    End Sub

    Private Sub PageSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PageSetupToolStripMenuItem.Click
        Me.lvwView.PageSetup()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        Me.lvwView.Print()
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Me.lvwView.PrintPreview()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click, CopyToolStripMenuItem.Click
        SetClipboard(True)
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem13.Click, SelectAllToolStripMenuItem.Click
        Me.lvwView.SelectAll()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click, DeleteToolStripMenuItem.Click
        ' While the filter box has focus this shortcut does nothing; ProcessCmdKey also lets the
        ' key through so the text box can edit its text.
        If txtFilter.Focused Then Exit Sub
        If Me.lvwView.SelectedItems.Count = 0 Then
            MessageBox("Please select a contact first", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If MessageBox("This operation will delete the selected contact(s) permanently. Do you want to continue?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            Try
                ' Each pass takes the first selected item and deselects it before deleting its
                ' file, so the loop ends once the selection is empty. An exception stops the loop:
                ' files already deleted stay deleted and the rest stay selected.
                Do While Me.lvwView.SelectedItems.Count <> 0
                    Dim vcs As vCardStream = Me.lvwView.SelectedItems(0).Tag
                    Me.lvwView.SelectedItems(0).Selected = False
                    vcs.FileInfo.Delete()
                Loop
            Catch ex As Exception
                MessageBox(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' While the filter box is edited, the Delete key edits its text instead of running the Delete
    ''' shortcut.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Delete AndAlso txtFilter.Focused Then Return False
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub MergeToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles MergeToolStripMenuItem1.Click, ToolStripMenuItem11.Click
        If Me.lvwView.SelectedItems.Count < 2 Then
            MessageBox("Please select at least 2 vCards for this operation", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The prompt text comes from GetStrValue("41"); Cancel or an empty entry returns "", and
        ' the merge is dropped.
        Dim strFilename As String = InputBox(GetStrValue("41"), "", "")
        If strFilename = "" Then Exit Sub
        Try
            ' The typed name becomes a .vcf file in workFolder, so "team" gives
            ' workFolder\team.vcf.
            strFilename = workFolder.FullName & "\" & strFilename & ".vcf"
            If File.Exists(strFilename) Then
                ' The text carries a {0} placeholder, and strFilename is passed after the icon for
                ' it.
                If MessageBox("Another file with the same name already exists: {0}" & vbNewLine & _
                              "Do you want to overwrite it?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, strFilename) = DialogResult.No Then Exit Sub
            End If
            ' False truncates an existing file instead of appending, and the encoding matches
            ' vCardStream.Encoding.
            Dim streamWriter As New StreamWriter(strFilename, False, vCardStream.Encoding)
            ' Each selected card's text is written in selection order, one after another, into the
            ' single file, and the selection is used up as it goes.
            Do While Me.lvwView.SelectedItems.Count <> 0
                Dim vcs As vCardStream = Me.lvwView.SelectedItems(0).Tag
                Me.lvwView.SelectedItems(0).Selected = False
                streamWriter.Write(vcs.ToString)
            Loop
            streamWriter.Close()
        Catch ex As Exception
            MessageBox(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        End Try
    End Sub

    Private Sub SplitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitToolStripMenuItem.Click, ToolStripMenuItem12.Click
        ' Split needs at least one selected item; the work itself happens off the UI thread.
        If Me.lvwView.SelectedItems.Count = 0 Then
            MessageBox("Please select a contact first", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            thdSplit = New Threading.Thread(AddressOf SplitSelectedItems)
            thdSplit.IsBackground = True
            thdSplit.Start()
        End If
    End Sub

    ''' <summary>
    ''' Makes the bar count from 0 to maximum, and Step 1 makes each PerformStep advance it by one
    ''' unit.
    ''' </summary>
    Private Sub InitProgress(ByVal maximum As Integer)
        ToolStripProgressBar.Visible = True
        ToolStripProgressBar.ProgressBar.Step = 1
        ToolStripProgressBar.ProgressBar.Maximum = maximum
        ToolStripProgressBar.ProgressBar.Value = 0
    End Sub

    Private Sub HideProgress()
        ' Only hides the bar; Value is left as it is and is reset by the next InitProgress.
        ToolStripProgressBar.Visible = False
    End Sub

End Class
