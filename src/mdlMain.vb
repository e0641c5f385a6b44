Imports System.IO
Imports vCardOrganizer.vCardDAL

''' <summary>
''' The start of the program and the helpers that the forms call without a class name.
''' </summary>
Public Module mdlMain

    Private StringTable As Dictionary(Of String, String)

    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Options.LoadOptions()
        Restore(String.Join(" ", args))
        Application.Run(New frmMain())
    End Sub

    ''' <summary>
    ''' The Restore menu starts the program again with "/f:[backup folder]/r": the backup's files are
    ''' copied into the work folder before the main window opens.
    ''' </summary>
    Friend Sub Restore(ByVal commandLine As String)
        If commandLine.StartsWith("/f:") AndAlso commandLine.EndsWith("/r") Then
            Options.workFolder.Create()
            For Each f As FileInfo In New DirectoryInfo(commandLine.Substring(3, commandLine.Length - 5)).GetFiles()
                f.CopyTo(Path.Combine(Options.workFolder.FullName, f.Name), True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Looks the key up in strings.txt beside the program (key=text lines); a missing key gives the
    ''' key itself, so text that is not a key shows as it is.
    ''' </summary>
    Public Function GetStrValue(ByVal key As String) As String
        If StringTable Is Nothing Then
            Dim table As New Dictionary(Of String, String)
            Dim file As String = Path.Combine(Path.GetDirectoryName(GetType(mdlMain).Assembly.Location), "strings.txt")
            If IO.File.Exists(file) Then
                For Each line As String In IO.File.ReadAllLines(file)
                    If line.IndexOf("="c) > 0 Then table(line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1).Replace("\n", vbCrLf)
                Next
            End If
            StringTable = table
        End If
        If key IsNot Nothing AndAlso StringTable.ContainsKey(key) Then Return StringTable(key)
        Return key
    End Function

    Public Function MessageBox(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal ParamArray args() As Object) As DialogResult
        text = GetStrValue(text)
        If args.Length > 0 Then text = String.Format(text, args)
        Return System.Windows.Forms.MessageBox.Show(text, GetStrValue(caption), buttons, icon)
    End Function

    ''' <summary>
    ''' Draws text into a layout rectangle of a page, printed or previewed. Mono's printer page, the
    ''' only one without visible bounds, places text in points while lines and images take the page
    ''' unit (1/100 inch), and clips the text of a rectangle away: there the rectangle is given in
    ''' points and its text is not clipped.
    ''' </summary>
    Public Sub DrawPageString(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal rect As RectangleF, Optional ByVal format As StringFormat = Nothing)
        If format Is Nothing Then format = New StringFormat()
        If g.VisibleClipBounds.IsEmpty Then
            rect = New RectangleF(rect.X * 0.72F, rect.Y * 0.72F, rect.Width * 0.72F, rect.Height * 0.72F)
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoClip
        End If
        g.DrawString(text, font, brush, rect, format)
    End Sub

    ''' <summary>
    ''' Enables every open window again. Mono does so for the windows that a dialog disabled only
    ''' when the dialog really closes, so a dialog that cancels its closing and hides calls this.
    ''' </summary>
    Public Sub EnableOpenForms()
        For Each f As Form In Application.OpenForms : f.Enabled = True : Next
    End Sub

    ''' <summary>
    ''' Opens a document, folder or link with the program that the desktop gives it, as Browse Folder
    ''' does, through Explorer.
    ''' </summary>
    Public Sub ProcessStart(ByVal target As String)
        Try
            Process.Start("EXPLORER", """" & target & """")
        Catch ex As Exception
            MessageBox(ex.Message, target, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the editor for one card of the stream, or reports and gives Nothing when the stream
    ''' holds no card. A card from the new-card template opens under the title GetStrValue("MsgNewFile"),
    ''' so that saving it asks for a file name.
    ''' </summary>
    Public Function CreatefrmCardView(ByVal stream As vCardStream, ByVal index As Integer) As frmDataView
        If stream.vCardCollection.Count = 0 Then
            MessageBox("MsgNoCard", "error", MessageBoxButtons.OK, MessageBoxIcon.Error, stream.FileInfo.Name)
            Return Nothing
        End If
        Dim view As New frmDataView(stream, index)
        If stream.FileInfo.FullName = Options.newtemplate.FullName Then
            view.Text = GetStrValue("MsgNewFile")
        Else
            view.Text = stream.FileInfo.Name
        End If
        Return view
    End Function

    ''' <summary>
    ''' The licence check. Its algorithm is not part of these files, so no name and key pass it.
    ''' </summary>
    Public Function IsRegistered() As Boolean
        Return False
    End Function

End Module
