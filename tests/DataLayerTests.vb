Imports System.Linq

Namespace DataLayer
    ''' <summary>
    ''' Each test writes its vCard text to a new temporary file and loads it through vCardStream, so
    ''' parsing, saving and exporting all run against real files rather than strings.
    ''' </summary>
    Public Class DataLayerTests
        ' Cards of versions 2.1, 3.0 and 4.0; "|" stands for CRLF.
        Private Const All As String = "BEGIN:VCARD|VERSION:2.1|N:Doe;John|FN;CHARSET=UTF-8:Jürgen Doe|" &
            "NOTE;ENCODING=QUOTED-PRINTABLE;CHARSET=UTF-8:J=C3=BCrgen =|Doe=0D=0Atwo|A.TEL;WORK;VOICE:+1 555 0100|" &
            "X-CUSTOM:hello|FOO;BAR:baz|ROLE:a\;b|PHOTO;ENCODING=BASE64;TYPE=GIF:| R0lGODlh| AQABAAAAACw=||END:VCARD|" &
            "BEGIN:VCARD|VERSION:3.0|N:Roe;Ann;;;|FN:Ann Roë|TEL;TYPE=HOME,VOICE:555-0200|ROLE:a\;b|X-ABC.FOO:bar|END:VCARD|" &
            "BEGIN:VCARD|VERSION:4.0|FN:Kim|TEL;TYPE=work:+1-555-0300|ANNIVERSARY:20000101|ROLE:a\;b|END:VCARD|"

        Private Shared Function Write(text As String) As String
            ' The GUID in "N" format gives 32 hex digits without hyphens, so each call gets its
            ' own file and no two tests share one.
            Dim p As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".vcf")
            ' Turns the "|" shorthand into CRLF, so a value in these tests cannot hold a literal
            ' "|".
            File.WriteAllText(p, text.Replace("|", vbCrLf))
            Return p
        End Function

        Private Shared Function Cards(text As String) As vCardCollection
            Return New vCardStream(Write(text)).vCardCollection
        End Function

        ' A 2.1 card holding the given items, and a card as text with "|" for CRLF.
        Private Shared Function One(items As String) As vCard
            ' The items are wrapped in a version 2.1 card, and only the first parsed card is
            ' returned.
            Return Cards("BEGIN:VCARD|VERSION:2.1|" & items & "|END:VCARD|")(0)
        End Function

        Private Shared Function Flat(c As vCard) As String
            ' Reverses the shorthand of Write so a whole card compares as one line against the
            ' expected text.
            Return c.ToString.Replace(vbCrLf, "|")
        End Function

        <Fact>
        Public Sub SaveWritesBackWhatWasRead()
            Dim p As String = Write(All)
            Dim s As New vCardStream(p)
            Assert.Equal(3, s.vCardCollection.Count)
            s.Save()
            ' Exact equality means that items which were not changed are written back as they were
            ' read, including the unknown FOO;BAR line, the folded photo and the blank line after
            ' it.
            Assert.Equal(All.Replace("|", vbCrLf), File.ReadAllText(p))
            ' A stream for a file that is not there yet writes the cards added to it.
            Dim added As New vCardStream(p & ".new.vcf")
            added.vCardCollection.Add(s.vCardCollection(2))
            added.Save()
            Assert.Equal(s.vCardCollection(2).ToString, File.ReadAllText(p & ".new.vcf"))
        End Sub

        <Fact>
        Public Sub SetValueIsWrittenBackEncoded()
            Dim p As String = Write(All)
            Dim s As New vCardStream(p)
            ' Forty é characters, a line break and a literal "=" all need quoted-printable
            ' escapes. "x=41" checks that "=" itself is escaped; otherwise it would read back as
            ' "xA".
            Dim note As String = New String("é"c, 40) & vbCrLf & "x=41"
            ' 300 bytes make 400 Base64 characters, which is long enough to be folded over several
            ' lines. The non-zero first and last bytes show that both ends survive.
            Dim pic(299) As Byte
            pic(0) = 255 : pic(299) = 7
            s.vCardCollection(0).Getitem(Types.NOTE).setvalue(note)
            s.vCardCollection(0).Getitem(Types.X).setvalue("new")
            s.vCardCollection(0).Getitem(Types.PHOTO).setvalue(pic)
            s.vCardCollection(1).Getitem(Types.FN).setvalue("Zoë")
            s.Save()
            Dim t As String = File.ReadAllText(p)
            ' The rewritten NOTE puts CHARSET before ENCODING, the reverse of the source line, so
            ' a changed item is built anew rather than copied from its old line. =C3=A9 are the
            ' UTF-8 bytes of é.
            Assert.Contains("NOTE;CHARSET=UTF-8;ENCODING=QUOTED-PRINTABLE:=C3=A9=C3=A9", t)
            ' X-CUSTOM keeps its name suffix after its value changes.
            Assert.Contains("|X-CUSTOM:new|", t.Replace(vbCrLf, "|"))
            ' An item read without encoding parameters is written back plainly, with no charset or
            ' encoding added for ë.
            Assert.Contains("|FN:Zoë|", t.Replace(vbCrLf, "|"))
            ' A fresh stream rereads the file, so the values come back through decoding, not from
            ' memory.
            Dim r As New vCardStream(p)
            Assert.Equal(note, r.vCardCollection(0).Getitem(Types.NOTE).GetValue)
            Assert.Equal(pic, r.vCardCollection(0).Getitem(Types.PHOTO).GetByteValue)
            Assert.Equal("Zoë", r.vCardCollection(1).Getitem(Types.FN).GetValue)
        End Sub

        <Fact>
        Public Sub FindTextSearchesTheValues()
            Dim c As vCardCollection = Cards(All)
            ' The search ignores case: "ROE" finds N:Roe on the second card, and the collection
            ' returns True at the first card that matches.
            Assert.True(c.FindText("ROE"))
            Assert.False(c(2).FindText("ROE"))
            Assert.False(c.FindText("NOWHERE"))
        End Sub

        <Fact>
        Public Sub AddAppendsAnItemFromALine()
            Dim c As vCard = One("N:Doe")
            c.Add("TEL;HOME:123")
            ' A line with no colon becomes an item with an empty value, which is written back as
            ' "ADR:".
            c.Add("ADR")
            ' EMAIL is kept as TEL parameter text even though it is no telephone type.
            c.Add("TEL;EMAIL")
            Assert.Equal("BEGIN:VCARD|VERSION:2.1|N:Doe|TEL;HOME:123|ADR:|TEL;EMAIL:|END:VCARD|", Flat(c))
            ' Two items come before the added ones in vitems, so the first added TEL sits at index
            ' 2 and ADR at index 3.
            Assert.Equal(Types.ADR, c.vitems(3).type)
            Assert.Equal("", c.vitems(3).GetValue)
            Assert.Equal("123", c.vitems(2).GetValue)
        End Sub

        <Fact>
        Public Sub AddFNInsertsBeforeNOrSetsTheFN()
            Dim c As vCard = One("UID:1|N:Doe;John")
            ' FN goes in right before N rather than at the end, so UID stays first.
            c.AddFN("John Doe")
            Assert.Equal("BEGIN:VCARD|VERSION:2.1|UID:1|FN:John Doe|N:Doe;John|END:VCARD|", Flat(c))
            ' A second call changes the existing FN instead of adding another one.
            c.AddFN("J. Doe")
            Assert.Equal("J. Doe", c.GetFNItem.GetValue)
            c = One("NOTE:x")
            ' Without an N item, AddFN adds nothing.
            c.AddFN("A")
            Assert.Null(c.GetFNItem)
        End Sub

        <Fact>
        Public Sub UpdateREVSetsTheCurrentTime()
            Dim c As vCard = One("REV:20200101T000000Z")
            Dim r As String = c.UpdateREV()
            ' A compact REV is replaced by the current time, written as yyyyMMdd, then "T", then
            ' the time.
            Assert.StartsWith(Format(Now, "yyyyMMdd") & "T", r)
            Assert.Contains("|REV:" & r & "|", Flat(c))
            ' A REV written with dashes gets the date as dd/MM/yyyy instead. A card without REV
            ' gives "" and gains no REV.
            Assert.Equal(Format(Now, "dd/MM/yyyy"), One("REV:2020-01-01").UpdateREV())
            Assert.Equal("", One("N:x").UpdateREV())
        End Sub

        ''' <summary>
        ''' EraseEmptyEntries drops an empty NOTE or EMAIL but keeps an empty N or FN. Only the
        ''' first UID stays, whatever the later values are. Exact duplicates must match both
        ''' parameters and value. Telephone numbers merge when their digits (15550100) and their
        ''' type agree, so the WORK number and the shorter 1555 stay. 1980-01-02 and 19800102 count
        ''' as one birthdate.
        ''' </summary>
        <Theory>
        <InlineData("EraseEmptyEntries", "N:|FN:|NOTE:|EMAIL:|X-A:1|TEL:1", "N:|FN:|X-A:1|TEL:1")>
        <InlineData("DeleteDuplicatesUIDs", "UID:1|N:x|UID:2|UID:1", "UID:1|N:x")>
        <InlineData("DeleteExactDuplicates", "TEL;HOME:1|X-A:1|TEL;WORK:1|X-A:2|TEL;HOME:1", "TEL;HOME:1|X-A:1|TEL;WORK:1|X-A:2")>
        <InlineData("MergeTelephoneNumbers", "TEL;HOME:+1 (555) 01.00|TEL;HOME:1555/0100|TEL;WORK:15550100|TEL;HOME:1555", "TEL;HOME:+1 (555) 01.00|TEL;WORK:15550100|TEL;HOME:1555")>
        <InlineData("MergeBirthdate", "BDAY:1980-01-02|BDAY:19800102|BDAY:1980-01-03", "BDAY:1980-01-02|BDAY:1980-01-03")>
        Public Sub CleanupRemovesOnlyWhatItNames(method As String, before As String, after As String)
            Dim c As vCard = One(before)
            ' The cleanup is called by its name and must report True when it changed the card.
            Assert.True(CBool(CallByName(c, method, CallType.Method)))
            Assert.Equal("BEGIN:VCARD|VERSION:2.1|" & after & "|END:VCARD|", Flat(c))
            ' A second run finds nothing left to do and reports False.
            Assert.False(CBool(CallByName(c, method, CallType.Method)))
        End Sub

        <Fact>
        Public Sub MoveSwapsWithAnErasableNeighbour()
            Dim c As vCard = One("N:x|TEL:1|EMAIL:a|NOTE:n")
            Dim tel As vItem = c.vitems(2)
            ' Moving down swaps TEL with the EMAIL below it.
            c.vitems.Move(tel, MoveDirection.down)
            Assert.Equal("BEGIN:VCARD|VERSION:2.1|N:x|EMAIL:a|TEL:1|NOTE:n|END:VCARD|", Flat(c))
            c.vitems.Move(tel, MoveDirection.up)
            ' The second move up leaves TEL under N, so a move does not swap an item with N.
            c.vitems.Move(tel, MoveDirection.up)
            Assert.Equal("BEGIN:VCARD|VERSION:2.1|N:x|TEL:1|EMAIL:a|NOTE:n|END:VCARD|", Flat(c))
        End Sub

        <Fact>
        Public Sub DeleteSingleAndSaveAsWriteTheRightCards()
            Dim p As String = Write("BEGIN:VCARD|FN:A|END:VCARD|BEGIN:VCARD|FN:B|END:VCARD|BEGIN:VCARD|FN:C|END:VCARD|")
            Dim q As String = p & ".2.vcf"
            Dim s As New vCardStream(p)
            ' SaveAs with an index writes only that card to the other file.
            s.SaveAs(q, 2)
            ' DeleteSingle rewrites the file without card 1 and also drops that card from memory,
            ' so the Save below writes the same two cards. Cards without a VERSION line are read
            ' and written back as they are.
            s.DeleteSingle(1)
            Assert.Equal("BEGIN:VCARD|FN:C|END:VCARD|", File.ReadAllText(q).Replace(vbCrLf, "|"))
            Assert.Equal("BEGIN:VCARD|FN:A|END:VCARD|BEGIN:VCARD|FN:C|END:VCARD|", File.ReadAllText(p).Replace(vbCrLf, "|"))
            s.Save()
            Assert.Equal("BEGIN:VCARD|FN:A|END:VCARD|BEGIN:VCARD|FN:C|END:VCARD|", File.ReadAllText(p).Replace(vbCrLf, "|"))
        End Sub

        ' Two single cards and a two-card file, which the exporters skip.
        Private Shared Function Export(ex As vCardExporter) As String
            Dim out As String = Write("")
            ex.CreateFile(out, New List(Of String) From {"N", "TEL.WORK", "ADDRESS", "EMAIL"})
            For Each t As String In {"BEGIN:VCARD|VERSION:2.1|N:Doe;John|TEL;HOME:1|TEL;WORK;VOICE:2|ADR;WORK:;Suite 5;1 Main St;Town;RG;12345;Land|EMAIL;INTERNET:j@x.org|END:VCARD|",
                                     "BEGIN:VCARD|VERSION:3.0|N:Roe;Ann|URL:http://a.example|END:VCARD|",
                                     "BEGIN:VCARD|FN:A|END:VCARD|BEGIN:VCARD|FN:B|END:VCARD|"}
                ' The third stream holds two cards and adds no row.
                ex.ExportItem(New vCardStream(Write(t)))
            Next
            ex.CloseFile()
            Return out
        End Function

        <Fact>
        Public Sub TxtExporterWritesHeaderAndRows()
            ' Each address part gets its own column: the empty first part, then Suite 5 through
            ' Land. TEL.WORK picks the WORK;VOICE number 2, not the HOME number 1. The second card
            ' has only N, so nine tabs follow Roe.
            Assert.Equal({"UID" & vbTab & "TELWORK" & vbTab & "ADDRESS" & vbTab & "EXTENDED" & vbTab & "STREET" & vbTab & "LOCALITY" & vbTab & "REGION" & vbTab & "POSTALCODE" & vbTab & "COUNTRY" & vbTab & "EMAIL",
                          "Doe" & vbTab & "2" & vbTab & vbTab & "Suite 5" & vbTab & "1 Main St" & vbTab & "Town" & vbTab & "RG" & vbTab & "12345" & vbTab & "Land" & vbTab & "j@x.org",
                          "Roe" & New String(CChar(vbTab), 9)}, File.ReadAllLines(Export(New txtvCardExporter())))
        End Sub

        <Fact>
        Public Sub XmlExporterWritesOneRowPerCard()
            Dim d As New Xml.XmlDocument()
            d.Load(Export(New xmlvCardExporter()))
            Dim rows As Xml.XmlNodeList = d.SelectNodes("//vCardList")
            ' There are two rows because the two-card file adds none.
            Assert.Equal(2, rows.Count)
            Assert.Equal({"Doe", "2", "", "Suite 5", "1 Main St", "Town", "RG", "12345", "Land", "j@x.org"},
                         (From n As Xml.XmlNode In rows(0).ChildNodes Select n.InnerText).ToArray)
            Assert.Equal("Roe", rows(1)("N").InnerText)
        End Sub

        <Fact>
        Public Sub XmlAllExporterWritesEveryFieldAndUngroups()
            Dim out As String = Write("")
            Dim ex As New xmlvCardAllExporter()
            ex.CreateFile(out)
            ex.ExportItem(New vCardStream(Write("BEGIN:VCARD|VERSION:2.1|N:Doe;John|TEL;HOME:1|TEL;WORK;VOICE:2|X-CUSTOM:hi|END:VCARD|")), True)
            ex.ExportItem(New vCardStream(Write("BEGIN:VCARD|VERSION:3.0|FN:Ann|EMAIL;TYPE=INTERNET,X400:a@x.org|END:VCARD|")), True)
            ex.CloseFile()
            Dim d As New Xml.XmlDocument()
            d.Load(out)
            Dim cards As Xml.XmlNodeList = d.SelectNodes("/vcards/vcard")
            ' N parts are joined with a space. A TEL with one type becomes the element TEL_HOME,
            ' while a TEL with two types keeps the plain name and puts its types in VALUE.
            ' X-CUSTOM becomes X, and VERSION is not exported.
            Assert.Equal({"N:Doe John", "TEL_HOME:1", "TEL:2", "X:hi"}, (From n As Xml.XmlNode In cards(0).ChildNodes Select n.Name & ":" & n.InnerText).ToArray)
            Assert.Equal("WORK;VOICE", cards(0).ChildNodes(2).Attributes("VALUE").Value)
            Dim mail As Xml.XmlNode = cards(1)("EMAIL")
            ' Comma-separated version 3 types become the numbered attributes TYPE and TYPE2.
            Assert.Equal({"INTERNET", "X400"}, {mail.Attributes("TYPE").Value, mail.Attributes("TYPE2").Value})
        End Sub

        ' Rules the jobs rest on.

        <Fact>
        Public Sub QuotedPrintableCharsetAndFoldedBase64AreDecoded()
            Dim c As vCardCollection = Cards(All)
            ' The "=" at the end of a line is a soft break joining "Jürgen " and "Doe", and =0D=0A
            ' gives CRLF.
            Assert.Equal("Jürgen Doe" & vbCrLf & "two", c(0).Getitem(Types.NOTE).GetValue)
            ' The charset is applied even when the item has no ENCODING.
            Assert.Equal("Jürgen Doe", c(0).Getitem(Types.FN).GetValue)
            Assert.Equal("Ann Roë", c(1).Getitem(Types.FN).GetValue)
            ' The folded lines that start with a space are joined before decoding, and the blank
            ' line closes the value.
            Assert.Equal(Convert.FromBase64String("R0lGODlhAQABAAAAACw="), c(0).Getitem(Types.PHOTO).GetByteValue)
            ' DecodeToBinary drops an "=" followed by spaces or tabs before a line end, and an "="
            ' at the very end of the string.
            Assert.Equal("a b", QuotedPrintable.Decode("a=20=" & vbTab & vbCrLf & "b=", CharSet.None))
        End Sub

        <Fact>
        Public Sub VersionLineSwitchesTheParser()
            Dim c As vCardCollection = Cards(All)
            Assert.Equal({2, 3, 4}, {c(0).vCardVersion, c(1).vCardVersion, c(2).vCardVersion})
            ' "\;" stays escaped in version 2.1 but becomes ";" in 3.0 and 4.0.
            Assert.Equal({"a\;b", "a;b", "a;b"}, {c(0).Getitem(Types.ROLE).GetValue, c(1).Getitem(Types.ROLE).GetValue, c(2).Getitem(Types.ROLE).GetValue})
            ' ANNIVERSARY is recognised in a version 4.0 card.
            Assert.NotNull(c(2).Getitem(Types.ANNIVERSARY))
            ' The lowercase TYPE=work still maps to TelTypes.WORK.
            Assert.Equal(TelTypes.WORK, c(2).Getitem(Types.TEL).props(0))
            ' A version 3 photo given by VALUE=URL is read as a link.
            Assert.Equal(ValueLocations.URL, Cards("BEGIN:VCARD|VERSION:3.0|PHOTO;VALUE=URL:http://a.example/p.png|END:VCARD|")(0).Getitem(Types.PHOTO).valuelocation)
        End Sub

        <Fact>
        Public Sub GroupedXAndUnknownItemsKeepTheirParts()
            Dim c As vCardCollection = Cards(All)
            Dim tel As vItem = c(0).Getitem(Types.TEL)
            ' The group prefix A is kept apart from the type, and the 2.1 parameters stay together
            ' as one string in props(0).
            Assert.Equal({"A", "WORK;VOICE", "+1 555 0100"}, {tel.groupP, CStr(tel.props(0)), tel.GetValue})
            ' An X- property gets the type X, with the rest of its name as the display label.
            Assert.Equal({"CUSTOM", "hello"}, {c(0).Getitem(Types.X).displaylabel, c(0).Getitem(Types.X).GetValue})
            ' FOO is an unknown property and is kept with its value.
            Assert.Equal("baz", c(0).Getitem(Types.UNKNOW).GetValue)
            Dim g As vItem = c(1).Getitem(Types.UNKNOW)
            ' "X-ABC.FOO" is read as the group X-ABC plus the unknown FOO, not as an X property.
            Assert.Equal({"X-ABC", "bar"}, {g.groupP, g.GetValue})
            ' The version 3 TYPE=HOME,VOICE becomes two separate enum props.
            Assert.Equal(New Object() {TelTypes.HOME, TelTypes.VOICE}, c(1).Getitem(Types.TEL).props.ToArray)
        End Sub

        <Fact>
        Public Sub UnfinishedCardIsKeptAsFailedAndWritesNothing()
            ' The text before BEGIN is skipped, and the second card has no END.
            Dim s As New vCardStream(Write("junk|BEGIN:VCARD|FN:A|END:VCARD|BEGIN:VCARD|FN:B|"))
            ' The unfinished card is kept in the collection with vCardError 1.
            Assert.Equal({0, 1}, {s.vCardCollection(0).vCardError, s.vCardCollection(1).vCardError})
            ' ToString writes only the complete card.
            Assert.Equal("BEGIN:VCARD|FN:A|END:VCARD|", s.ToString.Replace(vbCrLf, "|"))
        End Sub
    End Class
End Namespace
