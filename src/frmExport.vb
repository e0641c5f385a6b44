Imports vCardOrganizer.vCardDAL

''' <summary>
''' Exports the cards listed in the main window to a text or XML file with the chosen fields.
''' </summary>
Public Class frmExport
    Inherits Form

    ''' <summary>
    ''' The main window whose list view rows ExportTo writes out.
    ''' </summary>
    Private m_Creator As frmMain
    ''' <summary>The field names the exporters switch on.</summary>
    Friend WithEvents lstFields As New CheckedListBox With {.Location = New Point(8, 8), .Size = New Size(150, 200), .CheckOnClick = True}
    ''' <summary>
    ''' Text is preselected, so the text exporter and its filter are used unless XML is picked.
    ''' </summary>
    Friend WithEvents optTxt As New RadioButton With {.Text = "Text (tab separated)", .Location = New Point(170, 8), .AutoSize = True, .Checked = True}
    Friend WithEvents optXml As New RadioButton With {.Text = "XML", .Location = New Point(170, 32), .AutoSize = True}
    Friend WithEvents btnExport As New Button With {.Text = "Export...", .Location = New Point(170, 152)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(170, 182), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal Creator As frmMain)
        m_Creator = Creator
        Text = "Export"
        ClientSize = New Size(300, 216)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ' The checked names reach the exporter in this list order, whatever order they were ticked
        ' in.
        lstFields.Items.AddRange({"N", "FN", "TEL", "TEL.WORK", "TEL.HOME", "TEL.CELL", "TEL.PREF", "EMAIL", "ADDRESS", "URL", "NOTE", "BDAY"})
        Controls.AddRange({lstFields, optTxt, optXml, btnExport, btnCancel})
        CancelButton = btnCancel
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        ' With nothing checked, the save dialog never opens and no file is written.
        If lstFields.CheckedItems.Count = 0 Then
            MessageBox("Please choose at least one field", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Using dialog As New SaveFileDialog With {.Filter = If(optXml.Checked, "XML (*.xml)|*.xml", "Text (*.txt)|*.txt")}
            If dialog.ShowDialog() = DialogResult.OK Then
                ExportTo(dialog.FileName)
                ' The form closes only after an export; cancelling the save dialog leaves it open
                ' for another try.
                Close()
            End If
        End Using
    End Sub

    Friend Sub ExportTo(ByVal file As String)
        ' The CType gives both branches of If the common type vCardExporter.
        Dim exporter As vCardExporter = If(optXml.Checked, CType(New xmlvCardExporter(), vCardExporter), New txtvCardExporter())
        ' Calls run in a fixed order: CreateFile with the fields, then ExportItem for each card,
        ' then CloseFile.
        exporter.CreateFile(file, lstFields.CheckedItems.Cast(Of String).ToList())
        ' Every row of the view is exported in view order, not just the selected ones. Each Tag
        ' must be a vCardStream, or DirectCast throws.
        For Each item As ListViewItem In m_Creator.lvwView.Items
            exporter.ExportItem(DirectCast(item.Tag, vCardStream))
        Next
        exporter.CloseFile()
    End Sub
End Class
