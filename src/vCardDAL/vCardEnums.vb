Namespace vCardDAL

	''' <summary>
	''' Members are the vCard property names, since the parser and writer use their names as text.
	''' </summary>
	Public Enum Types
		BEGIN
		REV
		VERSION
		ORG
		N
		ADR
		FN
		AGENT
		PHOTO
		LOGO
		SOUND
		NOTE
		LABEL
		BDAY
		KIND
		ANNIVERSARY
		GENDER
		TITLE
		UID
		EMAIL
		TEL
		NICKNAME
		LANG
		TZ
		GEO
		ROLE
		CATEGORIES
		URL
		X
		UNKNOW
		SORT_STRING
		KEY
		MAILER
	End Enum

	''' <summary>
	''' None and Normal are one state: no encoding.
	''' </summary>
	Public Enum Encoding
		None = 0
		Normal = 0
		QuotedPrintable
		Base64
		BIT8
	End Enum

	''' <summary>
	''' None and Normal are one state: no charset given.
	''' </summary>
	Public Enum CharSet
		None = 0
		Normal = 0
		UTF8
		UTF7
	End Enum

	Public Enum ValueLocations
		InLine
		URL
		URI
	End Enum

	Public Enum MoveDirection
		up
		down
	End Enum

	''' <summary>
	''' The TYPE parameter enums carry the vCard TYPE tokens as member names.
	''' </summary>
	Public Enum TelTypes
		PREF
		WORK
		HOME
		VOICE
		FAX
		MSG
		CELL
		PAGER
		BBS
		MODEM
		CAR
		ISDN
		VIDEO
		PCS
		TEXT
		TEXTPHONE
	End Enum

	Public Enum AdrTypes
		DOM
		INTL
		POSTAL
		PARCEL
		HOME
		WORK
		PREF
	End Enum

	Public Enum PhotoTypes
		GIF
		CGM
		WMF
		BMP
		MET
		PMB
		DIB
		PICT
		TIFF
		PS
		PDF
		JPEG
		MPEG
		MPEG2
		AVI
		QTIME
		PNG
	End Enum

	Public Enum EmailTypes
		AOL
		APPLELINK
		ATTMAIL
		CIS
		EWORLD
		INTERNET
		IBMMAIL
		MCIMAIL
		POWERSHARE
		PRODIGY
		TLX
		X400
		PREF
		HOME
		WORK
	End Enum

	Public Enum SoundTypes
		WAVE
		PCM
		AIFF
		MP3
	End Enum

	Public Enum TypesVCard4
		HOME
		WORK
	End Enum

	Public Enum vKeyType
		X509
		PGP
	End Enum

End Namespace
