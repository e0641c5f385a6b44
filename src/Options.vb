''' <summary>
''' Holds the application's settings in shared fields and persists them per user under a registry
''' subkey named from the assembly's company name and title. LoadOptions fills the fields from the
''' registry, falling back to defaults, and GetWindowProps then applies them to the main form and
''' its list view. SetWindowProps copies the form's current state back into the fields, and
''' SaveOptions writes the fields to the same subkey. Because both transfers pass through the shared
''' fields, LoadOptions must run before GetWindowProps, and SetWindowProps before SaveOptions, or
''' stale values are applied or stored. The image preview pair works the same way for a separate
''' preview form.
''' </summary>
<System.Serializable()> Public Class Options
    ''' <summary>
    ''' Top, Left, Width and Height default to -1 on load, meaning no bounds were stored;
    ''' GetWindowProps then leaves the form's own placement alone.
    ''' </summary>
    Public Shared Top As Integer
    Public Shared Left As Integer
    Public Shared Width As Integer
    Public Shared Height As Integer
    Public Shared WindowState As System.Windows.Forms.FormWindowState
    Public Shared VcardWindowWidth As Integer
    Public Shared VcardWindowHeight As Integer
    Public Shared workFolder As System.IO.DirectoryInfo
    Public Shared newtemplate As System.IO.FileInfo

    Public Shared View As System.Windows.Forms.View
    Public Shared RegisteredTo As String
    Public Shared RegisteredKey As String
    ''' <summary>
    ''' Declared with upper bound 8, so Columns and ColumnsVisible each hold nine slots. Columns is
    ''' filled by position, visible columns first and then hidden ones. ColumnsVisible is indexed by
    ''' each header's own Index.
    ''' </summary>
    Public Shared Columns(8) As Integer
    Public Shared ColumnsVisible(8) As Boolean
    ''' <summary>
    ''' -1 means no sort column; GetWindowProps only sorts when this is greater than -1.
    ''' </summary>
    Public Shared ColumnSorted As Integer
    Public Shared SortOrder As System.Windows.Forms.SortOrder

    Public Shared SkypeCalls As Boolean
    Public Shared GetDirections As Boolean
    Public Shared UpdateREV As Boolean
    Public Shared ImagePreview As Boolean
    Public Shared ImagePreviewTop As Integer
    Public Shared ImagePreviewLeft As Integer
    Public Shared ImagePreviewTopMost As Boolean
    Public Shared ImagePreviewZoom As Double
    Public Shared UTF8ByDefaultOnVersion3 As Boolean
    Public Shared ShowUnknownParameters As Boolean
    Public Shared KeepCustomUpperCase As Boolean
    Public Shared AddNewLineToImages As Boolean
    Public Shared Custom As String
    Public Shared UseWide As Boolean
    Private Shared FontConverter As New System.Drawing.FontConverter

    Public Shared Sub LoadOptions()
        ' CreateSubKey opens the key or creates it, so reg is not Nothing here even on first run.
        ' GetValue returns Object, and each result is converted implicitly to the field's type.
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(My.Application.Info.CompanyName & "\" & My.Application.Info.Title)
        Top = reg.GetValue("Top", -1)
        Left = reg.GetValue("Left", -1)
        Width = reg.GetValue("Width", -1)
        Height = reg.GetValue("Height", -1)
        VcardWindowWidth = reg.GetValue("VcardWindowWidth", 556)
        VcardWindowHeight = reg.GetValue("VcardWindowHeight", 463)
        ' The state is stored as an integer and parsed back by Enum.Parse; the default 0 is
        ' Normal.
        WindowState = [Enum].Parse(GetType(System.Windows.Forms.FormWindowState), reg.GetValue("WindowState", 0))
        If reg.GetValue("workFolder") Is Nothing Then
            ' With nothing stored, the work folder is a folder named after the application title
            ' inside My Documents. It is not created here.
            workFolder = New System.IO.DirectoryInfo(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), My.Application.Info.Title))
        Else
            workFolder = New System.IO.DirectoryInfo(reg.GetValue("workFolder"))
        End If
        If reg.GetValue("newtemplate") Is Nothing Then
            newtemplate = New System.IO.FileInfo(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "newtemplate.vcf"))
        Else
            newtemplate = New System.IO.FileInfo(reg.GetValue("newtemplate", Application.StartupPath & "\newtemplate.vcf"))
        End If

        ' The default 1 is Details for View; SortOrder below also defaults to 1, which is
        ' Ascending.
        View = [Enum].Parse(GetType(System.Windows.Forms.View), reg.GetValue("View", 1))
        RegisteredTo = reg.GetValue("RegisteredTo", "")
        RegisteredKey = reg.GetValue("RegisteredKey", "")
        For i As Integer = 0 To Options.Columns.Length - 1
            ' Every width slot defaults to 100 pixels.
            Columns(i) = reg.GetValue("Columns" & i, 100)
        Next
        ' By default slots 0, 1, 2, 7 and 8 are shown and slots 3 to 6 are hidden.
        ColumnsVisible(0) = reg.GetValue("Column0Visible", True)
        ColumnsVisible(1) = reg.GetValue("Column1Visible", True)
        ColumnsVisible(2) = reg.GetValue("Column2Visible", True)
        ColumnsVisible(3) = reg.GetValue("Column3Visible", False)
        ColumnsVisible(4) = reg.GetValue("Column4Visible", False)
        ColumnsVisible(5) = reg.GetValue("Column5Visible", False)
        ColumnsVisible(6) = reg.GetValue("Column6Visible", False)
        ColumnsVisible(7) = reg.GetValue("Column7Visible", True)
        ColumnsVisible(8) = reg.GetValue("Column8Visible", True)
        ColumnSorted = reg.GetValue("ColumnSorted", -1)
        SortOrder = [Enum].Parse(GetType(System.Windows.Forms.SortOrder), reg.GetValue("SortOrder", 1))
        ' SetValue stores a Boolean as the string "True" or "False", and the implicit conversion
        ' turns it back into a Boolean here.
        SkypeCalls = reg.GetValue("SkypeCalls", True)
        GetDirections = reg.GetValue("GetDirections", True)
        UpdateREV = reg.GetValue("UpdateREV", False)
        ImagePreview = reg.GetValue("ImagePreview", False)
        ImagePreviewTop = reg.GetValue("ImagePreviewTop", 0)
        ImagePreviewLeft = reg.GetValue("ImagePreviewLeft", 0)
        ImagePreviewTopMost = reg.GetValue("ImagePreviewTopMost", False)
        ImagePreviewZoom = reg.GetValue("ImagePreviewZoom", 1.0)
        UTF8ByDefaultOnVersion3 = reg.GetValue("UTF8ByDefaultOnVersion3", True)
        ShowUnknownParameters = reg.GetValue("ShowUnknownParameters", True)
        KeepCustomUpperCase = reg.GetValue("KeepCustomUpperCase", True)
        AddNewLineToImages = reg.GetValue("AddNewLineToImages", False)
        Custom = reg.GetValue("Custom", "")
        reg.Close()
    End Sub

    Private Shared Sub WriteElement(ByVal xml As System.Xml.XmlTextWriter, ByVal element As String, ByVal Value As Integer)
        xml.WriteStartElement(element)
        xml.WriteValue(VALUE)
        xml.WriteEndElement()
    End Sub

    Private Shared Sub WriteElement(ByVal xml As System.Xml.XmlTextWriter, ByVal element As String, ByVal Value As String)
        xml.WriteStartElement(element)
        xml.WriteString(VALUE)
        xml.WriteEndElement()
    End Sub

    Public Shared Sub SaveOptions(Optional ByRef frm As frmMain = Nothing)
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(My.Application.Info.CompanyName & "\" & My.Application.Info.Title)
        ' Bounds are written only in the Normal state, so closing while maximized or minimized
        ' keeps the last restored size and position.
        If WindowState = System.Windows.Forms.FormWindowState.Normal Then
            reg.SetValue("Top", Top)
            reg.SetValue("Left", Left)
            reg.SetValue("Width", Width)
            reg.SetValue("Height", Height)
        End If
        reg.SetValue("WindowState", CType(WindowState, Integer))
        reg.SetValue("VcardWindowWidth", VcardWindowWidth)
        reg.SetValue("VcardWindowHeight", VcardWindowHeight)
        If frm Is Nothing Then
            reg.SetValue("workFolder", workFolder.FullName)
        Else
            ' When a form is passed and its caption ends with " Default", the stored work folder
            ' is left unchanged.
            If Not frm.Text.EndsWith(" Default") Then reg.SetValue("workFolder", workFolder.FullName)
        End If
        reg.SetValue("RegisteredTo", RegisteredTo)
        reg.SetValue("RegisteredKey", RegisteredKey)
        reg.SetValue("newtemplate", newtemplate.FullName)
        reg.SetValue("View", CType(View, Integer))
        If frm Is Nothing Then
            reg.SetValue("ColumnSorted", ColumnSorted)
            reg.SetValue("SortOrder", CType(SortOrder, Integer))
        Else
            ' When a form is given, the sort is read live from its list view instead of from the
            ' shared fields.
            reg.SetValue("ColumnSorted", frm.lvwView.SortColumn)
            reg.SetValue("SortOrder", CType(frm.lvwView.SortOrder, Integer))
        End If
        reg.SetValue("SkypeCalls", SkypeCalls)
        reg.SetValue("GetDirections", GetDirections)
        reg.SetValue("UpdateREV", UpdateREV)
        reg.SetValue("ImagePreview", ImagePreview)
        reg.SetValue("ImagePreviewTop", ImagePreviewTop)
        reg.SetValue("ImagePreviewLeft", ImagePreviewLeft)
        reg.SetValue("ImagePreviewTopMost", ImagePreviewTopMost)
        reg.SetValue("ImagePreviewZoom", ImagePreviewZoom)
        reg.SetValue("UTF8ByDefaultOnVersion3", UTF8ByDefaultOnVersion3)
        reg.SetValue("ShowUnknownParameters", ShowUnknownParameters)
        reg.SetValue("KeepCustomUpperCase", KeepCustomUpperCase)
        reg.SetValue("AddNewLineToImages", AddNewLineToImages)
        For i As Integer = 0 To Options.Columns.Length - 1
            reg.SetValue("Columns" & i, Columns(i))
        Next
        For i As Integer = 0 To ColumnsVisible.Length - 1
            ' The value names match those LoadOptions reads, for example "Column3Visible" for slot
            ' 3.
            reg.SetValue("Column" & i & "Visible", ColumnsVisible(i))
        Next
        reg.SetValue("Custom", Custom)
        reg.Close()
    End Sub

    Public Shared Sub GetWindowProps(ByRef frm As frmMain)
        If Top <> -1 Then
            ' Top gates the whole block, and each remaining bound is then checked on its own.
            ' StartPosition is set to Manual so the assigned location is kept when the form is
            ' shown.
            frm.Top = Top : If Left <> -1 Then frm.Left = Left
            If Width <> -1 Then frm.Width = Width
            If Height <> -1 Then frm.Height = Height
            frm.StartPosition = FormStartPosition.Manual
        End If
        frm.WindowState = WindowState
        frm.View = View
        For i As Integer = 0 To ColumnsVisible.Length - 1
            ' Each slot shows or hides the column at that index and sets the check mark on the
            ' matching menu item. The count guard skips slots that have no menu item.
            If ColumnsVisible(i) Then
                frm.lvwView.ShowColumn(frm.lvwView.GetColAtIndex(i))
                If i < frm.ChooseDetailsToolStripMenuItem.DropDownItems.Count Then DirectCast(frm.ChooseDetailsToolStripMenuItem.DropDownItems(i), System.Windows.Forms.ToolStripMenuItem).Checked = True
            Else
                frm.lvwView.HideColumn(frm.lvwView.GetColAtIndex(i), True)
                If i < frm.ChooseDetailsToolStripMenuItem.DropDownItems.Count Then DirectCast(frm.ChooseDetailsToolStripMenuItem.DropDownItems(i), System.Windows.Forms.ToolStripMenuItem).Checked = False
            End If
        Next
        For i As Integer = 0 To frm.lvwView.Columns.Count - 1
            ' After showing and hiding, Columns holds only the visible headers, so they take the
            ' first widths in order. Example: with 5 visible and 4 hidden, the visible columns get
            ' Columns(0) to Columns(4).
            frm.lvwView.Columns(i).Width = Columns(i)
        Next
        For i As Integer = 0 To frm.lvwView.headersHidden.Count - 1
            ' Hidden headers take the slots after the visible ones. In the example above they get
            ' Columns(5) to Columns(8) as the width to use when they are shown again.
            DirectCast(frm.lvwView.headersHidden(i).Tag, vCardOrganizer.CollectionListViewHeader.ColumnHeader).OriginalWidth = Columns(i + frm.lvwView.Columns.Count)
        Next
        If ColumnSorted > -1 Then frm.lvwView.SortByColumn(ColumnSorted, SortOrder, 100)
    End Sub

    Public Shared Sub SetWindowProps(ByRef frm As frmMain)
        ' This is the inverse of GetWindowProps. Bounds are captured only in the Normal state, so
        ' a maximized window keeps its earlier restored bounds.
        WindowState = frm.WindowState
        If WindowState = FormWindowState.Normal Then
            Top = frm.Top : Left = frm.Left
            Width = frm.Width : Height = frm.Height
        End If
        View = frm.View
        ColumnSorted = frm.lvwView.SortColumn
        SortOrder = frm.lvwView.Sorting
        For i As Integer = 0 To frm.lvwView.Columns.Count - 1
            Columns(i) = frm.lvwView.Columns(i).Width
            ' Widths are stored by display position, while the visible flag is stored by the
            ' header's Index, so the two arrays need not line up slot for slot.
            ColumnsVisible(DirectCast(frm.lvwView.Columns(i).Tag, vCardOrganizer.CollectionListViewHeader.ColumnHeader).Index) = True
        Next
        For i As Integer = 0 To frm.lvwView.headersHidden.Count - 1
            ' Hidden headers store their OriginalWidth in the slots after the visible columns,
            ' matching the layout GetWindowProps reads.
            Columns(i + frm.lvwView.Columns.Count) = CType(frm.lvwView.headersHidden(i).Tag, vCardOrganizer.CollectionListViewHeader.ColumnHeader).OriginalWidth
            ColumnsVisible(CType(frm.lvwView.headersHidden(i).Tag, vCardOrganizer.CollectionListViewHeader.ColumnHeader).Index) = False
        Next
    End Sub

    Public Shared Sub GetImagePreviewProps(ByRef frm As Form)
        ' Only the position is restored; the TopMost and zoom settings are not applied here.
        frm.Top = ImagePreviewTop : frm.Left = ImagePreviewLeft
    End Sub

    Public Shared Sub SetImagePreviewProps(ByRef frm As Form)
        ImagePreviewTop = frm.Top : ImagePreviewLeft = frm.Left
    End Sub

    Public Shared Function SkypePath() As String
        ' The result is the default value of a fixed per-user registry key, but only when it names
        ' an existing file. A missing key, a missing file or any exception yields an empty string.
        Dim path As String = ""
        Try
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Skype\Plugins\skpCallManagerServer")
            If reg IsNot Nothing AndAlso IO.File.Exists(CStr(reg.GetValue("", ""))) Then path = CStr(reg.GetValue("", ""))
        Catch ex As Exception
        End Try
        Return path
    End Function

End Class
