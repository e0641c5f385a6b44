Public Class myListViewItem
    Inherits ListViewItem

    Public a As vCardDAL.vCardStream
    ''' <summary>
    ''' Nothing on an Integer yields 0, not an empty value.
    ''' </summary>
    Public aindex As Integer = Nothing
    Public aitem As vCardDAL.vItem
    Public b As vCardDAL.vCardStream
    Public bindex As Integer = Nothing
    Public bitem As vCardDAL.vItem

End Class
