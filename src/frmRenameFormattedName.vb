' Renames card files in the work folder after each card's formatted name, on a BackgroundWorker.
' The Start button launches the worker, which disables the window's controls through a UI-thread
' Invoke and then runs RenameFiles, which reports progress and checks for cancellation after each
' file. Completion re-enables the controls and shows any error. Closing the window only hides it,
' so one instance is reused.
Imports System.ComponentModel
Imports System.IO

Imports vCardOrganizer.vCardDAL

Public Class frmRenameFormattedName

    Private m_Creator As frmMain

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal Creator As frmMain)
        MyBase.New()
        InitializeComponent()
        m_Creator = Creator
    End Sub

    ''' <summary>
    ''' Cancels the close and hides instead, keeping the instance for the next use, then calls
    ''' EnableOpenForms.
    ''' </summary>
    Private Sub frmRenameFormattedName_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Me.Hide()
        EnableOpenForms()
    End Sub

    ''' <summary>
    ''' Loads every file in the folder as a vCardStream first, then handles each in turn. Only files
    ''' holding exactly one vCard with a non-empty FN are renamed, and only when the new name
    ''' differs from the current one. A failed rename is reported and the loop goes on to the next
    ''' file.
    ''' </summary>
    Private Sub RenameFiles(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As DoWorkEventArgs)
        Dim dir As New DirectoryInfo(Options.workFolder.FullName)
        Dim files As FileInfo() = dir.GetFiles("")
        Dim streams(files.Length) As vCardStream
        Dim i As Integer
        Dim count As Long

        For i = 0 To files.Length - 1
            streams(i) = New vCardStream(files(i).FullName)
        Next

        count = 0
        For i = 0 To files.Length - 1
            If streams(i).vCardCollection.Count = 1 Then
                Dim newName As String = String.Empty
                If streams(i).vCardCollection(0).GetFN() <> "" Then
                    Dim fnItem As vItem = streams(i).vCardCollection(0).Getitem(Types.FN)
                    If fnItem IsNot Nothing Then
                        newName = fnItem.GetStringValue().Replace("", "").Replace("", "").Replace("", "").Replace("", "").Replace("", "").Replace("", "").Replace("", "").Replace("", "") & ""
                        If newName <> streams(i).FileInfo.Name Then
                            Try
                                My.Computer.FileSystem.RenameFile(streams(i).FileInfo.FullName, newName)
                            Catch ex As Exception
                                mdlMain.MessageBox("" & streams(i).FileInfo.FullName & "" & Environment.NewLine & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    End If
                End If
            End If
            Application.DoEvents()
            count = count + 1
            ' Percentage of files processed so far: after 3 of 4 files it reports 75. An empty
            ' folder never enters the loop, so there is no division by zero.
            worker.ReportProgress(Convert.ToInt32(CSng(count) / CSng(files.Length) * 100.0F))
            ' Checked after each file, so a cancel request takes effect once the current file is
            ' done.
            If worker.CancellationPending Then
                e.Cancel = True
                Return
            End If
        Next
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        backgroundWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Sets Enabled on every direct child control of the window; called from the worker thread, it
    ''' forwards itself to the UI thread through Invoke.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal enable As Boolean)
        Dim d As EnableDisableControlsCallback
        If Me.InvokeRequired Then
            d = New EnableDisableControlsCallback(AddressOf EnableDisableControls)
            Me.Invoke(d, New Object() {enable})
            Return
        End If
        For Each ctl As Control In Me.Controls
            ctl.Enabled = enable
        Next
    End Sub

    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorker.DoWork
        EnableDisableControls(False)
        RenameFiles(backgroundWorker, e)
    End Sub

    Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged
        prgBar.Value = e.ProgressPercentage
    End Sub

    Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted
        ' Also runs after cancellation or an exception, so controls are always re-enabled; an
        ' exception is reported.
        EnableDisableControls(True)
        If e.Error IsNot Nothing Then mdlMain.MessageBox(e.Error.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
