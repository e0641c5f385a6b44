' Keeps a ListView (lvwView) in step with the vCard files in Options.workFolder and handles the
' main window's view, menu, drag-and-drop, clipboard, startup and closing logic. Files matching
' Filter are wrapped in vCardDAL.vCardStream objects and added to the list, where each item's Tag
' holds its stream; splitting, dragging and copying read that Tag back to reach the file.
' FolderWatcher and LockListView/UnLockListView are shared between bulk work and live updates: a
' full reload or a large split turns watcher events off, and ThreadRefreshData turns them back on
' when it finishes. On load, options are restored, the work folder and template are created if
' absent, the watcher path is set, and only then is the first background reload started.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports xhSTVlFLj15KWAfq1yU

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Set to Nothing with th when the form closes.
    ''' </summary>
    Private thrSync As Thread
    ''' <summary>
    ''' Holds the thread most recently started by RefreshData; each call replaces it, so earlier
    ''' refresh threads are no longer referenced here.
    ''' </summary>
    Private th As Thread

    ''' <summary>
    ''' Writes each card of every selected multi-card file to its own file in that file's directory,
    ''' naming the new file after the card.
    ''' </summary>
    Private Sub SplitSelectedItems()

        ' Invoke runs this same method on the UI thread and blocks until it returns, so the Else
        ' branch always touches the controls from the UI thread.
        If Me.InvokeRequired Then
            Dim d As New SplitSelectedItemsCallback(AddressOf SplitSelectedItems)
            Me.Invoke(d)
        Else

            ' Records whether this call froze the list and the watcher, so that only a call that
            ' froze them unfreezes them and reloads at the end.
            Dim locked As Boolean = False

            SetStatusBar(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-916235787 << 6 Xor 1490432422))

            ' Each pass handles SelectedItems(0) and then deselects it, so the selection shrinks
            ' by one per pass and the loop ends when it is empty.
            Do While lvwView.SelectedItems.Count <> 0
                Dim vcs As vCardDAL.vCardStream = lvwView.SelectedItems(0).Tag
                ' A file holding zero or one card is only deselected; nothing is written for it.
                If vcs.vCardCollection.Count > 1 Then

                    ' A file with 16 or more cards freezes the list and stops watcher events, so
                    ' each new file does not cause its own remove-and-add; e.g. 15 cards keeps the
                    ' live per-card refresh, 16 switches to the frozen mode, which then lasts for
                    ' the rest of the selection.
                    If vcs.vCardCollection.Count > 15 AndAlso locked = False Then
                        locked = True
                        ' disable folderwatcher events
                        FolderWatcher.EnableRaisingEvents = False
                        ' lock ui
                        LockListView()
                    End If

                    ' The index i is passed to SaveAs, so the new file written on pass i holds
                    ' card i of the collection.
                    For i As Integer = 0 To vcs.vCardCollection.Count - 1

                        ' The name falls back from GetFN to GetN, and when both are empty it is
                        ' built from the source file's base name and the card index i between two
                        ' looked-up strings.
                        Dim Nome As String = vcs.vCardCollection(i).GetFN()
                        If Nome = "" Then Nome = vcs.vCardCollection(i).GetN()
                        If Nome = "" Then Nome = Path.GetFileNameWithoutExtension(vcs.FileInfo.FullName) & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-2111764179 Xor -2111754435) & i & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(948285132 >> 3 Xor 118534265)

                        Nome = Nome.Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1983384063 Xor 1983390419), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1141263299 >> 5 Xor -35656789), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1608126477 Xor 1608127591), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1989214270 Xor 1989233980), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-259784620 Xor -259764900), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-(-1999716373) Xor 1999703323), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1173104363 Xor 1173122047), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1962513452 Xor 1412428767 Xor -550906607), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-39044578 + 1533765081 Xor 1494719271), "")
                        Nome = Nome.Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-2111764179 Xor -2111765791), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-153988980 Xor -153987844), "").Replace(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1055244867 Xor -1055231843), "")

                        ' The result is appended straight to Directory.FullName with no separator
                        ' added by the code, so any separator between folder and name has to come
                        ' from the prefix string.
                        Dim filename As String = CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-973515262 + 2129877539 Xor 1156356873) & Nome & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(Not -43382733 Xor 43375870)
                        Dim x As Integer = 0
                        ' Adds a counter when the name is taken: if the plain name exists, x = 1
                        ' is tried, then 2, and so on until no file has that path.
                        Do While File.Exists(vcs.FileInfo.Directory.FullName & filename)
                            x = x + 1
                            filename = CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(579303666 Xor 579294174) & Nome & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(64210511 Xor 64209413) & x & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1495488057 + 528260830 Xor -967220329)
                        Loop

                        Try
                            ' On a failed save, Exit Do leaves the outer selection loop, not just
                            ' this card, so the remaining cards and selected files are skipped;
                            ' clearing the status bar and unfreezing still run because they follow
                            ' the loop.
                            vcs.SaveAs(vcs.FileInfo.Directory.FullName & filename, i)
                        Catch ex As Exception
                            MessageBox(ex.Message & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1347682098 Xor 1347681250) & vcs.FileInfo.Directory.FullName & filename, CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-973515262 + 2129877539 Xor 1156356349), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Do
                        End Try

                        ' Shows the source file name, the 1-based card number (i + 1) and the
                        ' total card count.
                        SetStatusBar(String.Format(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1213830037 - 749993350 Xor -1963842621), vcs.FileInfo.Name, i + 1, vcs.vCardCollection.Count))
                        ' In live mode the list is repainted after each card; in frozen mode only
                        ' the progress bar is. DoEvents lets other UI events run between cards in
                        ' both modes.
                        If locked = False Then
                            lvwView.Refresh()
                            Application.DoEvents()
                        Else
                            ToolStripProgressBar.Invalidate()
                            Application.DoEvents()
                        End If
                    Next
                End If
                lvwView.SelectedItems(0).Selected = False
            Loop

            ' Clears the status text set at the start, whether the loop finished or left early.
            SetStatusBar("")

            ' unlock ui
            If locked = True Then
                ' ThreadRefreshData runs on this thread rather than through RefreshData, so the
                ' reload finishes and the watcher is back on before this method returns. In live
                ' mode the watcher stayed on and lists the new files through its own events.
                UnLockListView()
                ThreadRefreshData()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the dialog modally, so this handler waits until the dialog is closed.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutVCardOrganizerToolStripMenuItem.Click
        Dim f As New frmAbout
        f.ShowDialog()
        f = Nothing
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IndexToolStripMenuItem.Click
        ' Opens a file under the startup folder when it exists; otherwise it passes a looked-up
        ' fallback string to ProcessStart.
        If File.Exists(Application.StartupPath & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(674622824 Xor 674603058)) Then
            ProcessStart(Application.StartupPath & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(912694316 Xor 912707958))
        Else
            ProcessStart(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1262224105 Xor -1262243733))
        End If
    End Sub

    Private Sub mnuSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerSupportToolStripMenuItem.Click

        ProcessStart(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1302562221 Xor -1302579313))

    End Sub
#Region "View Property"
    ''' <summary>
    ''' The setter updates the four view menu checks before applying the value, so the checked item
    ''' matches lvwView.View; a value matching none of the four, such as View.Tile, leaves all four
    ''' unchecked.
    ''' </summary>
    Property View() As System.Windows.Forms.View
        Get
            Return lvwView.View
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            If value = View.LargeIcon Then
                mnuTitles.Checked = True
            Else
                mnuTitles.Checked = False
            End If
            If value = View.SmallIcon Then
                mnuIcons.Checked = True
            Else
                mnuIcons.Checked = False
            End If
            If value = View.List Then
                mnuList.Checked = True
            Else
                mnuList.Checked = False
            End If
            If value = View.Details Then
                mnuDetails.Checked = True
            Else
                mnuDetails.Checked = False
            End If
            lvwView.View = value
        End Set

    End Property
#End Region
    ''' <summary>
    ''' Each view menu handler goes through the View property, not lvwView.View, so the menu checks
    ''' stay in step.
    ''' </summary>
    Private Sub mnuTitles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTitles.Click
        Me.View = View.LargeIcon
    End Sub

    Private Sub mnuIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcons.Click
        Me.View = View.SmallIcon
    End Sub

    Private Sub mnuList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuList.Click
        Me.View = View.List
    End Sub

    Private Sub mnuDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDetails.Click
        Me.View = View.Details
    End Sub

    ''' <summary>
    ''' Flips the check mark first and then stores the new state, so Options always receives the
    ''' state the menu now shows.
    ''' </summary>
    Private Sub mnuSkype_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSkype.Click
        mnuSkype.Checked = Not mnuSkype.Checked
        Options.SkypeCalls = mnuSkype.Checked
    End Sub

    Private Sub mnuImagePreview_Click(sender As Object, e As EventArgs) Handles mnuImagePreview.Click
        mnuImagePreview.Checked = Not mnuImagePreview.Checked
        Options.ImagePreview = mnuImagePreview.Checked
        ' Zoom is copied from the zoom menu items each time the preview is toggled; if neither
        ' item is checked, the stored zoom is left unchanged.
        If zoom50.Checked = True Then Options.ImagePreviewZoom = 1 / 2
        If zoom100.Checked = True Then Options.ImagePreviewZoom = 1
        If Options.ImagePreview Then
            frmImagePreview.Show()
            If lvwView.SelectedItems.Count > 0 Then
                ' Calls the selection handler with Nothing as its event arguments so that the
                ' newly shown preview fills in for the current selection.
                lvwView_ItemSelectionChanged(Me, Nothing)
            End If
        Else
            frmImagePreview.Hide()
        End If
    End Sub

    Private Sub mnuPreviewOnTop_Click(sender As Object, e As EventArgs) Handles mnuPreviewOnTop.Click
        mnuPreviewOnTop.Checked = Not mnuPreviewOnTop.Checked
        Options.ImagePreviewTopMost = mnuPreviewOnTop.Checked
        ' Applies the setting to the open preview window at once, as well as storing it.
        frmImagePreview.TopMost = Options.ImagePreviewTopMost

    End Sub

    Private Sub mnuDirections_Click(sender As Object, e As EventArgs) Handles mnuDirections.Click
        mnuDirections.Checked = Not mnuDirections.Checked
        Options.GetDirections = mnuDirections.Checked
    End Sub

    Private Sub mnuUpdateREV_Click(sender As Object, e As EventArgs) Handles mnuUpdateREV.Click
        mnuUpdateREV.Checked = Not mnuUpdateREV.Checked
        Options.UpdateREV = mnuUpdateREV.Checked
    End Sub

    Private Sub lvwView_DragEnter(sender As Object, e As DragEventArgs) Handles lvwView.DragEnter
        ' Only file drops get the Copy effect; any other data keeps the default effect, so no drop
        ' follows for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lvwView_DragOver(sender As Object, e As DragEventArgs) Handles lvwView.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lvwView_DragDrop(sender As Object, e As DragEventArgs) Handles lvwView.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' The dropped paths go to HandleFileDrop, which also serves paste.
            Dim files As Array = e.Data.GetData(DataFormats.FileDrop)
            HandleFileDrop(files)
        End If
    End Sub

    Private Sub lvwView_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvwView.ItemDrag
        ' Builds a FileDrop list of the selected items' full paths and starts a copy drag; with no
        ' selection the array is empty.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim files(lvwView.SelectedItems.Count - 1) As String
            For i As Integer = 0 To lvwView.SelectedItems.Count - 1
                files(i) = DirectCast(lvwView.SelectedItems(i).Tag, vCardDAL.vCardStream).FileInfo.FullName
            Next
            Dim dataObj As New DataObject()
            dataObj.SetData(DataFormats.FileDrop, True, files)
            DoDragDrop(dataObj, DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Two menu items share this handler; paste accepts only file lists and handles them exactly as
    ''' a drop.
    ''' </summary>
    Private Sub mnuPaste_Click(sender As Object, e As EventArgs) Handles mnuPaste.Click, ToolStripMenuItem9.Click
        If Clipboard.GetDataObject().GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) = True Then
            Dim files As Array = Clipboard.GetDataObject.GetData(System.Windows.Forms.DataFormats.FileDrop)
            HandleFileDrop(files)
        End If
    End Sub

    ''' <summary>
    ''' Copy the selected items
    ''' </summary>
    ''' <param name="toClipboard">if <c>True</c> [to clipboard].</param>
    ''' <remarks></remarks>
    Private Sub SetClipboard(Optional ByVal toClipboard As Boolean = True)

        ' With nothing selected, the clipboard is left unchanged.
        If lvwView.SelectedItems.Count = 0 Then Exit Sub
        Dim files(lvwView.SelectedItems.Count - 1) As String
        Dim i As Integer
        For i = 0 To lvwView.SelectedItems.Count - 1
            files(i) = DirectCast(lvwView.SelectedItems(i).Tag, vCardDAL.vCardStream).FileInfo.FullName
        Next
        Dim dataObj As New DataObject()
        dataObj.SetData(System.Windows.Forms.DataFormats.FileDrop, True, files)
        ' The second argument decides whether the data stays on the clipboard after the
        ' application exits.
        Clipboard.SetDataObject(dataObj, toClipboard)
    End Sub

    ''' <summary>
    ''' Handles the FormClosing event of the frmMain control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="CancelEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub frmMain_FormClosing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        ' Closing is refused while ChildForms has any entries: the user is warned, and the first
        ' entry, if it is a Form, is restored from minimized and brought forward.
        If ChildForms.Count > 0 Then
            MessageBox(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(192961823 Xor 192942929), CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(Not -1960926014 Xor 1960931819), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
            If TypeOf ChildForms(0) Is Form Then
                Dim f As Form = ChildForms(0)
                If f.WindowState = FormWindowState.Minimized Then f.WindowState = FormWindowState.Normal
                f.Activate()
            End If
        Else

            ' Window and preview placement are stored in Options before SaveOptions, so they are
            ' included in what is saved; then the tool forms are closed.
            Options.SetWindowProps(Me)
            Options.SetImagePreviewProps(Me.frmImagePreview)
            Options.SaveOptions(Me)
            th = Nothing
            thrSync = Nothing
            frmSettings.Close()
            frmFind.Close()
            frmFindDuplicates.Close()
            frmOtherCleanSync.Close()
            frmRenameFormattedName.Close()
            frmFlatField.Close()

        End If

    End Sub

    ''' <summary>
    ''' Handles the Load event of the frmMain control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any exception skips the rest of startup, including setting the watcher path and the
        ' first reload, and is only reported in a message box.
        Try
            colorNormal = lvwView.BackColor

            ' Each of the eight column menu items is tagged with the column it stands for, so
            ' lvwView must have at least eight columns at this point.
            FileCol0.Tag = lvwView.Columns(0)
            fileCol1.Tag = lvwView.Columns(1)
            fileCol2.Tag = lvwView.Columns(2)
            fileCol3.Tag = lvwView.Columns(3)
            fileCol4.Tag = lvwView.Columns(4)
            fileCol5.Tag = lvwView.Columns(5)
            fileCol6.Tag = lvwView.Columns(6)
            fileCol7.Tag = lvwView.Columns(7)

            lvwView.HideColumn(lvwView.Columns(3), True)
            lvwView.HideColumn(lvwView.Columns(3), True)
            lvwView.HideColumn(lvwView.Columns(3), True)
            lvwView.HideColumn(lvwView.Columns(3), True)

            'Load the options
            Options.GetWindowProps(Me)
            Options.GetImagePreviewProps(Me.frmImagePreview)

            ' On the first run the work folder is created and seeded with files from a subfolder
            ' of the startup folder, skipping names already present.
            If Not Options.workFolder.Exists Then
                ' 1st RUN
                Options.workFolder.Create()
                For Each fi As FileInfo In New DirectoryInfo(Path.Combine(Application.StartupPath, CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(2007311694 Xor 2007329578))).GetFiles(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1957818888 Xor 1957815300))
                    If Not File.Exists(Path.Combine(Options.workFolder.FullName, fi.Name)) Then
                        fi.CopyTo(Path.Combine(Options.workFolder.FullName, fi.Name))
                    End If
                Next
                ' DirectoryInfo caches Exists, so Refresh is needed for later checks to see the
                ' new folder.
                Options.workFolder.Refresh()
            End If

            If Not Options.newtemplate.Exists Then
                ' Creates the template with the same encoding vCardStream uses, writes seven
                ' looked-up lines, then refreshes the cached FileInfo so Exists becomes True.
                Dim sw As New StreamWriter(Options.newtemplate.FullName, False, vCardDAL.vCardStream.Encoding)
                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-178379827 Xor 2075534874 Xor -1897397881))

                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(901189441 Xor 901202225))
                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(579303666 Xor 579286648))
                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1300441760 Xor -1300443056))
                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1672227402 Xor -1672218358))
                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(Not 846417533 Xor -846422874))
                sw.WriteLine(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-(1634497754) Xor -1634496974))

                sw.Close()
                Options.newtemplate.Refresh()
            End If

            ' The Skype menu item is shown only when a Skype path is configured; otherwise it
            ' keeps its designer visibility.
            If Options.SkypePath <> "" Then
                mnuSkype.Visible = True
                mnuSkype.Checked = Options.SkypeCalls
            End If
            mnuDirections.Checked = Options.GetDirections
            mnuUpdateREV.Checked = Options.UpdateREV
            mnuImagePreview.Checked = Options.ImagePreview
            ' Only a stored zoom of exactly 0.5 selects the 50% item; any other value selects
            ' 100%.
            If Options.ImagePreviewZoom = 0.5 Then
                zoom50.Checked = True
                zoom100.Checked = False
            Else
                zoom50.Checked = False
                zoom100.Checked = True
            End If
            mnuPreviewOnTop.Checked = Options.ImagePreviewTopMost
            frmImagePreview.TopMost = Options.ImagePreviewTopMost

            vCardDAL.vItem.UTF8ByDefaultOnVersion3 = Options.UTF8ByDefaultOnVersion3

            ' Adds the system error icon to the end of both image lists.
            LargeImageList.Images.Add(SystemIcons.Error)
            SmallImageList.Images.Add(SystemIcons.Error)

            ' The watcher path is set before the first reload, and that reload is what turns
            ' watcher events on.
            FolderWatcher.Path = Options.workFolder.FullName
            RefreshData()
        Catch ex As Exception
            MessageBox(ex.Message, CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(137847912 Xor 137833212), MessageBoxButtons.OK, MessageBoxIcon.None)
        End Try

    End Sub

    ''' <summary>
    ''' Handles changed, created and deleted files; each event updates only the row for that one
    ''' file instead of reloading the whole list.
    ''' </summary>
    Private Sub FolderWatcher_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FolderWatcher.Changed, FolderWatcher.Created, FolderWatcher.Deleted

        ' Waits until the file length is the same across a 500 ms pause, e.g. 0 then 4096 then
        ' 4096 stops after two pauses. If the file cannot be read, for example because it is
        ' already gone, the event is dropped.
        If e.ChangeType <> WatcherChangeTypes.Deleted Then
            Try
                Dim l1 As Long = New FileInfo(e.FullPath).Length
                Dim l2 As Long = l1
                Do
                    l1 = l2
                    Thread.Sleep(500)
                    l2 = New FileInfo(e.FullPath).Length
                Loop Until l2 = l1
            Catch ex As Exception
                Exit Sub
            End Try

        End If

        ' A change, like a creation, is handled as remove plus add, so a new file reported as
        ' changed before it is reported as created gets one row. Items are keyed by the
        ' upper-cased file name without extension, so the match ignores case.
        If e.ChangeType = WatcherChangeTypes.Deleted Or e.ChangeType = WatcherChangeTypes.Changed Or e.ChangeType = WatcherChangeTypes.Created Then
            lvwView.RemoveItem(Path.GetFileNameWithoutExtension(e.Name.ToUpper))
        End If
        ' A file is listed again only if GetFiles with the current filter returns it, so a changed
        ' file that no longer matches the filter stays removed.
        If e.ChangeType = WatcherChangeTypes.Created Or e.ChangeType = WatcherChangeTypes.Changed Then
            Dim f As FileInfo
            For Each f In Options.workFolder.GetFiles(Filter)
                ' Paths are compared in upper case, so the match ignores case.
                If f.FullName.ToUpper = e.FullPath.ToUpper Then
                    Dim oVcStream As New vCardDAL.vCardStream(f.FullName)
                    lvwView.AddItem(oVcStream)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Waits for the renamed file's length to settle in the same way as the change handler before
    ''' updating its row.
    ''' </summary>
    Private Sub FolderWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FolderWatcher.Renamed

        Try
            Dim l1 As Long = New FileInfo(e.FullPath).Length
            Dim l2 As Long = l1
            Do
                l1 = l2
                Thread.Sleep(500)
                l2 = New FileInfo(e.FullPath).Length
            Loop Until l2 = l1
        Catch ex As Exception
            Exit Sub
        End Try

        ' The old name is always removed, and so is a row of the new name when the rename
        ' replaced a listed file. The new name is added back only if it matches the current filter.
        lvwView.RemoveItem(Path.GetFileNameWithoutExtension(e.OldName.ToUpper))
        lvwView.RemoveItem(Path.GetFileNameWithoutExtension(e.Name.ToUpper))
        Dim f As FileInfo
        For Each f In Options.workFolder.GetFiles(Filter)
            If f.FullName.ToUpper = e.FullPath.ToUpper Then
                Dim oVcStream As New vCardDAL.vCardStream(f.FullName)
                lvwView.AddItem(oVcStream)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starts a new background reload thread on each call without waiting for or stopping an
    ''' earlier one; as a background thread it does not keep the process alive at exit.
    ''' </summary>
    Public Sub RefreshData()

        th = New Thread(AddressOf ThreadRefreshData)
        th.Name = CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(435406876 - 660228795 Xor -224840757)
        th.IsBackground = True
        th.Start()

    End Sub

    ''' <summary>
    ''' Returns a looked-up default pattern when the filter box is empty; otherwise it returns the
    ''' box text followed by a looked-up suffix.
    ''' </summary>
    Private Function Filter() As String

        If txtFilter.Text = "" Then Return CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(Not 846417533 Xor -846420082) Else Return txtFilter.Text & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1917803322 Xor -1917799734)

    End Function

    ''' <summary>
    ''' Clears and rebuilds the list from every file in the work folder that matches Filter. If the
    ''' folder is missing, nothing happens and the watcher is left as it was.
    ''' </summary>
    Public Sub ThreadRefreshData()

        'my workfolder exists?
        If Options.workFolder.Exists Then

            ' Watcher events stay off while the list is rebuilt and are turned back on after the
            ' Try, so on an exception the watcher still resumes and the list is still unlocked,
            ' while EndUpdateColumnVisible is skipped.
            FolderWatcher.EnableRaisingEvents = False

            'Load the files in the view
            Try
                SetStatusBar(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-265564658 Xor -265584440))
                LockListView()
                lvwView.ClearItems()
                lvwView.BeginUpdateColumnVisible()
                For Each f As FileInfo In Options.workFolder.GetFiles(Filter)
                    Dim oVcStream As New vCardDAL.vCardStream(f.FullName)
                    lvwView.AddItem(oVcStream)
                Next
                lvwView.EndUpdateColumnVisible()
            Catch ex As Exception
                MessageBox(ex.Message, CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-(-1999716373) Xor 1999726797), MessageBoxButtons.OK, MessageBoxIcon.None)
            End Try
            FolderWatcher.EnableRaisingEvents = True

            UnLockListView()
            SetStatusBar("")
        End If

    End Sub

    ''' <summary>
    ''' Handles the file drop.
    ''' </summary>
    ''' <param name="files">The files.</param>
    ''' <remarks></remarks>
    Private Sub HandleFileDrop(files As Array)
        ' Copies each dropped or pasted file into the work folder. Entries that are not strings
        ' are ignored, and a file with the wrong extension gets a warning and is skipped.
        If Not files Is Nothing Then
            For Each f As Object In files
                If TypeOf f Is String Then
                    Dim fi As New FileInfo(CType(f, String))
                    If Not fi.Extension.ToUpper = CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-924545496 Xor -358563627 Xor 574881827) Then
                        MessageBox(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1962513452 Xor 1412428767 Xor -550906143), CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-259784620 Xor -259773822), MessageBoxButtons.OK, MessageBoxIcon.Warning, fi.FullName)
                        Continue For
                    End If

                    ' The destination path is built by concatenation; a failed copy is reported
                    ' and the loop goes on to the next file. Rows for copied files come from
                    ' watcher events, when those are enabled.
                    If Not File.Exists(Options.workFolder.FullName & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(29575013 Xor 29584457) & fi.Name) Then
                        Try
                            'Not exists, Copy the file
                            File.Copy(fi.FullName, Options.workFolder.FullName & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1962513452 Xor 1412428767 Xor -550915289) & fi.Name)
                        Catch ex As Exception
                            MessageBox(ex.Message, CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1647081499 Xor -1647064719), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        'Exists Copy?
                        If Not fi.FullName = Options.workFolder.FullName & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-1141263299 >> 5 Xor -35658099) & fi.Name Then
                            If MessageBox(CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(2007311694 Xor 2007305840), CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(Not -43382733 Xor 43367198), MessageBoxButtons.YesNo, MessageBoxIcon.Question, Options.workFolder.FullName & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1983384063 Xor 1983390419) & fi.Name) = DialogResult.Yes Then
                                ' Overwrite original file
                                Try
                                    File.Copy(fi.FullName, Options.workFolder.FullName & CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(-2087719134 Xor -2087730162) & fi.Name, True)
                                Catch ex As Exception
                                    MessageBox(ex.Message, CrmwSoFJF2fPibBLZKw.p8yUNlmpPE(1957818888 Xor 1957805212), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            End If
                        End If
                    End If
                End If
            Next
        End If

    End Sub

End Class
