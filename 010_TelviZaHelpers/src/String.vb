''' <summary>
''' Shared string helpers for fixed-width padding and overlay, zero-filling, delimiter-based token
''' access, null-to-blank conversion and numeric format strings. Each function works only on its
''' arguments and keeps no shared state, so they can be called in any order. The token helpers
''' return a fallback value instead of throwing.
''' </summary>
Public Class [String]

	Public Shared Function Repeat(ByVal Caracter As Char, ByVal Lenght As Integer) As String
		Dim I As Integer
		Dim ReturnValue As String = ""
		For I = 1 To Lenght
			ReturnValue = ReturnValue & Caracter
		Next
		Return ReturnValue
	End Function
	Public Shared Function AllTrim(ByVal Value As String) As String
		Dim ReturnValue As String
		ReturnValue = Trim(RTrim(Value))
		Return ReturnValue
	End Function
	Public Shared Function StrZero(ByVal Source As String, ByVal Len As Integer) As String
		Dim i As Integer
		Dim TempStr As String = ""
		Dim ReturnValue As String
		For i = 1 To Len
			TempStr = TempStr & "0"
		Next i
		' Zeros are prefixed and then the rightmost Len characters are kept, so "42" with Len 5
		' gives "00042", and a longer source loses its leftmost characters: "123456" with Len 3
		' gives "456".
		ReturnValue = Microsoft.VisualBasic.Right(TempStr & Source, Len)
		Return ReturnValue
	End Function
	Public Shared Function TrimmedLen(ByVal Value As String) As Long
		Dim ReturnValue As Long
		ReturnValue = Len(Trim(Value))
		Return ReturnValue
	End Function
	Public Shared Function NumToken(ByVal cString As String, ByVal cTokenStr As String) As Integer
		' Returns the numbers of tokens
		' (word, string of characters) were there are in the string.
		Try
			' The result counts delimiter occurrences, not pieces: "a,b,c" with "," splits into 3
			' parts and returns 2.
			Return Split(cString, cTokenStr).Length - 1
		Catch ex As Exception
			Return -1
		End Try
	End Function

	Public Shared Function Token(ByVal cString As String, ByVal nToken As Integer, _
				  ByVal cTokenStr As String) As String
		' Returns the token number <nToken> in the string.
		' Returns "" if the string has less tokens or are parameters empty
		Try
			' nToken is 1-based; an index past the last piece throws, and the catch turns that
			' into "".
			Return Split(cString, cTokenStr)(nToken - 1)
		Catch ex As Exception
			Return ""
		End Try

    End Function
    Public Shared Function BlankIfNull(ByVal Value As Object) As String
        ' Any value other than DBNull is converted to a string on return.
        If Value Is DBNull.Value Then Return ""
        Return Value
    End Function
	Public Shared Function BlankIfStringNull(ByVal Value As Object) As String
		If Value = "Null" Then Return ""
		Return Value
	End Function
	Public Shared Function FormatStringNumeric(ByVal DecimalPlaces As Integer) As String
		Select Case DecimalPlaces
			Case 0
				Return ("#,##0")
			Case 1
				Return ("#,##0.0")
			Case Else
				' Two or more places append DecimalPlaces-1 zeros after an optional digit, e.g. 3
				' gives "#,##0.#00".
				Return "#,##0.#" & Left("000000000000", DecimalPlaces - 1)
		End Select
	End Function
	Public Shared Function PadRight(ByVal Value As String, ByVal Lenght As Integer) As String
		Dim ReturnValue As String
		' The value is trimmed first, then cut or space-filled to exactly Lenght, e.g. " ab " with
		' 4 gives "ab  ".
		ReturnValue = Left(Trim(Value) + Space(Lenght), Lenght)
		Return ReturnValue
	End Function
	Public Shared Function PadLeft(ByVal Value As String, ByVal Lenght As Integer) As String
		Dim ReturnValue As String
		ReturnValue = Right(Space(Lenght) + Trim(Value), Lenght)
		Return ReturnValue
	End Function
	Public Shared Function PadCenter(ByVal Value As String, ByVal Lenght As Integer) As String
		Dim ReturnValue As String
		If Len(Value) < Lenght Then
			' The value is not trimmed, and an odd leftover space goes to the right: "ab" in 5
			' gives " ab  ".
			ReturnValue = Space((Lenght - Len(Value)) \ 2) + Value
			ReturnValue = Left(ReturnValue + Space(Lenght), Lenght)
		Else
			ReturnValue = Left(Value, Lenght)
		End If
		Return ReturnValue
	End Function
	Public Shared Function SubstituteText( _
		ByVal TextToInsert As String, _
		ByVal Source As String, _
		ByVal Pos As Long, _
		ByVal Length As Long, _
					 Optional ByVal Alignment As String = "L") As String

		If Length > Len(Source) Then Length = Len(Source)

		If Len(TextToInsert) > Length Then TextToInsert = Left(TextToInsert, Length)

		Dim i As Integer
		i = Length - Len(TextToInsert)
		Dim TempText As String
		Select Case UCase(Alignment)
			Case "R"
				TempText = Space(i) + TextToInsert
			Case "C"
				' An odd gap puts the extra space on the right: i=3 gives 1 space before and 2
				' after.
				TempText = Space(Int(i / 2)) + TextToInsert + Space(i - Int(i / 2))
			Case Else
				TempText = TextToInsert + Space(i)
		End Select
		Dim ReturnValue As String
		' The padded text replaces Length characters starting at Pos. The result keeps the
		' source's length: "X" into "abcdef" at 3 for 2 gives "abX ef".
		ReturnValue = Left(Left(Source, Pos - 1) + TempText + Mid(Source, Pos + Length), Len(Source))
		Return ReturnValue
	End Function
End Class
