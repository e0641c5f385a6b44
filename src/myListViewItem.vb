''' <summary>
''' Extends ListViewItem so one row holds a pair of vCard stream, card-index and item references.
''' </summary>
Public Class myListViewItem
    Inherits ListViewItem

    Public firstStream As vCardDAL.vCardStream
    ''' <summary>
    ''' Nothing converts to 0 for an Integer, so both card indexes start at 0.
    ''' </summary>
    Public firstCardIndex As Integer = Nothing
    Public firstItem As vCardDAL.vItem
    Public secondStream As vCardDAL.vCardStream
    Public secondCardIndex As Integer = Nothing
    Public secondItem As vCardDAL.vItem

End Class
