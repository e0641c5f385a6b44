Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' The card editor (frmDataView) over a file of three cards, driven through its menus, tool bar
''' and field boxes.
''' </summary>
Public Class EditorTests

    ''' <summary>
    ''' Three cards with only the first one carrying a phone and an empty NOTE. The first card
    ''' therefore shows eight field boxes: five for the parts of N, then FN, TEL and NOTE. This is
    ''' the count that the cleanup test brings down by one.
    ''' </summary>
    Private Const Three As String = "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Doe;John;;;" & vbCrLf & "FN:John Doe" & vbCrLf & "TEL;TYPE=HOME:123" & vbCrLf & "NOTE:" & vbCrLf & "END:VCARD" & vbCrLf &
                                    "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Roe;Jane;;;" & vbCrLf & "FN:Jane Roe" & vbCrLf & "END:VCARD" & vbCrLf &
                                    "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Poe;Max;;;" & vbCrLf & "FN:Max Poe" & vbCrLf & "END:VCARD" & vbCrLf

    ''' <summary>
    ''' Each call rewrites three.vcf from the constant, so every test edits a fresh copy. The index
    ''' chooses which card the editor shows first, counted from zero.
    ''' </summary>
    Private Shared Function Open(ByVal w As WorkFolder, Optional ByVal index As Integer = 0) As frmDataView
        Return CreatefrmCardView(New vCardStream(w.Write("three.vcf", Three)), index)
    End Function

    Private Shared Function Boxes(ByVal f As frmDataView) As List(Of TextBoxPlusWithProps)
        ' Only boxes placed directly on the client panel are counted, in control order. That order
        ' is the one the field-by-field assertions compare against.
        Return f.pnlClient.Controls.OfType(Of TextBoxPlusWithProps).ToList()
    End Function

    Private Shared Function Box(ByVal f As frmDataView, ByVal text As String) As TextBoxPlusWithProps
        ' First throws when no box holds the text. A lookup by a value that has been erased
        ' therefore fails the test instead of yielding Nothing.
        Return Boxes(f).First(Function(b) b.Text = text)
    End Function

    ''' <summary>Types over the whole text of the box, as the user does.</summary>
    Private Shared Sub TypeInto(ByVal box As TextBox, ByVal text As String)
        ' Paste replaces the current selection, so selecting everything first leaves exactly the
        ' new text. For example, "John Doe" becomes "Johnny Doe" and not a mix of the two.
        box.SelectAll()
        box.Paste(text)
    End Sub

    Private Shared Function Changed(ByVal f As frmDataView) As Boolean
        ' HasChanged is a non-public instance field, so it is read by reflection. If no field has
        ' that name, GetField yields Nothing and the GetValue call throws.
        Return GetType(frmDataView).GetField("HasChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Function Card(ByVal f As frmDataView) As vCard
        ' The card is looked up again by the form's current index, so after navigating it follows
        ' the card on screen.
        Return f.vCardStream.vCardCollection(f.vCardIndex)
    End Function

    <Fact>
    Public Sub ShowsEachFieldOfTheCardInItsBox()
        ' Using disposes its resources in reverse order: the editor is closed before the work
        ' folder and its files are deleted.
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' The empty strings are the three unused parts of N and the empty NOTE. Each gets a
            ' box of its own.
            Assert.Equal(New String() {"Doe", "John", "", "", "", "John Doe", "123", ""}, Boxes(f).Select(Function(b) b.Text).ToArray())
            ' The position label counts from one, so index 0 of three cards reads "1 of 3".
            Assert.Equal("1 of 3", f.lblPos.Text)
            Assert.Equal("three.vcf", f.Text)
            Assert.False(f.ToolStripButtonPrev.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TypingIntoAFieldAndSavingWritesTheFile()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' Typing alone marks the card as changed. Saving must both write the file and clear
            ' that mark.
            TypeInto(Box(f, "John Doe"), "Johnny Doe")
            Assert.True(Changed(f))
            Assert.True(f.save())
            Assert.False(Changed(f))
            ' The trailing line break shows that the edited value fills the whole FN line. The
            ' next assertion shows that the other cards survive the rewrite.
            Assert.Contains("FN:Johnny Doe" & vbCrLf, w.Read("three.vcf"))
            Assert.Contains("FN:Jane Roe", w.Read("three.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub EachNamePartIsWrittenAtItsOwnIndex()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' The box holding the given name is the second part of N. Editing it must leave part 0
            ' alone and replace only part 1.
            TypeInto(Box(f, "John"), "Jim")
            Dim n As vItem = Card(f).Getitem(Types.N)
            Assert.Equal("Doe", n.GetValue(0))
            Assert.Equal("Jim", n.GetValue(1))
            f.save()
            ' The three empty trailing parts keep their separators on writing, so the line still
            ' has five parts.
            Assert.Contains("N:Doe;Jim;;;" & vbCrLf, w.Read("three.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub NextLastAndGoToStepThroughTheCards()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' Next moves from index 0 to 1. The label and the boxes follow the new card.
            f.ToolStripButtonNext.PerformClick()
            Assert.Equal(1, f.vCardIndex)
            Assert.Contains(Boxes(f), Function(b) b.Text = "Jane Roe")
            Assert.Equal("2 of 3", f.lblPos.Text)
            ' Go to last jumps straight to index 2, which disables Next. Stepping between cards
            ' must not mark anything as changed.
            f.mnuGoToLast.PerformClick()
            Assert.Equal(2, f.vCardIndex)
            Assert.Contains(Boxes(f), Function(b) b.Text = "Max Poe")
            Assert.False(f.ToolStripButtonNext.Enabled)
            Assert.False(Changed(f))
            ' The answer is armed before the click because the click blocks inside the modal input
            ' box until it closes. The "2" typed there is one-based and lands on index 1.
            WorkFolder.Answer("OK", "2")
            f.mnuGoToIndex.PerformClick()
            Assert.Equal(1, f.vCardIndex)
            Assert.Equal(GetStrValue("MsgTitleToIndex"), WorkFolder.AnsweredTitle)
        End Using
    End Sub

    <Fact>
    Public Sub AddMenusAddTheirField()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            Dim before As Integer = Boxes(f).Count
            ' Each add menu appends one item and one box. A second TEL sits beside the existing
            ' one, and ROLE becomes the last item of the card.
            f.mnuTEL.PerformClick()
            f.mnuROLE.PerformClick()
            Assert.Equal(before + 2, Boxes(f).Count)
            Assert.Equal(2, Card(f).vitems.Cast(Of vItem).Count(Function(i) i.type = Types.TEL))
            Assert.Equal(Types.ROLE, Card(f).vitems(Card(f).vitems.Count - 1).type)
            Assert.True(Changed(f))
            ' The newest box is the last one on the panel, so typing there fills the ROLE item
            ' just added.
            TypeInto(Boxes(f).Last(), "Boss")
            f.save()
            Assert.Contains("ROLE:Boss", w.Read("three.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub FieldMenusMoveClearUndoAndEraseTheItem()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' The item is kept by reference, so its position can be checked after each move,
            ' whatever the boxes are rebuilt into.
            Dim tel As vItem = Card(f).Getitem(Types.TEL)
            Dim index As Integer = Card(f).vitems.IndexOf(tel)
            ' The menu entries are taken by position. By the assertions, entry 4 moves the item
            ' one place later and entry 3 moves it back one place earlier.
            Box(f, "123").ContextMenuStrip.Items(4).PerformClick()
            Assert.Equal(index + 1, Card(f).vitems.IndexOf(tel))
            Box(f, "123").ContextMenuStrip.Items(3).PerformClick()
            Assert.Equal(index, Card(f).vitems.IndexOf(tel))
            Dim b As TextBoxPlusWithProps = Box(f, "123")
            ' A right-click shows Mono's menu of the box, where it has one, before the box's menu strip.
            Assert.Null(GetType(Control).GetField("context_menu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(b))
            ' Clear empties the item's value, and Undo brings back the value it had before
            ' ("123").
            b.ClearvItemMenu.PerformClick()
            Assert.Equal("", tel.GetValue())
            b.UndovItemMenu.PerformClick()
            Assert.Equal("123", tel.GetValue())
            ' Erase removes the item itself from the card, not just its text. Its box goes with
            ' it, and the card counts as changed.
            Box(f, "123").ErasevItemMenu.PerformClick()
            Assert.DoesNotContain(tel, Card(f).vitems.Cast(Of vItem))
            Assert.DoesNotContain(Boxes(f), Function(x) x.Text = "123")
            Assert.True(Changed(f))
        End Using
    End Sub

    <Fact>
    Public Sub CustomAndUnknownFieldsAreSavedUnderTheirOwnName()
        ' A card with an IMPP line, which the field list reads as an unknown item but still shows
        ' in a box.
        Using w As New WorkFolder(False), f As frmDataView = CreatefrmCardView(New vCardStream(w.Write("im.vcf", "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:Doe;John;;;" & vbCrLf & "IMPP:xmpp:old@example.org" & vbCrLf & "END:VCARD" & vbCrLf)), 0)
            TypeInto(Box(f, "xmpp:old@example.org"), "xmpp:new@example.org")
            ' The custom menu asks for a label through an input box. The answer becomes the LABEL
            ' parameter of the new line.
            WorkFolder.Answer("OK", "MYFIELD")
            f.mnuCUSTOM.PerformClick()
            TypeInto(Boxes(f).Last(), "custom value")
            Assert.True(f.save())
            ' In the written file the unknown item keeps its own name with its new value, and the
            ' custom item follows it as CUSTOM with its label.
            Assert.Contains("IMPP:xmpp:new@example.org" & vbCrLf & "CUSTOM;LABEL=MYFIELD:custom value" & vbCrLf, w.Read("im.vcf"))
            ' Read back from disk, both the unknown and the custom item come out with the type
            ' UNKNOW, in file order.
            Assert.Equal({"xmpp:new@example.org", "custom value"}, New vCardStream(Path.Combine(w.Folder, "im.vcf")).vCardCollection(0).vitems.Cast(Of vItem).Where(Function(i) i.type = Types.UNKNOW).Select(Function(i) i.GetValue))
        End Using
    End Sub

    <Fact>
    Public Sub PhotoFromAFileKeepsExactlyItsBytes()
        ' A 5 by 3 bitmap is saved as a BMP file and picked through the file dialog that the photo
        ' menu opens.
        Using w As New WorkFolder(False), f As frmDataView = Open(w), picture As New Bitmap(5, 3)
            Dim file As String = Path.Combine(w.Folder, "pic.bmp")
            picture.Save(file, Imaging.ImageFormat.Bmp)
            WorkFolder.Answer("Open", file)
            f.mnuPHOTO.PerformClick()
            Dim bytes As Byte() = Card(f).Getitem(Types.PHOTO).GetByteValue()
            ' A bitmap file states its own length at offset 2.
            Assert.Equal(BitConverter.ToInt32(bytes, 2), bytes.Length)
        End Using
    End Sub

    <Fact>
    Public Sub SaveSelectionAsWritesTheCardAndReportsATargetInUse()
        Using w As New WorkFolder(False), f As frmDataView = Open(w, 1)
            ' The empty file already exists. With the overwrite prompt off, the save dialog takes
            ' it without a second question.
            Dim target As String = w.Write("jane.vcf", "")
            f.savFileDialog.OverwritePrompt = False
            ' FileShare.None keeps every other handle out of the file, so the first split cannot
            ' write to it.
            Using lock As New FileStream(target, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                WorkFolder.Answer("Save", target)
                ' Two answers are armed: one for the save dialog and one for the report that
                ' follows it. The wait ends once the report's timer has stopped, that is, once the
                ' report has been clicked away.
                Dim report As Timer = WorkFolder.Answer("OK")
                f.mnuSplit.PerformClick()
                WorkFolder.WaitFor(Function() Not report.Enabled)
                Assert.Equal(GetStrValue("error"), WorkFolder.AnsweredTitle)
            End Using
            ' With the lock released, the same split writes the shown card alone, leaving one card
            ' in the target file.
            WorkFolder.Answer("Save", target)
            f.mnuSplit.PerformClick()
            Assert.Equal(1, New vCardStream(target).vCardCollection.Count)
            Assert.Contains("FN:Jane Roe", w.Read("jane.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteSingleCardRemovesTheLastCardAndStepsBack()
        ' Opening on the last card (index 2) and confirming with Yes leaves two cards. The editor
        ' steps back to the new last one, which the label shows as "2 of 2".
        Using w As New WorkFolder(False), f As frmDataView = Open(w, 2)
            WorkFolder.Answer("Yes")
            f.mnuDeleteSingle.PerformClick()
            Assert.Equal(1, f.vCardIndex)
            Assert.Equal("2 of 2", f.lblPos.Text)
            Assert.DoesNotContain("Max Poe", w.Read("three.vcf"))
        End Using
    End Sub

    <Fact>
    Public Sub ConvertVersion2CardsMovesEachIntoAFileOfItsOwn()
        ' The replacement turns only the third card into version 2.1, with a two-part N.
        Using w As New WorkFolder(False), f As frmDataView = CreatefrmCardView(New vCardStream(w.Write("two.vcf", Three.Replace("VERSION:3.0" & vbCrLf & "N:Poe;Max;;;", "VERSION:2.1" & vbCrLf & "N:Poe;Max"))), 0)
            f.ToolStripButtonConvert.PerformClick()
            ' Converting moves that card into 1kkk.vcf with its N line unchanged, and two.vcf
            ' keeps the two version 3.0 cards.
            Assert.Contains("N:Poe;Max" & vbCrLf, w.Read("1kkk.vcf"))
            Assert.Equal(2, New vCardStream(Path.Combine(w.Folder, "two.vcf")).vCardCollection.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CleanupMenuErasesEmptyEntries()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' Only the empty NOTE is an empty item. The N item keeps its empty parts, so the box
            ' count drops from eight to seven.
            f.mnuEraseEmptyEntries.PerformClick()
            Assert.Null(Card(f).Getitem(Types.NOTE))
            Assert.Equal(7, Boxes(f).Count)
            Assert.True(Changed(f))
        End Using
    End Sub

    ''' <summary>Prints through the document's own events on a bitmap (Mono's print controllers need an installed printer).</summary>
    Private Shared Function PrintPages(ByVal doc As PrintDocument) As Integer
        ' OnBeginPrint and OnPrintPage are protected, so they are invoked by reflection. They
        ' raise the BeginPrint and PrintPage events to whatever handlers the form attached.
        Dim raise = Sub(name As String, e As EventArgs) GetType(PrintDocument).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(doc, {e})
        raise("OnBeginPrint", New PrintEventArgs())
        Dim pages As Integer, page As PrintPageEventArgs
        ' The 850 by 1100 bitmap stands for the page. The 150-high margin box leaves little room
        ' per page, so the card's lines have to run over several pages.
        Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
            Do
                ' New arguments are made for every page because HasMorePages is read from the
                ' arguments of the page just printed.
                page = New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 150), New Rectangle(0, 0, 850, 1100), New PageSettings())
                raise("OnPrintPage", page)
                pages += 1
            Loop While page.HasMorePages AndAlso pages < 50
        End Using
        Return pages
    End Function

    <Fact>
    Public Sub PrintPreviewRendersThePagesEachTime()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' myDoc is a non-public property of the form, read by reflection.
            Dim doc As PrintDocument = GetType(frmDataView).GetProperty("myDoc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
            Dim pages As Integer = PrintPages(doc)
            ' More than one page, and fewer than the cap. A second run must give the same count,
            ' so nothing left over from the first run changes the page layout.
            Assert.InRange(pages, 2, 49)
            Assert.Equal(pages, PrintPages(doc))
        End Using
    End Sub

    <Fact>
    Public Sub SearchGoesToTheCardHoldingTheText()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' The lower-case search text still finds the card whose name is capitalised: the third
            ' card, at index 2.
            f.ToolStripTextSearch.Text = "max"
            f.ToolStripButtonSearch.PerformClick()
            Assert.Equal(2, f.vCardIndex)
            Assert.Contains(Boxes(f), Function(b) b.Text = "Max Poe")
        End Using
    End Sub

    <Fact>
    Public Sub AReadOnlyFileMayNotBeWritten()
        Using w As New WorkFolder(False), f As frmDataView = Open(w)
            ' File_Modify is private and returns whether the file may be written. It is true for a
            ' normal file and false once the read-only attribute is set.
            Assert.True(WorkFolder.CallPrivate(f, "File_Modify"))
            File.SetAttributes(f.vCardStream.FileInfo.FullName, FileAttributes.ReadOnly)
            Assert.False(WorkFolder.CallPrivate(f, "File_Modify"))
            ' The attribute is reset so that deleting the work folder on dispose is not stopped by
            ' a read-only file.
            File.SetAttributes(f.vCardStream.FileInfo.FullName, FileAttributes.Normal)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingLeavesTheListOfOpenEditors()
        Using w As New WorkFolder(False)
            ' The editor is not put in a Using block because exiting it should dispose it. Adding
            ' it to ChildForms stands in for the main window's own list of open editors.
            Dim f As frmDataView = Open(w)
            frmMain.ChildForms.Add(f)
            f.Show()
            ' Exit must both take the editor out of that list and dispose it.
            f.ToolStripButtonExit.PerformClick()
            Assert.DoesNotContain(f, frmMain.ChildForms.Cast(Of Object))
            Assert.True(f.IsDisposed)
        End Using
    End Sub

End Class
