Imports System.ComponentModel
Imports System.IO
Imports vCardOrganizer.vCardDAL

''' <summary>
''' The tools that go through every card file of the work folder, laid out and run like
''' frmRenameFormattedName: an intro label, a Start button and a progress bar, with the work on a
''' BackgroundWorker and the controls disabled while it runs.
''' </summary>
Public MustInherit Class frmWorkFolderTool
    Inherits Form

    Protected m_Creator As frmMain
    Friend WithEvents lblIntro As New Label With {.Dock = DockStyle.Top, .Height = 40, .TextAlign = ContentAlignment.MiddleCenter}
    Friend WithEvents btnStart As New Button With {.Text = "Start", .Anchor = AnchorStyles.Bottom, .Location = New Point(113, 69), .Size = New Size(100, 23)}
    Friend WithEvents prgBar As New ProgressBar With {.Dock = DockStyle.Bottom, .Height = 24}
    Protected WithEvents backgroundWorker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

    Protected Sub New(ByVal Creator As frmMain, ByVal title As String, ByVal intro As String)
        m_Creator = Creator
        Text = title
        lblIntro.Text = intro
        ClientSize = New Size(326, 124)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Controls.AddRange({btnStart, prgBar, lblIntro})
    End Sub

    ''' <summary>On the UI thread before the run; False leaves the tool without running it.</summary>
    Protected Overridable Function Prepare() As Boolean
        Return True
    End Function

    ''' <summary>Does the tool's work on one card file; True when the file must be saved.</summary>
    Protected MustOverride Function ProcessFile(ByVal stream As vCardStream) As Boolean

    ''' <summary>On the worker after the last file.</summary>
    Protected Overridable Sub Finish()
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        If Prepare() Then backgroundWorker.RunWorkerAsync()
    End Sub

    Friend Sub ProcessWorkFolder(ByVal worker As BackgroundWorker)
        Dim files As FileInfo() = Options.workFolder.GetFiles("*.vcf")
        For i As Integer = 0 To files.Length - 1
            Dim stream As New vCardStream(files(i).FullName)
            If ProcessFile(stream) Then stream.Save()
            worker.ReportProgress(CInt((i + 1) * 100 / files.Length))
        Next
        Finish()
    End Sub

    Private Sub EnableDisableControls(ByVal enable As Boolean)
        If InvokeRequired Then
            Invoke(New EnableDisableControlsCallback(AddressOf EnableDisableControls), enable)
            Return
        End If
        For Each ctl As Control In Controls
            ctl.Enabled = enable
        Next
    End Sub

    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorker.DoWork
        EnableDisableControls(False)
        ProcessWorkFolder(backgroundWorker)
    End Sub

    Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged
        prgBar.Value = e.ProgressPercentage
    End Sub

    Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        EnableDisableControls(True)
    End Sub

    Private Sub frmWorkFolderTool_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' Only hidden, so the instance that frmMain keeps can be shown again.
        e.Cancel = True
        Hide()
        EnableOpenForms()
    End Sub
End Class

Public Delegate Sub EnableDisableControlsCallback(ByVal enable As Boolean)

''' <summary>
''' Adds FN, made from N, to each card of the work folder that has N but no FN.
''' </summary>
Public Class frmAddFormattedName
    Inherits frmWorkFolderTool

    Public Sub New(ByVal Creator As frmMain)
        MyBase.New(Creator, "Add Formatted Name", "Adds a formatted name (FN), made from the name (N), to each card that has none.")
    End Sub

    Protected Overrides Function ProcessFile(ByVal stream As vCardStream) As Boolean
        Dim changed As Boolean = False
        For Each card As vCard In stream.vCardCollection
            If card.GetFNItem() Is Nothing AndAlso card.GetN() <> "" Then
                card.AddFN(card.GetN())
                changed = True
            End If
        Next
        Return changed
    End Function
End Class

''' <summary>
''' Puts a prefix before each telephone number of the work folder's cards that does not already
''' start with it.
''' </summary>
Public Class frmAddPhonePref
    Inherits frmWorkFolderTool

    Friend WithEvents txtPrefix As New TextBox With {.Location = New Point(113, 44), .Width = 100}

    Public Sub New(ByVal Creator As frmMain)
        MyBase.New(Creator, "Add Phone Prefix", "Puts this prefix before every telephone number that does not start with it:")
        Controls.Add(txtPrefix)
    End Sub

    Protected Overrides Function Prepare() As Boolean
        If txtPrefix.Text.Trim = "" Then
            MessageBox("Please enter a prefix", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function

    Protected Overrides Function ProcessFile(ByVal stream As vCardStream) As Boolean
        Dim prefix As String = txtPrefix.Text.Trim
        Dim changed As Boolean = False
        For Each card As vCard In stream.vCardCollection
            For Each item As vItem In card.vitems
                If item.type = Types.TEL AndAlso item.GetValue() <> "" AndAlso Not item.GetValue().StartsWith(prefix) Then
                    item.setvalue(prefix & item.GetValue())
                    changed = True
                End If
            Next
        Next
        Return changed
    End Function
End Class

''' <summary>
''' Exports every card of the work folder to one XML file, with each lone TYPE folded into the
''' element name (the flat fields).
''' </summary>
Public Class frmFlatField
    Inherits frmWorkFolderTool

    Private Exporter As xmlvCardAllExporter

    Public Sub New(ByVal Creator As frmMain)
        MyBase.New(Creator, "Flat Field", "Exports all cards to one XML file, one element for each field and type.")
    End Sub

    Protected Overrides Function Prepare() As Boolean
        Using dialog As New SaveFileDialog With {.Filter = "XML (*.xml)|*.xml", .FileName = "vCards.xml"}
            If dialog.ShowDialog() <> DialogResult.OK Then Return False
            BeginExport(dialog.FileName)
        End Using
        Return True
    End Function

    Friend Sub BeginExport(ByVal file As String)
        Exporter = New xmlvCardAllExporter()
        Exporter.CreateFile(file)
    End Sub

    Protected Overrides Function ProcessFile(ByVal stream As vCardStream) As Boolean
        Exporter.ExportItem(stream, True)
        Return False
    End Function

    Protected Overrides Sub Finish()
        Exporter.CloseFile()
    End Sub
End Class

''' <summary>
''' "Find Duplicates Plus": the duplicate finder under its second name.
''' </summary>
Public Class frmFindDuplicates2
    Inherits frmFindDuplicates

    Public Sub New(ByVal Creator As frmMain)
        MyBase.New(Creator)
    End Sub
End Class

''' <summary>
''' Only closed when the main window closes.
''' </summary>
Public Class frmOtherCleanSync
    Inherits Form
End Class
