' Finds vCard pairs across the .vcf files of workFolder that share a name, phone, e-mail or
' address, lists each match as a row, and can merge the second card's items into the first. Both
' jobs run on BackgroundWorkers: the DoWork handlers disable the controls and swap the list view
' for a snapshot image, then CheckForDuplicates fills the list or MergeDuplicates drains it, and
' RunWorkerCompleted restores both. Worker code reads, adds and removes rows through the
' Invoke-marshalling helpers GetItem, AddItemToListView and RemoveItem. Rows of one card pair stay
' contiguous, which the merge relies on, and closing only hides the form so its rows and settings
' survive.
Imports System.IO
Imports System.ComponentModel
Imports vCardOrganizer.Options

Public Class frmFindDuplicates
#Region " Variables "
    ''' <summary>
    ''' Main form used to open both cards of a row for editing; Nothing when the parameterless
    ''' constructor was used, in which case double-click and Enter do nothing.
    ''' </summary>
    Private _Creator As frmMain
    ''' <summary>
    ''' Back colour that UnLockListView puts back after LockListView tinted the list.
    ''' </summary>
    Private _cBackClr As Color

#End Region

#Region " Constructors "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Captures the designer-set colour before LockListView overwrites it.
        _cBackClr = Me.lvwView.BackColor

    End Sub

    Public Sub New(ByVal Creator As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call

        _Creator = Creator
    End Sub
#End Region

#Region " Private Methods "
    Private Delegate Sub LockListViewCallback()

    ''' <summary>
    ''' Marshals to the UI thread, tints the list with the intro label's colour, copies the list's
    ''' on-screen pixels into a bitmap of the list's size shown in picView, then hides the real list
    ''' so rows added or removed by the worker do not repaint while the picture stands in.
    ''' </summary>
    Private Sub LockListView()
        If InvokeRequired Then
            Dim d As New LockListViewCallback(AddressOf LockListView)
            Invoke(d)
        Else
            lvwView.BackColor = lblIntro.BackColor
            ' Forces the tinted list to paint before its pixels are copied, so the snapshot shows
            ' the new colour rather than the old one.
            lvwView.Refresh()
            Dim g As Graphics = CreateGraphics()
            Dim Sz As Size = lvwView.Size
            Dim previous As Image = picView.Image
            picView.Image = New Bitmap(Sz.Width, Sz.Height, g)
            ' The old snapshot is disposed only after the new one is assigned, so picView never
            ' holds a disposed image.
            If previous IsNot Nothing Then previous.Dispose()
            Dim g2 As Graphics = Graphics.FromImage(picView.Image)
            ' While an HDC is held its Graphics cannot be used for GDI+ drawing, so both are
            ' released before the Graphics objects are disposed.
            Dim dc1 As IntPtr = g.GetHdc
            Dim dc2 As IntPtr = g2.GetHdc
            ' The source origin is the list's Left and Top because g was created from the form, so
            ' form coordinates are needed; the destination starts at the bitmap's corner.
            BitBlt(dc2, 0, 0, lvwView.Width, lvwView.Height, dc1, lvwView.Left, lvwView.Top, 13369376)
            g.ReleaseHdc(dc1)
            g2.ReleaseHdc(dc2)
            g.Dispose() : g2.Dispose()
            lvwView.Visible = False
        End If
    End Sub

    Private Delegate Sub UnLockListViewCallback()
    ''' <summary>
    ''' Marshals to the UI thread and reverses LockListView's colour and visibility; the snapshot in
    ''' picView is not cleared here.
    ''' </summary>
    Private Sub UnLockListView()
        If InvokeRequired Then
            Dim d As New UnLockListViewCallback(AddressOf UnLockListView)
            Invoke(d)
        Else
            lvwView.BackColor = _cBackClr
            lvwView.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' GDI BitBlt, copying a pixel rectangle from one device context to another.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Int32) As Long


#End Region

#Region " Form Closing "
    ''' <summary>
    ''' Cancelling the close and hiding keeps this instance, its rows and checkbox states for the
    ''' next time it is shown.
    ''' </summary>
    Private Sub Form_ClosePrepare(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Me.Hide()
    End Sub
#End Region

#Region " ListView Methods "
    ''' <summary>
    ''' Looks through the rows after the first that share its card pair. It returns True when the
    ''' given item of the second card is the matching item of another such row, so that value is not
    ''' copied into the first card.
    ''' </summary>
    Private Function MatchesOtherRow(ByVal item As vCardDAL.vItem) As Boolean
        Dim noContinue As Boolean
        noContinue = False

        ' Starts at 1 because row 0 is the row being merged. If rows 0 to 2 share one pair matched
        ' on name, phone and mail, the phone item (row 1's secondItem) returns True at I = 1 and
        ' is not copied.
        Dim I As Integer = 1
        Dim firstRow As myListViewItem = Me.GetItem(0)
        While I < lvwView.Items.Count
            Dim actItem As myListViewItem = Me.GetItem(I)
            If actItem.firstStream.FileInfo.FullName = firstRow.firstStream.FileInfo.FullName AndAlso actItem.secondStream.FileInfo.FullName = firstRow.secondStream.FileInfo.FullName AndAlso actItem.firstCardIndex = firstRow.firstCardIndex AndAlso actItem.secondCardIndex = firstRow.secondCardIndex Then
                If item Is actItem.secondItem Then
                    noContinue = True
                    Exit While
                End If
            Else

                ' Stops at the first row of another pair, relying on rows of one pair being
                ' contiguous.
                Exit While
            End If
            I += 1
        End While

        Return noContinue
    End Function

    Private Delegate Function GetItemCallback(ByVal i As Integer) As myListViewItem

    ''' <summary>
    ''' Marshals synchronously so the worker receives the row; the indexer throws if i is outside
    ''' the list.
    ''' </summary>
    Public Function GetItem(i As Integer) As myListViewItem
        Dim ret As myListViewItem
        If Me.InvokeRequired Then
            Dim d As New GetItemCallback(AddressOf GetItem)
            ret = CType(Me.Invoke(d, New Object() {i}), myListViewItem)

        Else
            ret = CType(lvwView.Items(i), myListViewItem)

        End If


        Return ret
    End Function


    ''' <summary>
    ''' Repeatedly takes row 0 and copies into the first card each item of the second card except
    ''' the matched item, REV, VERSION, N, UID and FN fields, later rows' matched items and items
    ''' the first card already holds, then drops all rows of that pair. Runs until the list is
    ''' empty.
    ''' </summary>
    Private Sub MergeDuplicates(ByVal aobjBackgroundWorker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Dim current_progress As Long = 0

        ' Fixed at the start, so progress is removed rows over initial rows: 3 of 8 gives 37.5,
        ' which Convert.ToInt32 rounds to 38.
        Dim max_progress As Long = lvwView.Items.Count


        While lvwView.Items.Count > 0

            Dim Doppeleintrag As myListViewItem
            Doppeleintrag = GetItem(0)

            Dim item As vCardDAL.vItem
            Dim item_temp As vCardDAL.vItem


            ' If either file is gone, for instance deleted by an earlier pair's merge, nothing is
            ' copied but the pair's rows are still removed below.
            If Doppeleintrag.firstStream.FileInfo.Exists = True AndAlso Doppeleintrag.secondStream.FileInfo.Exists = True Then

                For Each item In Doppeleintrag.secondStream.vCardCollection(Doppeleintrag.secondCardIndex).vitems
                    ' The skipped identity and meta fields mean the first card keeps its own name,
                    ' UID, revision and version.
                    If item Is Doppeleintrag.secondItem OrElse item.type = vCardDAL.Types.REV OrElse item.type = vCardDAL.Types.VERSION OrElse item.type = vCardDAL.Types.N OrElse item.type = vCardDAL.Types.UID OrElse item.type = vCardDAL.Types.FN OrElse Me.MatchesOtherRow(item) = True Then
                        Continue For

                    Else

                        ' The first file is re-read for every item so the check sees items saved
                        ' moments ago and changes from earlier pairs; if the card index no longer
                        ' exists the item is skipped.
                        Dim rereadFirst As New vCardDAL.vCardStream(Doppeleintrag.firstStream.FileInfo.FullName)
                        If Doppeleintrag.firstCardIndex >= rereadFirst.vCardCollection.Count Then
                            Continue For
                        End If

                        ' Becomes True when the first card already holds an equivalent item.
                        Dim gleicher_Eintrag As Boolean
                        gleicher_Eintrag = False


                        For Each item_temp In rereadFirst.vCardCollection(Doppeleintrag.firstCardIndex).vitems

                            ' Uses the same checkboxes as detection; with a criterion unchecked,
                            ' items of that type fall through to the exact ToString comparison.
                            If chkMAIL.Checked = True AndAlso item_temp.type = vCardDAL.Types.EMAIL AndAlso item.type = vCardDAL.Types.EMAIL Then

                                If item_temp.GetValue(0).Trim.ToUpper = item.GetValue(0).Trim.ToUpper Then
                                    gleicher_Eintrag = True
                                End If

                            ElseIf chkTEL.Checked = True AndAlso item_temp.type = vCardDAL.Types.TEL AndAlso item.type = vCardDAL.Types.TEL Then

                                ' Hyphens are removed before slashes turn into hyphens, so a slash
                                ' survives: "030/123" becomes "030-123" while "030-123" becomes
                                ' "030123", and the two differ.
                                If item_temp.GetValue(0).Trim.ToUpper.Replace("-", "").Replace(" ", "").Replace("/", "-").Replace("(", "").Replace(")", "").Replace("*", "") = item.GetValue(0).Trim.ToUpper.Replace("-", "").Replace(" ", "").Replace("/", "-").Replace("(", "").Replace(")", "").Replace("*", "") Then
                                    gleicher_Eintrag = True
                                End If
                            ElseIf chkAddress.Checked = True AndAlso item_temp.type = vCardDAL.Types.ADR AndAlso item.type = vCardDAL.Types.ADR Then


                                '3==location             
                                '2==address 

                                If item_temp.GetValue(3).Trim.ToUpper = item.GetValue(3).Trim.ToUpper And item_temp.GetValue(2).Trim.ToUpper = item.GetValue(2).Trim.ToUpper Then
                                    ' Components 2 and 3 must both match after trimming and
                                    ' upper-casing.
                                    gleicher_Eintrag = True
                                End If
                            ElseIf item_temp.ToString = item.ToString Then
                                ' Any other type counts as present only when its whole text
                                ' matches exactly.
                                gleicher_Eintrag = True
                            End If
                        Next

                        ' Only the Else branch does work.
                        If gleicher_Eintrag = True Then
                        Else
                            ' Saved after each added item, so every copied item is one write of
                            ' the first file.
                            rereadFirst.vCardCollection(Doppeleintrag.firstCardIndex).Add(item.ToString, item.encoding)
                            rereadFirst.Save()

                        End If


                    End If
                Next


                ' The count comes from the scan-time stream, so a file holding several cards is
                ' kept and its duplicate card stays in it.
                If Doppeleintrag.secondStream.vCardCollection.Count = 1 Then Doppeleintrag.secondStream.FileInfo.Delete()

            End If


            Dim actItem As myListViewItem
            ' Removes every leading row for the same card pair, since the loop above already
            ' merged everything that pair could add. This relies on rows of one pair being
            ' contiguous, which holds because CheckForDuplicates finishes one card pair before
            ' starting the next.
            While lvwView.Items.Count > 0
                actItem = GetItem(0)
                If actItem.firstStream.FileInfo.FullName <> Doppeleintrag.firstStream.FileInfo.FullName OrElse actItem.secondStream.FileInfo.FullName <> Doppeleintrag.secondStream.FileInfo.FullName OrElse actItem.firstCardIndex <> Doppeleintrag.firstCardIndex OrElse actItem.secondCardIndex <> Doppeleintrag.secondCardIndex Then
                    Exit While
                End If

                RemoveItem(actItem)

                ' Progress advances once per removed row.
                current_progress += 1
                aobjBackgroundWorker.ReportProgress(Convert.ToInt32(CSng(current_progress) / CSng(max_progress) * 100))
                ' Checked only after a row is removed, so the current pair's saved changes are
                ' never half done.
                If aobjBackgroundWorker.CancellationPending = True Then
                    e.Cancel = True
                    Return
                End If


            End While

        End While
    End Sub

    ''' <summary>
    ''' Loads every .vcf in workFolder once, then compares each file pair with current1 below
    ''' current2, each card of one with each card of the other, and each item with each item. Every
    ''' enabled criterion that matches adds its own row, so one card pair can add several rows, all
    ''' added before the next pair. Cards inside one file are never compared with each other.
    ''' </summary>
    Private Sub CheckForDuplicates(ByVal aobjBackgroundWorker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Dim _DirInfo As New IO.DirectoryInfo(workFolder.FullName)
        Dim files() As IO.FileInfo = _DirInfo.GetFiles("*.vcf")

        Dim streams(files.Length) As vCardDAL.vCardStream
        For i As Integer = 0 To files.Length - 1
            streams(i) = New vCardDAL.vCardStream(files(i).FullName)
        Next
        Dim total As Long = 0
        Dim current1 As Integer
        Dim current2 As Integer


        ' With fewer than two files neither loop runs and the list stays empty.
        For current1 = 0 To files.Length - 2
            For current2 = current1 + 1 To files.Length - 1
                For i1 As Integer = 0 To streams(current1).vCardCollection.Count - 1
                    For i2 As Integer = 0 To streams(current2).vCardCollection.Count - 1
                        Dim item1 As vCardDAL.vItem
                        Dim item2 As vCardDAL.vItem

                        For Each item1 In streams(current1).vCardCollection(i1).vitems

                            For Each item2 In streams(current2).vCardCollection(i2).vitems
                                'Name

                                If chkN.Checked = True AndAlso item1.type = vCardDAL.Types.N AndAlso item2.type = vCardDAL.Types.N Then

                                    ' Components 0 and 1 must both match after trimming and
                                    ' upper-casing; unlike the other criteria, empty values are
                                    ' not excluded here.
                                    If item1.GetValue(0).Trim.ToUpper = item2.GetValue(0).Trim.ToUpper And item1.GetValue(1).Trim.ToUpper = item2.GetValue(1).Trim.ToUpper Then
                                        AddItem(streams(current1), streams(current2), i1, i2, item1, item2, N_IDENTIFIER)
                                    End If
                                End If

                                'Tel
                                If chkTEL.Checked = True AndAlso item1.type = vCardDAL.Types.TEL AndAlso item2.type = vCardDAL.Types.TEL Then

                                    If item1.GetValue(0) <> "" AndAlso item2.GetValue(0) <> "" Then
                                        'eine von beiden leer ignorieren
                                        If item1.GetValue(0).Trim.ToUpper.Replace("-", "").Replace(" ", "").Replace("/", "-").Replace("(", "").Replace(")", "").Replace("*", "") = item2.GetValue(0).Trim.ToUpper.Replace("-", "").Replace(" ", "").Replace("/", "-").Replace("(", "").Replace(")", "").Replace("*", "") Then
                                            ' Same normalisation as MergeDuplicates, so a pair
                                            ' found here also counts as equal during the merge.
                                            AddItem(streams(current1), streams(current2), i1, i2, item1, item2, TEL_IDENTIFIER)
                                        End If
                                    End If
                                End If

                                'Mail
                                If chkMAIL.Checked = True AndAlso item1.type = vCardDAL.Types.EMAIL AndAlso item2.type = vCardDAL.Types.EMAIL Then
                                    If item1.GetValue(0) <> "" AndAlso item2.GetValue(0) <> "" Then
                                        If item1.GetValue(0).Trim.ToUpper = item2.GetValue(0).Trim.ToUpper Then
                                            ' Labelled with a literal rather than an identifier
                                            ' constant.
                                            AddItem(streams(current1), streams(current2), i1, i2, item1, item2, "Mail")
                                        End If
                                    End If

                                End If

                                'Address
                                If chkAddress.Checked = True AndAlso item1.type = vCardDAL.Types.ADR AndAlso item2.type = vCardDAL.Types.ADR Then

                                    '3 Stadt
                                    If item1.GetValue(2) <> "" AndAlso item2.GetValue(2) <> "" AndAlso item1.GetValue(3) <> "" AndAlso item2.GetValue(3) <> "" Then
                                        ' Both components must be non-empty on both sides and
                                        ' match after trimming and upper-casing.
                                        If item1.GetValue(3).Trim.ToUpper = item2.GetValue(3).Trim.ToUpper And item1.GetValue(2).Trim.ToUpper = item2.GetValue(2).Trim.ToUpper Then
                                            AddItem(streams(current1), streams(current2), i1, i2, item1, item2, ADR_IDENTIFIER)
                                        End If
                                    End If

                                End If


                            Next
                        Next
                    Next
                Next

                ' Counts finished file pairs; all is n(n-1)/2, so with 5 files there are 10 pairs
                ' and the third reports 30.
                total += 1


                Dim all As Single
                all = ((files.Length - 1) * files.Length / 2)


                aobjBackgroundWorker.ReportProgress(Convert.ToInt32((total / all) * 100))
                ' Cancellation is checked once per file pair.
                If aobjBackgroundWorker.CancellationPending = True Then
                    e.Cancel = True
                    Return
                End If


            Next
        Next
    End Sub
    ''' <summary>
    ''' The row keeps references to the scan's stream objects, so every row of one file pair shares
    ''' the same vCardStream instances; the text shows both file names and the subitem the
    ''' criterion.
    ''' </summary>
    Private Sub AddItem(ByRef first As vCardDAL.vCardStream, ByRef second As vCardDAL.vCardStream, ByVal firstCardIndex As Integer, ByVal secondCardIndex As Integer, ByVal firstItem As vCardDAL.vItem, ByVal secondItem As vCardDAL.vItem, ByVal Name_Identifier As String)
        Dim row As myListViewItem
        row = New myListViewItem
        row.firstStream = first
        row.firstItem = firstItem
        row.firstCardIndex = firstCardIndex
        row.secondStream = second
        row.secondCardIndex = secondCardIndex
        row.secondItem = secondItem
        row.Text = first.FileInfo.Name & " --- " & second.FileInfo.Name
        row.SubItems.Add(Name_Identifier)
        Me.AddItemToListView(row)

    End Sub
    Private Delegate Sub AddItemCallBack(ByVal row As myListViewItem)



    Private Sub AddItemToListView(ByVal row As myListViewItem)
        If InvokeRequired Then
            Dim d As New AddItemCallBack(AddressOf AddItemToListView)
            ' BeginInvoke does not wait, so the worker keeps comparing while rows are queued to
            ' the UI thread in order.
            BeginInvoke(d, New Object() {row})
        Else

            lvwView.Items.Add(row)
        End If
    End Sub

    ''' <summary>
    ''' Synchronous Invoke ensures the next GetItem(0) no longer sees this row; it reuses
    ''' AddItemCallBack because the signatures match.
    ''' </summary>
    Private Sub RemoveItem(ByVal row As myListViewItem)
        If InvokeRequired Then
            Dim d As New AddItemCallBack(AddressOf RemoveItem)
            Invoke(d, New Object() {row})
        Else

            lvwView.Items.Remove(row)
        End If
    End Sub

#End Region

#Region "Control button Click"

    ''' <summary>
    ''' At least one criterion must be checked; old results are cleared before the new scan.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If chkN.Checked = True Or chkTEL.Checked = True Or chkMAIL.Checked = True Or chkAddress.Checked = True Then
            lvwView.Items.Clear()
            Me.backgroundWorkerAnalize.RunWorkerAsync()
        Else
            mdlMain.MessageBox(StringChooseCriterion, StringFindDuplicates, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Opens both cards of the focused row in the main form's editor.
    ''' </summary>
    Private Sub lvwView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwView.DoubleClick
        If lvwView.FocusedItem IsNot Nothing Then
            Dim row As myListViewItem
            row = CType(lvwView.FocusedItem, myListViewItem)
            If _Creator IsNot Nothing Then
                _Creator.Edit_NewvCard(row.firstStream, row.firstCardIndex)
                _Creator.Edit_NewvCard(row.secondStream, row.secondCardIndex)
            End If

        End If
    End Sub

    Private Sub lvwView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwView.KeyUp
        If e.KeyCode = Keys.Delete Then
            If lvwView.FocusedItem IsNot Nothing Then
                ' Removes the row from the list only; its pair is then left out of a merge, and
                ' removing some rows of a pair changes which items MatchesOtherRow skips.
                lvwView.Items.Remove(lvwView.FocusedItem)
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            ' Passes Nothing because the double-click handler does not use its EventArgs.
            lvwView_DoubleClick(sender, Nothing)
        End If
    End Sub


    Private Delegate Sub EnableDisableControlsCallback(ByVal booEnable As Boolean)

    ''' <summary>
    ''' Sets Enabled on each top-level control of the form; child controls follow their container.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal booEnable As Boolean)
        If InvokeRequired Then
            Dim d As New EnableDisableControlsCallback(AddressOf EnableDisableControls)

            Invoke(d, New Object() {booEnable})

        Else
            Dim ctrl As Control
            For Each ctrl In Controls
                ctrl.Enabled = booEnable
            Next
        End If
    End Sub



    ''' <summary>
    ''' A merge needs rows, a Yes answer and frmMain.cHash.MungeDB being True.
    ''' </summary>
    Private Sub btnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMerge.Click
        If lvwView.Items.Count > 0 AndAlso mdlMain.MessageBox(StringMergeAll, StringMerge, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            If frmMain.cHash.MungeDB = False Then
                mdlMain.MessageBox(StringMergeNeedsRegistration, StringFindDuplicates, MessageBoxButtons.OK, MessageBoxIcon.None)
                Exit Sub
            End If
            Me.BackgroundWorkerJoin.RunWorkerAsync()
        ElseIf lvwView.Items.Count <= 0 Then
            mdlMain.MessageBox(StringNothingToMerge, StringFindDuplicates, MessageBoxButtons.OK, MessageBoxIcon.None)

        End If


    End Sub

#End Region

    ''' <summary>
    ''' Opens the local PDF help when present, otherwise a web page.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        If File.Exists(Application.StartupPath & "\help\VCO5-Doku.pdf") Then
            ProcessStart(Application.StartupPath & "\help\VCO5-Doku.pdf")
        Else
            ProcessStart("https://vcardorganizer.example/")
        End If

    End Sub


    ''' <summary>
    ''' Both workers share this handler.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorkerAnalize.ProgressChanged, BackgroundWorkerJoin.ProgressChanged
        prgBar.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Shared by both workers: a cancelled run resets the bar, a finished one leaves it at its last
    ''' value, and both always unlock the list and re-enable the controls.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorkerAnalize.RunWorkerCompleted, BackgroundWorkerJoin.RunWorkerCompleted
        If e.Cancelled = True Then
            prgBar.Value = 0
        End If

        UnLockListView()
        EnableDisableControls(True)

    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so both helpers marshal to the UI thread; the list is locked
    ''' before the scan adds rows.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorkerAnalize.DoWork
        EnableDisableControls(False)
        LockListView()
        Me.CheckForDuplicates(Me.backgroundWorkerAnalize, e)
    End Sub
    Private Sub backgroundWorkerJoin_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorkerJoin.DoWork
        EnableDisableControls(False)
        LockListView()
        Me.MergeDuplicates(Me.BackgroundWorkerJoin, e)
    End Sub

End Class
