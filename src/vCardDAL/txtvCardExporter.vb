' Writes vCard contacts as a UTF-8, tab-delimited text table. CreateFile opens the writer, keeps
' the chosen item keys and writes a header row. ExportItem then writes one row per stream whose
' collection holds exactly one card with no error, using the same key order. CloseFile flushes and
' closes the writer. Because the writer and key list are shared fields set only by CreateFile,
' CreateFile must run before ExportItem or CloseFile.
Imports System.IO
Imports System.Text

Namespace vCardDAL
''' <summary>
''' Implementation of vCardExporter, exporting to *.txt File.
''' </summary>
Public Class txtvCardExporter
    Inherits vCardExporter
    ''' <summary>
    ''' Holds the same list object passed to CreateFile, not a copy, so header and data rows follow
    ''' one column order.
    ''' </summary>
    Dim itemsToExport As List(Of String)
    Dim sw As StreamWriter
    Dim delim As Char
    Public Sub New()
        MyBase.New()
        delim = vbTab 'always vbtab
    End Sub
    ''' <summary>
    ''' Ends the file opened by CreateFile; a later export needs a new CreateFile call to open
    ''' another writer.
    ''' </summary>
    Public Overrides Sub CloseFile()
        sw.Flush()
        sw.Close()
    End Sub

    Public Overrides Sub CreateFile(ByVal FileName As String, ByVal itemsToCheck As List(Of String))
        ' The False argument overwrites an existing file rather than appending to it.
        sw = New StreamWriter(FileName, False, System.Text.Encoding.UTF8)
        itemsToExport = itemsToCheck
        For Each str As String In itemsToCheck
            Select Case str
                ' Header labels differ from the key names; for example, the N key is headed UID. A
                ' key matching no case writes no label but still gets a delimiter, giving an empty
                ' column.
                Case N
                    sw.Write("UID")
                Case FN
                    sw.Write("FULLNAME")
                Case TEL
                    sw.Write("TELEPHONE")
                Case TELWORK
                    sw.Write("TELWORK")
                Case TELHOME
                    sw.Write("TELHOME")
                Case TELCELL
                    sw.Write("CELL")
                Case TELPREF
                    sw.Write("PREFER")
                Case EMAIL
                    sw.Write("EMAIL")
                Case ADDRESS_POA
                    sw.Write("ADDRESS")
                    sw.Write(delim)
                    ' The address key expands to seven columns; the six after ADDRESS use the
                    ' constant values themselves as header text.
                    sw.Write(ADDRESS_EA)
                    sw.Write(delim)
                    sw.Write(ADDRESS_STREET)
                    sw.Write(delim)
                    sw.Write(ADDRESS_LOCALITY)
                    sw.Write(delim)
                    sw.Write(ADDRESS_REGION)
                    sw.Write(delim)
                    sw.Write(ADDRESS_PC)
                    sw.Write(delim)
                    sw.Write(ADDRESS_LOC)
                Case URL
                    sw.Write("URL")
                Case NOTE
                    sw.Write("NOTE")
                Case BDAY
                    sw.Write("BIRTHDATE")
            End Select
            ' IndexOf finds the first match, so a tab follows every key except one at the final
            ' position. If the last key also appears earlier in the list, a trailing tab is
            ' written.
            If itemsToCheck.IndexOf(str) <> itemsToCheck.Count - 1 Then
                sw.Write(delim)
            End If
        Next
        sw.WriteLine()


    End Sub

    ''' <summary>
    ''' A stream with zero or several cards, or whose single card has an error, writes nothing, not
    ''' even an empty row.
    ''' </summary>
    Public Overrides Sub ExportItem(ByRef item As vCardStream)
        MyBase.ExportItem(item)
        If item.vCardCollection.Count = 1 AndAlso item.vCardCollection(0).vCardError = vCard.vCardErrorCodes.NoError Then
            For Each str As String In itemsToExport
                Select Case str
                    Case N
                        ' Each value is found by looking up the lowercased key in the card, then
                        ' reading that item's value.
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(N.ToLower)).GetValue)
                    Case FN
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(FN.ToLower)).GetValue)
                    Case TEL
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(TEL.ToLower)).GetValue)
                    Case TELWORK
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(TELWORK.ToLower)).GetValue)
                    Case TELHOME
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(TELHOME.ToLower)).GetValue)
                    Case TELCELL
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(TELCELL.ToLower)).GetValue)
                    Case TELPREF
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(TELPREF.ToLower)).GetValue)
                    Case EMAIL
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(EMAIL.ToLower)).GetValue)
                    Case ADDRESS_POA
                        ' The address is looked up under ADDRESS, not ADDRESS_POA, and its
                        ' components 0 to 6 are written to fill the seven header columns in order.
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(0))
                        sw.Write(delim)
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(1))
                        sw.Write(delim)
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(2))
                        sw.Write(delim)
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(3))
                        sw.Write(delim)
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(4))
                        sw.Write(delim)
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(5))
                        sw.Write(delim)
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(ADDRESS.ToLower)).GetValue(6))
                    Case URL
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(URL.ToLower)).GetValue)
                    Case NOTE
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(NOTE.ToLower)).GetValue)
                    Case BDAY
                        sw.Write(item.vCardCollection(0).ItemAt(item.vCardCollection(0).IndexOf(BDAY.ToLower)).GetValue)
                End Select
                ' Uses the same delimiter rule as the header, so each row keeps the header's
                ' column count.
                If itemsToExport.IndexOf(str) <> itemsToExport.Count - 1 Then
                    sw.Write(delim)
                End If
            Next
            sw.WriteLine()

        End If
    End Sub

End Class
End Namespace
