Imports System.IO
Imports System.Text

Namespace vCardDAL
	Public Class vCard

		REM Characters trimmed from the end of quoted-printable lines.
		Private Shared Rep() As Char = {" "c, Chr(9)}

		Public vitems As vItemsCollection

		''' <summary>
		''' 0 means parsed, 99 means the stream ended before BEGIN:VCARD, and 1 means any other
		''' failure.
		''' </summary>
		Public vCardError As Integer

		Public Enum vCardErrorCodes
			NoError = 0
			ParseError = 1
			NoCard = 99
		End Enum

		Public vCardVersion As Integer

		''' <summary>
		''' Reads one card from the stream, skipping anything before BEGIN:VCARD. On return, line
		''' holds the last line read, normally the END:VCARD line, so the caller can carry on from
		''' there.
		''' </summary>
		Sub New(ByVal sr As StreamReader, ByRef line As String)
			REM Decodes a BEGIN:VCARD .... END:VCARD

			vCardError = vCardErrorCodes.NoError
			' Parsing starts in pre-4 mode. The version 4 branches below take effect only if
			' vCardVersion is 4 while the card is being read.
			vCardVersion = 2

			Try

				vitems = New vItemsCollection()

				REM First Initialize file
				Do
					line = sr.ReadLine()
					If line Is Nothing Then
						vCardError = vCardErrorCodes.NoCard
						Exit Sub
					End If
				Loop Until ((line.ToUpper).Replace(" ", "").StartsWith("BEGIN:VCARD") Or line Is Nothing)

				If line Is Nothing Then
					vCardError = vCardErrorCodes.ParseError
					Exit Sub
				End If

				line = sr.ReadLine()

				' A single blank line right after BEGIN:VCARD is skipped.
				If line = String.Empty Then
					line = sr.ReadLine()
				Else
					If line Is Nothing Then
						vCardError = vCardErrorCodes.ParseError
						Exit Sub
					End If
				End If

				' Each pass stores one item and reads ahead one line, which is the start of the
				' next item. The loop stops when that line is END:VCARD, so END:VCARD itself is
				' never stored as an item.
				Do

					Dim item As String = line
					Dim colon As Integer
					If vCardVersion < 4 Then
						' Before version 4, the name part ends at the first colon. Lines with no
						' colon pull in the following lines, with their leading spaces trimmed,
						' until a colon appears.
						colon = item.IndexOf(":")
						If colon = -1 Then
							Dim nextline As String
							Do
								nextline = sr.ReadLine()
								If nextline = String.Empty Then
									nextline = sr.ReadLine()
								Else
									If nextline Is Nothing Then
										vCardError = vCardErrorCodes.ParseError
										Exit Sub
									End If
								End If

								item += nextline.TrimStart(" "c)

								colon = item.IndexOf(":")
							Loop Until (colon <> -1)
						End If
					Else
						REM vCard4 support, where : is admitted in some vCards parts
						colon = -1
						Do Until colon <> -1

							Dim inQuotes As Boolean = False
							' In version 4 a colon inside double quotes does not end the name
							' part. For X;LABEL="a:b":v the split is at index 13, not 10.
							For i As Integer = 0 To item.Length - 1
								If Not inQuotes AndAlso item(i) = ":" Then
									colon = i
									Exit For
								ElseIf item(i) = Chr(34) Then
									inQuotes = Not inQuotes
								End If
							Next

							If colon = -1 Then
								Dim nextline As String
								nextline = sr.ReadLine()

								If nextline = String.Empty Then
									nextline = sr.ReadLine()
								Else
									If nextline Is Nothing Then
										vCardError = vCardErrorCodes.ParseError
										Exit Sub
									End If
								End If
								' Exactly one leading space is dropped from a folded continuation
								' line before it is joined.
								item = item & IIf(nextline.StartsWith(" "), nextline.Substring(1), nextline)
							End If
						Loop
					End If


					REM Comprueba encoding
					Dim itemCharset As CharSet = CharSet.Normal

					Dim charSetIndex As Integer = item.Substring(0, colon).ToUpper.IndexOf("CHARSET")
					If charSetIndex <> -1 Then
						REM Busca fin del substring de CHARSET
						Dim pICharSetBegin As Integer = charSetIndex + "CHARSET=".Length
						Dim pIcharSetEnd As Integer
						For pIcharSetEnd = pICharSetBegin To colon - 1
							If item(pIcharSetEnd) = ":"c Or item(pIcharSetEnd) = ";" Then
								Exit For
							End If
						Next
						Dim StrCharset As String = item.Substring(pICharSetBegin, pIcharSetEnd - pICharSetBegin).ToUpper
						' Only UTF-8 and UTF-7 set a charset; any other text leaves it Normal.
						If StrCharset = "UTF-8" Then
							itemCharset = CharSet.UTF8
						ElseIf StrCharset = "UTF-7" Then
							itemCharset = CharSet.UTF7
						End If

					End If


					' A line ending in "=" (after trailing spaces and tabs are dropped) is a soft
					' break. The next line is joined to it with CRLF, and the joined result is
					' decoded as one value.
					If item.Substring(0, colon).ToUpper.IndexOf("QUOTED-PRINTABLE") >= 0 Then


						REM busca finales = al final y los une

						Do While (line.TrimEnd(Rep).EndsWith("="c))
							REM Lee la linea cuando sigue.
							line = sr.ReadLine
							If line Is Nothing Then
								vCardError = vCardErrorCodes.ParseError
								Exit Sub
							Else
								item = item + vbCrLf + line
							End If
						Loop

						' Read-ahead for the next item, as in the other branch.
						line = sr.ReadLine
						If line Is Nothing Then
							vCardError = vCardErrorCodes.ParseError
							Exit Sub
						End If

						vitems.Add(New vItem(item, colon, Encoding.QuotedPrintable, itemCharset, Me))

					Else

						Dim base64 As Integer = item.Substring(0, colon).ToUpper.IndexOf("BASE64")

						Dim isbin As Integer
						' For a version 4 photo, the BASE64 search runs up to the last "//". That
						' stretch can reach past the colon into the value.
						If (vCardVersion = 4) AndAlso
							(item.StartsWith("PHOTO") Or
							item.StartsWith("item.Photo")) Then
							Dim lastDoubleSlash As Integer = item.LastIndexOf("//")

							If lastDoubleSlash <> -1 Then
								base64 = item.Substring(0, lastDoubleSlash).ToUpper.IndexOf("BASE64")
							End If
						End If
						isbin = item.Substring(0, colon).ToUpper.IndexOf("8BIT")

						' The line read here continues this item if it starts with a space (or a
						' tab in version 4). For base64 it also continues the item if it has no
						' colon. Any other line starts the next item.
						line = sr.ReadLine

						If line Is Nothing Then
							vCardError = vCardErrorCodes.ParseError
							Exit Sub
						End If

						REM Comprueba si esta acabado o no
						REM lo de line[0] es para Microsoft Outlook y Kmail, que cortan las cosas a caracter 32 (espacio)
						Do While (line <> "" AndAlso (line(0) = " " Or (vCardVersion = 4 AndAlso line(0) = Chr(9)))) Or (base64 <> -1 AndAlso line.IndexOf(":") = -1)

							If vCardVersion = 4 AndAlso (line(0) = " " Or line(0) = Chr(9)) Then
								item += vbCrLf + line
							Else
								item += vbCrLf + line
							End If


							line = sr.ReadLine

							If line Is Nothing Then
								vCardError = vCardErrorCodes.ParseError
								Exit Sub
							End If
						Loop

						' Blank lines after an item are kept inside it as empty CRLF lines, so
						' that a real line is what gets tested next.
						While (line = "")
							item += vbCrLf + line
							line = sr.ReadLine
							If line Is Nothing Then
								vCardError = vCardErrorCodes.ParseError
								Exit Sub
							End If
						End While

						' BASE64 wins over 8BIT when both appear.
						If base64 >= 0 Then
							vitems.Add(New vItem(item, colon, Encoding.Base64, itemCharset, Me))
						ElseIf isbin >= 0 Then
							vitems.Add(New vItem(item, colon, Encoding.BIT8, itemCharset, Me))
						Else
							vitems.Add(New vItem(item, colon, Encoding.Normal, itemCharset, Me))
						End If

					End If

				Loop Until line.ToUpper.Replace(" ", "").StartsWith("END:VCARD")

			Catch ex As Exception
				' Any exception marks the card as failed, and the items read so far stay in
				' vitems.
				vCardError = vCardErrorCodes.ParseError
			End Try


		End Sub

		REM Adds an item
		Sub Add(ByVal strItem As String, Optional ByVal Encoding As Encoding = Encoding.Normal)

			' A line with no colon gets one, which makes an item with an empty value.
			If strItem.IndexOf(":") = -1 Then strItem &= ":"
			Dim colon As Integer = strItem.IndexOf(":")
			Dim i As New vItem(strItem, colon, Encoding, CharSet.Normal, Me)
			vitems.Add(i)
		End Sub

		''' <summary>
		''' The item at index; -1 gives an empty item, whose GetValue is "".
		''' </summary>
		Public ReadOnly Property ItemAt(ByVal index As Integer) As vItem
			Get
				Return If(index = -1, New vItem(), vitems(index))
			End Get
		End Property

		''' <summary>
		''' Index of the first item of a lower-case property name, such as "tel", or of a property
		''' with a TYPE after a dot, such as "tel.work"; -1 if there is none.
		''' </summary>
		Public Function IndexOf(ByVal name As String) As Integer
			Dim p() As String = name.ToUpper.Split("."c)
			For i As Integer = 0 To vitems.Count - 1
				If vitems(i).type.ToString = p(0) Then
					If p.Length = 1 Then Return i
					For Each o As Object In vitems(i).props
						If Array.IndexOf(o.ToString.ToUpper.Split(";"c, ","c, "="c), p(1)) >= 0 Then Return i
					Next
				End If
			Next
			Return -1
		End Function

		Overrides Function ToString() As String
			REM Returns the card as text.

			Dim outt As String


			' A failed card writes as an empty string.
			If vCardError > 0 Then
				outt = ""
			Else

				Dim bui As New StringBuilder

				bui.Append("BEGIN:VCARD")
				bui.Append(vbCrLf)

				For Each i As vItem In vitems
					bui.Append(i.ToString)
					bui.Append(vbCrLf)
				Next
				bui.Append("END:VCARD")
				bui.Append(vbCrLf)

				outt = bui.ToString()

			End If

			Return outt
		End Function

		REM FIND TEXT LOCATES AN STRING INSIDE THE CONTENT OF VARIABLES
		Public Function FindText(ByVal str As String) As Boolean

			For i As Integer = 0 To vitems.Count - 1
				If (vitems.Item(i).FindText(str)) Then Return True
			Next

			Return False

		End Function

		REM Get FN
		Public Function GetFN() As String

			For i As Integer = 0 To vitems.Count - 1
				If vitems.Item(i).type = Types.FN Then
					' All spaces are removed, so "Ann Lee" gives "AnnLee".
					Return CStr(vitems.Item(i).values.Item(0)).Replace(Chr(32), "")
				End If
			Next

			Return ""

		End Function

		Public Function GetFNItem() As vItem
			REM returns FN item if it exist, If doest not exist returns null.

			For i As Integer = 0 To vitems.Count - 1
				If vitems.Item(i).type = Types.FN Then
					Return vitems.Item(i)
				End If
			Next

			Return Nothing

		End Function

		REM Sets FN if it exists; otherwise, if N exists, adds the FN item before N
		Public Sub AddFN(ByVal str As String)

			Dim fn As vItem = GetFNItem()
			If fn Is Nothing Then
				Dim n As vItem = Getitem(Types.N)
				If n IsNot Nothing Then
					' 3 is the index of the colon in "FN:". The new FN goes just before N. If
					' there is neither FN nor N, nothing is added.
					Dim i As New vItem("FN:" + str, 3, Encoding.Normal, CharSet.Normal, Me)
					vitems.Insert(vitems.IndexOf(n), i)
				End If
			Else
				fn.setvalue(str, 0)
			End If

		End Sub

		Public Function GetN() As String

			For i As Integer = 0 To vitems.Count - 1

				If vitems.Item(i).type = Types.N Then

					REM Junta los valores no vacios del N, separados por espacios.
					Dim vvitem As vItem = vitems.Item(i)
					Dim j As Integer

					Dim sb As New Text.StringBuilder

					For j = 0 To vvitem.values.Count - 1
						If CStr(vvitem.values.Item(j)).Length > 0 Then
							' Non-empty parts are joined with one space: "Lee", "Ann", "" gives
							' "Lee Ann".
							sb.Append(CStr(IIf(sb.Length = 0, "", " ")) + vvitem.GetValue(j))
						End If
					Next

					Return sb.ToString()

				End If

			Next

			Return ""

		End Function

		Public Function Getitem(ByVal Types As Types) As vItem
			REM returns the first item of the given type, If it does not exist returns null.

			For i As Integer = 0 To vitems.Count - 1
				If vitems.Item(i).type = Types Then
					Return vitems.Item(i)
				End If
			Next

			Return Nothing

		End Function

		REM Updates the REV item cards to the current time
		Public Function UpdateREV() As String
			REM Devuelve la fecha del REV
			Dim vitemREv As vItem = Getitem(Types.REV)
			If vitemREv Is Nothing Then
				Return ""
			End If

			Dim ahora As Date = Now
			Dim shora As String = CStr(vitemREv.Value)
			' A REV containing "T" keeps the date-time form; any other REV gets day/month/year.
			If shora.Contains("T") Then
				shora = Format(ahora, "yyyyMMddTHHmmss")
				shora = shora.Replace("Z", ":")
			Else
				shora = Format(ahora, "dd/MM/yyyy")
			End If
			vitemREv.setvalue(shora, 0)

			Return shora

		End Function

		REM Delete empty entries
		Public Function EraseEmptyEntries() As Boolean
			REM Delete empty entries, but not REV, VERSION, N, UID or FN entries
			Dim i As Long = 0
			Dim borr As Boolean = False
			Dim actvitem As vItem

			' i only advances when nothing was removed, so the item that slides into slot i is
			' checked next.
			Do While (i < vitems.Count)
				actvitem = vitems.Item(i)

				' These types stay even when empty.
				If actvitem.type <> Types.REV AndAlso actvitem.type <> Types.VERSION AndAlso actvitem.type <> Types.N AndAlso actvitem.type <> Types.UID AndAlso actvitem.type <> Types.FN Then

					REM if Empty and erasable delete
					If actvitem.isEmpty AndAlso actvitem.isErasaable Then
						vitems.RemoveAt(i)
						borr = True
					Else
						i = i + 1
					End If
				Else
					i = i + 1
				End If
			Loop

			Return borr
		End Function

		REM deletes repeated UID entries, keeping the first one
		Public Function DeleteDuplicatesUIDs() As Boolean
			REM deletes UUUID equals.
			Dim i As Long = 0
			Dim borr As Boolean = False
			Dim actvitem As vItem
			Dim uid As vItem = Nothing

			' The first UID is kept whatever its value. Every later UID is removed, even one with
			' a different value.
			Do While (i < vitems.Count)

				actvitem = vitems.Item(i)

				REM if uid <> nothing it has to test for this UID
				If actvitem.type = Types.UID Then
					If uid Is Nothing Then
						uid = actvitem
						i = i + 1
					Else
						vitems.RemoveAt(i)
						borr = True
					End If
				Else
					i = i + 1
				End If

			Loop

			Return borr

		End Function



		Public Function DeleteExactDuplicates() As Boolean

			Dim i As Long = 0
			Dim borr As Boolean = False
			Dim actvitem As vItem, othervitem As vItem

			REM here only deletes 1 element each time
			Do While (i < vitems.Count)

				actvitem = vitems.Item(i)

				REM BORRABLE
				If actvitem.isErasaable() Then
					Dim deleted As Boolean = False
					Dim j As Integer
					For j = i + 1 To vitems.Count - 1
						othervitem = vitems.Item(j)

						REM If the same, remove, else jump
						REM order is meaningless.
						If (actvitem.type = othervitem.type AndAlso
							AreEqual(actvitem.Value, othervitem.Value) AndAlso
							ArrAreEqual(othervitem.props, actvitem.props)) Then
							vitems.RemoveAt(j)
							borr = True
							deleted = True
							Exit For
						End If
					Next
					REM es decir, si no se borró ninguno
					If Not deleted Then
						REM if not deleted nothing, then jumps to next
						i += 1
					End If
				Else
					REM if is not "erasable" jumps to next anyway
					i += 1
				End If
			Loop

			Return borr
		End Function

		Public Function MergeTelephoneNumbers() As Boolean

			Dim i As Long = 0
			Dim borr As Boolean = False
			Dim actvitem As vItem, othervitem As vItem

			REM here only deletes 1 element each time
			Do While (i < vitems.Count)

				actvitem = vitems.Item(i)

				REM BORRABLE
				If actvitem.isErasaable AndAlso actvitem.type = Types.TEL Then
					Dim deleted As Boolean = False
					Dim j As Integer
					For j = i + 1 To vitems.Count - 1
						othervitem = vitems.Item(j)

						REM If the same, remove, else jump
						REM order is meaningless.
						If actvitem.type = othervitem.type AndAlso
							actvitem.GetValue(0).Trim.ToUpper.Replace("+", "").Replace(" ", "").Replace(".", "").Replace("(", "").Replace(")", "").Replace("/", "") = othervitem.GetValue(0).Trim.ToUpper.Replace("+", "").Replace(" ", "").Replace(".", "").Replace("(", "").Replace(")", "").Replace("/", "") AndAlso
							ArrAreEqual(othervitem.props, actvitem.props) Then
							vitems.RemoveAt(j)
							borr = True
							deleted = True
							Exit For
						End If
					Next
					REM es decir, si no se borró ninguno
					If Not deleted Then
						REM if not deleted nothing, then jumps to next
						i += 1
					End If
				Else
					REM if is not "erasable" jumps to next anyway
					i += 1
				End If
			Loop

			Return borr
		End Function


		Public Function MergeBirthdate() As Boolean
			Dim i As Long = 0
			Dim borr As Boolean = False
			Dim actvitem As vItem, othervitem As vItem

			REM here only deletes 1 element each time
			Do While (i < vitems.Count)

				actvitem = vitems.Item(i)

				REM BORRABLE
				If actvitem.isErasaable AndAlso actvitem.type = Types.BDAY Then
					Dim deleted As Boolean = False
					Dim j As Integer
					For j = i + 1 To vitems.Count - 1
						othervitem = vitems.Item(j)

						REM If the same, remove, else jump
						REM order is meaningless.
						If actvitem.type = othervitem.type AndAlso
							actvitem.GetValue(0).Replace("-", "").Trim = othervitem.GetValue(0).Replace("-", "").Trim AndAlso
							ArrAreEqual(othervitem.props, actvitem.props) Then
							vitems.RemoveAt(j)
							borr = True
							deleted = True
							Exit For
						End If
					Next
					REM es decir, si no se borró ninguno
					If Not deleted Then
						REM if not deleted nothing, then jumps to next
						i += 1
					End If
				Else
					REM if is not "erasable" jumps to next anyway
					i += 1
				End If
			Loop

			Return borr
		End Function

		Private Function AreEqual(ByVal a As Object, ByVal b As Object)

			If a Is Nothing AndAlso b Is Nothing Then Return True

			If (a Is Nothing AndAlso b IsNot Nothing) Or (a IsNot Nothing AndAlso b Is Nothing) Then Return False

			' Values of different runtime types never match. Byte arrays go through ArrAreEqual;
			' everything else is compared with =.
			If a.GetType Is b.GetType Then
				If TypeOf (a) Is Byte() Then
					Dim aa As New ArrayList(CType(a, Byte()))
					Dim bb As New ArrayList(CType(b, Byte()))
					Return ArrAreEqual(aa, bb)
				Else
					Return (a = b)
				End If
			Else
				Return False
			End If

		End Function

		Private Function ArrAreEqual(ByVal a As ArrayList, ByVal b As ArrayList)

			If a.Count = b.Count Then

				For i As Integer = 0 To a.Count - 1
					' This compares membership, not order or counts. {a,a,b} and {a,b,b} match
					' because both have three elements and each element occurs in the other list.
					If b.IndexOf(a(i)) = -1 Or a.IndexOf(b(i)) = -1 Then
						Return False
					End If

				Next

				Return True

			Else
				Return False
			End If

		End Function

	End Class


	Public Class vItemsCollection
		Inherits CollectionBase

		Default Public Property Item(ByVal index As Integer) As vItem
			Get
				Return DirectCast(List(index), vItem)
			End Get
			Set(ByVal value As vItem)
				List(index) = value
			End Set
		End Property

		''' <summary>
		''' An item only swaps with an erasable neighbour. Non-erasable neighbours and the list ends
		''' block the move.
		''' </summary>
		Public Sub Move(ByVal value As vItem, ByVal Direction As MoveDirection)
			REM Moves the item one place up or down
			REM Do nothing if at limit
			Dim i As Integer = List.IndexOf(value)
			If i <> -1 Then
				Select Case Direction
					Case MoveDirection.up
						REM 1 over
						i = i - 1
					Case MoveDirection.down
						REM 1 over
						i = i + 1
				End Select

				REM prevents moving if not erasable and if over limit:
				If i >= 0 And i < Count Then
					If Item(i).isErasaable Then
						' After the removal, inserting at i puts the item on the far side of its
						' neighbour in both directions.
						List.Remove(value)
						List.Insert(i, value)
					End If
				End If

			End If

		End Sub
		Public Function Add(ByVal value As vItem) As Integer
			Return (List.Add(value))
		End Function

		Public Function IndexOf(ByVal value As vItem) As Integer
			Return (List.IndexOf(value))
		End Function

		Public Sub Insert(ByVal index As Integer, ByVal value As vItem)
			List.Insert(index, value)
		End Sub

		Public Sub Remove(ByVal value As vItem)
			List.Remove(value)
		End Sub

		Public Function Contains(ByVal value As vItem) As Boolean
			Return (List.Contains(value))
		End Function

		Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
			' The type must be exactly vItem; a subclass is rejected here and in the checks below.
			If value.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
				Throw New ArgumentException("value must be of type vItem.", "value")
			End If
		End Sub

		Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
			If value.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
				Throw New ArgumentException("value must be of type vItem.", "value")
			End If
		End Sub

		Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
			If newValue.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
				Throw New ArgumentException("newValue must be of type vItem.", "newValue")
			End If
		End Sub

		Protected Overrides Sub OnValidate(ByVal value As Object)
			If value.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
				Throw New ArgumentException("value must be of type vItem.")
			End If
		End Sub

	End Class
End Namespace
