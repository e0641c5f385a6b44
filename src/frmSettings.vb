' A settings dialog that copies the shared Options values into its controls when built, checks
' them and writes them back on OK, and reloads them from Options on Cancel. Closing is turned into
' hiding, so one instance is reused and its controls persist between showings. OK also points the
' caller's folder watcher at the new working folder and then asks the caller to refresh its data.
' The width and height entries are held to a minimum of 160.
#Region "Imports"

Imports System.IO

#End Region

Public Class frmSettings

#Region "Private Member Variables"

    ''' <summary>
    ''' Set only by the constructor that takes a caller; btnOk_Click uses it for the folder watcher
    ''' and the data refresh.
    ''' </summary>
    Private mCaller As frmMain
    Public RestartRequired As Boolean = False

#End Region

#Region "Constructor"

    Public Sub New(ByVal Caller As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.mCaller = Caller

        ' The controls are filled from Options here and again on Cancel, so the dialog shows the
        ' stored values, not abandoned edits.
        Me.txtWorkingFolder.Text = Options.workFolder.FullName
        Me.txtNewvCardTemplate.Text = Options.newtemplate.FullName

        Me.chkUTF8ByDefaultOnVersion3.Checked = Options.UTF8ByDefaultOnVersion3
        Me.chkShowUnknownParameters.Checked = Options.ShowUnknownParameters
        Me.chkKeepCustomUpperCase.Checked = Options.KeepCustomUpperCase
        Me.chkAddNewLineToImages.Checked = Options.AddNewLineToImages

        Me.txtWidth.Text = Options.VcardWindowWidth
        Me.txtHeight.Text = Options.VcardWindowHeight

    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Form Event Handlers"

    Private Sub frmSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Cancelling the close keeps this instance alive and hidden; the Me.Close() calls in the
        ' button handlers also end up here.
        e.Cancel = True
        Me.Hide()
        EnableOpenForms()

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Both paths are checked before any Options value changes, so a bad entry leaves every
        ' setting as it was and puts focus back on that box.
        If Directory.Exists(Me.txtWorkingFolder.Text) = False Then
            MessageBox("The working folder ""{0}"" does not exist.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, Me.txtWorkingFolder.Text)
            Me.txtWorkingFolder.Select()
            Exit Sub
        End If

        If File.Exists(Me.txtNewvCardTemplate.Text) = False Then
            MessageBox("The new vCard template ""{0}"" does not exist.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, Me.txtNewvCardTemplate.Text)
            Me.txtNewvCardTemplate.Select()
            Exit Sub
        End If

        Options.workFolder = New DirectoryInfo(Me.txtWorkingFolder.Text)
        Options.newtemplate = New FileInfo(Me.txtNewvCardTemplate.Text)

        Options.UTF8ByDefaultOnVersion3 = Me.chkUTF8ByDefaultOnVersion3.Checked
        ' The UTF-8 flag is also copied into vCardDAL.vItem, which keeps its own value apart from
        ' Options.
        vCardDAL.vItem.UTF8ByDefaultOnVersion3 = Options.UTF8ByDefaultOnVersion3

        Options.AddNewLineToImages = Me.chkAddNewLineToImages.Checked
        Options.KeepCustomUpperCase = Me.chkKeepCustomUpperCase.Checked
        Options.ShowUnknownParameters = Me.chkShowUnknownParameters.Checked

        Try
            ' The text is converted implicitly, e.g. "100" is stored, found below 160 and raised
            ' to 160 in both Options and the box; text that fails to convert leaves Options
            ' unchanged and the catch puts the old value back in the box.
            Options.VcardWindowWidth = Me.txtWidth.Text
            If Options.VcardWindowWidth < 160 Then
                Options.VcardWindowWidth = 160
                Me.txtWidth.Text = Options.VcardWindowWidth
            End If
        Catch ex As Exception
            Me.txtWidth.Text = Options.VcardWindowWidth
        End Try

        Try
            Options.VcardWindowHeight = Me.txtHeight.Text
            If Options.VcardWindowHeight < 160 Then
                Options.VcardWindowHeight = 160
                Me.txtHeight.Text = Options.VcardWindowHeight
            End If
        Catch ex As Exception
            Me.txtHeight.Text = Options.VcardWindowHeight
        End Try

        ' The watcher is moved to the new folder before RefreshData runs below.
        Me.mCaller.FolderWatcher.Path = Options.workFolder.FullName

        ' Because the Closing handler cancels the close, the form is only hidden and the lines
        ' after this still run.
        Me.Close()

        Me.txtWorkingFolder.Select()

        mCaller.RefreshData()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Cancel drops the edits by reloading every control from Options.
        Me.txtWorkingFolder.Text = Options.workFolder.FullName
        Me.txtNewvCardTemplate.Text = Options.newtemplate.FullName

        Me.chkUTF8ByDefaultOnVersion3.Checked = Options.UTF8ByDefaultOnVersion3
        Me.chkShowUnknownParameters.Checked = Options.ShowUnknownParameters
        Me.chkKeepCustomUpperCase.Checked = Options.KeepCustomUpperCase
        Me.chkAddNewLineToImages.Checked = Options.AddNewLineToImages

        Me.txtWidth.Text = Options.VcardWindowWidth
        Me.txtHeight.Text = Options.VcardWindowHeight

        Me.Close()

        Me.txtWorkingFolder.Select()

    End Sub

#Region "Find Folder Deceleration"

    Private Sub btnSelectFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFolder.Click

        ' The browser opens at the folder currently typed, and the text box changes only if the
        ' user confirms.
        Me.FolderBrowserDialog.SelectedPath = Me.txtWorkingFolder.Text
        If (Me.FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Me.txtWorkingFolder.Text = Me.FolderBrowserDialog.SelectedPath
        End If

    End Sub

#End Region

#Region "Choose vCard Template Button Pushed Declerations"

    Private Sub btnNewvCardTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewvCardTemplate.Click

        Me.OpenFileDialog.FileName = Me.txtNewvCardTemplate.Text
        If Me.OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtNewvCardTemplate.Text = Me.OpenFileDialog.FileName
        End If

    End Sub

    Private Sub OpenFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk

    End Sub

#End Region

    Private Sub FolderBrowserDialog_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderBrowserDialog.HelpRequest

    End Sub

#End Region

#Region "Private Methods"

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click

        ' Reset only fills the boxes; the values are stored only when OK passes them through the
        ' 160 minimum.
        Me.txtWidth.Text = 556
        Me.txtHeight.Text = 463

    End Sub

#End Region

End Class
