Public Enum FindType
    First
    [Next]
End Enum

Public Class EventFind
    Inherits EventArgs
    Public Text As String
    Public FindType As FindType
End Class

''' <summary>
''' The non-modal find box of the main window: Find looks from the first card, Find Next from the
''' card after the focused one.
''' </summary>
Public Class frmFind
    Inherits Form

    Public Event Find(ByVal sender As Object, ByVal e As EventFind)

    Friend WithEvents txtFind As New TextBox With {.Location = New Point(8, 8), .Width = 260}
    Friend WithEvents btnFind As New Button With {.Text = "Find", .Location = New Point(8, 36)}
    Friend WithEvents btnNext As New Button With {.Text = "Find Next", .Location = New Point(90, 36)}

    Public Sub New()
        Text = "Find a vCard"
        ClientSize = New Size(276, 66)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Controls.AddRange({txtFind, btnFind, btnNext})
        AcceptButton = btnFind
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click, btnNext.Click
        RaiseEvent Find(Me, New EventFind With {.Text = txtFind.Text, .FindType = If(sender Is btnNext, FindType.Next, FindType.First)})
    End Sub

    Private Sub frmFind_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Only hidden, so frmMain can show the same box again.
        e.Cancel = True
        Hide()
    End Sub
End Class
