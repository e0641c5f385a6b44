Namespace vCardDAL
''' <summary>
''' Base of the exporters. The constants are the field names passed in itemsToCheck (ADDRESS is the
''' vCard property of an address, ADDRESS_EA to ADDRESS_LOC head its other columns). ExportItem
''' keeps the card so that GetField can read its values.
''' </summary>
Public MustInherit Class vCardExporter
    Public Const N As String = "N", FN As String = "FN", TEL As String = "TEL", EMAIL As String = "EMAIL", URL As String = "URL", NOTE As String = "NOTE", BDAY As String = "BDAY"
    Public Const TELWORK As String = "TEL.WORK", TELHOME As String = "TEL.HOME", TELCELL As String = "TEL.CELL", TELPREF As String = "TEL.PREF"
    Public Const ADDRESS As String = "ADR", ADDRESS_POA As String = "ADDRESS", ADDRESS_EA As String = "EXTENDED", ADDRESS_STREET As String = "STREET"
    Public Const ADDRESS_LOCALITY As String = "LOCALITY", ADDRESS_REGION As String = "REGION", ADDRESS_PC As String = "POSTALCODE", ADDRESS_LOC As String = "COUNTRY"

    Private current As vCardStream

    Public MustOverride Sub CreateFile(ByVal FileName As String, ByVal itemsToCheck As List(Of String))
    Public MustOverride Sub CloseFile()

    Public Overridable Sub ExportItem(ByRef item As vCardStream)
        current = item
    End Sub

    ''' <summary>
    ''' Part of the first item of field name in the current single card, "" when there is none.
    ''' </summary>
    Protected Function GetField(ByVal name As String, Optional ByVal part As Integer = 0) As String
        Dim card As vCard = current.vCardCollection(0)
        Return card.ItemAt(card.IndexOf(name.ToLower)).GetValue(part)
    End Function
End Class
End Namespace
