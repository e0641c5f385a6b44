' Builds and drives the card editing panel. CreateFields reads the card at vCardIndex from
' vCardStream and sets the navigation buttons, menus and position label. It then clears pnlClient
' and lays out a caption plus text boxes, a picture box or a link for each item, moving a running
' vertical position down the panel. Each text box keeps its item in Tag and sends user edits,
' erase requests and move requests to ChangedByUser, ErasevItem and MoveItem; the last two change
' the item list and rebuild the whole panel. Link clicks open embedded sounds or agent cards
' through temporary files. Navigation asks whether to save when HasChanged is set, then changes
' vCardIndex and rebuilds.
Imports System.IO
Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    Dim NotImportMode As Boolean 'indicates the mode of this form
    ''' <summary>
    ''' Set by NewVitemKeyDown and read by NewVitemKeyPress; KeyDown fires before KeyPress, so it
    ''' holds the Shift state of the current key.
    ''' </summary>
    Dim ShiftIsPressed As Boolean

    ''' <summary>
    ''' Adds one text box to pnlClient at the current position, for the item component at
    ''' valueIndex. A fieldWidth of 0 means full width (panel width minus ClientLeft minus 100). The
    ''' position is advanced only for multi-line boxes, by ClientStep, to cover the extra height.
    ''' Callers add their own row step afterwards, so several calls with the same position put boxes
    ''' side by side on one row.
    ''' </summary>
    Private Sub CreateFieldTextBox(item As Object, fieldValue As String, multiLine As Boolean, isReadOnly As Boolean, ByRef position As Integer, statusText As String, Optional offset As Integer = 0, Optional fieldWidth As Integer = 0, Optional valueIndex As Integer = 0)
        Dim box As New TextBoxPlusWithProps(item)
        If isReadOnly = True Then box.ReadOnly = True
        box.Top = position
        box.Left = ClientLeft + offset
        box.Width = IIf(fieldWidth = 0, pnlClient.Width - ClientLeft - 100, fieldWidth)
        box.Text = fieldValue
        box.TextOnStatusBar = statusText
        box.StatusBar = StatusBar
        ' Items that report themselves as not erasable keep their erase, undo and clear menu
        ' entries disabled.
        If TypeOf item Is vCardDAL.vItem AndAlso Not DirectCast(item, vCardDAL.vItem).isErasaable Then
            box.ErasevItemMenu.Enabled = False 'do not allow standard vCard items to be deleted
            box.UndovItemMenu.Enabled = False
            box.ClearvItemMenu.Enabled = False
        End If

        If multiLine Then
            box.Multiline = True
            With box
                .Height = .Height + ClientStep
            End With
            box.ScrollBars = ScrollBars.Both
            position += ClientStep
        End If

        AddHandler box.ChangedByUser, AddressOf ChangedByUser
        AddHandler box.ErasevItem, AddressOf ErasevItem
        AddHandler box.MoveItem, AddressOf MoveItem

        pnlClient.Controls.Add(box)
        ' Tag holds the owning item and vItemValueIndex holds the component number within it, so
        ' handlers can map an edit back to the right part of the item.
        box.Tag = item
        box.vItemValueIndex = valueIndex
        ' Enter-to-next-field and key tracking are attached only when NotImportMode is set.
        If NotImportMode = True Then
            AddHandler box.KeyPress, AddressOf NewVitemKeyPress
            AddHandler box.KeyDown, AddressOf NewVitemKeyDown
        End If
    End Sub
    ''' <summary>
    ''' Always returns True. It rebuilds every control in pnlClient from scratch, so any control
    ''' reference taken before the call no longer belongs to the panel afterwards.
    ''' </summary>
    Public Function CreateFields() As Boolean
        Dim vCard As vCardDAL.vCard
        vCard = vCardStream.vCardCollection(vCardIndex)

        ToolStripButtonLast.Enabled = False
        ToolStripButtonFirst.Enabled = False

        ' Next and Last are enabled only when cards follow the current one, and Prev and First
        ' only when cards precede it. For example, index 0 of 3 cards enables Next and Last and
        ' disables Prev and First.
        If vCardIndex < vCardStream.vCardCollection.Count - 1 Then
            ToolStripButtonNext.Enabled = True
            ToolStripButtonLast.Enabled = True
        Else
            ToolStripButtonNext.Enabled = False
        End If
        If vCardIndex > 0 Then
            ToolStripButtonPrev.Enabled = True
            ToolStripButtonFirst.Enabled = True
        Else
            ToolStripButtonPrev.Enabled = False
        End If
        'set menu items 
        mnuGoToLast.Enabled = ToolStripButtonLast.Enabled
        mnuGoToFirst.Enabled = ToolStripButtonFirst.Enabled
        mnuGoToPrev.Enabled = ToolStripButtonPrev.Enabled
        mnuGoToNext.Enabled = ToolStripButtonNext.Enabled

        ' A file holding a single card hides the position label, the single-card delete entry and
        ' the go-to menu.
        If vCardIndex = 0 AndAlso vCardStream.vCardCollection.Count = 1 Then
            lblPos.Visible = False
            mnuDeleteSingle.Visible = False
            mnuGoTo.Visible = False
        Else
            lblPos.Text = (vCardIndex + 1) & StringOf & vCardStream.vCardCollection.Count
            lblPos.Visible = True

            Dim textSize As SizeF
            Using g As Graphics = Me.CreateGraphics
                ' The label is sized from "Count" twice rather than from the current index, so for
                ' 12 cards it is measured on the text "12 … 12". This keeps the width fixed while
                ' navigating. The layout width is capped at 495.
                textSize = g.MeasureString(vCardStream.vCardCollection.Count & StringOf & vCardStream.vCardCollection.Count, lblPos.Font, 495)
                lblPos.Width = textSize.Width
            End Using
            mnuDeleteSingle.Visible = True
            mnuGoTo.Visible = True
        End If

        pnlClient.Controls.Clear()
        Dim position As Integer = ClientTop
        Dim groupIndex As Integer = 0
        Dim languageText As String = String.Empty

        For Each vItem As vCardDAL.vItem In vCard.vitems
            If vItem.group Then
                ' For grouped items, groupIndex is the character code of the last character of the
                ' group prefix; a prefix ending in "1" gives Asc("1") = 49. Ungrouped items pass
                ' 0.
                groupIndex = Asc(vItem.groupP(vItem.groupP.Length - 1))
            Else
                groupIndex = 0
            End If
            If vItem.Language IsNot Nothing Then
                languageText = StringLanguage & vItem.Language.Name & ")"
            Else
                languageText = String.Empty
            End If
            Select Case vItem.type
                ' BEGIN produces no control. REV and VERSION update other form controls rather
                ' than adding rows to the panel.
                Case vCardDAL.Types.BEGIN
                Case vCardDAL.Types.REV
                    REV_Update(vItem.Value)
                Case vCardDAL.Types.VERSION
                    Version.Text = vItem.Value
                Case vCardDAL.Types.ORG
                    AddCaption(vItem.displaylabel, position, groupIndex)
                    ' Splits the usable width into three equal columns. If the panel width minus
                    ' ClientLeft minus 100 is 300, columnWidth is 100 and the three boxes sit at
                    ' offsets 0, 100 and 200. Any card error makes every box read-only.
                    Dim columnWidth As Long = Math.Round((pnlClient.Width - ClientLeft - 100) / 3)
                    CreateFieldTextBox(vItem, vItem.GetValue(0), False, vCard.vCardError > 0, position, StringCompanyName, 0, columnWidth, 0)
                    CreateFieldTextBox(vItem, vItem.GetValue(1), False, vCard.vCardError > 0, position, StringDepartment, columnWidth, columnWidth, 1)
                    CreateFieldTextBox(vItem, vItem.GetValue(2), False, vCard.vCardError > 0, position, StringOrganizationalUnit, 2 * columnWidth, columnWidth, 2)
                    position += ClientStep
                Case vCardDAL.Types.N
                    AddCaption(vItem.displaylabel, position, groupIndex)
                    ' The five name parts share one row at offsets 0, 90, 180, 270 and 320. For
                    ' quoted-printable items each box is multi-line and advances position by
                    ' ClientStep. Subtracting ClientStep after each of the first four calls keeps
                    ' them on the same row, and only the last box's advance remains.
                    CreateFieldTextBox(vItem, vItem.GetValue(0), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringSurname & languageText, 0, 90, 0)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then position -= ClientStep
                    CreateFieldTextBox(vItem, vItem.GetValue(1), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringName & languageText, 90, 90, 1)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then position -= ClientStep
                    CreateFieldTextBox(vItem, vItem.GetValue(2), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringAdditionalnames & languageText, 180, 90, 2)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then position -= ClientStep
                    CreateFieldTextBox(vItem, vItem.GetValue(3), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringPrefixes & languageText, 270, 50, 3)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then position -= ClientStep
                    CreateFieldTextBox(vItem, vItem.GetValue(4), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringSuffixes & languageText, 320, 50, 4)
                    position += ClientStep
                Case vCardDAL.Types.ADR
                    AddCaption(vItem.displaylabel, position, groupIndex)
                    CreateFieldTextBox(vItem, vItem.GetValue(0), False, vCard.vCardError > 0, position, StringPostbox)
                    ' The address rows are spaced by ClientStep minus ClientStepSmall, tighter
                    ' than other items. Only the extension and street boxes become multi-line for
                    ' quoted-printable values.
                    position += ClientStep - ClientStepSmall
                    CreateFieldTextBox(vItem, vItem.GetValue(1), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringExtension, 0, 0, 1)
                    position += ClientStep - ClientStepSmall
                    CreateFieldTextBox(vItem, vItem.GetValue(2), (vItem.encoding = vCardDAL.Encoding.QuotedPrintable), vCard.vCardError > 0, position, StringStreet, 0, 0, 2)
                    position += ClientStep - ClientStepSmall
                    CreateFieldTextBox(vItem, vItem.GetValue(3), False, vCard.vCardError > 0, position, StringCity, 0, 0, 3)
                    position += ClientStep - ClientStepSmall
                    ' Region, zip code and country share the last row at offsets 0, 100 and 150,
                    ' with widths 100, 50 and 160.
                    CreateFieldTextBox(vItem, vItem.GetValue(4), False, vCard.vCardError > 0, position, StringRegion, 0, 100, 4)
                    CreateFieldTextBox(vItem, vItem.GetValue(5), False, vCard.vCardError > 0, position, StringZipcode, 100, 50, 5)
                    CreateFieldTextBox(vItem, vItem.GetValue(6), False, vCard.vCardError > 0, position, StringCountry, 150, 160, 6)
                    position += ClientStep
                Case vCardDAL.Types.FN
                    AddCaption(vItem.displaylabel, position, groupIndex)
                    CreateFieldTextBox(vItem, vItem.Value, vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, position, StringFullName & languageText)
                    position += ClientStep
                Case vCardDAL.Types.AGENT
                    AddFieldLink(StringAgent, position, vItem)
                    position += ClientStep
                Case vCardDAL.Types.PHOTO, vCardDAL.Types.LOGO
                    ' Photos and logos stored as a URL or URI are shown as an editable address
                    ' only, with no picture loaded.
                    If vItem.valuelocation = vCardDAL.ValueLocations.URL Or vItem.valuelocation = vCardDAL.ValueLocations.URI Then
                        'create a textbox with only a hyperlink
                        'it is strange to show a photo that is located somewhere on a website
                        'so no preview, to prevent network transportations
                        AddCaption(vItem.displaylabel, position, groupIndex)
                        CreateFieldTextBox(vItem, vItem.GetStringValue, vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, position, StringURL & languageText)
                        position += ClientStep
                    Else
                        Dim imageData() As Byte
                        Try
                            imageData = vItem.GetByteValue
                        Catch ex As Exception
                            MessageBox(StringParsingException, StringError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' If the bytes cannot be read, the item is skipped entirely: it gets
                            ' no caption and no control, and position does not move.
                            Continue For
                        End Try

                        Dim Pic As New PictureBoxPlus(vItem)
                        AddCaption(vItem.displaylabel, position, groupIndex)
                        Pic.Top = position
                        Pic.Left = ClientLeft
                        ' The stream is left open; Image.FromStream needs the stream to stay open
                        ' for the lifetime of the image.
                        Dim ms As New MemoryStream(imageData)
                        Try
                            Pic.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            ' If decoding fails, the caption and an empty picture box are still
                            ' added, and position still advances by the box height.
                            MessageBox(StringParsingException, StringError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        position += Pic.Height
                        pnlClient.Controls.Add(Pic)
                        AddHandler Pic.ErasevItem, AddressOf ErasevItem
                        AddHandler Pic.MoveItem, AddressOf MoveItem
                    End If
                Case vCardDAL.Types.SOUND
                    If vItem.valuelocation = vCardDAL.ValueLocations.URL Or vItem.valuelocation = vCardDAL.ValueLocations.URI Then
                        AddCaption(vItem.displaylabel, position, groupIndex)
                        CreateFieldTextBox(vItem, vItem.GetStringValue, vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, position, StringSoundURL & languageText)
                        position += ClientStep
                    Else
                        ' Embedded sound data is shown as a link; clicking it goes to
                        ' Link_LinkClicked.
                        AddFieldLink(StringSound, position, vItem)
                        position += ClientStep
                    End If


                Case Else
                    AddCaption(vItem.displaylabel, position, groupIndex)
                    Dim txb As New TextBoxPlusWithProps(vItem)

                    If vCard.vCardError > 0 Then txb.ReadOnly = True

                    txb.Top = position
                    txb.Left = ClientLeft
                    txb.Width = pnlClient.Width - ClientLeft - 100

                    ' Quoted-printable values, notes and labels get a taller multi-line box, and
                    ' position moves by ClientStep twice for them.
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Or vItem.type = vCardDAL.Types.NOTE Or vItem.type = vCardDAL.Types.LABEL Then
                        txb.Multiline = True
                        With txb
                            .Height = .Height + ClientStep
                        End With
                        txb.ScrollBars = ScrollBars.Both
                        position += ClientStep
                    End If
                    txb.Text = vItem.GetStringValue

                    ' Only these five types get status bar text; every other type is added without
                    ' any.
                    If vItem.type = vCardDAL.Types.BDAY Then txb.TextOnStatusBar = StringBirthday
                    If vItem.type = vCardDAL.Types.KIND Then txb.TextOnStatusBar = StringKind
                    If vItem.type = vCardDAL.Types.ANNIVERSARY Then txb.TextOnStatusBar = StringAnniversary
                    If vItem.type = vCardDAL.Types.GENDER Then txb.TextOnStatusBar = StringGender
                    If vItem.type = vCardDAL.Types.TITLE Then txb.TextOnStatusBar = StringTitle & languageText

                    txb.StatusBar = StatusBar

                    AddHandler txb.ChangedByUser, AddressOf ChangedByUser
                    AddHandler txb.ErasevItem, AddressOf ErasevItem
                    AddHandler txb.MoveItem, AddressOf MoveItem
                    pnlClient.Controls.Add(txb)
                    txb.Tag = vItem

                    If NotImportMode = True Then
                        AddHandler txb.KeyPress, AddressOf NewVitemKeyPress
                        AddHandler txb.KeyDown, AddressOf NewVitemKeyDown
                    End If
                    position += ClientStep
            End Select
        Next

        ' Only disabling happens here. An error-free card leaves the save controls as they were.
        If vCard.vCardError > 0 Then
            'if there is a vCardError, no saving is possible
            mnuSave.Enabled = False
            ToolStripButtonSave.Enabled = False
        End If
        ' CreateFields always ends with HasChanged False, so callers that edit the card must set
        ' it after calling CreateFields, not before.
        HasChanged = False
        pnlClient.Select()

        Return True
    End Function

    ''' <summary>
    ''' Sender must be a LinkLabel whose Tag holds the item. Only SOUND and AGENT items are acted
    ''' on.
    ''' </summary>
    Private Sub Link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        If TypeOf sender Is LinkLabel Then
            Dim vItem As vCardDAL.vItem = DirectCast(DirectCast(sender, Control).Tag, vCardDAL.vItem)
            Select Case vItem.type
                Case vCardDAL.Types.SOUND
                    'open sound
                    Dim soundData() As Byte
                    soundData = vItem.GetByteValue

                    ' GetTempFileName creates an empty file. If the item has no bytes, that file
                    ' stays empty but is still copied and opened.
                    Dim strFileName As String = Path.GetTempFileName 'create a temporary filename
                    If soundData IsNot Nothing Then File.WriteAllBytes(strFileName, soundData)

                    ' The first SoundTypes property picks the extension; any type other than AIFF,
                    ' PCM or MP3 gets ".rm". The data is copied to a file with that extension and
                    ' opened. An item with no SoundTypes property opens nothing.
                    For Each prop In vItem.props
                        If TypeOf prop Is vCardDAL.SoundTypes Then
                            Select Case CType(prop, vCardDAL.SoundTypes)
                                Case vCardDAL.SoundTypes.AIFF
                                    Dim DestFile As String = Path.ChangeExtension(strFileName, ".aiff")
                                    File.Copy(strFileName, DestFile)
                                    ProcessStart(DestFile)
                                Case vCardDAL.SoundTypes.PCM
                                    Dim DestFile As String = Path.ChangeExtension(strFileName, ".pcm")
                                    File.Copy(strFileName, DestFile)
                                    ProcessStart(DestFile)
                                Case vCardDAL.SoundTypes.MP3
                                    Dim DestFile As String = Path.ChangeExtension(strFileName, ".mp3")
                                    File.Copy(strFileName, DestFile)
                                    ProcessStart(DestFile)
                                Case Else
                                    Dim DestFile As String = Path.ChangeExtension(strFileName, ".rm")
                                    File.Copy(strFileName, DestFile)
                                    ProcessStart(DestFile)
                            End Select
                            Exit For
                        End If
                    Next

                Case vCardDAL.Types.AGENT
                    'open agent-vCard
                    Dim strFileName As String = Path.GetTempFileName 'create a temporary filename
                    ' The agent value is written as card text using the stream encoding, parsed
                    ' back from the temporary file, and shown at index 0 in a new form.
                    Dim sw As StreamWriter = New StreamWriter(strFileName, False, vCardDAL.vCardStream.Encoding)
                    sw.Write(vItem.GetStringValue)
                    sw.Close()

                    Dim vCardStream As New vCardDAL.vCardStream(strFileName)
                    Dim frmDataView As frmDataView = CreatefrmCardView(vCardStream, 0)
                    If Not frmDataView Is Nothing Then
                        vCardStream.StreamError = 1 'other vCardstream
                        frmDataView.Show()
                    End If
            End Select

        End If

    End Sub

    Private Sub NewVitemKeyDown(sender As Object, e As KeyEventArgs)
        If e.Shift Then ShiftIsPressed = True Else ShiftIsPressed = False
    End Sub
    Private Sub NewVitemKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Enter without Shift is swallowed and moves focus to the next tab stop in the panel,
        ' wrapping around. Shift+Enter is a control character, so it passes through and can insert
        ' a line break in multi-line boxes. Any printable key calls SetNavigationButtons(True) in
        ' NotImportMode.
        If e.KeyChar = vbCr And Not ShiftIsPressed Then
            e.Handled = True
            pnlClient.SelectNextControl(sender, True, True, True, True)
        ElseIf Char.IsControl(e.KeyChar) = False Then
            If NotImportMode Then SetNavigationButtons(True)
        End If
    End Sub
    ''' <summary>
    ''' The item is moved in the card's item list and the whole panel is rebuilt. That discards the
    ''' control that raised the request, then updates the revision and marks the card changed.
    ''' </summary>
    Private Sub MoveItem(ByVal vItem As vCardDAL.vItem, direction As vCardDAL.MoveDirection)
        vCardStream.vCardCollection(vCardIndex).vitems.Move(vItem, direction)
        CreateFields()
        UpdateREV()
        HasChanged = True
    End Sub
    ''' <summary>
    ''' Same sequence as MoveItem, removing the item from the current card instead.
    ''' </summary>
    Private Sub ErasevItem(sender As Object, ByVal vItem As vCardDAL.vItem)
        vCardStream.vCardCollection(vCardIndex).vitems.Remove(vItem)
        CreateFields()
        UpdateREV()
        HasChanged = True
    End Sub
    ''' <summary>
    ''' Passing True disables Prev and Next, and passing False enables them; no other buttons are
    ''' touched.
    ''' </summary>
    Private Sub SetNavigationButtons(ByVal enable As Boolean)
        ToolStripButtonPrev.Enabled = Not enable
        ToolStripButtonNext.Enabled = Not enable
    End Sub
#Region "Toolstrip and Menu Handles"
    ''' <summary>
    ''' The Boolean result of save is ignored here; ShowFirst and ShowPrev use it to cancel
    ''' navigation.
    ''' </summary>
    Private Sub ToolStripButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSave.Click
        save()
    End Sub
    Private Sub ToolStripButtonRefresh_Click(sender As Object, e As EventArgs) Handles ToolStripButtonRefresh.Click
        View_Refresh(True, True)
    End Sub

    Private Sub mnuGoToFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToFirst.Click
        ShowFirst()
    End Sub
    Private Sub ToolStripButtonFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonFirst.Click
        ShowFirst()
    End Sub
    ''' <summary>
    ''' Focus moves to the tool strip before the prompt. With unsaved changes, Yes saves and aborts
    ''' navigation if the save fails, while No calls View_Refresh(False, False) before moving.
    ''' </summary>
    Private Sub ShowFirst()
        FormToolStrip.Select()

        If HasChanged Then
            If MessageBox(StringSaveBefore, StringSave, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not save() Then Exit Sub
            Else
                View_Refresh(False, False)
            End If

        End If

        vCardIndex = 0
        CreateFields()
    End Sub
    Private Sub mnuGoToPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToPrev.Click
        ShowPrev()
    End Sub
    Private Sub ToolStripButtonPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPrev.Click
        ShowPrev()
    End Sub
    ''' <summary>
    ''' Uses the same save prompt as ShowFirst, then steps back one card. CreateFields enables the
    ''' Prev controls only when vCardIndex is above 0.
    ''' </summary>
    Private Sub ShowPrev()
        FormToolStrip.Select()

        If HasChanged Then
            If MessageBox(StringSaveBefore, StringSave, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not save() Then Exit Sub
            Else
                View_Refresh(False, False)
            End If

        End If

        vCardIndex -= 1
        CreateFields()
    End Sub
    Private Sub mnuGoToNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToNext.Click
        ShowNext()
    End Sub
    Private Sub ToolStripButtonNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNext.Click
        ShowNext()
    End Sub

#End Region
End Class
