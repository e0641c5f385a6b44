Imports System.Text
Imports System.Text.RegularExpressions

Namespace vCardDAL
	Public Class QuotedPrintable

		''' <summary>
		''' Encodes the vCardStream.Encoding bytes of str: "=", controls and non-ASCII as =XX, with
		''' soft line breaks ("=" CRLF) keeping lines within 76 characters.
		''' </summary>
		Public Shared Function Encode(ByVal str As String) As String
			Dim sb As New StringBuilder
			Dim n As Integer = 0
			For Each b As Byte In vCardStream.Encoding.GetBytes(str)
				Dim t As String = If(b >= 32 AndAlso b < 127 AndAlso b <> 61, ChrW(b).ToString, "=" & b.ToString("X2"))
				If n + t.Length > 75 Then
					sb.Append("=" & vbCrLf)
					n = 0
				End If
				sb.Append(t)
				n += t.Length
			Next
			Return sb.ToString
		End Function

		''' <summary>
		''' The bytes are read back with vCardStream.Encoding whatever the charset; GetStringValue
		''' then applies the charset to them.
		''' </summary>
		Public Shared Function Decode(ByVal str As String, ByVal charset As CharSet) As String
			Return vCardStream.Encoding.GetString(DecodeToBinary(str))
		End Function

		''' <summary>
		''' Drops soft line breaks and turns =XX into bytes; other text gives its vCardStream.Encoding
		''' bytes.
		''' </summary>
		Public Shared Function DecodeToBinary(ByVal str As String) As Byte()
			Dim b As New List(Of Byte)
			For Each p As String In Regex.Split(Regex.Replace(str, "=[ \t]*(\r?\n|$)", ""), "(=[0-9A-Fa-f]{2})")
				If Regex.IsMatch(p, "^=[0-9A-Fa-f]{2}$") Then
					b.Add(Convert.ToByte(p.Substring(1), 16))
				Else
					b.AddRange(vCardStream.Encoding.GetBytes(p))
				End If
			Next
			Return b.ToArray
		End Function

	End Class

	Public Class Base64

		''' <summary>
		''' Folded into lines of 76 characters, each continuation line starting with a space.
		''' </summary>
		Public Shared Function Base64Encode(ByVal data As Byte()) As String
			Return Regex.Replace(Convert.ToBase64String(data), "(.{75})(?=.)", "$1" & vbCrLf & " ")
		End Function

		Public Shared Function Base64Decode(ByVal str As String) As String
			Return vCardStream.Encoding.GetString(Base64DecodeToBytes(str))
		End Function

		''' <summary>
		''' FromBase64String skips the line breaks and folding spaces.
		''' </summary>
		Public Shared Function Base64DecodeToBytes(ByVal str As String) As Byte()
			Return Convert.FromBase64String(str)
		End Function

	End Class
End Namespace
