' Turns parsed vCard streams into XML files in two ways. xmlvCardExporter collects the selected
' fields of each card as a DataTable row and writes the whole table only in CloseFile.
' xmlvCardAllExporter writes each card's items to an XmlTextWriter as they arrive. Both need
' CreateFile, then any number of ExportItem calls, then CloseFile. Both write UTF-16 with two
' xml-stylesheet instructions, and both skip any stream that does not hold exactly one card
' without an error.
Imports System.IO, System.Xml

Namespace vCardDAL
Public Class xmlvCardExporter
    Inherits vCardExporter
    Protected FileName As String
    Protected tb As DataTable

    ''' <summary>
    ''' Keeps the keys given to CreateFile, so ExportItem fills exactly the columns that CreateFile
    ''' added.
    ''' </summary>
    Private keepItemsToCheck As List(Of String)
    Public Overrides Sub CloseFile()
        ' FileMode.Create replaces an existing file. Nothing reaches disk before this point, so
        ' rows added after CloseFile are lost.
        Dim fs As New FileStream(FileName, FileMode.Create)
        Dim writer As New XmlTextWriter(fs, System.Text.Encoding.Unicode)
        writer.WriteProcessingInstruction("xml-stylesheet", "type='text/xsl' href='vcill.xsl'")
        writer.WriteProcessingInstruction("xml-stylesheet", "type='text/xsl' href='vCardList.xsl'")
        tb.WriteXml(writer)
        writer.Close()
    End Sub
    ''' <summary>
    ''' Each known key adds its columns; unknown keys are ignored. A repeated key adds a column name
    ''' twice, which DataTable rejects with a DuplicateNameException.
    ''' </summary>
    Public Overrides Sub CreateFile(FileName As String, itemsToCheck As List(Of String))
        Me.FileName = FileName
        tb = New DataTable("vCardList")
        keepItemsToCheck = itemsToCheck
        For Each i As String In itemsToCheck
            Select Case i
                Case "N" : tb.Columns.Add("N")
                Case "FN" : tb.Columns.Add("FN")
                Case "TEL" : tb.Columns.Add("TEL")
                Case "TEL.WORK" : tb.Columns.Add("TELWORK")
                Case "TEL.HOME" : tb.Columns.Add("TELHOME")
                Case "TEL.CELL" : tb.Columns.Add("TELCELL")
                Case "TEL.PREF" : tb.Columns.Add("TELPREF")
                Case "EMAIL" : tb.Columns.Add("EMAIL")
                ' One ADDRESS key expands into seven columns, matched by position to indexes 0 to
                ' 6 in ExportItem.
                Case "ADDRESS" : tb.Columns.Add("ADDRESS_POA") : tb.Columns.Add("ADDRESS_EA") : tb.Columns.Add("ADDRESS_STREET") : tb.Columns.Add("ADDRESS_LOCALITY") : tb.Columns.Add("ADDRESS_REGION") : tb.Columns.Add("ADDRESS_PC") : tb.Columns.Add("ADDRESS_LOC")
                Case "URL" : tb.Columns.Add("URL")
                Case "NOTE" : tb.Columns.Add("NOTE")
                Case "BDAY" : tb.Columns.Add("BDAY")
            End Select
        Next

    End Sub
    Public Overrides Sub ExportItem(ByRef item As vCardStream)
        ' The base call comes first: it keeps the card that GetField reads below.
        MyBase.ExportItem(item)
        ' A stream with zero or several cards, or a card with an error, adds no row and raises no
        ' error.
        If item.vCardCollection.Count = 1 AndAlso item.vCardCollection.Item(0).vCardError = vCard.vCardErrorCodes.NoError Then
            Dim row As DataRow = tb.NewRow
            For Each i As String In keepItemsToCheck
                Select Case i
                    Case "N" : row("N") = GetField(N)
                    Case "FN" : row("FN") = GetField(FN)
                    Case "TEL" : row("TEL") = GetField(TEL)
                    Case "TEL.WORK" : row("TELWORK") = GetField(TELWORK)
                    Case "TEL.HOME" : row("TELHOME") = GetField(TELHOME)
                    Case "TEL.CELL" : row("TELCELL") = GetField(TELCELL)
                    Case "TEL.PREF" : row("TELPREF") = GetField(TELPREF)
                    Case "EMAIL" : row("EMAIL") = GetField(EMAIL)
                    ' The seven address parts are read by index. Index 2 fills ADDRESS_STREET and
                    ' index 5 fills ADDRESS_PC, in the same order as the columns.
                    Case "ADDRESS" : row("ADDRESS_POA") = GetField(ADDRESS, 0) : row("ADDRESS_EA") = GetField(ADDRESS, 1) : row("ADDRESS_STREET") = GetField(ADDRESS, 2) : row("ADDRESS_LOCALITY") = GetField(ADDRESS, 3) : row("ADDRESS_REGION") = GetField(ADDRESS, 4) : row("ADDRESS_PC") = GetField(ADDRESS, 5) : row("ADDRESS_LOC") = GetField(ADDRESS, 6)
                    Case "URL" : row("URL") = GetField(URL)
                    Case "NOTE" : row("NOTE") = GetField(NOTE)
                    Case "BDAY" : row("BDAY") = GetField(BDAY)
                End Select
            Next
            tb.Rows.Add(row)
        End If
    End Sub

End Class


''' <summary>
''' Holds the writer open between calls, so CreateFile must run first and CloseFile must run last to
''' end the root element and release the file.
''' </summary>
Public Class xmlvCardAllExporter
    Private FName As String
    Private xmlWriter As XmlTextWriter

    Public Sub CreateFile(FileName As String)
        FName = FileName

        Dim fs As New FileStream(FName, FileMode.Create)
        xmlWriter = New XmlTextWriter(fs, System.Text.Encoding.Unicode)
        xmlWriter.Formatting = Formatting.Indented
        xmlWriter.WriteProcessingInstruction("xml-stylesheet", "type='text/xsl' href='vcill.xsl'")
        xmlWriter.WriteProcessingInstruction("xml-stylesheet", "type='text/xsl' href='vCardList.xsl'")

        ' The "vcards" root stays open until CloseFile; each valid stream adds one "vcard" child.
        xmlWriter.WriteStartElement("vcards")
    End Sub

    Public Sub ExportItem(ByRef item As vCardStream, Optional ungroup As Boolean = False)
        If item.vCardCollection.Count = 1 AndAlso item.vCardCollection.Item(0).vCardError = vCard.vCardErrorCodes.NoError Then
            xmlWriter.WriteStartElement("vcard")
            For Each v As vItem In item.vCardCollection.Item(0).vitems

                ' Version, logo, photo and agent items are never written.
                If v.type <> Types.VERSION AndAlso v.type <> Types.LOGO AndAlso v.type <> Types.PHOTO AndAlso v.type <> Types.AGENT Then
                    ' With ungroup set, a single enum property becomes part of the element name
                    ' and gets no attribute. For example, TEL with one enum prop gives an element
                    ' named TEL_ followed by that enum member's name.
                    If ungroup AndAlso v.props.Count = 1 AndAlso TypeOf (v.props(0)) Is System.Enum Then
                        xmlWriter.WriteStartElement(v.type.ToString & "_" & v.props(0).ToString)
                    Else
                        xmlWriter.WriteStartElement(v.type.ToString)
                        Dim names As New ArrayList

                        For Each o In v.props
                            Dim name As String
                            If TypeOf (o) Is System.Enum Then
                                name = o.GetType.Name

                                ' Enum types whose name ends in "Types" share the attribute name
                                ' TYPE. TelTypesVCard4 does not end that way, so the next check
                                ' gives it PID.
                                If name.EndsWith("Types") Then
                                    name = "TYPE"
                                End If

                                If TypeOf (o) Is TelTypesVCard4 Then
                                    name = "PID"
                                End If
                            Else
                                name = "VALUE"
                            End If

                            ' Repeated names get a number suffix starting at 2. Two type enums and
                            ' one plain value become TYPE, TYPE2 and VALUE.
                            If names.Contains(name) Then
                                Dim i As Integer = 2
                                While names.Contains(name & i)
                                    i += 1
                                End While
                                name = name & i
                            End If

                            xmlWriter.WriteAttributeString(name, o.ToString)
                            names.Add(name)
                        Next

                    End If

                    If v.type = Types.ADR Then
                        Dim adr As String = String.Empty
                        ' Non-empty address parts are joined with CRLF, with no leading separator.
                        ' The parts "", "", "Main St 1", "Town", "", "12345", "" give "Main St 1",
                        ' CRLF, "Town", CRLF, "12345".
                        If v.GetValue(0) <> String.Empty Then adr &= v.GetValue(0)
                        If v.GetValue(1) <> String.Empty Then adr &= IIf(String.IsNullOrEmpty(adr), String.Empty, vbCrLf) & v.GetValue(1)
                        If v.GetValue(2) <> String.Empty Then adr &= IIf(String.IsNullOrEmpty(adr), String.Empty, vbCrLf) & v.GetValue(2)
                        If v.GetValue(3) <> String.Empty Then adr &= IIf(String.IsNullOrEmpty(adr), String.Empty, vbCrLf) & v.GetValue(3)
                        If v.GetValue(4) <> String.Empty Then adr &= IIf(String.IsNullOrEmpty(adr), String.Empty, vbCrLf) & v.GetValue(4)
                        If v.GetValue(5) <> String.Empty Then adr &= IIf(String.IsNullOrEmpty(adr), String.Empty, vbCrLf) & v.GetValue(5)
                        If v.GetValue(6) <> String.Empty Then adr &= IIf(String.IsNullOrEmpty(adr), String.Empty, vbCrLf) & v.GetValue(6)

                        xmlWriter.WriteString(adr)
                    ElseIf v.type = Types.N Then
                        Dim n As New Text.StringBuilder
                        ' Name parts are joined with single spaces and empty parts are skipped, so
                        ' "Doe", "", "John" gives "Doe John".
                        For i As Integer = 0 To v.values.Count - 1
                            If CType(v.values(i), String).Length > 0 Then
                                n.Append(IIf(n.Length = 0, "", " ") & v.GetValue(i))
                            End If
                        Next
                        xmlWriter.WriteString(n.ToString)
                    Else
                        xmlWriter.WriteString(v.Value)
                    End If
                    xmlWriter.WriteEndElement()
                End If
            Next

            xmlWriter.WriteEndElement()
        End If
    End Sub

    Public Sub CloseFile()
        ' Ends the "vcards" root; closing the writer also closes the FileStream it wraps.
        xmlWriter.WriteEndElement()
        xmlWriter.Close()
    End Sub

End Class
End Namespace
