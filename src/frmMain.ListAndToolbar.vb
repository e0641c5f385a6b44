' Manages the main window's contact list and toolbar. It opens a card file in an editor window, or
' brings forward one already open for the same file. It previews an embedded photo of the selected
' card, searches the list through the Find dialog, toggles columns and preview zoom, and drives
' the filter box. Editor windows report saves through UpdateItem, which refreshes the row and
' re-runs the preview. LockListView and UnLockListView can be called from any thread; one swaps
' the list for a static snapshot and the other restores it, so they must be paired or the list
' stays hidden.
Imports System.Threading

Imports System.IO


Imports vCardOrganizer.vCardDAL

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created once together with the main form; the form passes itself so the settings window can
    ''' reach it.
    ''' </summary>
    Private frmSettings As New frmSettings(Me)
    ''' <summary>
    ''' Background colour that UnLockListView gives back to the list after LockListView has replaced
    ''' it with the form's colour.
    ''' </summary>
    Dim colorNormal As Color

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Mono lays a ToolStripTextBox out with no width: the filter box gets the designer's width.
        txtFilter.TextBox.MinimumSize = New Size(116, 0)
    End Sub

    ''' <summary>
    ''' Opens the focused row's card file. An editor that already shows the same full path is
    ''' restored if minimized and activated, so one file never gets two editors. The Enter key and
    ''' the Open menu item reuse this handler.
    ''' </summary>
    Private Sub lvwView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwView.DoubleClick
        If Not lvwView.FocusedItem Is Nothing Then
            ' Check if view is already open
            For Each frmshowing As frmDataView In ChildForms
                ' Matches on the file's full path, not on the stream object, so an editor opened
                ' from an earlier stream of the same file is still found.
                If frmshowing.vCardStream.FileInfo.FullName = CType(lvwView.FocusedItem.Tag, vCardStream).FileInfo.FullName Then
                    If frmshowing.WindowState = FormWindowState.Minimized Then frmshowing.WindowState = FormWindowState.Normal
                    frmshowing.Activate()
                    Exit Sub
                End If
            Next
            ' Open new view 
            Dim iitm As vCardStream = CType(lvwView.FocusedItem.Tag, vCardStream)
            ' Reached only when no open editor matched; opens the first vCard of the file (index 0
            ' by default).
            Edit_NewvCard(iitm)
            End If
    End Sub

    ''' <summary>
    ''' Shows the photo of the last selected row in the preview window, only if previewing is
    ''' enabled. The file must hold exactly one vCard, and the photo used is its first PHOTO item
    ''' whose value is embedded rather than a URL or URI. No photo, several cards, no selection or
    ''' any decoding error all clear the preview. UpdateItem and Zoom_Click call this with Nothing
    ''' as event args, which it never reads.
    ''' </summary>
    Private Sub lvwView_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwView.ItemSelectionChanged
        If Options.ImagePreview Then
            If lvwView.SelectedItems.Count > 0 Then
                ' Uses the last entry of the selection, so with several rows selected the preview
                ' follows the last one in the collection.
                Dim i As Integer = lvwView.SelectedItems.Count - 1
                Dim ic As vCardCollection = CType(lvwView.SelectedItems(i).Tag, vCardStream).vCardCollection
                If ic.Count = 1 Then
                    Dim iv As vItemsCollection = ic.Item(0).vitems
                    Try
                        For i = 0 To iv.Count - 1
                            If iv.Item(i).type = Types.PHOTO AndAlso iv.Item(i).valuelocation <> ValueLocations.URL AndAlso _
                               iv.Item(i).valuelocation <> ValueLocations.URI Then
                                Dim b As Byte() = iv.Item(i).GetByteValue
                                Dim ms As MemoryStream = New MemoryStream(b)
                                If frmImagePreview.Visible = False Then
                                    frmImagePreview.Show()
                                    ' Gives focus back to the main form so showing the preview
                                    ' does not steal keyboard input from the list.
                                    Me.Focus()
                                End If
                                Dim pic As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
                                ' At 50% zoom each side is halved: a 200x100 photo is shown as
                                ' 100x50.
                                If Options.ImagePreviewZoom = 0.5 Then
                                    pic = frmImagePreview.ResizeImage(pic, New Size(pic.Width / 2, pic.Height / 2))
                                End If
                                frmImagePreview.ShowImage(pic)
                                ' Stops after the first matching photo; the fall-through below
                                ' then never clears it.
                                Exit Sub
                            End If
                        Next
                    Catch ex As Exception
                        ' A photo whose bytes cannot be read or decoded into an image leaves an
                        ' empty preview instead of an error.
                        frmImagePreview.ShowImage(Nothing)
                        Exit Sub
                    End Try
                End If
                frmImagePreview.ShowImage(Nothing)
            Else
                frmImagePreview.ShowImage(Nothing)
            End If
        End If
    End Sub


    ' Zeigt ein vCard-Objekt zum Editieren an
    Public Sub Edit_NewvCard(ByVal itm As vCardStream, Optional ByVal vCardIndex As Integer = 0)

        ' View create
        Dim childForm As frmDataView = mdlMain.CreatefrmCardView(itm, vCardIndex)
        ' CreatefrmCardView can return Nothing, in which case no window is tracked or shown.
        If Not childForm Is Nothing Then
            ChildForms.Add(childForm)

            ' Lets the editor push saved changes back into the list row through UpdateItem.
            AddHandler childForm.UpdateItem, AddressOf UpdateItem

            ' Zeigt den Edit-Dialog an
            childForm.Show()
        End If


    End Sub

#Region "Aktualisiert Ansicht auf neue Daten"

    ''' <summary>
    ''' Called by an editor window after it changes a card: redraws that file's row and, when a row
    ''' is selected and previewing is on, reloads the photo so it matches the edited data.
    ''' </summary>
    Private Sub UpdateItem(ByVal vcs As vCardStream)
        lvwView.UpdateItem(vcs)
        If Options.ImagePreview Then
            If lvwView.SelectedItems.Count > 0 Then
                lvwView_ItemSelectionChanged(Me, Nothing)
            End If
        End If
    End Sub

#End Region

#Region "Toolbar-Actions"

    Private Sub ToolStripNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripNew.Click
        NewToolStripMenuItem_Click(sender, Nothing)
    End Sub


    Private Sub ToolStripBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBrowse.Click
        BrowseFolderToolStripMenuItem_Click(sender, Nothing)
    End Sub

    Private Sub ToolStripRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripRefresh.Click

        RefreshData()

    End Sub


    Private Sub ToolStripFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripFind.Click

        OpenFind()

    End Sub

    ''' <summary>
    ''' Show brings up the single Find dialog kept as a field; Activate brings it to the front if it
    ''' was already open behind other windows.
    ''' </summary>
    Private Sub OpenFind()

        ' Show the Find Dialog
        Me.frmFind.Show()
        Me.frmFind.Activate()

    End Sub

    Private Sub txtFilter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFilter.KeyPress

        ' Enter in the filter box applies the filter at once; marking it handled stops the key
        ' from being processed further by the text box.
        If e.KeyChar = Chr(Keys.Enter) Then
            ToolStripFilter_Click(sender, Nothing)
            e.Handled = True
        End If

    End Sub

    Private Sub ToolStripFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripFilter.Click

        RefreshData()

    End Sub

    ''' <summary>
    ''' Walks the rows from a start index and selects and focuses the first whose card collection
    ''' contains the upper-cased search text. First starts at row 0 and stops on an empty list, Next
    ''' starts after the focused row, and any other type also starts at 0. For example, with 10 rows
    ''' and row 3 focused, Next checks rows 4 to 9; if none matches, the selection is left empty and
    ''' the message is shown.
    ''' </summary>
    Private Sub frmFind_Find(ByVal sender As Object, ByVal e As EventFind) Handles frmFind.Find

        Dim bFound As Boolean = False
        Dim itemstart As Integer = 0

        Select Case e.FindType
            Case FindType.First
                If lvwView.Items.Count = 0 Then Exit Sub
            Case FindType.Next
                If Not lvwView.FocusedItem Is Nothing Then
                    itemstart = lvwView.FocusedItem.Index + 1
                Else
                    ' Next without a focused row has nothing to continue from, so the search is
                    ' abandoned silently.
                    Exit Sub
                End If
            Case Else
        End Select

        While bFound = False
            ' Runs on every step, so a search that finds nothing still clears the earlier
            ' selection.
            lvwView.SelectedItems.Clear()
            If itemstart >= lvwView.Items.Count Then Exit While
            bFound = CType(lvwView.Items(itemstart).Tag, vCardStream).vCardCollection.FindText(e.Text.ToUpper)
            If bFound Then
                lvwView.Items(itemstart).Selected = True
                lvwView.Items(itemstart).Focused = True
                Me.Activate()
                lvwView.Items(itemstart).EnsureVisible()
                Me.ActiveControl = lvwView
            End If
            ' Also advances after a hit, but the loop ends there because bFound is then True.
            itemstart = itemstart + 1
        End While

        If Not bFound Then
            MessageBox("No further result found.", "Search", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub lvwView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvwView.KeyPress

        If e.KeyChar = Chr(Keys.Enter) Then
            lvwView_DoubleClick(lvwView, New System.EventArgs())
        End If

    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        lvwView_DoubleClick(lvwView, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Delegate types used to re-run the matching method on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub SetStatusBarCallback(ByVal [text] As String)
    Private Delegate Sub LockListViewCallback()
    Private Delegate Sub UnLockListViewCallback()
    Private Delegate Sub SplitSelectedItemsCallback()

    ''' <summary>
    ''' Freezes the list's look while its contents change. On the UI thread it copies the on-screen
    ''' pixels under the list into picView's image and hides the list, so the snapshot is seen
    ''' instead. Calls from other threads are forwarded synchronously through Invoke.
    ''' </summary>
    Private Sub LockListView()
        ' InvokeRequired compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.InvokeRequired Then
            Dim d As New LockListViewCallback(AddressOf LockListView)
            Me.Invoke(d, New Object() {})
            Return
        Else
            ' Switches to the form's colour and repaints before the capture, so the snapshot is
            ' taken with that background.
            Me.lvwView.BackColor = Me.BackColor
            Me.lvwView.Refresh()
            ' When the window is minimized no snapshot is taken and the list stays visible.
            If Me.WindowState <> FormWindowState.Minimized Then
                Dim g As Graphics = Me.CreateGraphics
                Me.picView.Image = New Bitmap(Me.lvwView.Size.Width, Me.lvwView.Size.Height, g)
                Dim bmg As Graphics = Graphics.FromImage(Me.picView.Image)
                Dim vcomHdl As IntPtr = g.GetHdc
                Dim bmHdc As IntPtr = bmg.GetHdc
                ' Copies a block the size of the list from the form's surface at the list's
                ' position into the bitmap's top-left corner.
                BitBlt(bmHdc, 0, 0, Me.lvwView.Width, Me.lvwView.Height, vcomHdl, Me.lvwView.Left, Me.lvwView.Top, &HCC0020)
                ' Both device contexts are released before their Graphics objects are disposed.
                g.ReleaseHdc(vcomHdl)
                bmg.ReleaseHdc(bmHdc)
                g.Dispose() : bmg.Dispose()
                Me.lvwView.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes LockListView: restores colorNormal and shows the list again, marshalling to the UI
    ''' thread when needed.
    ''' </summary>
    Private Sub UnLockListView()
        If Me.InvokeRequired Then
            Dim d As New UnLockListViewCallback(AddressOf UnLockListView)
            Me.Invoke(d, New Object() {})
        Else
            Me.lvwView.BackColor = Me.colorNormal
            Me.lvwView.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the status bar text from any thread by forwarding the call to the UI thread when
    ''' required.
    ''' </summary>
    Private Sub SetStatusBar(ByVal text As String)
        ' InvokeRequired compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.InvokeRequired Then
            Dim d As New SetStatusBarCallback(AddressOf SetStatusBar)
            Me.Invoke(d, New Object() {[text]})
        Else
            Me.ToolStripStatusLabel.Text = text
        End If
    End Sub

#End Region

#Region "Special Event Handlers for FormatMenu"

    ''' <summary>
    ''' Each column menu item carries its ColumnHeader in Tag. A checked item means the column is
    ''' shown, so clicking hides it, otherwise shows it, and then flips the check mark. Items whose
    ''' Tag is not a ColumnHeader are ignored.
    ''' </summary>
    Private Sub FileCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileCol0.Click, fileCol1.Click, fileCol2.Click, fileCol3.Click, fileCol4.Click, fileCol5.Click, fileCol6.Click, fileCol7.Click

        ' To minimize Hand-Coding we should asign
        ' a SELECTOR-value to the Tag propertiy.
        ' Then the appropriate Column can be easily selected... 
        If TypeOf (sender) Is ToolStripMenuItem Then
            Dim itm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If TypeOf (itm.Tag) Is ColumnHeader Then
                ' Switch selected Column ON or OFF
                If itm.Checked Then
                    lvwView.HideColumn(CType(itm.Tag, ColumnHeader), True)
                Else
                    lvwView.ShowColumn(CType(itm.Tag, ColumnHeader))
                End If
                itm.Checked = Not (itm.Checked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts like a two-way option: the zoom50 item selects half size, any other sender selects full
    ''' size, and the check marks are kept mutually exclusive. A preview already on screen is
    ''' redrawn at the new size right away.
    ''' </summary>
    Private Sub Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoom100.Click, zoom50.Click

        If TypeOf (sender) Is ToolStripMenuItem Then
            If CType(sender, ToolStripMenuItem) Is Me.zoom50 Then
                Options.ImagePreviewZoom = 0.5
                Me.zoom50.Checked = True
                Me.zoom100.Checked = False
            Else
                Options.ImagePreviewZoom = 1
                Me.zoom50.Checked = False
                Me.zoom100.Checked = True
            End If
            If Me.frmImagePreview.Visible = True Then
                lvwView_ItemSelectionChanged(Me, Nothing)
            End If
        End If
    End Sub

#End Region

#Region ".Open-Befehl"

    ''' <summary>
    ''' Helper dialogs are created once with the main form and reused, shown and hidden rather than
    ''' recreated; several receive the main form so they can call back into it.
    ''' </summary>
    Friend WithEvents frmFind As New frmFind()
    Friend WithEvents frmImagePreview As New frmImagePreview()
    Friend WithEvents frmFindDuplicates As New frmFindDuplicates(Me)
    Private WithEvents frmFindDuplicates2 As New frmFindDuplicates2(Me)
    Friend WithEvents frmAddFormattedName As New frmAddFormattedName(Me)
    Friend WithEvents frmAddPhonePref As New frmAddPhonePref(Me)
    Friend WithEvents frmRenameFormattedName As New frmRenameFormattedName(Me)
    Friend WithEvents frmFlatField As New frmFlatField(Me)

#End Region

    ''' <summary>
    ''' Set on every Enter so Leave restores whatever colour the box had before it got focus.
    ''' </summary>
    Private txtFilterNormalColor As Color
    Private txtFilterFocusColor As Color = System.Drawing.Color.FromArgb(255, 255, 91)

    Private Sub txtFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Enter
        ' When the control gets focus
        ' show the color feedback
        txtFilterNormalColor = txtFilter.BackColor
        ' Leave depends on this saved value, so the two handlers must run in Enter-then-Leave
        ' order.
        txtFilter.BackColor = txtFilterFocusColor
    End Sub

    Private Sub txtFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Leave
        ' When it looses the focus
        ' return to its normal state
        txtFilter.BackColor = txtFilterNormalColor

    End Sub

End Class
