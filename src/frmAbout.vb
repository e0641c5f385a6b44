' Shows the application version and registration state, and lets the user enter a name and key. If
' IsRegistered already reports true, the constructor hides the key and trial fields and locks the
' name. OK stores the entered pair, then clears it unless IsRegistered accepts it.
Imports vCardOrganizer.Options
Public Class frmAbout

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim AppVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        LabelVersion.Text = "Version: " & AppVersion.ToString
        Me.Icon = System.Drawing.SystemIcons.Information
        If IsRegistered() Then
            lblKey.Visible = False
            txtKey.Visible = False
            lblTrial.Visible = False
            txtUser.Text = RegisteredTo
            txtUser.ReadOnly = True
        End If


    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If either field is empty, the stored registration stays untouched and the form just
        ' closes.
        If txtUser.Text <> "" AndAlso txtKey.Text <> "" Then
            RegisteredTo = txtUser.Text
            RegisteredKey = txtKey.Text
            ' A pair that IsRegistered rejects is reset to empty strings.
            If Not IsRegistered() Then
                RegisteredTo = ""
                RegisteredKey = ""
            End If
        End If
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link label's own displayed text is the target passed to ProcessStart.
        ProcessStart(CType(sender, Control).Text)
    End Sub


    Private Sub ShowMarkShare(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMark.LinkClicked
        ProcessStart("http://www.other-program.example")
    End Sub

End Class
