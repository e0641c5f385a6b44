Imports System.ComponentModel
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A work folder of cards of versions 2.1, 3.0 and 4.0 and the main window over it.
''' </summary>
Public Class WorkFolder
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format (32 hex digits) gives each instance its own folder. This lets two work
    ''' folders live side by side, as the settings and restore tests need.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "vco" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The window most recently opened. Row and the tests read this one.
    ''' </summary>
    Public Window As frmMain
    ''' <summary>
    ''' Every window ever opened is kept, including those replaced by a later Open, so Dispose can
    ''' silence and dispose them all.
    ''' </summary>
    Private ReadOnly Windows As New List(Of frmMain)

    ''' <summary>
    ''' A version 2.1 card with a work phone that already begins with +49, a cell phone and an
    ''' email. The phone-prefix and export tests rely on these values.
    ''' </summary>
    Public Const Ann As String = "BEGIN:VCARD" & vbCrLf & "VERSION:2.1" & vbCrLf & "N:Lee;Ann" & vbCrLf & "FN:Ann Lee" & vbCrLf & "TEL;WORK;VOICE:+49 30 1234" & vbCrLf & "TEL;CELL:0171 555" & vbCrLf & "EMAIL;INTERNET:ann@example.org" & vbCrLf & "END:VCARD" & vbCrLf
    ''' <summary>
    ''' A version 3.0 card with a URL and a seven-part address but no FN, which gives the
    ''' formatted-name tool something to add.
    ''' </summary>
    Public Const Bob As String = "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Stone;Bob;;;" & vbCrLf & "TEL;TYPE=HOME:030 999" & vbCrLf & "URL:http://bob.example" & vbCrLf & "ADR;TYPE=HOME:;;Main St 1;Berlin;;10115;DE" & vbCrLf & "END:VCARD" & vbCrLf
    ''' <summary>
    ''' Two version 4.0 cards in one file, so the folder holds one file with more than one card.
    ''' </summary>
    Public Const Team As String = "BEGIN:VCARD" & vbCrLf & "VERSION:4.0" & vbCrLf & "FN:Cy Hill" & vbCrLf & "N:Hill;Cy;;;" & vbCrLf & "EMAIL:cy@example.org" & vbCrLf & "END:VCARD" & vbCrLf &
                                  "BEGIN:VCARD" & vbCrLf & "VERSION:4.0" & vbCrLf & "FN:Di Moor" & vbCrLf & "N:Moor;Di;;;" & vbCrLf & "TEL;TYPE=CELL:0160 1" & vbCrLf & "END:VCARD" & vbCrLf

    ''' <summary>
    ''' Passing False leaves out the three sample files. The options and the template are still set
    ''' up.
    ''' </summary>
    Public Sub New(Optional ByVal withCards As Boolean = True)
        Directory.CreateDirectory(Folder)
        If withCards Then
            Write("ann.vcf", Ann)
            Write("bob.vcf", Bob)
            Write("team.vcf", Team)
        End If
        ' The test command gives the tests a HOME, and so a registry, of their own.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("vCardOrganizer", False)
        ' Options are loaded from the emptied key and then pointed at this folder. The restart
        ' test repeats the same two steps in the same order.
        Options.LoadOptions()
        Options.workFolder = New DirectoryInfo(Folder)
        ' The template is a card with an empty N and nothing else. Being a .txt file, it stays out
        ' of the list that the "*.vcf" filter builds.
        Options.newtemplate = New FileInfo(Write("template.txt", "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:;;;;" & vbCrLf & "END:VCARD" & vbCrLf))
    End Sub

    ''' <summary>
    ''' The full path is returned so it can go straight to vCardStream, FileStream or File calls.
    ''' </summary>
    Public Function Write(ByVal name As String, ByVal text As String) As String
        File.WriteAllText(Path.Combine(Folder, name), text)
        Return Path.Combine(Folder, name)
    End Function

    Public Function Read(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(Folder, name))
    End Function

    ''' <summary>Starts the main window as the program does, with the filter a user types.</summary>
    Public Function Open(Optional ByVal rows As Integer = 3) As frmMain
        ' Each call builds a fresh window. Earlier ones stay in Windows until Dispose.
        Window = New frmMain()
        Windows.Add(Window)
        Window.txtFilter.Text = "*.vcf"
        Window.Show()
        ' Waits until the list holds exactly the expected number of rows and is visible. The
        ' default of 3 matches the sample files; tests that add a card file first pass 4.
        WaitFor(Function() Window.lvwView.Items.Count = rows AndAlso Window.lvwView.Visible)
        Return Window
    End Function

    Public Function Row(ByVal key As String) As ListViewItem
        ' Rows are keyed by the upper-case file name without its extension, as the tests use it:
        ' "ann.vcf" is the row "ANN".
        Return Window.lvwView.Items(key)
    End Function

    ''' <summary>
    ''' CallerLineNumber fills in the caller's line, so a failed wait names the place it was called
    ''' from.
    ''' </summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), <Runtime.CompilerServices.CallerLineNumber> Optional ByVal line As Integer = 0)
        Dim until As Date = Now.AddSeconds(20)
        ' Polls for up to 20 seconds. DoEvents pumps the message queue so that timers and work
        ' posted to the UI thread can run while the test waits.
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' The condition is tested once more, so a result that turned true at the very last moment
        ' still passes.
        Assert.True(condition(), "waited in vain at line " & line)
    End Sub

    ''' <summary>The title of the last dialog that Answer answered.</summary>
    Public Shared AnsweredTitle As String

    ''' <summary>Answers the next modal dialog (message box, input box or file dialog) by clicking the button with this text; stop the timer it gives where no dialog may come.</summary>
    Public Shared Function Answer(ByVal button As String, Optional ByVal input As String = Nothing) As Timer
        ' A Windows Forms timer ticks on the UI thread, also while a modal dialog runs its own
        ' message loop. This lets it reach a dialog that the test's click is blocked on.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' The list is copied first because clicking a button closes
                                   ' forms and so changes OpenForms during the loop.
                                   For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' Non-modal forms are skipped, so the main window and
                                       ' editors are never clicked.
                                       If Not form.Modal Then Continue For
                                       Dim controls = form.Controls.Cast(Of Control).ToList()
                                       ' The input goes into the first text box or editable
                                       ' drop-down combo, whichever comes first in the dialog's
                                       ' controls. First throws if the dialog has neither.
                                       If input IsNot Nothing Then controls.First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = input
                                       ' Mnemonic ampersands are removed before comparing, so a
                                       ' button captioned "&OK" matches "OK".
                                       Dim target = controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = button)
                                       ' The timer stops before the click, so each call answers
                                       ' exactly one dialog. Until a matching button appears it
                                       ' keeps ticking every 200 ms, which is why tests stop a
                                       ' timer whose dialog must not come.
                                       If target IsNot Nothing Then timer.Stop() : AnsweredTitle = form.Text : target.PerformClick()
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' The method is looked up by name only on the object's runtime type. A name with overloads
    ''' would make GetMethod ambiguous.
    ''' </summary>
    Public Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.FlattenHierarchy).Invoke(target, args)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The shared list of open editors is emptied, so it does not carry over into the next
        ' test.
        frmMain.ChildForms.Clear()
        ' A closed window's folder watcher would go on reporting to it.
        For Each window As frmMain In Windows
            window.FolderWatcher.EnableRaisingEvents = False
        Next
        ' Events already on their way are delivered before the windows go.
        Dim until As Date = Now.AddMilliseconds(300)
        ' Pumps messages for 300 ms so that work already queued for the windows runs while they
        ' still exist.
        While Now < until
            Application.DoEvents()
        End While
        For Each window As frmMain In Windows
            window.Dispose()
        Next
        ' The windows are disposed before the folder is deleted recursively, with every file
        ' written during the test.
        Directory.Delete(Folder, True)
    End Sub
End Class

Public Class MainWindowTests

    <Fact>
    Public Sub ListsEachCardFileWithItsFields()
        Using w As New WorkFolder()
            ' The card has no END line, so the file is broken.
            w.Write("bad.vcf", "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Bad;Bo" & vbCrLf)
            w.Open(4)
            ' A broken file is shown with the last image of the large image list.
            Assert.Equal(w.Window.LargeImageList.Images.Count - 1, w.Row("BAD").ImageIndex)
            Assert.Equal("Ann Lee", w.Row("ANN").SubItems(1).Text)
            Assert.Equal("+49 30 1234", w.Row("ANN").SubItems(2).Text)
            ' The card without an FN shows its family and given name from N in the name column.
            Assert.Equal("Stone Bob", w.Row("BOB").SubItems(1).Text)
            Assert.Equal(1, w.Row("TEAM").ImageIndex)
            ' Each row's Tag holds the parsed stream of its file, which the find test later
            ' searches.
            Assert.IsType(Of vCardStream)(w.Row("TEAM").Tag)
        End Using
    End Sub

    <Fact>
    Public Sub HiddenColumnsKeepEachCellUnderItsHeader()
        Using w As New WorkFolder()
            Dim list As ListViewPlus = w.Open().lvwView
            ' GetColAtIndex returns a column by its own fixed slot. Columns.IndexOf gives its
            ' current place, which moves when a column before it is hidden.
            Dim phone As ColumnHeader = list.GetColAtIndex(2)
            w.Window.fileCol2.PerformClick()
            Assert.DoesNotContain(phone, list.Columns.Cast(Of ColumnHeader))
            ' With the phone column hidden, the email column (slot 7) has moved one place left,
            ' and its cell has moved with it.
            Assert.Equal("ann@example.org", w.Row("ANN").SubItems(list.Columns.IndexOf(list.GetColAtIndex(7))).Text)
            w.Window.fileCol2.PerformClick()
            ' Shown again, the phone column returns to place 2, with each row's phone under it.
            Assert.Equal(2, list.Columns.IndexOf(phone))
            Assert.Equal("030 999", w.Row("BOB").SubItems(2).Text)
            ' Slot 8 gives Nothing.
            Assert.Null(list.GetColAtIndex(8))
            ' Each column menu item holds its column in Tag, and its text matches the header's
            ' text ignoring case.
            Assert.All(w.Window.ChooseDetailsToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem), Sub(i) Assert.Equal(i.Text, DirectCast(i.Tag, ColumnHeader).Text, ignoreCase:=True))
        End Using
    End Sub

    <Fact>
    Public Sub ViewColumnsAndSortComeBackAtTheNextStart()
        Using w As New WorkFolder()
            w.Open()
            w.Window.mnuList.PerformClick()
            w.Window.Width = 700
            w.Window.fileCol4.PerformClick()
            ' Two clicks on the second header: ascending, then descending.
            WorkFolder.CallPrivate(w.Window.lvwView, "OnColumnClick", New ColumnClickEventArgs(1))
            ' The first click sorts the name column ascending, which puts ann first. The second
            ' click turns it descending, so the file whose name sorts last, bob, leads after the
            ' restart.
            Assert.Equal("ann", w.Window.lvwView.Items(0).Text)
            WorkFolder.CallPrivate(w.Window.lvwView, "OnColumnClick", New ColumnClickEventArgs(1))
            ' Closing stores the view, width, column choice and sort. They are read back by
            ' LoadOptions and the second window.
            w.Window.Close()
            Options.LoadOptions()
            Options.workFolder = New DirectoryInfo(w.Folder)
            Dim again As frmMain = w.Open()
            Assert.Equal(View.List, again.lvwView.View)
            Assert.Equal(700, again.Width)
            Assert.True(again.fileCol4.Checked)
            Assert.Contains(again.lvwView.GetColAtIndex(4), again.lvwView.Columns.Cast(Of ColumnHeader))
            Assert.Equal(1, again.lvwView.SortColumn)
            Assert.Equal("bob", again.lvwView.Items(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub FilesAddedRenamedAndDeletedOutsideShowInTheList()
        Using w As New WorkFolder()
            w.Open()
            w.Write("eve.vcf", WorkFolder.Ann.Replace("Ann Lee", "Eve Lee"))
            WorkFolder.WaitFor(Function() w.Window.lvwView.Items.ContainsKey("EVE"))
            ' A creation reported after the change that already listed the file.
            WorkFolder.CallPrivate(w.Window, "FolderWatcher_Changed", Nothing, New FileSystemEventArgs(WatcherChangeTypes.Created, w.Folder, "eve.vcf"))
            Assert.Single(w.Window.lvwView.Items.Find("EVE", False))
            File.Move(Path.Combine(w.Folder, "eve.vcf"), Path.Combine(w.Folder, "fay.vcf"))
            WorkFolder.WaitFor(Function() w.Window.lvwView.Items.ContainsKey("FAY") AndAlso Not w.Window.lvwView.Items.ContainsKey("EVE"))
            ' Rewriting the renamed file from outside must refresh its row's name cell.
            w.Write("fay.vcf", WorkFolder.Ann.Replace("Ann Lee", "Fay Gold"))
            WorkFolder.WaitFor(Function() w.Window.lvwView.Items.ContainsKey("FAY") AndAlso w.Row("FAY").SubItems(1).Text = "Fay Gold")
            ' A file renamed over the listed one, as editors save.
            WorkFolder.CallPrivate(w.Window, "FolderWatcher_Renamed", Nothing, New RenamedEventArgs(WatcherChangeTypes.Renamed, w.Folder, "fay.vcf", "x.part"))
            Assert.Single(w.Window.lvwView.Items.Find("FAY", False))
            File.Delete(Path.Combine(w.Folder, "fay.vcf"))
            WorkFolder.WaitFor(Function() Not w.Window.lvwView.Items.ContainsKey("FAY"))
        End Using
    End Sub

    <Fact>
    Public Sub FindSelectsTheFirstAndThenTheNextMatch()
        Using w As New WorkFolder()
            w.Open().ToolStripFind.PerformClick()
            ' "example" appears in more than one card file, so Next has a later match to move to.
            w.Window.frmFind.txtFind.Text = "example"
            w.Window.frmFind.btnFind.PerformClick()
            Dim first As Integer = w.Window.lvwView.SelectedItems(0).Index
            w.Window.frmFind.btnNext.PerformClick()
            Assert.True(w.Window.lvwView.SelectedItems(0).Index > first)
            ' FindText is called with the upper-case form and still finds the selected file's
            ' cards, where the text is in lower case.
            Assert.True(DirectCast(w.Window.lvwView.SelectedItems(0).Tag, vCardStream).vCardCollection.FindText("EXAMPLE"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksAndRemovesTheSelectedFiles()
        Using w As New WorkFolder()
            w.Open()
            w.Row("BOB").Selected = True
            ' The Yes answer is armed before the click to confirm the deletion question.
            WorkFolder.Answer("Yes")
            w.Window.DeleteToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(Path.Combine(w.Folder, "bob.vcf")))
            ' In the filter box the Delete key edits the text.
            w.Window.Activate()
            w.Window.txtFilter.Focus()
            WorkFolder.WaitFor(Function() w.Window.txtFilter.Focused)
            ' This OK answer is for a dialog that must not appear. It is stopped right after, so
            ' it cannot answer a later one.
            Dim unexpected As Timer = WorkFolder.Answer("OK")
            ' ProcessCmdKey is called with a key message addressed to the filter box's own
            ' control. False means the form left the Delete key to the box instead of deleting
            ' files.
            Assert.False(WorkFolder.CallPrivate(w.Window, "ProcessCmdKey", Message.Create(w.Window.txtFilter.Control.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero), Keys.Delete))
            unexpected.Stop()
            ' The row of the file deleted earlier disappears once the folder change comes through.
            WorkFolder.WaitFor(Function() Not w.Window.lvwView.Items.ContainsKey("BOB"))
        End Using
    End Sub

    <Fact>
    Public Sub MergeWritesTheSelectedCardsIntoANewFile()
        Using w As New WorkFolder()
            w.Open()
            w.Row("ANN").Selected = True
            w.Row("BOB").Selected = True
            ' The input box asks for the merged file's name. "both" becomes both.vcf, holding the
            ' two selected cards.
            WorkFolder.Answer("OK", "both")
            w.Window.MergeToolStripMenuItem1.PerformClick()
            Assert.Equal(2, New vCardStream(Path.Combine(w.Folder, "both.vcf")).vCardCollection.Count)
            WorkFolder.WaitFor(Function() w.Window.lvwView.Items.ContainsKey("BOTH"))
        End Using
    End Sub

    <Fact>
    Public Sub NewContactIsSavedUnderTheNameGivenAndKeepsTheWindowOpen()
        Using w As New WorkFolder()
            w.Open().NewToolStripMenuItem.PerformClick()
            ' New opens the editor and registers it as the first open editor.
            Dim editor As frmDataView = DirectCast(frmMain.ChildForms(0), frmDataView)
            Assert.Equal(GetStrValue("MsgNewFile"), editor.Text)
            ' Saving a new card asks for a file name. The saved file holds the template's empty N.
            WorkFolder.Answer("OK", "carl")
            Assert.True(editor.save())
            Assert.Contains("N:;;;;", w.Read("carl.vcf"))
            WorkFolder.WaitFor(Function() w.Window.lvwView.Items.ContainsKey("CARL"))
            ' Exit with an editor open warns and keeps the main window.
            WorkFolder.Answer("OK")
            w.Window.Close()
            Assert.False(w.Window.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub SoundLinkHandsTheSoundFileToExplorer()
        Using w As New WorkFolder()
            Dim log As String = Path.Combine(w.Folder, "open.log")
            ' The variable names the file the test expects to be written when the sound is opened.
            ' It then waits for that file to appear.
            Environment.SetEnvironmentVariable("VCO_OPEN_LOG", log)
            ' The card stores its sound as base64 with type MP3. The empty line closes the encoded
            ' value.
            Dim card As String = w.Write("snd.vcf", "BEGIN:VCARD" & vbCrLf & "VERSION:2.1" & vbCrLf & "N:Snd;Sam" & vbCrLf & "SOUND;ENCODING=BASE64,TYPE=MP3:SUQz" & vbCrLf & vbCrLf & "END:VCARD" & vbCrLf)
            Dim view As frmDataView = CreatefrmCardView(New vCardStream(card), 0)
            ' The handler is called directly with the panel's only link label as sender.
            WorkFolder.CallPrivate(view, "Link_LinkClicked", view.pnlClient.Controls.OfType(Of LinkLabel).Single(), Nothing)
            WorkFolder.WaitFor(Function() File.Exists(log))
            ' The logged command names a path ending in .mp3, so the sound was written out to a
            ' file of that type.
            Assert.Matches("EXPLORER .*\.mp3", File.ReadAllText(log))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsRefuseAMissingFolderAndMoveTheListToAnother()
        Using other As New WorkFolder(False), w As New WorkFolder()
            ' The settings window is a non-public field of the main window, read by reflection.
            Dim settings As frmSettings = DirectCast(GetType(frmMain).GetField("frmSettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w.Open()), frmSettings)
            ' A folder that does not exist is refused. The OK answers the refusal, and the work
            ' folder stays as it was.
            settings.txtWorkingFolder.Text = other.Folder & "x"
            WorkFolder.Answer("OK")
            WorkFolder.CallPrivate(settings, "btnOk_Click", Nothing, Nothing)
            Assert.Equal(w.Folder, Options.workFolder.FullName)
            ' A folder that does exist, accepted through the settings menu. The watcher moves
            ' there, the main window takes input again, and the list empties because that folder
            ' holds no cards.
            settings.txtWorkingFolder.Text = other.Folder
            WorkFolder.Answer("OK")
            w.Window.SettingsToolStripMenuItem.PerformClick()
            Assert.True(w.Window.Enabled)
            Assert.Equal(other.Folder, w.Window.FolderWatcher.Path)
            WorkFolder.WaitFor(Function() w.Window.lvwView.Items.Count = 0)
        End Using
    End Sub

    <Fact>
    Public Sub ImagePreviewShowsTheSelectedCardsPhotoAtTheChosenZoom()
        Using w As New WorkFolder(), png As New MemoryStream()
            Using picture As New Drawing.Bitmap(40, 20)
                picture.Save(png, Drawing.Imaging.ImageFormat.Png)
            End Using
            w.Write("pic.vcf", "BEGIN:VCARD" & vbCrLf & "VERSION:2.1" & vbCrLf & "N:Pic;Pat" & vbCrLf & "PHOTO;ENCODING=BASE64,TYPE=PNG:" & Convert.ToBase64String(png.ToArray()) & vbCrLf & vbCrLf & "END:VCARD" & vbCrLf)
            ' A 40 by 20 image at 50 percent zoom must show as 20 by 10.
            w.Open(4).zoom50.PerformClick()
            w.Window.mnuImagePreview.PerformClick()
            w.Row("PIC").Selected = True
            WorkFolder.WaitFor(Function() w.Window.frmImagePreview.picImage.Image IsNot Nothing)
            Assert.Equal(New Drawing.Size(20, 10), w.Window.frmImagePreview.picImage.Image.Size)
            w.Row("PIC").Selected = False
            ' Selecting a card without a photo must clear the preview.
            w.Row("ANN").Selected = True
            Assert.Null(w.Window.frmImagePreview.picImage.Image)
            w.Window.frmImagePreview.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectedFilesOnTheClipboard()
        Using w As New WorkFolder()
            w.Open()
            w.Row("ANN").Selected = True
            w.Window.CopyToolStripMenuItem.PerformClick()
            ' The clipboard holds the selected files as a FileDrop list of full paths.
            Assert.Equal({Path.Combine(w.Folder, "ann.vcf")}, Clipboard.GetDataObject().GetData(DataFormats.FileDrop))
        End Using
    End Sub

    <Fact>
    Public Sub ShowSkypeIsOfferedOnlyWhenThePlugInIsFound()
        Using w As New WorkFolder()
            Assert.False(w.Open().mnuSkype.Available)
            ' The registry's default value for the plug-in key is set to a file that exists. A
            ' window opened after that offers the menu.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Skype\Plugins\skpCallManagerServer").SetValue("", w.Write("plugin.dll", ""))
            Assert.True(w.Open().mnuSkype.Available)
            ' The key is removed so that later windows do not see the plug-in.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Skype")
        End Using
    End Sub

    <Fact>
    Public Sub UpdateREVStampsTheCardOnEachEdit()
        Using w As New WorkFolder()
            ' The menu turns on stamping of REV. The editor is made after that, and a single edit
            ' must set REV to today's date.
            w.Open().mnuUpdateREV.PerformClick()
            Dim view As frmDataView = CreatefrmCardView(New vCardStream(w.Write("rev.vcf", "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Rev;Ray;;;" & vbCrLf & "REV:20200101T000000" & vbCrLf & "END:VCARD" & vbCrLf)), 0)
            Dim box As TextBox = view.pnlClient.Controls.OfType(Of TextBox).First()
            box.SelectAll()
            box.Paste("Ray2")
            Assert.StartsWith(Format(Now, "yyyyMMdd"), view.vCardStream.vCardCollection(0).Getitem(Types.REV).GetValue())
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheListedSingleCardFiles()
        Using w As New WorkFolder()
            Dim export As New frmExport(w.Open())
            ' Field entries 1 and 3 give the columns FULLNAME and TELWORK, which become the
            ' tab-separated header.
            export.lstFields.SetItemChecked(1, True)
            export.lstFields.SetItemChecked(3, True)
            export.ExportTo(Path.Combine(w.Folder, "out.txt"))
            Dim lines As String() = File.ReadAllLines(Path.Combine(w.Folder, "out.txt"))
            Assert.Equal("FULLNAME" & vbTab & "TELWORK", lines(0))
            Assert.Contains("Ann Lee" & vbTab & "+49 30 1234", lines)
            ' Three lines: the header plus one line per single-card file. The two-card file adds
            ' no line.
            Assert.Equal(3, lines.Length)
            export.optXml.Checked = True
            export.ExportTo(Path.Combine(w.Folder, "out.xml"))
            ' In XML each chosen field becomes an element named after its column.
            Assert.Contains("<TELWORK>+49 30 1234</TELWORK>", File.ReadAllText(Path.Combine(w.Folder, "out.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub RestoreStartCopiesTheBackupIntoTheWorkFolder()
        Using backup As New WorkFolder(), w As New WorkFolder(False)
            ' The last WorkFolder built sets Options.workFolder, so the backup is copied into w's
            ' folder, which started empty.
            mdlMain.Restore("/f:" & backup.Folder & "/r")
            Assert.Equal(WorkFolder.Ann, w.Read("ann.vcf"))
            Assert.True(File.Exists(Path.Combine(w.Folder, "team.vcf")))
        End Using
    End Sub

End Class

Public Class ToolTests

    ''' <summary>
    ''' A worker that accepts progress reports is shared by the tools called directly below. No
    ''' DoWork runs on it, because the tests call the work methods themselves.
    ''' </summary>
    Private Shared ReadOnly Worker As New BackgroundWorker With {.WorkerReportsProgress = True}

    <Fact>
    Public Sub AddFormattedNameAddsFNFromNWhereItIsMissing()
        Using w As New WorkFolder()
            Dim tool As frmAddFormattedName = w.Open().frmAddFormattedName
            ' The duplicates window is opened first, so the test can check that it takes input
            ' again after the tool closes.
            w.Window.FindDuplicatesToolStripMenuItem.PerformClick()
            Dim ticks As Integer = 0
            ' While the tool's menu click blocks in the modal tool, this timer presses Start. It
            ' closes the tool once the bar reaches 100 and Start is enabled again, or after 100
            ' ticks (about 20 seconds).
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ticks += 1
                                       If ticks = 1 Then
                                           tool.btnStart.PerformClick()
                                       ElseIf (tool.prgBar.Value = 100 AndAlso tool.btnStart.Enabled) OrElse ticks > 100 Then
                                           timer.Stop()
                                           tool.Close()
                                       End If
                                   End Sub
            timer.Start()
            w.Window.AddFormattedNameToolStripMenuItem.PerformClick()
            ' The tool only hides on close; the windows open before it must take input again.
            Assert.True(w.Window.Enabled)
            Assert.True(w.Window.frmFindDuplicates.Enabled)
            w.Window.frmFindDuplicates.Hide()
            ' FN is added before N in the card that lacked it. The card that already had an FN is
            ' left byte for byte.
            Assert.Contains("FN:Stone Bob" & vbCrLf & "N:Stone;Bob;;;", w.Read("bob.vcf"))
            Assert.Equal(WorkFolder.Ann, w.Read("ann.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub AddPhonePrefixSkipsNumbersThatStartWithIt()
        Using w As New WorkFolder()
            ' The tool is made without an owner and run synchronously over the work folder.
            Dim tool As New frmAddPhonePref(Nothing)
            tool.txtPrefix.Text = "+49"
            tool.ProcessWorkFolder(Worker)
            ' The work phone already begins with +49 and stays as it was. The other numbers get
            ' the prefix with no space in between.
            Assert.Contains(":+49 30 1234" & vbCrLf, w.Read("ann.vcf"))
            Assert.Contains(":+490171 555" & vbCrLf, w.Read("ann.vcf"))
            Assert.Contains(":+490160 1" & vbCrLf, w.Read("team.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub FlatFieldFoldsALoneTypeIntoTheElementName()
        Using w As New WorkFolder()
            Dim tool As New frmFlatField(Nothing)
            ' The export file is opened before the folder is processed, and every card is written
            ' into it.
            tool.BeginExport(Path.Combine(w.Folder, "flat.xml"))
            tool.ProcessWorkFolder(Worker)
            Dim xml As String = w.Read("flat.xml")
            ' A TEL with a single type folds into TEL_CELL. A URL without a type keeps its plain
            ' name.
            Assert.Contains("<TEL_CELL>0171 555</TEL_CELL>", xml)
            Assert.Contains("<URL>http://bob.example</URL>", xml)
            Assert.DoesNotContain("Cy Hill", xml)
        End Using
    End Sub

    <Fact>
    Public Sub FindDuplicatesListsPairsAndTheMergeJoinsThem()
        Using w As New WorkFolder()
            ' A second card with the same N and phone, and a NOTE where the original has a URL.
            w.Write("bob2.vcf", WorkFolder.Bob.Replace("URL:http://bob.example", "NOTE:met in Rome"))
            ' A second card with a different given name and its cell phone written with brackets,
            ' so it can match only by phone.
            w.Write("ann2.vcf", WorkFolder.Ann.Replace("N:Lee;Ann", "N:Lee;Anne").Replace("TEL;CELL:0171 555", "TEL;CELL:(0171) 555"))
            Dim finder As New frmFindDuplicates(Nothing)
            finder.chkN.Checked = True
            finder.chkTEL.Checked = True
            ' The check runs directly on this thread with the shared worker.
            WorkFolder.CallPrivate(finder, "CheckForDuplicates", Worker, New DoWorkEventArgs(Nothing))
            ' Each row's text holds two file names joined by " --- ". Sorting them makes the pair
            ' independent of order, and subitem 1 is the kind of match.
            Dim rows = finder.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & " " & String.Join("+", i.Text.Split({" --- "}, StringSplitOptions.None).OrderBy(Function(n) n))).ToList()
            Assert.Contains("Name bob.vcf+bob2.vcf", rows)
            Assert.Contains("Phone ann.vcf+ann2.vcf", rows)
            Assert.DoesNotContain("Name ann.vcf+ann2.vcf", rows)
            ' The merge, from behind the registration check.
            WorkFolder.CallPrivate(finder, "MergeDuplicates", Worker, New DoWorkEventArgs(Nothing))
            ' Merging empties the list and leaves one of the two files. It holds both the NOTE and
            ' the URL.
            Assert.Empty(finder.lvwView.Items)
            Dim kept As String = If(File.Exists(Path.Combine(w.Folder, "bob.vcf")), "bob.vcf", "bob2.vcf")
            Assert.Contains("NOTE:met in Rome", w.Read(kept))
            Assert.Contains("URL:http://bob.example", w.Read(kept))
            Assert.Equal(1, Directory.GetFiles(w.Folder, "bob*.vcf").Length)
        End Using
        ' Two files of two cards each: the second card pair is merged too.
        Using w As New WorkFolder(False)
            w.Write("a.vcf", WorkFolder.Ann & WorkFolder.Bob)
            w.Write("b.vcf", WorkFolder.Ann & WorkFolder.Bob.Replace("URL:http://bob.example", "NOTE:met in Rome"))
            Dim finder As New frmFindDuplicates(Nothing)
            finder.chkN.Checked = True
            WorkFolder.CallPrivate(finder, "CheckForDuplicates", Worker, New DoWorkEventArgs(Nothing))
            WorkFolder.CallPrivate(finder, "MergeDuplicates", Worker, New DoWorkEventArgs(Nothing))
            ' Either file may keep the merged second card, so the check accepts whichever one
            ' holds both lines.
            Assert.Contains({w.Read("a.vcf"), w.Read("b.vcf")}, Function(t) t.Contains("NOTE:met in Rome") AndAlso t.Contains("URL:http://bob.example"))
        End Using
    End Sub

    <Fact>
    Public Sub RenameFormattedNameReportsAFailure()
        Using w As New WorkFolder()
            Dim tool As frmRenameFormattedName = w.Open().frmRenameFormattedName
            ' The report's answer is armed on the first tick, just before Start. The tool is
            ' closed once that answer has clicked its dialog, or after 100 ticks.
            Dim report As Timer = Nothing
            Dim ticks As Integer = 0
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ticks += 1
                                       If ticks = 1 Then
                                           report = WorkFolder.Answer("OK")
                                           tool.btnStart.PerformClick()
                                       ElseIf Not report.Enabled OrElse ticks > 100 Then
                                           timer.Stop()
                                           tool.Close()
                                       End If
                                   End Sub
            timer.Start()
            w.Window.RenameFormattedNameToolStripMenuItem.PerformClick()
            ' Enabled is read before Stop, which would clear it whether or not a dialog was
            ' answered.
            Dim answered As Boolean = Not report.Enabled
            report.Stop()
            Assert.True(answered)
        End Using
    End Sub

End Class
