' Adds new fields to the card selected in the data view from menu clicks, and draws card rows when
' printing. Each menu handler builds a field header such as "ROLE:" or a CUSTOM label and passes
' it with an encoding to ClickAddItem. The picture handler re-encodes the chosen image as base64
' first. Print and preview share one PrintDocument whose BeginPrint handler resets the page
' counters. addText and addImage each draw one two-cell row and push the shared ReferenceY down,
' so successive calls stack rows down the page.
#Region "Imports"

Imports System.IO
Imports System.Text
Imports vCardOrganizer.vCardDAL
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.IO.MemoryMappedFiles
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Security.Cryptography
#End Region

Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

#Region "Events"

    Private Sub mnuROLE_Click(sender As System.Object, e As System.EventArgs) Handles mnuROLE.Click
        ClickAddItem("ROLE:", vCardDAL.Encoding.Normal)
    End Sub

    Private Sub mnuNOTE_Click(sender As System.Object, e As System.EventArgs) Handles mnuNOTE.Click
        ClickAddItem("NOTE:", vCardDAL.Encoding.Normal)
    End Sub

    Private Sub mnuBDAY_Click(sender As System.Object, e As System.EventArgs) Handles mnuBDAY.Click

        ' The card is looked up by vCardIndex in vCardStream.vCardCollection, so the index must
        ' point at an existing card.
        Dim currentvCard As vCardDAL.vCard = vCardStream.vCardCollection.Item(vCardIndex)

        ' Make sure there is not an BDAY field before adding one
        Dim bdayExists As Boolean = False
        ' The loop scans every item without exiting early, and any BDAY item sets the flag, so
        ' this menu never adds a second birthday.
        For Each vi As vCardDAL.vItem In currentvCard.vItems
            If vi.type = vCardDAL.Types.BDAY Then
                bdayExists = True
            End If
        Next

        If Not bdayExists Then
            ClickAddItem("BDAY:", vCardDAL.Encoding.Normal)
        End If

    End Sub

    Private Sub mnuURL_Click(sender As System.Object, e As System.EventArgs) Handles mnuURL.Click
        ClickAddItem("URL:", vCardDAL.Encoding.Normal)
    End Sub

    Private Sub mnuCUSTOM_Click(sender As System.Object, e As System.EventArgs) Handles mnuCUSTOM.Click
        Dim NewValue As String
        ' The prompt defaults to the last custom name used. Cancelling or clearing the box returns
        ' an empty string and nothing is added.
        NewValue = InputBox(mdlMain.GetStrValue("220"), Me.Text, Options.Custom)
        If NewValue = "" Then Exit Sub

        'clean up the name
        NewValue = NewValue.Replace(":", "").Replace(";", "")
        ' Colons and semicolons are stripped before this point because in vCard syntax they end
        ' the header or separate parameters. For example, "My:Tag;X" becomes "MyTagX". The empty
        ' check is repeated after stripping because input such as ":;" leaves nothing.
        If Options.KeepCustomUpperCase Then NewValue = NewValue.ToUpper
        If NewValue = "" Then Exit Sub

        'add
        ClickAddItem("CUSTOM;LABEL=" & NewValue & ":", vCardDAL.Encoding.Normal)
        ' The name is stored as the next default only after the item has been added.
        Options.Custom = NewValue
    End Sub

#End Region

#Region "Code"

#Region "Picture Field"

    ''' <summary>
    ''' One handler serves both PHOTO and LOGO. A LOGO field is produced only when the clicked menu
    ''' item's Text is exactly "LOGO"; any other text gives PHOTO.
    ''' </summary>
    Private Sub mnuPictureField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPHOTO.Click, mnuLOGO.Click

        Dim SelectPictureDialog As New OpenFileDialog()
        SelectPictureDialog.Filter = mdlMain.GetStrValue("221")
        SelectPictureDialog.Title = mdlMain.GetStrValue("222")

        If SelectPictureDialog.ShowDialog() = DialogResult.OK Then
            ' The loaded image is re-saved into memory in a format chosen from the extension, then
            ' disposed once the bytes are captured.
            Dim OrgImg As Image = Image.FromFile(SelectPictureDialog.FileName)
            Dim ms As New MemoryStream
            Dim type As String = ""
            Dim Value As String

            ' The extension is upper-cased, so ".jpg" and ".JPG" both match, and .jpg and .jpeg
            ' both map to JPEG. Any other extension, for example .png, is labelled DIB but saved
            ' in the image's own raw format.
            Select Case Path.GetExtension(SelectPictureDialog.FileName).ToUpper
                Case ".GIF"
                    type = vCardDAL.PhotoTypes.GIF.ToString
                    OrgImg.Save(ms, Imaging.ImageFormat.Gif)
                Case ".BMP"
                    type = vCardDAL.PhotoTypes.BMP.ToString
                    OrgImg.Save(ms, Imaging.ImageFormat.Bmp)
                Case ".JPG"
                    type = vCardDAL.PhotoTypes.JPEG.ToString
                    OrgImg.Save(ms, Imaging.ImageFormat.Jpeg)
                Case ".JPEG"
                    type = vCardDAL.PhotoTypes.JPEG.ToString
                    OrgImg.Save(ms, Imaging.ImageFormat.Jpeg)
                Case ".TIF"
                    type = vCardDAL.PhotoTypes.TIFF.ToString
                    OrgImg.Save(ms, Imaging.ImageFormat.Tiff)
                Case ".WMF"
                    type = vCardDAL.PhotoTypes.WMF.ToString
                    OrgImg.Save(ms, Imaging.ImageFormat.Wmf)
                Case Else
                    type = vCardDAL.PhotoTypes.DIB.ToString
                    OrgImg.Save(ms, OrgImg.RawFormat)
            End Select
            OrgImg.Dispose()

            ' If the encoded text comes back empty, no field is added.
            Value = Base64.Base64Encode(ms.ToArray)
            ms.Close()
            If Value = "" Then Exit Sub

            ' Every Case sets type, so a TYPE parameter is always written. A version-4 card gets
            ' "LOGO;TYPE=GIF:data". Other versions get
            ' "LOGO;TYPE=GIF;Encoding=BASE64;VALUE=BINARY:data". AddNewLineToImages appends a
            ' trailing newline in both cases.
            If vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 Then
                ClickAddItem(IIf(CType(sender, ToolStripMenuItem).Text = "LOGO", "LOGO", "PHOTO") & IIf(type = "", "", ";TYPE=" & type) & _
                            ":" & Value & IIf(Options.AddNewLineToImages, vbNewLine, String.Empty), vCardDAL.Encoding.Base64)
            Else
                ClickAddItem(IIf(CType(sender, ToolStripMenuItem).Text = "LOGO", "LOGO", "PHOTO") & IIf(type = "", "", ";TYPE=" & type) & _
                            ";Encoding=BASE64;VALUE=BINARY:" & Value & IIf(Options.AddNewLineToImages, vbNewLine, String.Empty), vCardDAL.Encoding.Base64)
            End If
        End If

    End Sub

#End Region

#Region "Printer"

    ''' <summary>
    ''' Declared WithEvents so the BeginPrint handler attaches. Print_Dialog and PrintPreview_Dialog
    ''' both reuse this one instance.
    ''' </summary>
    Private WithEvents myDoc As PrintDocument

    ''' <summary>
    ''' Printing and previewing reuse the same document, so the counters of the PrintPage handler
    ''' are reset at the start of every run.
    ''' </summary>
    Private Sub myDoc_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles myDoc.BeginPrint
        pageCounter = 0
        vCardPrintIndex = 0
        vItemIndex = 0
    End Sub

    ''' <summary>
    ''' Draws a fixed text vertically in light gray across the margin area. The font, brush and
    ''' format are created per call and disposed before returning.
    ''' </summary>
    Private Sub DrawPageText(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ssFormat As New StringFormat
        Dim myBrush As New SolidBrush(Color.LightGray)
        Dim r As RectangleF
        Dim font As New Font("Calibri", 14)
        r.X = e.MarginBounds.Left
        r.Y = e.MarginBounds.Top
        r.Width = e.MarginBounds.Width
        r.Height = e.MarginBounds.Height

        ssFormat.FormatFlags = StringFormatFlags.DirectionVertical
        e.Graphics.DrawString("AutoNumberPagesToPrintCenter", font, myBrush, r, ssFormat)
        font.Dispose() : myBrush.Dispose() : ssFormat.Dispose()
    End Sub

    Private Sub Print_Dialog()
        Try
            ' With no cards loaded, neither the dialog nor printing happens.
            If vCardStream.vCardCollection.Count > 0 Then
                Dim dialog As New PrintDialog()
                ' Mono's preview leaves its own controller on the document, and Print leaves the
                ' printer's.
                myDoc.PrintController = New StandardPrintController()
                ' The dialog edits this document's printer settings, and Print runs only when the
                ' user confirms with OK.
                dialog.Document = myDoc
                If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    myDoc.Print()
                End If
            End If
        Catch Ex As Exception
            ' Any failure while showing the dialog or printing is reported with its stack trace
            ' rather than propagated.
            mdlMain.MessageBox(Ex.Message & vbNewLine & Ex.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PrintPreview_Dialog()
        ' The preview dialog is created outside the Try, so only the setup and showing are
        ' guarded.
        Dim ppd As New PrintPreviewDialog()
        Try
            If vCardStream.vCardCollection.Count > 0 Then
                myDoc.PrintController = New StandardPrintController()
                ppd.Document = myDoc
                ppd.WindowState = FormWindowState.Maximized
                ppd.ShowDialog()
            End If
        Catch Ex As Exception
            mdlMain.MessageBox(Ex.Message & vbNewLine & Ex.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Measures the value wrapped to the value column width (margin width minus ClientLeft) and
    ''' never returns less than one line of the font. The Single height is converted to Integer. For
    ''' example, a measured 12.4 with a font height of 15.1 returns 15.
    ''' </summary>
    Private Function getHigh(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal fnt As Font, ByVal fieldValue As String) As Integer
        Dim lineHeight As Integer
        Dim sizes As New SizeF
        sizes = e.Graphics.MeasureString(fieldValue, fnt, e.MarginBounds.Width - ClientLeft)
        If sizes.Height < fnt.GetHeight Then
            lineHeight = fnt.GetHeight
        Else
            lineHeight = sizes.Height
        End If
        Return lineHeight
    End Function

    Private Sub addText(ByVal e As PrintPageEventArgs, ByVal fnt As Font, ByRef PreviousLeft As Integer, ByRef ReferenceY As Integer, ByVal fieldName As String, ByVal fieldValue As String, Optional ByVal collImg As ArrayList = Nothing)
        ' Five units of padding are added so the text does not touch the cell borders.
        Dim lineHeight As Integer = getHigh(e, fnt, fieldValue) + 5
        Dim myRectangle As New RectangleF
        Dim strFormat As New StringFormat()
        strFormat.Alignment = StringAlignment.Far
        ' The left cell is ClientLeft wide and holds the field name right-aligned. The text is
        ' inset by 1 horizontally and 2 vertically.
        e.Graphics.DrawRectangle(Pens.Black, PreviousLeft, ReferenceY, ClientLeft, lineHeight)
        myRectangle.X = PreviousLeft + 1
        myRectangle.Y = ReferenceY + 2
        myRectangle.Width = ClientLeft
        myRectangle.Height = lineHeight
        DrawPageString(e.Graphics, fieldName, fnt, Brushes.Black, myRectangle, strFormat)
        strFormat.Alignment = StringAlignment.Near
        ' The right cell spans the rest of the margin width and holds the value left-aligned. Its
        ' text width is reduced by 1 to match the inset.
        e.Graphics.DrawRectangle(Pens.Black, PreviousLeft + ClientLeft, ReferenceY, e.MarginBounds.Width - ClientLeft, lineHeight)
        myRectangle.X = PreviousLeft + 1 + ClientLeft
        myRectangle.Y = ReferenceY + 2
        myRectangle.Width = e.MarginBounds.Width - ClientLeft - 1
        myRectangle.Height = lineHeight
        DrawPageString(e.Graphics, fieldValue, fnt, Brushes.Black, myRectangle, strFormat)
        ' Extra items are laid out right to left from the right margin, each placed just left of
        ' the one drawn before it. Images are drawn at natural size and strings at their measured
        ' width; other types are skipped. For example, items of width 40 and 30 with a right
        ' margin of 800 land at 730 and 770.
        If Not collImg Is Nothing Then  ' we have a logo to add to the print
            Dim i As Integer
            myRectangle.X = e.MarginBounds.Right
            For i = collImg.Count - 1 To 0 Step -1
                If TypeOf (collImg(i)) Is Image Then
                    Dim imgCurrent As Image = collImg(i)
                    myRectangle.X = myRectangle.X - imgCurrent.Width
                    myRectangle.Width = imgCurrent.Width
                    myRectangle.Height = imgCurrent.Height
                    e.Graphics.DrawImage(imgCurrent, myRectangle)
                ElseIf TypeOf (collImg(i)) Is String Then ' categories
                    Dim imgWidth As Single = e.Graphics.MeasureString(collImg(i), fnt).Width
                    myRectangle.X = myRectangle.X - imgWidth
                    myRectangle.Width = imgWidth
                    DrawPageString(e.Graphics, collImg(i), fnt, Brushes.Black, myRectangle, strFormat)
                End If
            Next
        End If
        ' ReferenceY is ByRef, so the caller's next row starts directly below this one.
        ReferenceY += lineHeight
    End Sub

    Private Sub addImage(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal fnt As Font, ByRef PreviousLeft As Integer, ByRef ReferenceY As Integer, ByVal fieldName As String, ByVal imgValue As Image)
        ' The image width is capped to the value column, and the height is scaled to keep the
        ' aspect ratio. For example, a 600x300 image with a 400-wide column is drawn at 400x200.
        ' The row height is the image height with no padding.
        Dim imgWidth As Integer = Math.Min(imgValue.Width, e.MarginBounds.Width - ClientLeft)
        Dim imgHeight As Integer = Math.Round((CDbl(imgValue.Height) / CDbl(imgValue.Width)) * imgWidth)
        Dim myRectangle As New RectangleF
        Dim strFormat As New StringFormat()
        strFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawRectangle(Pens.Black, PreviousLeft, ReferenceY, ClientLeft, imgHeight)
        myRectangle.X = PreviousLeft + 1
        myRectangle.Y = ReferenceY + 2
        myRectangle.Width = ClientLeft
        myRectangle.Height = imgHeight
        DrawPageString(e.Graphics, fieldName, fnt, Brushes.Black, myRectangle, strFormat)
        myRectangle.X = PreviousLeft + ClientLeft
        myRectangle.Y = ReferenceY
        myRectangle.Width = imgWidth
        myRectangle.Height = imgHeight
        e.Graphics.DrawImage(imgValue, myRectangle)
        ' The value cell border is drawn after the image, so it stays visible on top of the
        ' picture's edges.
        e.Graphics.DrawRectangle(Pens.Black, PreviousLeft + ClientLeft, ReferenceY, e.MarginBounds.Width - ClientLeft, imgHeight)
        ReferenceY += imgHeight
    End Sub

#End Region

#End Region

End Class
