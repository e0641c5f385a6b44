' Prints the open vCard file page by page, runs cleanup commands on the current card, searches
' item text across cards and focuses the matching field, and converts version 2 cards into
' separate files. Printing keeps its position in the form fields vCardPrintIndex, vItemIndex and
' pageCounter. Each PrintPage call resumes from those indexes and stores them again when it stops
' for a new page. The cleanup handlers and the search read the current card through vCardIndex and
' rebuild the editor through CreateFields. The conversion reloads vCardStream after each card it
' moves out.
Imports vCardOrganizer.vCardDAL
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Text

Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index of the next item to print inside the current card; it survives between PrintPage calls
    ''' so that a page break resumes at the same item.
    ''' </summary>
    Private vItemIndex As Integer
    ''' <summary>
    ''' Index of the card being printed; it advances only after all of that card's items are
    ''' handled.
    ''' </summary>
    Private vCardPrintIndex As Integer
    ''' <summary>
    ''' Page number drawn in the footer; it is raised before drawing, so a counter starting at 0
    ''' prints 1 on the first page.
    ''' </summary>
    Private pageCounter As Integer
    ''' <summary>
    ''' Colour given to the search box's background while it has focus.
    ''' </summary>
    Private origColor As Color
    ''' <summary>
    ''' Holds the search box's background colour from before it got focus, so that Leave can restore
    ''' it.
    ''' </summary>
    Private originalForeColor As Color
#Region "Printing"

    ''' <summary>
    ''' Draws one page: the file name centred as a header, and a footer row at the bottom margin
    ''' with the page number centred and today's date right-aligned. It then walks cards and items
    ''' from the saved indexes. When the next piece does not fit, it sets HasMorePages and returns
    ''' without advancing vItemIndex, so the same item is tried again at the top of the next page.
    ''' When every card is done, HasMorePages stays False and the job ends.
    ''' </summary>
    Private Sub myDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles myDoc.PrintPage
        Dim topMargin As Integer = e.MarginBounds.Top
        Dim leftMargin As Integer = e.MarginBounds.Left
        Dim lineHeight As Integer = CInt(Font.GetHeight(e.Graphics))
        If Not Options.UseWide Then SetLandscape(e)

        Dim r1 As New RectangleF(e.MarginBounds.Left, topMargin, _
          e.MarginBounds.Right - e.MarginBounds.Left, Font.GetHeight() + 5)

        Dim format1 As New StringFormat
        format1.Alignment = StringAlignment.Center

        DrawPageString(e.Graphics, Me.vCardStream.FileInfo.Name, Me.Font, _
          New SolidBrush(Color.Black), r1, format1)

        ' Moves below the header by the header rectangle's height, which is the font height plus
        ' 5.
        topMargin += CInt(Font.GetHeight()) + 5
        ' Draw the footer lines 
        Dim FooterRect As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Bottom, _
          e.MarginBounds.Right - e.MarginBounds.Left, lineHeight)
        Dim format As New StringFormat
        format.Alignment = StringAlignment.Center
        pageCounter += 1
        DrawPageString(e.Graphics, pageCounter, Me.Font, _
          New SolidBrush(Color.Black), FooterRect, format)
        format.Alignment = StringAlignment.Far
        DrawPageString(e.Graphics, Date.Today, Me.Font, _
          New SolidBrush(Color.Black), FooterRect, format)

        Dim bottomMargin As Integer = e.MarginBounds.Bottom
        ' Print each line of the file. 
        Dim mainResources As New Resources.ResourceManager(GetType(frmMain))
        ' Loads the edit menu's 16x16 icon strip from the main form's resources; indexes 1, 3, 4,
        ' 6, 7 and 8 below pick the icons for parameter types.
        Dim imgList As New ImageList
        imgList.ImageSize = New Size(16, 16)
        imgList.ImageStream = CType(mainResources.GetObject("Menu_Edit_Normal.ImageStream"), System.Windows.Forms.ImageListStreamer)
        imgList.TransparentColor = System.Drawing.Color.Transparent
        While vCardPrintIndex < vCardStream.vCardCollection.Count()
            Dim vCard As vCard = vCardStream.vCardCollection(vCardPrintIndex)
            While vItemIndex < vCard.vitems.Count

                ' If not even one line fits, the page ends before this item is read, so the item
                ' stays pending.
                If topMargin + lineHeight >= bottomMargin Then
                    e.HasMorePages = True
                    Return
                End If
                Dim vItem As vItem = vCard.vitems(vItemIndex)
                ' Collects one icon per recognised type parameter, plus the text of any other
                ' string parameter when ShowUnknownParameters is on; addText receives the mixed
                ' list.
                Dim props As New ArrayList
                For i As Integer = 0 To vItem.props.Count - 1
                    ' The same meaning maps to the same icon in every enum: PREF to 1, HOME to 4,
                    ' CELL to 6, FAX to 7, WORK to 8, and POSTAL to 3.
                    If TypeOf (vItem.props(i)) Is TelTypes Then
                        If vItem.props(i) = TelTypes.PREF Then props.Add(imgList.Images(1))
                        If vItem.props(i) = TelTypes.HOME Then props.Add(imgList.Images(4))
                        If vItem.props(i) = TelTypes.CELL Then props.Add(imgList.Images(6))
                        If vItem.props(i) = TelTypes.FAX Then props.Add(imgList.Images(7))
                        If vItem.props(i) = TelTypes.WORK Then props.Add(imgList.Images(8))
                    End If
                    If TypeOf (vItem.props(i)) Is AdrTypes Then
                        If vItem.props(i) = AdrTypes.PREF Then props.Add(imgList.Images(1))
                        If vItem.props(i) = AdrTypes.HOME Then props.Add(imgList.Images(4))
                        If vItem.props(i) = AdrTypes.WORK Then props.Add(imgList.Images(8))
                        If vItem.props(i) = AdrTypes.POSTAL Then props.Add(imgList.Images(3))
                    End If
                    If TypeOf (vItem.props(i)) Is TypesVCard4 Then
                        If vItem.props(i) = TypesVCard4.HOME Then props.Add(imgList.Images(4))
                        If vItem.props(i) = TypesVCard4.WORK Then props.Add(imgList.Images(8))
                    End If
                    If TypeOf (vItem.props(i)) Is TelTypesVCard4 Then
                        If vItem.props(i) = TelTypesVCard4.HOME Then props.Add(imgList.Images(4))
                        If vItem.props(i) = TelTypesVCard4.WORK Then props.Add(imgList.Images(8))
                        If vItem.props(i) = TelTypesVCard4.CELL Then props.Add(imgList.Images(6))
                        If vItem.props(i) = TelTypesVCard4.FAX Then props.Add(imgList.Images(7))
                    End If
                    If TypeOf (vItem.props(i)) Is EmailTypes Then
                        If vItem.props(i) = EmailTypes.PREF Then props.Add(imgList.Images(1))
                        If vItem.props(i) = EmailTypes.HOME Then props.Add(imgList.Images(4))
                        If vItem.props(i) = EmailTypes.WORK Then props.Add(imgList.Images(8))
                    End If

                    ' Strips the prefixes in order. For example, "TYPE=X-OTHER" becomes "X-OTHER"
                    ' and then "OTHER", while "X-TYPE=A" loses only "X-".
                    If Options.ShowUnknownParameters AndAlso TypeOf (vItem.props(i)) Is String Then
                        Dim tmp As String = CStr(vItem.props(i))
                        If tmp.StartsWith("TYPE=") Then tmp = tmp.Substring("TYPE=".Length)
                        If tmp.StartsWith("X-") Then tmp = tmp.Substring("X-".Length)
                        props.Add(tmp)
                    End If
                Next

                Select Case vItem.type
                    Case Types.ADR
                        ' An address reserves seven lines. Values 0 to 3 are each followed by a
                        ' space, and values 4, 5 and 6 follow. A ", " goes after 4 and 5 only when
                        ' they are non-empty. For example, values "", "", "Main 1", "", "Town",
                        ' "", "DE" give "  Main 1  Town, DE".
                        Dim height As Integer = 7
                        If topMargin + lineHeight * height < bottomMargin Then
                            Dim val As New System.Text.StringBuilder
                            For y As Integer = 0 To height - 4
                                val.Append(vItem.GetValue(y))
                                val.Append(" ")
                            Next
                            val.Append(vItem.GetValue(4))
                            If vItem.GetValue(4).Length > 0 Then val.Append(", ")
                            val.Append(vItem.GetValue(5))
                            If vItem.GetValue(5).Length > 0 Then val.Append(", ")
                            val.Append(vItem.GetValue(6))
                            addText(e, Me.Font, leftMargin, topMargin, vItem.displaylabel _
                                     , val.ToString, props)
                        Else
                            e.HasMorePages = True
                            Return
                        End If

                    ' These types print nothing, but the item index still advances past them.
                    Case Types.REV, Types.VERSION, Types.UNKNOW, Types.AGENT
                    ' Sound is printed only as a link; sound data stored inline is skipped.
                    Case Types.SOUND
                        If vItem.valuelocation = ValueLocations.URL Or vItem.valuelocation = ValueLocations.URI Then
                            If topMargin + lineHeight < bottomMargin Then
                                addText(e, Me.Font, leftMargin, topMargin, vItem.displaylabel, vItem.GetStringValue, props)
                            Else
                                e.HasMorePages = True
                                Return
                            End If
                        End If
                    ' A photo or logo given as a link prints as text. Inline data is decoded as an
                    ' image, and empty data prints nothing.
                    Case Types.PHOTO, Types.Logo
                        If vItem.valuelocation = ValueLocations.URL Or vItem.valuelocation = ValueLocations.URI Then
                            If topMargin + lineHeight < bottomMargin Then
                                addText(e, Me.Font, leftMargin, topMargin, vItem.displaylabel, vItem.GetStringValue, props)
                            Else
                                e.HasMorePages = True
                                Return
                            End If
                        Else
                            Dim pictureData As Byte() = vItem.GetByteValue
                            If pictureData.Length <> 0 Then
                                Using x As New System.IO.MemoryStream(pictureData)
                                    Try
                                        Using i As Image = Drawing.Image.FromStream(x)
                                            ' An image that fits is drawn. If it could not fit
                                            ' even below a fresh page's header, a placeholder text
                                            ' is printed, so the item cannot force page breaks
                                            ' forever. For example, a top margin of 100, a font
                                            ' height of 15 and a 900-high image against a bottom
                                            ' of 1000 give 100+15+5+900 ≥ 1000, so the placeholder
                                            ' is printed.
                                            If topMargin + i.Height < bottomMargin Then
                                                addImage(e, Me.Font, leftMargin, topMargin, vItem.displaylabel, i)
                                            ElseIf e.MarginBounds.Top + CInt(Font.GetHeight()) + 5 + i.Height >= bottomMargin Then
                                                addText(e, Me.Font, leftMargin, topMargin, vItem.displaylabel, "#Binary Data#", props)
                                            Else
                                                e.HasMorePages = True
                                                Return
                                            End If
                                        End Using
                                    Catch ex As Exception
                                        ' Data that cannot be decoded shows an error, and the item
                                        ' is then passed over like a printed one.
                                        MessageBox(OStrings.picture_load_error, OStrings.picture_load_error_header, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End Using
                            End If
                        End If
                    Case Else
                        ' The needed height is measured from GetStringValue, plus 5 for spacing.
                        Dim height As Integer = getHigh(e, Me.Font, vItem.GetStringValue) + 5
                        If topMargin + height < bottomMargin Then
                            Dim Value As String
                            If vItem.values.Count > 1 Then
                                Dim bld As New System.Text.StringBuilder
                                For counter As Integer = 0 To vItem.values.Count - 1
                                    ' "; " goes before a value only when the previous value was
                                    ' non-empty. For example, "Doe", "", "John" gives "Doe; John".
                                    If counter > 0 AndAlso vItem.GetValue(counter - 1).Length > 0 Then bld.Append("; ")
                                    bld.Append(vItem.GetValue(counter))
                                Next
                                Value = bld.ToString()
                            Else
                                Value = vItem.GetStringValue
                            End If
                            addText(e, Me.Font, leftMargin, topMargin, vItem.displaylabel, Value, props)
                        Else
                            ' Same rule as for images: text too tall for any page prints as a
                            ' placeholder instead of breaking pages again and again.
                            If e.MarginBounds.Top + CInt(Font.GetHeight()) + 5 + height >= bottomMargin Then
                                addText(e, Me.Font, leftMargin, topMargin, vItem.displaylabel, "#Binary Data#", props)
                            Else
                                e.HasMorePages = True
                                Return
                            End If
                        End If
                End Select
                ' Reached once an item is printed, skipped or failed, so only a page break repeats
                ' an item.
                vItemIndex += 1
            End While
            vCardPrintIndex += 1
            ' The next card starts at its first item, after a 15-unit gap.
            vItemIndex = 0
            topMargin += 15
        End While

    End Sub

#End Region

#Region "Cleanup"
    ''' <summary>
    ''' Each cleanup handler works on the card at vCardIndex. It refreshes the editor only when the
    ''' cleanup method returns True.
    ''' </summary>
    Private Sub mnuEraseEmptyEntries_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
     mnuEraseEmptyEntries.Click
        If Me.vCardStream.vCardCollection(Me.vCardIndex).EraseEmptyEntries() Then
            CleanUpChanges()
        End If
    End Sub
    Private Sub mnuDeleteDuplicatesUIDs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        mnuDeleteDuplicatesUIDs.Click
        If Me.vCardStream.vCardCollection(Me.vCardIndex).DeleteDuplicatesUIDs() Then
            CleanUpChanges()
        End If
    End Sub
    Private Sub mnuMergeTelephoneNumbers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
    mnuMergeTelephoneNumbers.Click
        If Me.vCardStream.vCardCollection(Me.vCardIndex).MergeTelephoneNumbers() Then
            CleanUpChanges()
        End If
    End Sub
    Private Sub mnuMergeBirthdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMergeBirthdate.Click
        If Me.vCardStream.vCardCollection(Me.vCardIndex).MergeBirthdate() Then
            CleanUpChanges()
        End If
    End Sub
    Private Sub mnuDeleteExactDuplicates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
      mnuDeleteExactDuplicates.Click
        If Me.vCardStream.vCardCollection(Me.vCardIndex).DeleteExactDuplicates() Then
            CleanUpChanges()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the field controls, updates REV and marks the file as changed, in that order.
    ''' </summary>
    Private Sub CleanUpChanges()
        CreateFields()
        UpdateREV()
        Me.HasChanged = True
    End Sub
    ''' <summary>
    ''' Runs the five cleanups in a fixed order. Each step checks its own result, so a REV update
    ''' and a rebuild happen once for every step that changed the card.
    ''' </summary>
    Private Sub mnuApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuApplyAll.Click
        mnuEraseEmptyEntries_Click(sender, e)
        mnuDeleteDuplicatesUIDs_Click(sender, e)
        mnuMergeTelephoneNumbers_Click(sender, e)
        mnuMergeBirthdate_Click(sender, e)
        mnuDeleteExactDuplicates_Click(sender, e)
    End Sub
#End Region

#Region "Search"
    Private Sub ToolStripTextSearch_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _
     ToolStripTextSearch.KeyPress
        ' Enter runs the search; setting Handled stops the text box from processing the key
        ' further.
        If CStr(e.KeyChar) = vbCr Then
            ToolStripButtonSearch_Click(sender, Nothing)
            e.Handled = True
        End If
    End Sub

    Private Sub ToolStripButtonSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
       ToolStripButtonSearch.Click
        ' Taken before the toolbar gets focus, because this control's Tag marks where the previous
        ' search stopped.
        Dim ctrl As Control = MyBase.ActiveControl


        ' The search text is upper-cased; control texts are upper-cased too before they are
        ' compared with it below.
        Dim findText As String = ToolStripTextSearch.Text.ToUpper
        Me.FormToolStrip.Select()

        ' Unsaved edits must be dealt with first. Yes saves and cancels the search if saving
        ' fails; No calls View_Refresh before searching.
        If HasChanged Then
            If MessageBox(OStrings.ask_save_changes, OStrings.ask_save_changes_header, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not save() Then
                    Return
                End If
            Else
                View_Refresh(True, False)
            End If
        End If

        Dim ncard As vCard
        ncard = Me.vCardStream.vCardCollection(Me.vCardIndex)
        Dim start As Integer = 0
        Dim nitem As vItem
        Dim lastitem As vItem

        ' When the modifier test holds and the previously active control is tagged with a vItem,
        ' the scan starts at the item after it in the current card.
        If Not ctrl Is Nothing AndAlso (CStr(Control.ModifierKeys) + CStr(Keys.Control) = Keys.Control) Then
            lastitem = CType(ctrl.Tag, vItem)
            If Not lastitem Is Nothing Then
                For j As Integer = 0 To ncard.vitems.Count - 1
                    If ncard.vitems(j).Equals(lastitem) Then
                        start = j + 1
                        Exit For
                    End If
                Next j
            End If
        End If

        ' Scans from item start of card i, then every following card from item 0, and stops at the
        ' first item whose FindText returns True; earlier cards are not revisited.
        Dim found As Boolean = False
        ' The same test picks the starting card, either the current one or the first.
        Dim i As Integer = IIf(CStr(Control.ModifierKeys) + CStr(Keys.Control) = Keys.Control, vCardIndex, 0)
        While i < Me.vCardStream.vCardCollection.Count
            ncard = Me.vCardStream.vCardCollection(i)
            While start < ncard.vitems.Count
                If ncard.vitems(start).FindText(findText) Then
                    nitem = ncard.vitems(start)
                    found = True
                    Exit While
                Else
                    start += 1
                End If
            End While
            If found Then Exit While
            i += 1
            start = 0
        End While

        ' Shows the found card and rebuilds its fields. Starting at the first control tagged with
        ' the item, it steps through the tab order to later TextBoxes until one contains the text.
        ' It focuses that box if it still belongs to the item, and otherwise the first tagged
        ' control.
        If found Then
            Me.vCardIndex = i
            CreateFields()
            For Each ctrl1 As Control In Me.pnlClient.Controls
                If Not ctrl1.Tag Is Nothing AndAlso ctrl1.Tag.Equals(nitem) Then
                    Dim nextCtrl As Control = ctrl1
                    While Not nextCtrl Is Nothing
                        If nextCtrl.Text.ToUpper.IndexOf(findText) = -1 AndAlso nextCtrl.Tag.Equals(nitem) Then
                            nextCtrl = GetNextControl(nextCtrl, True)
                            While Not nextCtrl Is Nothing AndAlso Not TypeOf nextCtrl Is System.Windows.Forms.TextBox
                                nextCtrl = GetNextControl(nextCtrl, True)
                            End While
                        Else : Exit While
                        End If
                    End While
                    If Not nextCtrl Is Nothing AndAlso nextCtrl.Tag.Equals(nitem) Then
                        nextCtrl.Focus()
                    Else : ctrl1.Focus()
                    End If
                    Return
                End If
            Next
        Else
            ' Shown when no card from the starting point onward matches.
            MessageBox(OStrings.text_not_found, OStrings.text_not_found_header, MessageBoxButtons.OK, _
             MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ToolStripTextSearch_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles _
       ToolStripTextSearch.Enter
        ' Saves the box's background colour so that Leave can put it back, then applies origColor.
        Me.originalForeColor = ToolStripTextSearch.BackColor
        Me.ToolStripTextSearch.BackColor = Me.origColor
    End Sub

    Private Sub ToolStripTextSearch_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles _
     ToolStripTextSearch.Leave
        Me.ToolStripTextSearch.BackColor = Me.originalForeColor
    End Sub
#End Region

    ''' <summary>
    ''' Each card with vCardVersion 2 is rebuilt inside a new stream created from the template file
    ''' and saved in the open file's folder under a name numbered from 1. The card is then deleted
    ''' from the open stream, and the stream is reloaded from its file. After a conversion i is not
    ''' advanced, so position i is read again from the reloaded stream.
    ''' </summary>
    Private Sub ToolStripButtonConvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
       ToolStripButtonConvert.Click
        Dim i As Integer = 0
        Dim y As Integer = 1
        Dim folder As String = Me.vCardStream.FileInfo.DirectoryName
        While i < Me.vCardStream.vCardCollection.Count
            If Me.vCardStream.vCardCollection(i).vCardVersion = 2 Then
                Dim Common As New vCardStream(Options.newtemplate.FullName)
                ' Keeps only the template card's first item; every other item comes from the
                ' source card.
                While Common.vCardCollection(0).vitems.Count > 1
                    Common.vCardCollection(0).vitems.RemoveAt(1)
                End While
                For Each Item As vItem In Me.vCardStream.vCardCollection(i).vitems
                    If Not Item.type = Types.VERSION Then
                        ' N is written again as its values joined by ";". For example, "Doe",
                        ' "John", "", "", "" gives "N:Doe;John;;;".
                        If Item.type = Types.N Then
                            Dim N As vItem = Me.vCardStream.vCardCollection(i).Getitem(Types.N)
                            Dim m As New StringBuilder
                            For x As Integer = 0 To N.values.Count - 2
                                m.Append(N.GetValue(x) & ";")
                            Next
                            m.Append(N.GetValue(N.values.Count - 1))
                            Common.vCardCollection(0).Add("N:" & m.ToString, vCardDAL.Encoding.Normal)
                        ElseIf Item.type = Types.FN Then
                            ' FN takes its text from GetFN rather than from the item itself.
                            Common.vCardCollection(0).Add("FN:" & Me.vCardStream.vCardCollection(i).GetFN, vCardDAL.Encoding.Normal)
                        Else
                            Common.vCardCollection(0).Add(Item.ToString, vCardDAL.Encoding.Normal)
                        End If
                    End If
                Next
                Common.SaveAs(folder & "\" & CStr(y) & "kkk.vcf")
                y += 1

                SyncLock Me 'Das ist Wichtig wegen des Delete Single
                    Me.vCardStream.DeleteSingle(i)
                End SyncLock

                ' Loading a fresh stream from the same path means the loop's Count and index i
                ' refer to the reloaded collection.
                Me.vCardStream = New vCardDAL.vCardStream(Me.vCardStream.FileInfo.FullName)
            Else
                ' Cards that are not version 2 stay in place, and the scan moves on.
                i += 1
            End If
        End While
    End Sub

End Class
