''' <summary>
''' Holds one chord occurrence as plain values: chord number, suffix, added number, bass note and
''' starting position. Only the suffix setter alters its input.
''' </summary>
Public Class SongChord
	Private pChordNo As Short
	Private pSubChord As String
	Private pnumAdd As Short
	Private pBass As Short
	Private pStartPos As Integer

	Public Sub New()
	End Sub
	Public Property StartPos() As Integer
		Get
			Return pStartPos
		End Get
		Set(ByVal value As Integer)
			pStartPos = value
		End Set
	End Property

	Public Property SubChord() As String
		Get
			Return pSubChord
		End Get
		Set(ByVal value As String)
			' Trim drops leading and trailing spaces, so " m7 " is stored as "m7".
			pSubChord = Trim(value)
		End Set
	End Property
	Public Property ChordNo() As Short
		Get
			Return pChordNo
		End Get
		Set(ByVal value As Short)
			pChordNo = value
		End Set
	End Property
	Public Property NumAdd() As Short
		Get
			Return pnumAdd
		End Get
		Set(ByVal value As Short)
			pnumAdd = value
		End Set
	End Property
	Public Property BassNote() As Short
		Get
			Return pBass
		End Get
		Set(ByVal value As Short)
			pBass = value
		End Set
	End Property
End Class
