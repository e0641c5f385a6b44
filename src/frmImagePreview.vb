''' <summary>
''' Shows the photo of the card selected in the main window.
''' </summary>
Public Class frmImagePreview
    Inherits Form

    Friend WithEvents picImage As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.CenterImage}

    Public Sub New()
        Text = "Image Preview"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        ClientSize = New Size(160, 160)
        Controls.Add(picImage)
    End Sub

    ''' <summary>
    ''' Shows the image at its size; Nothing clears the preview.
    ''' </summary>
    Public Sub ShowImage(ByVal image As Image)
        ' A copy, as Mono may leave an image from Image.FromStream blank in the picture box.
        picImage.Image = If(image Is Nothing, Nothing, New Bitmap(image))
        If image IsNot Nothing Then ClientSize = image.Size
    End Sub

    Public Function ResizeImage(ByVal image As Image, ByVal size As Size) As Image
        Return New Bitmap(image, size)
    End Function

    Private Sub frmImagePreview_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Hide()
    End Sub
End Class
