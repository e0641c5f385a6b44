' Models a single vCard content line. The constructor takes the raw line and the index of its
' first colon, and works out the property type, group, parameters and decoded values. It keeps the
' raw text in rawValue, with typeend marking the colon. GetStringValue and GetByteValue decode the
' text after that colon by encoding and charset, so the constructor calls GetStringValue only
' after rawValue and typeend are set. setvalue changes a value and rebuilds rawValue through
' getTypesString, which writes group, name, parameters and values back in line form and moves
' typeend to the new colon. The version comes from the creating vCard, and a VERSION line updates
' that vCard so later lines are read under it.
Imports System.Globalization
Imports System.Text

Namespace vCardDAL
    Public Class vItem

#Region "Private & public vars"

        ''' <summary>
        ''' The whole content line, as read by the constructor or as last rebuilt by getTypesString.
        ''' </summary>
        Private rawValue As String
        ''' <summary>
        ''' Zero-based index of the colon that ends the name and parameters in rawValue. Decoding
        ''' reads from typeend + 1, so this must match rawValue whenever rawValue changes.
        ''' </summary>
        Private typeend As Integer

        ''' <summary>
        ''' Encoding and charset govern both how GetStringValue decodes the value and which ENCODING
        ''' and CHARSET parameters getTypesString writes.
        ''' </summary>
        Public encoding As Encoding
        Public charset As CharSet
        ''' <summary>
        ''' URL and URI make getTypesString write VALUE=url or VALUE=uri. The constructor sets this
        ''' from a VALUE= parameter or, in version 4, for PHOTO and LOGO read without an encoding.
        ''' </summary>
        Public valuelocation As ValueLocations = ValueLocations.InLine

        ''' <summary>
        ''' Which property this line is. The constructor sets it by matching the name's prefix, and
        ''' getTypesString writes its name back.
        ''' </summary>
        Public type As Types

        ''' <summary>
        ''' When group is True, getTypesString prefixes the name with groupP and a dot. The
        ''' constructor fills both from a one-letter prefix before version 3, or from an X- name
        ''' containing a dot from version 3 on.
        ''' </summary>
        Public group As Boolean
        Public groupP As String

        ''' <summary>
        ''' Cleared by the constructor for VERSION, N and FN lines; outside code sees it only
        ''' through the read-only property.
        ''' </summary>
        Private _isErasaable As Boolean = True
        Public ReadOnly Property isErasaable() As Boolean
            Get
                Return _isErasaable
            End Get
        End Property

        ''' <summary>
        ''' Set from a CHARSET= parameter, whose text is read as a culture name. When present,
        ''' getTypesString writes LANGUAGE= with its name.
        ''' </summary>
        Public Language As CultureInfo
        ''' <summary>
        ''' Human-readable label for known types. For X types it holds the name after X-, and for
        ''' unknown types the name part. In version 4 it can carry PREF and VALUE numbers in front.
        ''' </summary>
        Public displaylabel As String = ""

        ''' <summary>
        ''' Decoded values: one entry for single-value types, and one per ;-separated field for N,
        ''' ORG and ADR. GetByteValue appends byte arrays for binary data.
        ''' </summary>
        Public values As New ArrayList

        Public props As New ArrayList 'ArrayList with the types and values of the parameter between ";" and ":"
        ''' <summary>
        ''' Set when a parameter could not be mapped to a known enum value. props then holds that
        ''' text, and it is written back as read.
        ''' </summary>
        Public propsReadOnly As Boolean = False

        ''' <summary>
        ''' Version of the card this line belongs to (2, 3 or 4 in the branches here). It selects
        ''' escaping, grouping, parameter parsing and charset defaults.
        ''' </summary>
        Public vCardVersion As Integer = 2

        ''' <summary>
        ''' Shared by every item. While True, version 3 text with no charset is treated as UTF-8
        ''' when read, and no CHARSET=UTF-8 is written for version 3.
        ''' </summary>
        Public Shared UTF8ByDefaultOnVersion3 As Boolean = True

#End Region

#Region "Shared variables and init"

        ''' <summary>
        ''' Types whose TYPE= parameters are matched against vPhoneType and vGeneralType when
        ''' reading a version 4 line.
        ''' </summary>
        Public Shared ValidV4TypesForTypeProperty As ArrayList = New ArrayList() From {Types.FN, Types.NICKNAME, Types.PHOTO, Types.ADR, Types.TEL, Types.EMAIL, Types.LANG, Types.TZ, Types.GEO, Types.TITLE, Types.ROLE, Types.ORG, Types.LOGO, Types.CATEGORIES, Types.NOTE, Types.SOUND, Types.URL}

#End Region

#Region "Properties"

        ''' <summary>
        ''' First value, or Nothing when no value has been stored.
        ''' </summary>
        Public Property Value() As Object
            Get
                If values.Count > 0 Then
                    Return values.Item(0)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal value As Object)
            End Set
        End Property

        ''' <summary>
        ''' True when every entry is Nothing, an empty byte array or an empty string, and also when
        ''' values has no entries. Any non-empty entry makes it False.
        ''' </summary>
        Public ReadOnly Property isEmpty() As Boolean
            Get
                For i As Integer = 0 To values.Count - 1
                    If Not values(i) Is Nothing Then
                        If TypeOf values(i) Is Byte() Then
                            If DirectCast(values(i), Byte()).Length > 0 Then
                                Return False
                            End If
                        Else
                            If CStr(values(i)).Length > 0 Then
                                Return False
                            End If
                        End If
                    End If
                Next
                Return True
            End Get
        End Property

        ''' <summary>
        ''' For version 4 lines with a URI value, drops the leading tel: scheme so only the number
        ''' shows; for example, tel:+15551234 becomes +15551234. Other values come back as their
        ''' text.
        ''' </summary>
        Public Property ValueTelToShow() As Object
            Get
                Dim strT = Value.ToString
                If vCardVersion = 4 Then
                    If valuelocation = ValueLocations.URI AndAlso strT.StartsWith("tel:") Then
                        strT = strT.Substring("tel:".Length).Replace("tel:", "")
                    End If
                End If
                Return strT
            End Get
            Set(ByVal value As Object)
            End Set
        End Property

#End Region

#Region "Init"

        ''' <summary>
        ''' Empty item. With rawValue empty and typeend at -1, any value read starts at index 0 of
        ''' the empty text.
        ''' </summary>
        Public Sub New()
            Me.rawValue = ""
            Me.typeend = -1
        End Sub

#End Region

#Region "Main Methods"

        ''' <summary>
        ''' Splits on each ';' and appends every piece to values, empty ones included. For example,
        ''' Doe;John;;Dr. adds Doe, John, an empty entry and Dr. Input without ';' adds one entry,
        ''' and a trailing ';' adds a final empty entry.
        ''' </summary>
        Private Sub separateFields(ByVal strT As String, ByRef values As ArrayList)
            Dim i As Integer
            Do
                i = strT.IndexOf(";")
                If i >= 0 Then
                    Dim f As String = strT.Substring(0, i)
                    If vCardVersion > 2 Then
                        f = f.Replace("\;", ";")
                    End If
                    values.Add(f)
                    strT = strT.Substring(i + 1)
                Else
                    values.Add(strT)
                    i = -1
                End If
            Loop While i >= 0
        End Sub

        ''' <summary>
        ''' Returns entry i as a string, or an empty string when i is past the end, so a missing
        ''' trailing field of N or ADR reads as empty.
        ''' </summary>
        Public Function GetValue(Optional ByVal i As Integer = 0) As String
            If (i < values.Count) Then
                Return CType(values(i), String)
            Else
                Return String.Empty
            End If
        End Function

#End Region

#Region "Support Methods"

        'This method only get the types but not put vAlue[] in values(), this put ";" or ":" in the beginnin of the property (if values(i)=string) or enum (otherwise)
        Private Function getTypesString() As String
            ' Builds the line in this order: group, name, CHARSET, ENCODING, VALUE number,
            ' LANGUAGE, PREF, VALUE location and the remaining props, then ':' and the values
            ' joined by ';'.
            Dim str As New StringBuilder
            If group Then
                str.Append(groupP & ".")
            End If
            ' An unknown property's own name, with the parameters read with it, is the first entry of
            ' props, so it is written in place of the type.
            If type = Types.UNKNOW AndAlso props.Count > 0 Then str.Append(props(0)) Else str.Append(type.ToString)
            ' For X types the display label follows "-", giving back the X- name the constructor
            ' read it from.
            If type = Types.X Then
                str.Append("-" & displaylabel)
            End If
            ' With UTF8ByDefaultOnVersion3 left True, CHARSET=UTF-8 is written only for version 2.
            ' Version 3 treats UTF-8 as the default and version 4 never carries CHARSET. UTF-7 is
            ' always written.
            Select Case charset
                Case CharSet.None
                Case CharSet.UTF8
                    If Not UTF8ByDefaultOnVersion3 OrElse vCardVersion <> 3 Then 'Don't put charset in "ENCODING=<encoding>;CHARSET=utf-8:<value>".
                        If vCardVersion < 4 Then
                            str.Append(";CHARSET=UTF-8")
                        End If
                    End If
                Case CharSet.UTF7
                    str.Append(";CHARSET=UTF-7")
            End Select
            If encoding <> Encoding.None Then
                str.Append(";ENCODING=")
                Select Case encoding
                    Case Encoding.Base64
                        str.Append("""b""")
                    Case Encoding.BIT8
                        str.Append("8BIT")
                    Case Encoding.QuotedPrintable
                        str.Append("QUOTED-PRINTABLE")
                End Select
            End If
            ' pref and valueParam are set only when reading version 4 lines, and zero means
            ' absent, so nothing is written for them otherwise.
            If valueParam <> 0 Then
                str.Append(";VALUE=" & CStr(valueParam))
            End If
            If Not Language Is Nothing Then
                str.Append(";LANGUAGE=" & Language.Name)
            End If
            If pref <> 0 Then
                str.Append(";PREF=" & CStr(pref))
            End If
            If valuelocation = ValueLocations.URL Then
                str.Append(";VALUE=url")
            ElseIf valuelocation = ValueLocations.URI Then
                str.Append(";VALUE=uri")
            End If
            ' Enum entries come from ParamsCheck and are written by name; for example, an enum
            ' entry HOME becomes ;HOME. String entries are unmatched parameter text and go out as
            ' stored.
            For Each en As Object In props
                If type = Types.UNKNOW AndAlso en Is props(0) Then Continue For
                If TypeOf en Is String Then
                    str.Append(";" & en.ToString)
                ElseIf TypeOf en Is [Enum] Then
                    str.Append(";" & en.ToString)
                End If
            Next
            ' Records where the ':' goes, so GetStringValue and GetByteValue on the rebuilt
            ' rawValue read the values that follow it.
            typeend = str.Length
            str.Append(":")
            For i As Integer = 0 To values.Count - 1
                Dim strT As String
                If i <> 0 Then
                    str.Append(";")
                End If
                ' Quoted-printable and plain values are cast to strings and base64 values to byte
                ' arrays, so each entry must match the line's encoding.
                Select Case encoding
                    Case Encoding.QuotedPrintable
                        strT = CType(values(i), String)
                        If charset = charset.UTF8 Or charset = charset.UTF7 Then
                            Dim enc As System.Text.Encoding = Nothing
                            If charset = CharSet.UTF8 Then
                                enc = System.Text.Encoding.UTF8
                            End If
                            If charset = CharSet.UTF7 Then
                                enc = System.Text.Encoding.UTF7
                            End If
                            ' For UTF-8 or UTF-7, the text is encoded to those bytes, and the
                            ' bytes are turned back into characters with the stream's encoding
                            ' before quoted-printable encoding. This is the reverse of the step at
                            ' the end of GetStringValue.
                            Dim bytesString As Byte() = enc.GetBytes(strT)
                            strT = New String(vCardStream.Encoding.GetChars(bytesString))
                        End If
                        strT = QuotedPrintable.Encode(strT)
                    Case Encoding.Base64
                        strT = Base64.Base64Encode(CType(values(i), Byte()))
                    Case Else
                        strT = CType(values(i), String)
                        ' From version 3 on, ';' inside a value is escaped as \; so it cannot be
                        ' taken for the separator written between values.
                        If vCardVersion > 2 Then
                            strT = strT.Replace(";", "\;")
                        End If
                        If charset = charset.UTF8 Or charset = charset.UTF7 Then
                            Dim enc As System.Text.Encoding = Nothing
                            If charset = CharSet.UTF8 Then
                                enc = System.Text.Encoding.UTF8
                            End If
                            If charset = CharSet.UTF7 Then
                                enc = System.Text.Encoding.UTF7
                            End If
                            Dim bytesString As Byte() = enc.GetBytes(strT)
                            strT = New String(vCardStream.Encoding.GetChars(bytesString))
                        End If
                End Select
                str.Append(strT)
            Next
            Return str.ToString
        End Function

        ''' <summary>
        ''' Pads values with empty strings up to index i; for example, with one entry, setvalue(x,
        ''' 3) adds three entries and sets the last. It then rebuilds rawValue so ToString and the
        ''' decoders reflect the change.
        ''' </summary>
        Public Sub setvalue(ByVal value As Object, Optional ByVal i As Integer = 0)
            While i >= values.Count
                values.Add("")
            End While
            values(i) = value
            ' Before version 3, a value containing '=' followed by CRLF switches an unencoded line
            ' that is not PHOTO or LOGO to quoted-printable. CStr requires the value to be
            ' convertible to text.
            If Me.encoding = Encoding.None AndAlso Type <> Types.PHOTO And Type <> Types.LOGO AndAlso CStr(value).IndexOf("="c & vbCrLf) <> -1 AndAlso vCardVersion < 3 Then
                Me.encoding = Encoding.QuotedPrintable
            End If
            rawValue = getTypesString()
        End Sub

        ''' <summary>
        ''' Decodes the text after typeend by the line's encoding, then reinterprets it as UTF-8 or
        ''' UTF-7 when that charset applies.
        ''' </summary>
        Public Function GetStringValue() As String
            Dim ret As String = ""
            Select Case encoding
                Case encoding.Normal
                    ' Undoes each version's escapes. Version 4 turns \n into CRLF and \; into ;.
                    ' Earlier versions turn a literal \r\n into CRLF and a \, before a line break
                    ' into a plain comma.
                    ret = rawValue.Substring(typeend + 1)
                    If vCardVersion = 4 Then
                        ret = ret.Replace("\n", vbCrLf).Replace("\;", ";")
                    Else
                        ret = ret.Replace("\r\n", vbCrLf).Replace("\," & vbCrLf, "," & vbCrLf)
                    End If
                    If vCardVersion > 2 Then
                        ' An embedded version 3 card in an AGENT value, written with the lowercase
                        ' begin:vCard;version:3.0; header, gets a BEGIN:VCARD line instead.
                        If Me.type = Types.AGENT Then
                            ret = ret.Replace("begin:vCard;version:3.0;", "BEGIN:VCARD" & vbCrLf)
                        End If
                        'If we read from a WinXP-exported vCard or similar, we read "\;" --> should be ";" (the "\" is in value, but not in decoded value)
                        ret = ret.Replace("\;", ";")
                    End If
                Case Encoding.BIT8
                    ret = rawValue.Substring(typeend + 1).Replace("\n", vbCrLf).Replace("\;", ";")
                    If vCardVersion > 2 Then
                        If Me.type = Types.AGENT Then
                            ret = ret.Replace("BEGIN:vCard;version:3.0", "BEGIN:VCARD")
                        End If
                        'If we read from a WinXP-exported vCard or similar, we read "\;" --> should be ";" (the "\" is in value, but not in decoded value)
                        ret = ret.Replace("\;", ";")
                    End If
                Case Encoding.Base64
                    ' Base64 and quoted-printable text is decoded whole; the quoted-printable
                    ' decoder is also passed the charset.
                    ret = Base64.Base64Decode(rawValue.Substring(typeend + 1))
                Case Encoding.QuotedPrintable
                    ret = QuotedPrintable.Decode(rawValue.Substring(typeend + 1), charset)
            End Select
            ' These two steps store UTF-8 as the item's charset when none was given: for version 3
            ' only while UTF8ByDefaultOnVersion3 is True, and for version 4 always. A later
            ' getTypesString therefore sees UTF-8 too.
            If UTF8ByDefaultOnVersion3 AndAlso charset = CharSet.None AndAlso vCardVersion = 3 Then
                Me.charset = CharSet.UTF8
            End If
            If charset = CharSet.None AndAlso vCardVersion >= 4 Then
                Me.charset = CharSet.UTF8
            End If
            If charset = charset.UTF8 Or charset = charset.UTF7 Then
                Dim MyDecoder As System.Text.Decoder = Nothing
                If charset = CharSet.UTF8 Then
                    MyDecoder = System.Text.Encoding.UTF8.GetDecoder
                End If
                If charset = CharSet.UTF7 Then
                    MyDecoder = System.Text.Encoding.UTF7.GetDecoder
                End If
                ' The decoded text is turned back into bytes with the stream's encoding, and those
                ' bytes are decoded as UTF-8 or UTF-7. GetCharCount sizes the character array
                ' first.
                Dim bytesString As Byte() = vCardStream.Encoding.GetBytes(ret)
                Dim ca(MyDecoder.GetCharCount(bytesString, 0, bytesString.Length) - 1) As Char
                Call MyDecoder.GetChars(bytesString, 0, bytesString.Length, ca, 0)
                ret = New String(ca)
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Decodes the value after typeend to bytes, as quoted-printable or otherwise as base64.
        ''' The result is appended to values before being returned, so each call adds another entry.
        ''' </summary>
        Public Function GetByteValue() As Byte()
            If Me.encoding = Encoding.QuotedPrintable Then
                Dim str As String = rawValue.Substring(typeend + 1).Trim
                values.Add(QuotedPrintable.DecodeToBinary(str))
                Return CType(values(values.Count - 1), Byte())
            Else
                Dim str As String = rawValue.Substring(typeend + 1).Trim
                If vCardVersion = 4 Then
                    ' Version 4 drops everything up to and including the first ':' of the value
                    ' before decoding. With no ':', IndexOf gives -1 and the whole text is
                    ' decoded.
                    values.Add(Base64.Base64DecodeToBytes(str.Substring(str.IndexOf(":") + 1)))
                Else
                    values.Add(Base64.Base64DecodeToBytes(str))
                End If
                Return CType(values(values.Count - 1), Byte())
            End If
        End Function

        ''' <summary>
        ''' Maps one parameter piece onto the names of e1, then e2, and adds each match to props as
        ''' a parsed enum value. It returns whether any name matched, and callers set propsReadOnly
        ''' on False. Version 4 strips quotes and splits on ';', version 3 splits on ',', and
        ''' earlier versions compare the whole piece.
        ''' </summary>
        Private Function ParamsCheck(ByVal e1 As Type, ByVal e2 As Type, ByVal str As String, Optional ByVal addiffail As Boolean = False) As Boolean
            If vCardVersion = 4 Then
                Dim aParams As String() = str.Trim(""""c).Split(";")
                Dim Result = False
                For Each itemType In [Enum].GetNames(e1)
                    For Each itemOfparams In aParams
                        If itemType = itemOfparams Then
                            props.Add([Enum].[Parse](e1, itemType))
                            Result = True
                        End If
                    Next
                Next
                If Not e2 Is Nothing Then
                    For Each itemType In [Enum].GetNames(e2)
                        For Each itemOfparams In aParams
                            If itemType = itemOfparams Then
                                props.Add([Enum].[Parse](e2, itemType))
                                Result = True
                            End If
                        Next
                    Next
                End If
                ' In version 4 only matched names reach props; the piece itself is never stored as
                ' text.
                Return Result
            ElseIf vCardVersion = 3 Then
                ' Version 3 adds every matching name from both enums; for example, a,b where both
                ' are names in e1 adds two entries. With no match, the raw piece is stored so it
                ' can be written back, prefixed with TYPE= when addiffail is set.
                Dim aParams As String() = str.Split(",")
                Dim Result = False
                For Each itemType In [Enum].GetNames(e1)
                    For Each itemOfparams In aParams
                        If itemType = itemOfparams Then
                            props.Add([Enum].[Parse](e1, itemType))
                            Result = True
                        End If
                    Next
                Next
                If Not e2 Is Nothing Then
                    For Each itemType In [Enum].GetNames(e2)
                        For Each itemOfparams In aParams
                            If itemType = itemOfparams Then
                                props.Add([Enum].[Parse](e2, itemType))
                                Result = True
                            End If
                        Next
                    Next
                End If
                If Not Result Then
                    If addiffail Then
                        props.Add("TYPE=" & str)
                    Else
                        props.Add(str)
                    End If
                End If
                Return Result
            Else
                ' Before version 3 the first matching name wins and the search stops, checking e1
                ' before e2. An unmatched piece is stored as text, as in version 3.
                For Each itemType In [Enum].GetNames(e1)
                    If itemType = str Then
                        props.Add([Enum].[Parse](e1, itemType))
                        Return True
                    End If
                Next
                If Not e2 Is Nothing Then
                    For Each itemType In [Enum].GetNames(e2)
                        If itemType = str Then
                            props.Add([Enum].[Parse](e2, itemType))
                            Return True
                        End If
                    Next
                End If
                If addiffail Then
                    props.Add("TYPE=" & str)
                Else
                    props.Add(str)
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Single-enum form of the overload above, with no second enum to search.
        ''' </summary>
        Private Function ParamsCheck(ByVal e1 As Type, ByVal str As String, Optional ByVal addiffail As Boolean = False) As Boolean
            Return ParamsCheck(e1, Nothing, str, addiffail)
        End Function

#End Region


#Region "Advanced properties"

        ''' <summary>
        ''' PREF and VALUE numbers from version 4 parameters. 0 means absent, and a piece that fails
        ''' Integer.TryParse leaves 0.
        ''' </summary>
        Private pref As Integer = 0
        Private valueParam As Integer = 0

#End Region

#Region "Support Propierties"

        ''' <summary>
        ''' Parses one line. colon is the zero-based index of the ':' after name and parameters, so
        ''' Mid(strItem, 1, colon) is the header text, which is uppercased before matching. Encoding
        ''' and charset come from the caller and are not set from the header here.
        ''' </summary>
        Public Sub New(ByVal strItem As String, ByVal colon As Integer, ByVal enc As Encoding, ByVal charset As CharSet, ByVal Creator As vCard)
            Me.rawValue = strItem
            Me.typeend = colon
            Me.charset = charset
            Me.encoding = enc
            Me.vCardVersion = Creator.vCardVersion
            Dim TypeStr As String = Mid(strItem, 1, colon).Trim.ToUpper
            'Begin check if this property is in a group
            If TypeStr.Length > 2 AndAlso TypeStr.Chars(1) = "." AndAlso vCardVersion < 3 Then 'I don't know if groups are suported on version 3 nor where.
                ' Before version 3 a one-character group prefix is taken; for example, A.TEL gives
                ' group A and type text TEL.
                Me.group = True
                Me.groupP = TypeStr.Chars(0)
                TypeStr = TypeStr.Substring(2)
            End If
            If vCardVersion >= 3 AndAlso TypeStr.StartsWith("X-") AndAlso TypeStr.IndexOf(".") > 0 Then
                ' From version 3 a group is recognised only on X- names. X-FOO.BAR gives group
                ' X-FOO and BAR as the type text, which is then matched like any other name.
                Me.group = True
                Me.groupP = TypeStr.Substring(0, TypeStr.IndexOf("."))
                TypeStr = TypeStr.Substring(TypeStr.IndexOf(".") + 1)
            End If
            'End check if this property is in a group
            'Begin version detect part
            If TypeStr.StartsWith(Types.VERSION.ToString) Then
                ' Names are matched by prefix in this order, so NICKNAME and NOTE are tested
                ' before N, which would otherwise claim them.
                Me.type = Types.VERSION
                Me._isErasaable = False
                TypeStr = TypeStr.Substring(Types.VERSION.ToString.Length)
                Me.values.Add(strItem.Substring(colon + 1).Trim)
                ' A VERSION value starting 3.0 or 4.0 updates the creating vCard, so lines
                ' constructed after this one are parsed under the new version. Any other value
                ' keeps the current one.
                If CStr(Me.values(0)).StartsWith("3.0") Then
                    Creator.vCardVersion = 3
                    Me.vCardVersion = Creator.vCardVersion
                ElseIf CStr(Me.values(0)).StartsWith("4.0") Then
                    Creator.vCardVersion = 4
                    Me.vCardVersion = Creator.vCardVersion
                End If
                Me._isErasaable = False
            ElseIf TypeStr.StartsWith(Types.NICKNAME.ToString) Then
                Me.type = Types.NICKNAME
                TypeStr = TypeStr.Substring(Types.NICKNAME.ToString.Length)
                Me.displaylabel = "Nick:"
                Me.values.Add(Me.GetStringValue())
            ElseIf TypeStr.StartsWith(Types.NOTE.ToString) Then
                Me.type = Types.NOTE
                TypeStr = TypeStr.Substring(Types.NOTE.ToString.Length)
                Me.displaylabel = "Note:"
                Me.values.Add(Me.GetStringValue())
            ElseIf TypeStr.StartsWith(Types.N.ToString) Then
                Me.type = Types.N
                TypeStr = TypeStr.Substring(Types.N.ToString.Length)
                Me._isErasaable = False
                Me.displaylabel = "N string:"
                ' N, ORG and ADR values are split into one entry per ';' field.
                separateFields(Me.GetStringValue, Me.values)
            ElseIf TypeStr.StartsWith(Types.FN.ToString) Then
                Me.type = Types.FN
                TypeStr = TypeStr.Substring(Types.FN.ToString.Length)
                Me._isErasaable = False
                Me.displaylabel = "FN string:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.LOGO.ToString) Then
                ' LOGO, PHOTO, SOUND and AGENT store no value here; binary content can be read
                ' through GetByteValue.
                Me.type = Types.LOGO
                TypeStr = TypeStr.Substring(Types.LOGO.ToString.Length)
                Me.displaylabel = "Logo:"
            ElseIf TypeStr.StartsWith(Types.PHOTO.ToString) Then
                Me.type = Types.PHOTO
                TypeStr = TypeStr.Substring(Types.PHOTO.ToString.Length)
                Me.displaylabel = "Photo:"
            ElseIf TypeStr.StartsWith(Types.LABEL.ToString) Then
                Me.type = Types.LABEL
                TypeStr = TypeStr.Substring(Types.LABEL.ToString.Length)
                Me.displaylabel = "Address as String:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.TITLE.ToString) Then
                Me.type = Types.TITLE
                TypeStr = TypeStr.Substring(Types.TITLE.ToString.Length)
                Me.displaylabel = "Title:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.CATEGORIES.ToString) Then
                Me.type = Types.CATEGORIES
                TypeStr = TypeStr.Substring(Types.CATEGORIES.ToString.Length)
                Me.displaylabel = "Categories:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.SOUND.ToString) Then
                Me.type = Types.SOUND
                TypeStr = TypeStr.Substring(Types.SOUND.ToString.Length)
                Me.displaylabel = "Sound:"
            ElseIf TypeStr.StartsWith(Types.TEL.ToString) Then
                Me.type = Types.TEL
                TypeStr = TypeStr.Substring(Types.TEL.ToString.Length)
                Me.displaylabel = "Telephone:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.EMAIL.ToString) Then
                Me.type = Types.EMAIL
                TypeStr = TypeStr.Substring(Types.EMAIL.ToString.Length)
                Me.displaylabel = "E-Mail:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.TZ.ToString) Then
                Me.type = Types.TZ
                TypeStr = TypeStr.Substring(Types.TZ.ToString.Length)
                Me.displaylabel = "Time Zone:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.GEO.ToString) Then
                Me.type = Types.GEO
                TypeStr = TypeStr.Substring(Types.GEO.ToString.Length)
                Me.displaylabel = "Geographic:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.URL.ToString) Then
                Me.type = Types.URL
                TypeStr = TypeStr.Substring(Types.URL.ToString.Length)
                Me.displaylabel = "Web Site:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("BDAY") Then
                Me.type = Types.BDAY
                TypeStr = TypeStr.Substring("BDAY".Length)
                Me.displaylabel = "Birthday:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("ANNIVERSARY") AndAlso vCardVersion = 4 Then
                ' ANNIVERSARY, GENDER, KIND and LANG are recognised only in version 4; in earlier
                ' versions they fall through to the unknown branch.
                Me.type = Types.ANNIVERSARY
                TypeStr = TypeStr.Substring("ANNIVERSARY".Length)
                Me.displaylabel = "Anniversary:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.GENDER.ToString) AndAlso vCardVersion = 4 Then
                Me.type = Types.GENDER
                TypeStr = TypeStr.Substring(Types.GENDER.ToString.Length)
                Me.displaylabel = "Gender:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.KIND.ToString) AndAlso vCardVersion = 4 Then
                Me.type = Types.KIND
                TypeStr = TypeStr.Substring(Types.KIND.ToString.Length)
                Me.displaylabel = "Kind:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("LANG") AndAlso vCardVersion = 4 Then
                Me.type = Types.LANG
                TypeStr = TypeStr.Substring("LANG".Length)
                Me.displaylabel = "Language:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith(Types.ROLE.ToString) Then
                Me.type = Types.ROLE
                TypeStr = TypeStr.Substring("ROLE".Length)
                Me.displaylabel = "Role:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("REV") Then
                Me.type = Types.REV
                TypeStr = TypeStr.Substring("REV".Length)
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("UID") Then
                Me.type = Types.UID
                TypeStr = TypeStr.Substring("UID".Length)
                Me.displaylabel = "Unique ID:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("KEY") Then
                Me.type = Types.KEY
                TypeStr = TypeStr.Substring("KEY".Length)
                Me.displaylabel = "Personal Key:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("MAILER") Then
                Me.type = Types.MAILER
                TypeStr = TypeStr.Substring("MAILER".Length)
                Me.displaylabel = "E-Mail program:"
                Me.values.Add(Me.GetStringValue)
            ElseIf TypeStr.StartsWith("AGENT") Then
                Me.type = Types.AGENT
                TypeStr = TypeStr.Substring("AGENT".Length)
            ElseIf TypeStr.StartsWith("ORG") Then
                Me.type = Types.ORG
                TypeStr = TypeStr.Substring("ORG".Length)
                Me.displaylabel = "Organization:"
                separateFields(Me.GetStringValue, Me.values)
            ElseIf TypeStr.StartsWith("ADR") Then
                Me.type = Types.ADR
                TypeStr = TypeStr.Substring("ADR".Length)
                Me.displaylabel = "Address:"
                separateFields(Me.GetStringValue, Me.values)
            ElseIf TypeStr.StartsWith("X-") Then
                Me.type = Types.X
                ' X names are re-read from the original, not uppercased, header so the label keeps
                ' its case. Text after a '/' is parsed as parameters; for example, X-Foo/HOME
                ' gives label Foo and parameter HOME, while X-Foo gives label Foo and none.
                TypeStr = Mid(strItem, 1, colon).Trim
                TypeStr = TypeStr.Substring("X-".Length)
                Dim i As Integer = TypeStr.IndexOf("/"c)
                If i >= 0 Then
                    Me.displaylabel = TypeStr.Substring(0, i)
                    TypeStr = TypeStr.Substring(i + 1)
                Else
                    Me.displaylabel = TypeStr
                    TypeStr = ""
                End If
                Me.values.Add(Me.GetStringValue)
            Else 'I don't know the property, I get the label string, and I get all properties, mixed in ";" and "type"
                TypeStr = TypeStr.Replace("ITEM", "") 'This is for example, to clean "item1.*" properties used by 4sync
                ' With no dot, the whole header stays in TypeStr, so its first comma-separated
                ' piece, name and any ;-parameters together, becomes props(0). For example,
                ' ITEM1.FOO loses ITEM, takes 1 as label, and FOO becomes the parameter text.
                Dim i As Integer = TypeStr.IndexOf("."c)
                If i >= 0 Then
                    Me.displaylabel = TypeStr.Substring(0, i)
                    TypeStr = TypeStr.Substring(i + 1)
                Else
                    Me.displaylabel = TypeStr
                End If
                Me.type = Types.UNKNOW
                Me.values.Add(Me.GetStringValue)
            End If
            'End version detect part
            TypeStr = TypeStr.Replace("TYPE=", "")
            'Begin other properties part 
            Dim str As String
            ' Walks the parameter text one comma-separated piece at a time, dropping one leading
            ' ';' each round. For example, ;HOME,VOICE yields HOME, then VOICE. A piece like
            ' HOME;VOICE stays whole and is left to ParamsCheck.
            While TypeStr.Length > 0
                If TypeStr.StartsWith(";"c) Then
                    TypeStr = TypeStr.Substring(1)
                End If
                Dim i As Integer = TypeStr.IndexOf(","c)
                If i >= 0 Then
                    str = TypeStr.Substring(0, i)
                    TypeStr = TypeStr.Substring(i + 1)
                Else
                    str = TypeStr
                    TypeStr = ""
                End If
                ' Pieces beginning with b or "b" are skipped. An ENCODING= piece is consumed
                ' without changing the item, since the encoding came from the caller.
                If Not (str.StartsWith("b") OrElse str.StartsWith("""b""")) Then
                    If str.StartsWith("ENCODING=") Then
                        str = str.Substring("ENCODING=".Length)
                        Select Case str.ToUpper
                            Case "QUOTED-PRINTABLE"
                                str = "QUOTED-PRINTABLE"
                        End Select
                    ElseIf str.StartsWith("CHARSET=") Then
                        str = str.Substring("CHARSET=".Length)
                        Dim RegionInfo As String = str
                        If RegionInfo = "unknown-8bit" Then RegionInfo = "en-US" 'This is the region info used by WinXP and WinSystem
                        ' When no culture has that name, the exception is swallowed and Language
                        ' keeps its previous value.
                        Try
                            Me.Language = New CultureInfo(RegionInfo)
                        Catch ex As Exception

                        End Try
                    ElseIf str.StartsWith("PREF") AndAlso vCardVersion = 4 Then
                        ' Version 4 PREF and VALUE take the number after the name; for example,
                        ' PREF=1 sets pref to 1. Non-numeric text such as VALUE=URI leaves
                        ' valueParam at 0.
                        str = str.Substring("PREF=".Length).TrimStart("="c)
                        Integer.TryParse(str, pref)
                    ElseIf str.StartsWith("VALUE") AndAlso vCardVersion = 4 Then
                        str = str.Substring("VALUE=".Length).TrimStart("="c)
                        Integer.TryParse(str, valueParam)
                    ElseIf str.StartsWith("VALUE=") Then
                        ' Before version 4, VALUE=URL marks the value as a URL.
                        str = str.Substring("VALUE=".Length)
                        If vCardVersion = 4 AndAlso str.StartsWith("URI") Then
                            Me.valuelocation = ValueLocations.URI
                        ElseIf str.StartsWith("URL") Then
                            Me.valuelocation = ValueLocations.URL
                        End If
                    ElseIf str.StartsWith("TYPE=") Then
                        str = str.Substring("TYPE=".Length)
                        If vCardVersion = 4 Then
                            ' In version 4, TYPE values are mapped only for types in
                            ' ValidV4TypesForTypeProperty: TEL against phone names and then
                            ' general names, the others against general names.
                            If ValidV4TypesForTypeProperty.Contains(Me.type) Then
                                If Me.type = Types.TEL Then
                                    If Not ParamsCheck(GetType(vPhoneType), GetType(vGeneralType), str, True) Then
                                        Me.propsReadOnly = True
                                    End If
                                Else
                                    If Not ParamsCheck(GetType(vGeneralType), str, True) Then
                                        Me.propsReadOnly = True
                                    End If
                                End If
                            End If
                        Else
                            ' Earlier versions pick the enum by property type, and EMAIL accepts
                            ' both e-mail and address names. X types keep the raw text, prefixed
                            ' with X-param.
                            If Me.type = Types.ADR OrElse Me.type = Types.LABEL Then
                                If Not ParamsCheck(GetType(vAddressType), str, True) Then
                                    Me.propsReadOnly = True
                                End If
                            ElseIf Me.type = Types.PHOTO OrElse Me.type = Types.LOGO Then
                                If Not ParamsCheck(GetType(vImageType), str, True) Then
                                    Me.propsReadOnly = True
                                End If
                            ElseIf Me.type = Types.TEL Then
                                If Not ParamsCheck(GetType(vPhoneType), str, True) Then
                                    Me.propsReadOnly = True
                                End If
                            ElseIf Me.type = Types.EMAIL Then
                                If Not ParamsCheck(GetType(vEMailType), GetType(vAddressType), str, True) Then
                                    Me.propsReadOnly = True
                                End If
                            ElseIf Me.type = Types.KEY Then
                                If Not ParamsCheck(GetType(vKeyType), str, True) Then
                                    Me.propsReadOnly = True
                                End If
                            ElseIf Me.type = Types.SOUND Then
                                If Not ParamsCheck(GetType(vSoundType), str, True) Then
                                    Me.propsReadOnly = True
                                End If
                            ElseIf Me.type = Types.X Then
                                Me.props.Add("X-param" & str)
                                Me.propsReadOnly = True
                            End If
                        End If
                    Else
                        ' Pieces with no recognised prefix. LANGUAGE pieces are kept as text,
                        ' pieces of known types go through ParamsCheck without a TYPE= prefix on
                        ' failure, and anything else is stored as text.
                        If str.StartsWith("LANGUAGE") Then
                            Me.props.Add(str)
                            Me.propsReadOnly = True
                        ElseIf Me.type = Types.ADR OrElse Me.type = Types.LABEL Then
                            If Not ParamsCheck(GetType(vAddressType), str) Then
                                Me.propsReadOnly = True
                            End If
                        ElseIf Me.type = Types.PHOTO OrElse Me.type = Types.LOGO Then
                            If Not ParamsCheck(GetType(vImageType), str) Then
                                Me.propsReadOnly = True
                            End If
                        ElseIf Me.type = Types.TEL Then
                            If Not ParamsCheck(GetType(vPhoneType), str) Then
                                Me.propsReadOnly = True
                            End If
                        ElseIf Me.type = Types.EMAIL Then
                            If Not ParamsCheck(GetType(vEMailType), GetType(vAddressType), str) Then
                                Me.propsReadOnly = True
                            End If
                        ElseIf Me.type = Types.KEY Then
                            If Not ParamsCheck(GetType(vKeyType), str) Then
                                Me.propsReadOnly = True
                            End If
                        ElseIf Me.type = Types.SOUND Then
                            If Not ParamsCheck(GetType(vSoundType), str) Then
                                Me.propsReadOnly = True
                            End If
                        Else
                            Me.props.Add(str)
                        End If
                    End If
                End If
            End While
            'End other properties part 
            If vCardVersion = 4 Then
                'Logo and Photo property values must use uri or url VALUE-TYPE and CHARSET=utf-8 so encoding and charset must be nothing at reading to generate an uri for save on text form
                If (Me.type = Types.PHOTO OrElse Me.type = Types.LOGO) AndAlso Me.encoding = Encoding.None Then
                    valuelocation = ValueLocations.URI
                End If
                ' The numbers go in front of the label, VALUE first and PREF outermost; for
                ' example, pref 1 and valueParam 2 on a TEL line give 1;VALUE=2;Telephone:.
                If valueParam > 0 Then
                    displaylabel = "VALUE=" & CStr(valueParam) & ";" & displaylabel
                End If
                If pref > 0 Then
                    displaylabel = CStr(pref) & ";" & displaylabel
                End If
            End If
        End Sub

        ''' <summary>
        ''' Searches only the text types listed. Each string entry is uppercased but str is not, so
        ''' callers pass upper-case text for a case-insensitive search; for example, a value Smith
        ''' matches SMI but not smi. Byte-array entries are ignored.
        ''' </summary>
        Public Function FindText(ByVal str As String) As Boolean
            Select Case Me.type
                Case Types.FN, Types.N, Types.LABEL, Types.TITLE, Types.TEL, Types.EMAIL, Types.NOTE, Types.URL, Types.BDAY, Types.ROLE, Types.NICKNAME, Types.ORG, Types.CATEGORIES, Types.SORT_STRING, Types.ADR
                    For i As Integer = 0 To values.Count - 1
                        If TypeOf values(i) Is String AndAlso CStr(values(i)).ToUpper.IndexOf(str) <> -1 Then
                            Return True
                        End If
                    Next
            End Select
            Return False
        End Function

        ''' <summary>
        ''' Returns the stored line text, which changes after construction only through setvalue.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.rawValue
        End Function

#End Region

    End Class

End Namespace
