' Reads a file of vCards into a list and writes that list back. The constructor calls Parse when
' the file exists. Parse builds one vCard after another from a single StreamReader, handing each
' the same line variable until it comes back as Nothing. Save, SaveAs and DeleteSingle write the
' cards' text through new StreamWriters, and the same shared Encoding serves both reading and
' writing. vCardCollection holds the cards and checks the type of each one added, set or removed.
Imports System.IO
Imports System.Text

Namespace vCardDAL
Public Class vCardStream

	Public FileInfo As IO.FileInfo
	Public vCardCollection As vCardCollection
	Public StreamError As Integer = 0

	''' <summary>
	''' Shared by every stream, so changing it changes how all later files are read and written.
	''' </summary>
	Public Shared Encoding As System.Text.Encoding = System.Text.Encoding.Default

	Public Sub New(ByVal FileName As String)
		FileInfo = New IO.FileInfo(FileName)
		vCardCollection = New vCardCollection()
		If FileInfo.Exists = True Then
			Parse()
		Else
			' A missing file leaves an empty list, and a later Save creates the file.
			StreamError = 2
		End If
	End Sub

	Public Sub Save()

		Try
			' False for append truncates the file, so the whole list is written again each time.
			Using writer As New StreamWriter(FileInfo.FullName, False, Encoding)
				writer.Write(ToString)
			End Using
		Catch ex As UnauthorizedAccessException
			' The new Exception carries only a message; the original is not kept as its inner
			' exception.
			Throw New Exception("Error writing to : " & FileInfo.FullName & Environment.NewLine & "The file is marked as read only")
		Catch ex As Exception
			Throw New Exception("Error writing to stream:" & Environment.NewLine & ex.Message)
		End Try

	End Sub
	Public Sub SaveAs(ByVal FileName As String)

		Try
			Using writer As New StreamWriter(FileName, False, Encoding)
				writer.Write(ToString)
			End Using
		Catch ex As Exception
			Throw New Exception("Error writing to !" & Environment.NewLine & ex.Message)
		End Try

	End Sub
	Public Sub SaveAs(ByVal FileName As String, ByVal Index As Integer)

		Try
			Using writer As New StreamWriter(FileName, False, Encoding)
				' An Index out of range throws from the collection and comes out as the wrapped
				' Exception.
				writer.Write(vCardCollection(Index).ToString)
			End Using
		Catch ex As Exception
			Throw New Exception("Error writing to file:" & Environment.NewLine & ex.Message)
		End Try

	End Sub
	Public Sub DeleteSingle(ByVal Index As Integer)
		Try
			Using writer As New StreamWriter(FileInfo.FullName, False, Encoding)

				' Rewrites the file with every card except Index, then drops that card from the list
				' in memory too. An Index outside the range writes every card back.
				For i As Integer = 0 To vCardCollection.Count - 1
					If i <> Index Then
						writer.Write(vCardCollection(i).ToString)
					End If
				Next
			End Using
			If Index >= 0 AndAlso Index < vCardCollection.Count Then vCardCollection.RemoveAt(Index)
		Catch ex As UnauthorizedAccessException
			Throw New Exception("Error writing to : " & FileInfo.FullName & Environment.NewLine & "The file is marked as read only")
		Catch ex As Exception
			Throw New Exception("Error writing to stream:" & Environment.NewLine & ex.Message)
		End Try
	End Sub


	Public Overrides Function ToString() As String
		' A stream marked 1, an embedded card's temporary file, yields an empty string; a stream for
		' a missing file (2) gives the cards added to it.
		If StreamError = 1 Then
			Return ""
		End If
		Dim sb As New StringBuilder()
		For Each contact As vCard In vCardCollection
			sb.Append(contact.ToString)
		Next

		Return sb.ToString()
	End Function

	Public Sub Parse()
		Try
			' FileShare.ReadWrite lets the file open even while another handle has it open for
			' reading or writing.
			Using fileStream As New FileStream(FileInfo.FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

				Dim read As New StreamReader(fileStream, Encoding)
				' Each vCard takes this ByRef, reads its own lines, and leaves in it the line it
				' stopped on. It becomes Nothing when the reader reaches the end.
				Dim previous As String = ""

				Do
					Dim myvcard As New vCard(read, previous)
					' The last pass finds no BEGIN:VCARD before the end and reports NoCard, so it
					' is dropped. Cards marked ParseError are kept, and their ToString gives "".
					If Not myvcard.vCardError = vCard.vCardErrorCodes.NoCard Then
						vCardCollection.Add(myvcard)
					End If
				Loop While previous IsNot Nothing
				read.Close()
			End Using
		Catch ex As Exception
			' Any failure becomes a plain Exception naming only the file.
			Throw New Exception("Error reading file : " & FileInfo.Name)
		End Try

	End Sub

	Public Function GetFN() As String
		' A name comes back only when the file holds exactly one card; zero or several give "".
		If vCardCollection.Count = 1 Then
			Return vCardCollection.Item(0).GetFN
		Else
			Return ""
		End If

	End Function
End Class
''' <summary>
''' Holds only vCards. Each On hook compares the runtime type with the one named
''' vCardOrganizer.vCardDAL.vCard, so an object of a derived type is refused too.
''' </summary>
Public Class vCardCollection
	Inherits CollectionBase

	Public Sub New()
		MyBase.New()
	End Sub

	Default Public Property Item(ByVal index As Integer) As vCard
		Get
			Return DirectCast(List(index), vCard)
		End Get
		Set(ByVal value As vCard)
			List.Item(index) = value
		End Set
	End Property

	Public Function Add(ByVal value As vCard) As Integer
		Return List.Add(value)
	End Function

	Public Function IndexOf(ByVal value As vCard) As Integer
		Return List.IndexOf(value)
	End Function

	Public Sub Insert(ByVal index As Integer, ByVal value As vCard)
		List.Insert(index, value)
	End Sub

	Public Sub Remove(ByVal value As vCard)
		List.Remove(value)
	End Sub

	Public Function Contains(ByVal value As vCard) As Boolean
		Return List.Contains(value)
	End Function

	Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
		If value.GetType() IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
			Throw New ArgumentException("value must be of type vCard.", "value")
		End If
	End Sub

	Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
		If value.GetType IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
			Throw New ArgumentException("value must be of type vCard.", "value")
		End If
	End Sub

	Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
		If newValue.GetType() IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
			Throw New ArgumentException("newValue must be of type vCard.", "newValue")
		End If
	End Sub

	Protected Overrides Sub OnValidate(ByVal value As [Object])
		If value.GetType() IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
			Throw New ArgumentException("value must be of type vCard.")
		End If
	End Sub

	Public Function FindText(ByVal str As String) As Boolean
		' Stops at the first card whose FindText matches; an empty list gives False.
		For t As Integer = 0 To Count - 1
			If Item(t).FindText(str) Then
				Return True
			End If
		Next
		Return False
	End Function

End Class
End Namespace
