''' <summary>
''' Messages of the card editor's printing and search.
''' </summary>
Public Module OStrings

    ''' <summary>
    ''' Each message is followed by its header constant; the picture error's header is "Print",
    ''' while the save prompt and the not-found notice share "Search".
    ''' </summary>
    Public Const picture_load_error As String = "A picture of this card could not be read."
    Public Const picture_load_error_header As String = "Print"
    Public Const ask_save_changes As String = "This card has been changed. Save it before searching?"
    Public Const ask_save_changes_header As String = "Search"
    Public Const text_not_found As String = "The text was not found."
    Public Const text_not_found_header As String = "Search"

End Module
