Imports System.IO
Imports System.Drawing.Printing
Imports vCardOrganizer.vCardDAL

''' <summary>
''' The hidden columns of a ListViewPlus. Each column header, shown or hidden, carries a
''' CollectionListViewHeader.ColumnHeader in its Tag.
''' </summary>
Public Class CollectionListViewHeader
    Inherits List(Of System.Windows.Forms.ColumnHeader)

    Public Class ColumnHeader
        ''' <summary>The column's place in the designer's order, which its cells are filled by.</summary>
        Public Index As Integer
        ''' <summary>The width to show the column with again.</summary>
        Public OriginalWidth As Integer
    End Class
End Class

''' <summary>
''' The main window's list: one row per card file, keyed by the upper-case file name without
''' extension, with the vCardStream in its Tag. Columns can be hidden and shown again, a header click
''' sorts, and the list can be printed.
''' </summary>
Public Class ListViewPlus
    Inherits ListView

    Public Property colorRighe As Color = Color.Black
    Public Property colorTitleCol As Color = Color.Black
    Public Property colorTitleDoc As Color = Color.Black
    Public Property drawgrid As Boolean = True
    Public Property FontRighe As Font = New Font(FontFamily.GenericSansSerif, 8)
    Public Property FontTitleCol As Font = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Bold)
    Public Property FontTitleDoc As Font = New Font(FontFamily.GenericSansSerif, 14)
    Public Property Title As String = ""

    Public ReadOnly headersHidden As New CollectionListViewHeader
    Public Property SortColumn As Integer = -1
    Public Property SortOrder As SortOrder = SortOrder.Ascending

    ''' <summary>The card field shown in each of the designer's columns (0 is the file name).</summary>
    Private Shared ReadOnly Fields() As String = {"", "fn", "tel", "tel.fax", "tel.cell", "url", "note", "email"}
    Private ReadOnly Sorter As New ColumnSorter
    Private WithEvents Document As New PrintDocument
    Private PrintedRows As Integer

    Private Sub OnUIThread(ByVal work As Action)
        If InvokeRequired Then Invoke(work) Else work()
    End Sub

    Private Sub TagColumns()
        For Each col As System.Windows.Forms.ColumnHeader In Columns
            If col.Tag Is Nothing Then col.Tag = New CollectionListViewHeader.ColumnHeader With {.Index = col.Index, .OriginalWidth = col.Width}
        Next
    End Sub

    Private Shared Function Info(ByVal col As System.Windows.Forms.ColumnHeader) As CollectionListViewHeader.ColumnHeader
        Return DirectCast(col.Tag, CollectionListViewHeader.ColumnHeader)
    End Function

    Private Shared Function CellText(ByVal stream As vCardStream, ByVal field As Integer) As String
        If field = 0 Then Return Path.GetFileNameWithoutExtension(stream.FileInfo.Name)
        If stream.vCardCollection.Count = 0 OrElse field >= Fields.Length Then Return ""
        Dim card As vCard = stream.vCardCollection(0)
        Dim text As String = card.ItemAt(card.IndexOf(Fields(field))).GetValue()
        If field = 1 AndAlso text = "" Then text = card.GetN()
        Return text
    End Function

    ''' <summary>
    ''' Fills the row's cells in the order of the columns now shown; a file that could not be read
    ''' gets the error image, the last one of the image lists.
    ''' </summary>
    Private Sub FillRow(ByVal item As ListViewItem)
        Dim stream As vCardStream = DirectCast(item.Tag, vCardStream)
        item.SubItems.Clear()
        For i As Integer = 0 To Columns.Count - 1
            Dim text As String = CellText(stream, Info(Columns(i)).Index)
            If i = 0 Then item.Text = text Else item.SubItems.Add(text)
        Next
        Dim failed As Boolean = stream.StreamError > 0 OrElse stream.vCardCollection.Count = 0
        For Each card As vCard In stream.vCardCollection
            If card.vCardError > 0 Then failed = True
        Next
        If failed AndAlso LargeImageList IsNot Nothing Then
            item.ImageIndex = LargeImageList.Images.Count - 1
        Else
            item.ImageIndex = If(stream.vCardCollection.Count > 1, 1, 0)
        End If
    End Sub

    Public Sub AddItem(ByVal stream As vCardStream)
        OnUIThread(Sub()
                       TagColumns()
                       Dim item As New ListViewItem With {.Name = Path.GetFileNameWithoutExtension(stream.FileInfo.Name).ToUpper, .Tag = stream}
                       FillRow(item)
                       Items.Add(item)
                   End Sub)
    End Sub

    Public Sub RemoveItem(ByVal key As String)
        OnUIThread(Sub() Items.RemoveByKey(key))
    End Sub

    Public Sub UpdateItem(ByVal stream As vCardStream)
        OnUIThread(Sub()
                       For Each item As ListViewItem In Items.Find(Path.GetFileNameWithoutExtension(stream.FileInfo.Name).ToUpper, False)
                           item.Tag = stream
                           FillRow(item)
                       Next
                   End Sub)
    End Sub

    Public Sub ClearItems()
        OnUIThread(Sub() Items.Clear())
    End Sub

    ''' <summary>
    ''' Rows added until EndUpdateColumnVisible are sorted once, at the end.
    ''' </summary>
    Public Sub BeginUpdateColumnVisible()
        OnUIThread(Sub() ListViewItemSorter = Nothing)
    End Sub

    Public Sub EndUpdateColumnVisible()
        OnUIThread(Sub() If SortColumn > -1 Then SortByColumn(SortColumn, SortOrder, 0))
    End Sub

    Private Sub RefillRows()
        For Each item As ListViewItem In Items
            FillRow(item)
        Next
    End Sub

    ''' <summary>
    ''' The column of the designer's place index, shown or hidden; Nothing past the last column.
    ''' </summary>
    Public Function GetColAtIndex(ByVal index As Integer) As System.Windows.Forms.ColumnHeader
        TagColumns()
        For Each col As System.Windows.Forms.ColumnHeader In Columns.Cast(Of System.Windows.Forms.ColumnHeader).Concat(headersHidden)
            If Info(col).Index = index Then Return col
        Next
        Return Nothing
    End Function

    Public Sub HideColumn(ByVal col As System.Windows.Forms.ColumnHeader, ByVal keepWidth As Boolean)
        TagColumns()
        If col Is Nothing OrElse Not Columns.Contains(col) Then Exit Sub
        If keepWidth Then Info(col).OriginalWidth = col.Width
        Columns.Remove(col)
        headersHidden.Add(col)
        RefillRows()
    End Sub

    Public Sub ShowColumn(ByVal col As System.Windows.Forms.ColumnHeader)
        TagColumns()
        If col Is Nothing OrElse Not headersHidden.Contains(col) Then Exit Sub
        headersHidden.Remove(col)
        Dim place As Integer = 0
        While place < Columns.Count AndAlso Info(Columns(place)).Index < Info(col).Index
            place += 1
        End While
        col.Width = Info(col).OriginalWidth
        Columns.Insert(place, col)
        RefillRows()
    End Sub

    Public Sub SortByColumn(ByVal col As Integer, ByVal order As SortOrder, ByVal delay As Integer)
        SortColumn = col
        SortOrder = order
        Sorter.currentCol = col
        Sorter.sort = order
        Sorting = order
        ListViewItemSorter = Sorter
        Sort()
    End Sub

    Protected Overrides Sub OnColumnClick(ByVal e As ColumnClickEventArgs)
        MyBase.OnColumnClick(e)
        SortByColumn(e.Column, If(e.Column = SortColumn AndAlso SortOrder = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending), 0)
    End Sub

    Public Sub SelectAll()
        For Each item As ListViewItem In Items
            item.Selected = True
        Next
    End Sub

#Region "Printing"

    Public Sub PageSetup()
        Using dialog As New PageSetupDialog With {.Document = Document}
            dialog.ShowDialog()
        End Using
    End Sub

    Public Sub Print()
        ' Mono's preview leaves its own controller on the document, and Print leaves the printer's.
        Document.PrintController = New StandardPrintController()
        Using dialog As New PrintDialog With {.Document = Document}
            If dialog.ShowDialog() = DialogResult.OK Then Document.Print()
        End Using
    End Sub

    Public Sub PrintPreview()
        Document.PrintController = New StandardPrintController()
        Using dialog As New PrintPreviewDialog With {.Document = Document}
            dialog.ShowDialog()
        End Using
    End Sub

    Private Sub Document_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Document.BeginPrint
        PrintedRows = 0
    End Sub

    ''' <summary>
    ''' Prints the title, the shown columns' headers and as many rows as fit, with grid lines when
    ''' drawgrid is set; the next page goes on from the first row not printed.
    ''' </summary>
    Private Sub Document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles Document.PrintPage
        Dim bounds As Rectangle = e.MarginBounds
        Dim y As Single = bounds.Top
        DrawPageString(e.Graphics, Title, FontTitleDoc, New SolidBrush(colorTitleDoc), New RectangleF(bounds.Left, y, bounds.Width, bounds.Height))
        y += FontTitleDoc.GetHeight(e.Graphics) + 4
        Dim total As Integer = Math.Max(1, Columns.Cast(Of System.Windows.Forms.ColumnHeader).Sum(Function(c) c.Width))
        Dim row As Integer = -1
        While y + FontRighe.GetHeight(e.Graphics) < bounds.Bottom AndAlso PrintedRows < Items.Count
            Dim font As Font = If(row = -1, FontTitleCol, FontRighe)
            Dim brush As New SolidBrush(If(row = -1, colorTitleCol, colorRighe))
            Dim height As Single = font.GetHeight(e.Graphics) + 2
            Dim x As Single = bounds.Left
            For i As Integer = 0 To Columns.Count - 1
                Dim width As Single = CSng(Columns(i).Width * bounds.Width / total)
                Dim text As String = If(row = -1, Columns(i).Text, Items(PrintedRows).SubItems(i).Text)
                DrawPageString(e.Graphics, text, font, brush, New RectangleF(x, y, width, height))
                If drawgrid Then e.Graphics.DrawRectangle(Pens.Gray, x, y, width, height)
                x += width
            Next
            If row > -1 Then PrintedRows += 1
            row += 1
            y += height
        End While
        e.HasMorePages = PrintedRows < Items.Count
    End Sub

#End Region

End Class
