' Handles the command side of a form that edits one vCard record at a time from a loaded stream:
' moving between records, saving, deleting, printing, clipboard edits and adding properties. The
' HasChanged flag is set by edits and cleared by a successful save or save-as. Moving to another
' record, seeking and closing all check it first: the user may save, and declining reloads the
' stream from disk with View_Refresh(False), which drops the unsaved edits. vCardIndex picks the
' record in vCardStream.vCardCollection, and CreateFields rebuilds the fields from it after any
' change of index or content. Save and delete compare the file's last write time on disk with the
' cached FileInfo before they act.
Imports System.ComponentModel
Imports System.IO
Imports vCardOrganizer.vCardDAL

Partial Public Class frmDataView
    Inherits Form

    ''' <summary>
    ''' Set by SetChanged, mnuDelete_Click and ClickAddItem; cleared only by save and
    ''' mnuSaveAs_Click.
    ''' </summary>
    Private HasChanged As Boolean

    ''' <summary>
    ''' Focus moves to the tool strip first, so the active field leaves focus before HasChanged is
    ''' read.
    ''' </summary>
    Private Sub ShowNext()
        FormToolStrip.Select()
        If HasChanged Then
            If MessageBox("MsgNext", "MsgTitleNext", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' A False result keeps the current record. A True result, which also covers a save
                ' the user called off, lets the move go ahead.
                If Not save() Then
                    Return
                End If
            Else
                ' The fields are not rebuilt here because CreateFields below rebuilds them for the
                ' new index.
                View_Refresh(False)
            End If
        End If
        vCardIndex += 1
        CreateFields()
    End Sub

    Private Sub mnuGoToLast_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles mnuGoToLast.Click
        ShowLast()
    End Sub

    Private Sub BtnLast_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles ToolStripButtonLast.Click
        ShowLast()
    End Sub

    Private Sub ShowLast()
        FormToolStrip.Select()
        If HasChanged Then
            If MessageBox("MsgLast", "MsgTitleLast", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not save() Then
                    Return
                End If
            Else
                View_Refresh(False)
            End If
        End If
        ' The last record has index Count - 1; with 3 records that is 2.
        vCardIndex = vCardStream.vCardCollection.Count - 1
        CreateFields()
    End Sub

    Private Sub BtnExit_Click(ByVal a As Object, ByVal b As EventArgs) Handles ToolStripButtonExit.Click
        Me.Close()  'Closes ME
    End Sub

    Private Sub BtnDelete_Click(ByVal a As Object, ByVal b As EventArgs) Handles ToolStripButtonDelete.Click
        If Delete() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only on denied access, a bad file name or a failed write. It returns True when
    ''' the save happened and also when the user backed out (empty name, refused overwrite or
    ''' re-create). Callers read True as "may continue", so backing out still lets navigation or
    ''' closing proceed.
    ''' </summary>
    Public Function save() As Boolean
        FormToolStrip.Select()
        If Not File_Modify() Then
            MessageBox("MsgAccessDenied", "attrib", MessageBoxButtons.OK, MessageBoxIcon.None)
            Return False
        End If

        ' A stream that was never saved is recognised by a window title equal to the localised
        ' new-file text. The user is asked for a name, with the card's FN as the default.
        If Me.Text = GetStrValue("MsgNewFile") Then
            Dim FileName As String = InputBox(GetStrValue("MsgNewFileName"), "", vCardStream.GetFN())

            If FileName = "" Then
                Return True
            End If

            Try
                ' The path is the work folder plus the name plus ".vcf"; the name "Ann" gives
                ' workFolder\Ann.vcf. A name the FileInfo constructor rejects is reported, and the
                ' method returns False.
                vCardStream.FileInfo = New FileInfo(Options.workFolder.FullName & "\" & FileName & ".vcf")
            Catch ex As Exception
                MessageBox(ex.Message, "error", 0, MessageBoxIcon.Error)
                Return False
            End Try

            If vCardStream.FileInfo.Exists Then
                If MessageBox("MsgFileExists", "MsgTitleFileExists", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, vCardStream.FileInfo.Name) = DialogResult.No Then
                    Return True
                End If
            End If
        Else  'saved file
            ' For a file that was already saved, a missing file asks whether to write it again. A
            ' last write time that differs from the cached FileInfo means the file changed since
            ' loading, and the user is asked whether to overwrite.
            If Not System.IO.File.Exists(vCardStream.FileInfo.FullName) Then
                If MessageBox("MsgFileNotFoundSave", "MsgTitleFileNotFoundSave", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me.Text) = DialogResult.No Then
                    Return True
                End If
            ElseIf File.GetLastWriteTime(vCardStream.FileInfo.FullName) <> vCardStream.FileInfo.LastWriteTime Then
                If MessageBox("MsgChangeFileDetected", "MsgTitleChangeFileDetected", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me.Text) = DialogResult.No Then
                    Return True
                End If
            End If
        End If

        ' The lock shares the form instance with the delete and save-as writes, so these writes
        ' run one at a time.
        SyncLock Me
            Try
                vCardStream.Save()
            Catch ex As Exception
                MessageBox(ex.Message, "error", 0, MessageBoxIcon.Error)
                Return False
            End Try
        End SyncLock

        HasChanged = False
        ' Refreshing the cached timestamp keeps the next comparison from treating this write as an
        ' outside change.
        vCardStream.FileInfo.Refresh()
        ' With the file name as title, later saves take the existing-file branch.
        Me.Text = vCardStream.FileInfo.Name
        Return True
    End Function

    ''' <summary>
    ''' Removes only the current record from the stream and returns True only when that removal does
    ''' not throw. The message box has OK only, so a missing file aborts.
    ''' </summary>
    Public Function DeleteSingle() As Boolean
        If Not System.IO.File.Exists(vCardStream.FileInfo.FullName) Then
            If MessageBox("MsgFileNotFoundDel", "MsgTitleFileNotFoundDel", 0, MessageBoxIcon.Warning, Me.Text) = DialogResult.OK Then
                Return False
            End If
        ElseIf File.GetLastWriteTime(vCardStream.FileInfo.FullName) <> vCardStream.FileInfo.LastWriteTime Then
            If MessageBox("MsgChangeFileDel", "MsgTitleChangeFileDel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me.Text) = DialogResult.No Then
                Return False
            End If
        ElseIf MessageBox("MsgFileDelete", "MsgTitleFileDelete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me.Text) = DialogResult.No Then
            Return False
        End If

        Try
            SyncLock Me
                vCardStream.DeleteSingle(vCardIndex)
            End SyncLock

            Return True
        Catch ex As Exception
            MessageBox(ex.Message, "error", 0, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the whole file on disk after the same three checks as DeleteSingle; BtnDelete_Click
    ''' closes the form when this returns True.
    ''' </summary>
    Public Function Delete() As Boolean
        If Not System.IO.File.Exists(vCardStream.FileInfo.FullName) Then
            If MessageBox("MsgFileNotFoundDel", "MsgTitleFileNotFoundDel", 0, MessageBoxIcon.Warning, Text) = DialogResult.OK Then
                Return False
            End If
        ElseIf File.GetLastWriteTime(vCardStream.FileInfo.FullName) <> vCardStream.FileInfo.LastWriteTime Then
            If MessageBox("MsgChangeFileDel", "MsgTitleChangeFileDel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me.Text) = DialogResult.No Then
                Return False
            End If
        ElseIf MessageBox("MsgFileDelete", "MsgTitleFileDelete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me.Text) = DialogResult.No Then
            Return False
        End If

        Try
            SyncLock Me
                vCardStream.FileInfo.Delete()
            End SyncLock

            Return True
        Catch ex As Exception
            MessageBox(ex.Message, "error", 0, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A failed save sets Cancel and keeps the form open. The form leaves frmMain.ChildForms only
    ''' when closing goes ahead.
    ''' </summary>
    Private Sub Form_Closing(ByVal a As Object, ByVal b As CancelEventArgs) Handles Me.Closing
        FormToolStrip.Select()
        If HasChanged Then  'save data on close
            If MessageBox("MsgClose", "MsgTitleClose", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                b.Cancel = Not save()
            Else
                View_Refresh(False)
            End If
        End If
        If Not b.Cancel Then
            frmMain.ChildForms.Remove(Me)
        End If
    End Sub

    ''' <summary>
    ''' Normalises a REV stamp for display. Spaces become T and hyphens are removed; a 15-character
    ''' basic form such as yyyyMMddTHHmmss then gets separators inserted at 4, 7, 13 and 16, giving
    ''' yyyy-MM-ddTHH:mm:ss. Any other length is shown after the replacements only.
    ''' </summary>
    Private Sub REV_Update(ByVal a As String)
        Dim FinalRev As String = a.Replace(" ", "T").Replace("-", "")

        If FinalRev.Length = 15 Then
            FinalRev = FinalRev.Insert(4, "-").Insert(7, "-").Insert(13, ":").Insert(16, ":")
        End If

        Rev.Text = FinalRev
    End Sub

    ''' <summary>
    ''' Runs only when the option is on. An empty stamp from the record leaves the REV field as it
    ''' is.
    ''' </summary>
    Public Sub UpdateREV()
        If Options.UpdateREV Then
            Dim RevID As String = vCardStream.vCardCollection(vCardIndex).UpdateREV()
            If RevID <> "" Then
                REV_Update(RevID)
            End If
        End If  'update REV
    End Sub

    Private Sub SetChanged()
        UpdateREV()

        HasChanged = True
    End Sub

    ''' <summary>
    ''' Builds a new stream from the same file path, so in-memory edits are lost. It then raises
    ''' UpdateItem so listeners get the new stream object. With Ask set and unsaved changes, the
    ''' user can keep the current data instead.
    ''' </summary>
    Private Sub View_Refresh(Optional ByVal Reload As Boolean = True, Optional ByVal Ask As Boolean = False)
        If Ask Then
            FormToolStrip.Select()
            If HasChanged Then
                If MessageBox("MsgLoadNew", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return
                End If
            End If
        End If

        Dim file As String = vCardStream.FileInfo.FullName
        vCardStream = New vCardStream(file)

        RaiseEvent UpdateItem(vCardStream)

        If Reload Then
            CreateFields()
        End If
    End Sub

#Region "Main"
    ''' <summary>
    ''' The result is ignored because save already reports its own failures.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuSave.Click
        save()
    End Sub

    ''' <summary>
    ''' Writes the whole stream to the chosen path and then binds the form to that file.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuSaveAs.Click
        FormToolStrip.Select()
        If Not File_Modify() Then
            MessageBox("MsgAccessDenied", "attrib", MessageBoxButtons.OK, MessageBoxIcon.None)
            Return
        End If

        If savFileDialog.ShowDialog = DialogResult.OK Then
            SyncLock Me
                Try
                    vCardStream.SaveAs(savFileDialog.FileName) 'Saves the vCard
                Catch ex As Exception
                    MessageBox(ex.Message, "error", 0, MessageBoxIcon.Error)
                    Return
                End Try
            End SyncLock

            HasChanged = False
            ' The FileInfo is created after the write, so its cached timestamp matches the saved
            ' file.
            vCardStream.FileInfo = New FileInfo(savFileDialog.FileName)
            Me.Text = vCardStream.FileInfo.Name
        End If
    End Sub

    ''' <summary>
    ''' Writes only the current record to a new file. The stream stays bound to its old file, and
    ''' HasChanged is left as it is.
    ''' </summary>
    Private Sub mnuSplit_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuSplit.Click  'Save Selection As
        If Not File_Modify() Then
            MessageBox("MsgAccessDenied", "attrib", MessageBoxButtons.OK, MessageBoxIcon.None)
            Return
        End If

        ' Splitting on invalid file-name characters and joining the pieces removes them, so
        ' "A/B:C" becomes "ABC". An empty result falls back to the N property.
        savFileDialog.FileName = String.Concat(vCardStream.vCardCollection(vCardIndex).GetFN.Split(Path.GetInvalidFileNameChars))

        If savFileDialog.FileName = "" Then
            savFileDialog.FileName = String.Concat(vCardStream.vCardCollection(vCardIndex).GetN.Split(Path.GetInvalidFileNameChars))
        End If

        If savFileDialog.ShowDialog = DialogResult.OK Then
            Try
                vCardStream.SaveAs(savFileDialog.FileName, vCardIndex) 'Saves the vCard
            Catch ex As Exception
                MessageBox(ex.Message, "error", 0, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub mnuDeleteSingle_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuDeleteSingle.Click
        If Not File_Modify() Then
            MessageBox("MsgAccessDenied", "attrib", MessageBoxButtons.OK, MessageBoxIcon.None)
            Return
        End If

        If DeleteSingle() Then
            ' If vCardIndex now equals Count, it points one past the end and steps back; with
            ' Count 2 and index 2 it becomes 1.
            If vCardIndex = vCardStream.vCardCollection.Count Then
                vCardIndex -= 1
            End If

            ' Reloads from disk and rebuilds the fields for the adjusted index.
            View_Refresh()
        End If
    End Sub

    Private Sub lblPos_DoubleClick(ByVal a As Object, ByVal b As EventArgs) Handles lblPos.DoubleClick
        BtnSeek()
    End Sub

    Private Sub mnuGoToIndex_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuGoToIndex.Click
        BtnSeek()
    End Sub

    Private Sub BtnSeek()
        FormToolStrip.Select()
        If HasChanged Then
            If MessageBox("MsgGoToIndex", "error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not save() Then Return
            Else
                View_Refresh(False)
            End If
        End If

        ' The prompt is 1-based, so the default shows vCardIndex + 1.
        Dim RecordIndex As String = InputBox(GetStrValue("MsgToIndex"), GetStrValue("MsgTitleToIndex"), CType(vCardIndex + 1, String))

        If RecordIndex <> String.Empty Then
            Try
                ' "5" selects index 4. Text that is not a number throws, and the exception is
                ' swallowed. An index out of range is ignored, so the current record stays.
                Dim IntIndex As Integer = Convert.ToInt32(RecordIndex) - 1

                If IntIndex >= 0 AndAlso IntIndex < vCardStream.vCardCollection.Count Then
                    vCardIndex = IntIndex
                    CreateFields()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub mnuClose_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuPrintPreview_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuPrintPreview.Click
        PrintPreview_Dialog()
    End Sub

    Private Sub mnuPageSetup_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuPageSetup.Click
        ' The dialog edits the print document's settings, which are copied back only on OK.
        Dim PrintSetup As New PageSetupDialog With {
            .PrinterSettings = myDoc.PrinterSettings,
            .PageSettings = myDoc.DefaultPageSettings,
            .EnableMetric = True
        }
        If PrintSetup.ShowDialog = DialogResult.OK Then
            myDoc.PrinterSettings = PrintSetup.PrinterSettings
            myDoc.DefaultPageSettings = PrintSetup.PageSettings
        End If
    End Sub

    Private Sub mnuPrint_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuPrint.Click
        Print_Dialog()
    End Sub

    Private Sub mnuCut_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuCut.Click
        If TypeOf Me.ActiveControl Is TextBox Then
            CType(Me.ActiveControl, TextBox).Cut()
        End If
    End Sub

    Private Sub mnuCopy_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuCopy.Click
        If TypeOf Me.ActiveControl Is TextBox Then
            DirectCast(Me.ActiveControl, TextBox).Copy()
        End If
    End Sub

    Private Sub mnuPaste_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuPaste.Click
        If TypeOf Me.ActiveControl Is TextBox Then
            DirectCast(Me.ActiveControl, TextBox).Paste()
        End If
    End Sub

    ''' <summary>
    ''' Works like the Delete key: it removes the selection or, with none, the one character after
    ''' the caret. In "abc" with the caret at 1 and no selection, the text becomes "ac". With the
    ''' caret at the end and no selection, nothing happens.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuDelete.Click
        If TypeOf Me.ActiveControl Is TextBox Then
            Dim ActiveTextBox As TextBox = DirectCast(Me.ActiveControl, TextBox)
            With ActiveTextBox
                If .SelectionLength > 0 Or .SelectionStart < .Text.Length Then
                    ' Setting Text moves the caret, so its old position is saved and restored.
                    Dim SelecStartBuffer As Integer = .SelectionStart
                    .Text = .Text.Remove(.SelectionStart, Math.Max(.SelectionLength, 1))
                    .Modified = True
                    .SelectionStart = SelecStartBuffer
                    UpdateREV()
                    HasChanged = True
                End If
            End With
        End If
    End Sub

    Private Sub mnuSelectAll_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuSelectAll.Click
        If TypeOf Me.ActiveControl Is TextBox Then
            DirectCast(Me.ActiveControl, TextBox).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' The control count is noted before the property is added. After CreateFields rebuilds the
    ''' panel, the loop looks at controls beyond the old count, focuses the first TextBox and puts
    ''' the caret at its end. Errors while focusing are ignored.
    ''' </summary>
    Private Sub ClickAddItem(ByVal TypeStr As String, Optional ByVal CfType As Encoding = Encoding.Normal)
        Dim TotalControls As Integer = pnlClient.Controls.Count - 1

        vCardStream.vCardCollection(vCardIndex).Add(TypeStr, CfType)

        CreateFields()
        UpdateREV()
        HasChanged = True

        ' Scrolls the last control of the panel into view.
        pnlClient.ScrollControlIntoView(pnlClient.Controls.Item(pnlClient.Controls.Count - 1))

        Try
            For iControl As Integer = TotalControls + 1 To pnlClient.Controls.Count - 1
                If TypeOf pnlClient.Controls.Item(iControl) Is TextBox Then
                    Dim ThisItem As TextBox = DirectCast(pnlClient.Controls.Item(iControl), TextBox)
                    ThisItem.Focus()
                    ThisItem.Select(ThisItem.Text.Length, 0)
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuADR_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuADR.Click
        ClickAddItem("ADR")
    End Sub

    Private Sub mnuLABEL_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuLABEL.Click
        ClickAddItem("LABEL")
    End Sub

    Private Sub mnuNICKNAME_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuNICKNAME.Click
        ClickAddItem("NICKNAME")
    End Sub

    Private Sub mnuTEL_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuTEL.Click
        ' For version 4 cards, holding Ctrl adds a combined "TEL;EMAIL" item.
        If vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 AndAlso (Windows.Forms.Control.ModifierKeys And Keys.Control) = Keys.Control Then
            ClickAddItem("TEL;EMAIL")
        Else
            ClickAddItem("TEL")
        End If
    End Sub

    Private Sub mnuEMAIL_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuEMAIL.Click
        ' For version 4 cards EMAIL is always plain; other versions add "EMAIL;TEL" when Ctrl is
        ' held.
        If vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 Then
            ClickAddItem("EMAIL")
        Else
            If (Windows.Forms.Control.ModifierKeys And Keys.Control) = Keys.Control Then
                ClickAddItem("EMAIL;TEL")
            Else
                ClickAddItem("EMAIL")
            End If
        End If
    End Sub

    Private Sub mnuTITLE_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuTITLE.Click
        ClickAddItem("TITLE")
    End Sub

    Private Sub mnuORG_Click(ByVal a As Object, ByVal b As EventArgs) Handles mnuORG.Click
        ClickAddItem("ORG")
    End Sub
#End Region
End Class
