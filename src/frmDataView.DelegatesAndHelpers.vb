Imports System.Drawing.Printing

Public Delegate Sub UpdateItemEventHandler(ByVal a As vCardDAL.vCardStream)
Public Delegate Sub StartSavingEventHandler(ByVal sender As Object, ByVal e As EventArgs)
Public Delegate Sub EndSavingEventHandler(ByVal sender As Object, ByVal e As EventArgs)

Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the text the user edited back into the box's item, at the value index the box
    ''' shows, and marks the card changed.
    ''' </summary>
    Private Sub ChangedByUser(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(sender.Tag, vCardDAL.vItem).setvalue(sender.Text, sender.vItemValueIndex)
        SetChanged()
    End Sub

    ''' <summary>
    ''' The file may be written unless it exists and is read-only.
    ''' </summary>
    Private Function File_Modify() As Boolean
        Dim name As String = vCardStream.FileInfo.FullName
        Return Not IO.File.Exists(name) OrElse (IO.File.GetAttributes(name) And IO.FileAttributes.ReadOnly) = 0
    End Function

    Private Sub SetLandscape(ByVal e As PrintPageEventArgs)
        e.PageSettings.Landscape = True
    End Sub

End Class
