Option Compare Text
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Imports MelbeTia.Core
Imports MelbeTia.Core.Ado
Imports Microsoft.Win32
Imports System.Text

''' <summary>
''' Turns license data objects into grouped text keys and back. An IRegKey's bytes get a trailing
''' checksum, go through two chained XOR passes, are packed five bits per character into a 32-symbol
''' alphabet, and are split into dash-separated groups of four. CreateRegKeyObject runs the same
''' steps in reverse and picks the key class from the first byte.
''' </summary>
Public Class RegistrationKeyFactory

#Region "Registration Key Manipulation"

	''' <summary>
	''' Starting chain value of the forward XOR pass in HashByteArray and of the final pass in
	''' UnhashByteArray; SEED_END plays the same role for the backward pass. Changing either makes
	''' every previously issued key decode to different bytes.
	''' </summary>
	Private Const SEED_START As Byte = 84 ' T
	Private Const SEED_END As Byte = 131

	''' <summary>
	''' Maps a 5-bit code (0 to 31) to its symbol; the list position is the code.
	''' </summary>
	Private m_objCharacterCodeMapFromIndex As ArrayList
	''' <summary>
	''' Reverse of the list above, from symbol string to code, filled from it in
	''' CreateCharacterCodeMap so the two always agree.
	''' </summary>
	Private m_objCharacterCodeMapFromSymbol As Hashtable

	Public Sub New()
		Call CreateCharacterCodeMap()
	End Sub

	''' <summary>
	''' Normalises user-typed keys to the alphabet, which has no I, L, O or S: those letters become
	''' 1, 1, 0 and 5. After dashes are removed the text is regrouped in fours, e.g. " abcd-efgh-ij
	''' " becomes "ABCDEFGH1J" and then "ABCD-EFGH-1J". An empty string yields an empty string.
	''' </summary>
	Public Function CleanRegistrationKey(strKey As String) As String

		strKey = strKey.Trim.ToUpper
		strKey = strKey.Replace("-", "")
		strKey = strKey.Replace("I", "1")
		strKey = strKey.Replace("L", "1")
		strKey = strKey.Replace("S", "5")
		strKey = strKey.Replace("O", "0")

		Dim strCleanKey As String = ""
		Dim Index As Integer
		' The last group may be shorter than four; Math.Min keeps Substring within the string.
		For Index = 0 To strKey.Length - 1 Step 4
			If strCleanKey.Length > 0 Then
				strCleanKey &= "-"
			End If
			strCleanKey &= strKey.Substring(Index, Math.Min(4, strKey.Length - Index))
		Next

		Return strCleanKey

	End Function

	''' <summary>
	''' Encoding path used both to issue keys and to verify them in CreateRegKeyObject; the byte
	''' layout inside the array comes from the IRegKey implementation.
	''' </summary>
	Public Function CreateRegistrationKeyString(objRegistrationKey As IRegKey) As String

		Dim intRegistrationKeyByteArray As Byte() = objRegistrationKey.ToByteArray()
		' The last byte is overwritten with the sum of all earlier bytes mod 256, so ToByteArray
		' must leave that slot for the checksum.
		intRegistrationKeyByteArray(intRegistrationKeyByteArray.GetUpperBound(0)) = GetChecksum(intRegistrationKeyByteArray)
		intRegistrationKeyByteArray = HashByteArray(intRegistrationKeyByteArray)

		Dim strRegistrationKey As String = SerializeByteArray(intRegistrationKeyByteArray)
		' Splits the packed characters into dash-separated groups of four.
		strRegistrationKey = CleanRegistrationKey(strRegistrationKey)

		Return strRegistrationKey

	End Function

	''' <summary>
	''' Decodes typed text into the matching IRegKey class. It returns RegKeyUnknown when the text
	''' is too short, has a bad length, fails the checksum, carries an unlisted type byte, or, for
	''' non-module types, does not re-encode to the same text.
	''' </summary>
	Public Function CreateRegKeyObject(strInitialKey As String) As IRegKey

		strInitialKey = CleanRegistrationKey(strInitialKey)
		strInitialKey = strInitialKey.Replace("-", "")

		Dim intRegistrationKeyByteArray As Byte()
		Dim objRegKey As IRegKey
		Dim blnIsModule As Boolean

		' With dashes removed, a key of 8 groups has 32 characters, which DeserializeByteArray
		' turns into 20 bytes; shorter text is rejected without decoding.
		If strInitialKey.Length >= 32 And strInitialKey.Length Mod 4 = 0 Then
			intRegistrationKeyByteArray = DeserializeByteArray(strInitialKey)
			intRegistrationKeyByteArray = UnhashByteArray(intRegistrationKeyByteArray)
			' Checksum
			If intRegistrationKeyByteArray(intRegistrationKeyByteArray.GetUpperBound(0)) = GetChecksum(intRegistrationKeyByteArray) Then
				' The first byte is the key type code; the last byte has just been checked against
				' the checksum recomputed from the decoded bytes.
				Select Case intRegistrationKeyByteArray(intRegistrationKeyByteArray.GetLowerBound(0))
					Case 10
						objRegKey = New RegKeyPurchasedEdition
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 11
						objRegKey = New RegKeyPurchasedModules
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = True
					Case 12
						objRegKey = New RegKeyPurchasedReport
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 13
						objRegKey = New RegKeyPurchasedProfile
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 15
						objRegKey = New RegKeySubscriptionEdition
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 16
						objRegKey = New RegKeySubscriptionModules
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = True
					Case 17
						objRegKey = New RegKeySubscriptionRenewal
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = True
					Case 18
						objRegKey = New RegKeySubscriptionReport
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 19
						objRegKey = New RegKeySubscriptionProfile
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 25
						objRegKey = New RegKeyOpenTrialEdition
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 26
						objRegKey = New RegKeyOpenTrialModules
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = True
					Case 27
						objRegKey = New RegKeyOpenTrialReport
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					Case 28
						objRegKey = New RegKeyOpenTrialProfile
						objRegKey.FromByteArray(intRegistrationKeyByteArray)
						blnIsModule = False
					' Keys with a valid checksum but an unrecognised type byte are not read any
					' further.
					Case Else
						objRegKey = New RegKeyUnknown
						blnIsModule = False
				End Select
			Else
				objRegKey = New RegKeyUnknown
			End If
		Else
			objRegKey = New RegKeyUnknown
		End If

		If objRegKey IsNot Nothing Then
			' Round-trip check: the decoded object is re-encoded and compared with the cleaned
			' input without dashes. Non-module types must reproduce the input exactly, so bits the
			' object does not keep make the key unknown. Module types (codes 11, 16, 17 and 26)
			' skip this and keep whatever FromByteArray read. Option Compare Text makes the
			' comparison ignore case.
			Dim strTestKey As String = CreateRegistrationKeyString(objRegKey)
			strTestKey = CleanRegistrationKey(strTestKey)
			strTestKey = strTestKey.Replace("-", "")
			' Modules can have variable licensing, absorb multiple keys in modules into one key.
			If blnIsModule = False And strInitialKey <> strTestKey And (TypeOf objRegKey Is RegKeyUnknown) = False Then
				objRegKey = New RegKeyUnknown
			End If
		End If

		Return objRegKey

	End Function

#Region "Hashing"

	''' <summary>
	''' Two chained XOR passes. Forward, each byte is XORed with its one-based position and with the
	''' previous output byte, using SEED_START before the first. Backward, the same is done from the
	''' end using SEED_END. Input {10, 20} gives {95, 73} after the forward pass and {150, 200}
	''' after the backward pass. The input array's contents are replaced with the forward-pass
	''' result.
	''' </summary>
	Private Function HashByteArray(ByRef intInputByteArray As Byte()) As Byte()

		Dim Index As Integer
		Dim intLowerBound As Integer = intInputByteArray.GetLowerBound(0)
		Dim intUpperBound As Integer = intInputByteArray.GetUpperBound(0)
		Dim intOutputByteArray(intUpperBound) As Byte
		Dim intByte As Byte
		Dim intTempByte As Byte

		intTempByte = SEED_START
		For Index = intLowerBound To intUpperBound
			intByte = CByte(intInputByteArray(Index))
			' The position is masked to 0 to 255 so that it always fits a Byte.
			intByte = intByte Xor CByte((Index + 1) And 255)
			intByte = intByte Xor intTempByte
			intOutputByteArray(Index) = intByte
			intTempByte = intByte
		Next

		' The backward pass reads the forward result from the input array.
		For Index = intLowerBound To intUpperBound
			intInputByteArray(Index) = intOutputByteArray(Index)
		Next

		' A fresh zeroed array holds the second pass, so the forward result kept in the input
		' array is not overwritten while it is being read.
		ReDim intOutputByteArray(intUpperBound)

		intTempByte = SEED_END
		For Index = intUpperBound To intLowerBound Step -1
			intByte = CByte(intInputByteArray(Index))
			intByte = intByte Xor CByte((Index + 1) And 255)
			intByte = intByte Xor intTempByte
			intOutputByteArray(Index) = intByte
			intTempByte = intByte
		Next

		Return intOutputByteArray

	End Function

	''' <summary>
	''' Inverts HashByteArray in reverse order. Each hashed byte was XORed with an already-hashed
	''' neighbour, so each original byte is recovered from the current byte and that neighbour. The
	''' backward pass is undone first (neighbour at Index + 1, SEED_END at the end), then the
	''' forward pass (neighbour at Index - 1, SEED_START at the start). With {150, 200}: 150 Xor 200
	''' Xor 1 = 95 and 200 Xor 131 Xor 2 = 73, then 73 Xor 95 Xor 2 = 20 and 95 Xor 84 Xor 1 = 10.
	''' </summary>
	Private Function UnhashByteArray(ByRef intInputByteArray As Byte()) As Byte()

		Dim Index As Integer
		Dim intLowerBound As Integer = intInputByteArray.GetLowerBound(0)
		Dim intUpperBound As Integer = intInputByteArray.GetUpperBound(0)
		Dim intOutputByteArray(intUpperBound) As Byte
		Dim intByte As Byte
		Dim intTempByte As Byte

		intTempByte = SEED_END
		For Index = intLowerBound To intUpperBound
			intByte = CByte(intInputByteArray(Index))
			' The neighbour is read from the input rather than the previous output, so the
			' assignment to intTempByte at the end of the loop does not affect the next step.
			If Index = intUpperBound Then intTempByte = SEED_END Else intTempByte = CByte(intInputByteArray(Index + 1))
			intByte = intByte Xor intTempByte
			intByte = intByte Xor CByte((Index + 1) And 255)
			intOutputByteArray(Index) = intByte
			intTempByte = intByte
		Next

		For Index = intLowerBound To intUpperBound
			intInputByteArray(Index) = intOutputByteArray(Index)
		Next

		ReDim intOutputByteArray(intUpperBound)

		intTempByte = SEED_START
		' Every byte here depends only on input values, so iteration order does not change the
		' result; it runs downward to mirror the hash.
		For Index = intUpperBound To intLowerBound Step -1
			intByte = CByte(intInputByteArray(Index))
			If Index = intLowerBound Then intTempByte = SEED_START Else intTempByte = CByte(intInputByteArray(Index - 1))
			intByte = intByte Xor intTempByte
			intByte = intByte Xor CByte((Index + 1) And 255)
			intOutputByteArray(Index) = intByte
			intTempByte = intByte
		Next

		Return intOutputByteArray

	End Function

#End Region

#Region "Serialization"

	''' <summary>
	''' Packs bytes big-endian five bits at a time, so each group of 5 bytes (40 bits) becomes 8
	''' characters. For each character it reads a 16-bit word from two adjacent bytes of the current
	''' group, masks the 5 bits it needs, and divides by the mask's lowest bit to shift them down. A
	''' 20-byte array gives 32 characters in 4 groups.
	''' </summary>
	Private Function SerializeByteArray(ByRef intInputByteArray As Byte()) As String

		Dim Index As Integer
		Dim intLowerBound As Integer = intInputByteArray.GetLowerBound(0)
		' The character count is bytes × 8 / 5, e.g. 20 bytes give 32; CInt rounds when the byte
		' count is not a multiple of 5.
		Dim intCharacterCount As Integer = CInt((intInputByteArray.GetUpperBound(0) - intLowerBound + 1) * 8 / 5)

		Dim intBlockCount As Integer = 0
		Dim intLowerStart As Integer
		Dim intBitMask As Integer
		Dim intBitShift As Integer
		Dim intTempInt As Integer
		Dim intCharacterCode As Short
		Dim strCharacter As String

		Dim strBuffer As String = ""

		For Index = 0 To intCharacterCount - 1
			If Index > 0 And Index Mod 8 = 0 Then
				intBlockCount += 1
			End If

			' Characters 0 to 2 of a group take their bits from bytes 0 and 1, character 3 from
			' bytes 1 and 2, characters 4 and 5 from bytes 2 and 3, and characters 6 and 7 from
			' bytes 3 and 4. Character 1, for example, takes the low 3 bits of byte 0 and the top
			' 2 bits of byte 1.
			Select Case Index Mod 8
				Case 0
					intLowerStart = intLowerBound + 5 * intBlockCount
					intBitMask = 63488 'Decimal representation of 1111 1000 0000 0000
					intBitShift = 2048 'Decimal representation of 0000 1000 0000 0000
				Case 1
					intLowerStart = intLowerBound + 5 * intBlockCount
					intBitMask = 1984 'Decimal representation of 0000 0111 1100 0000
					intBitShift = 64 'Decimal representation of 0000 0000 0100 0000
				Case 2
					intLowerStart = intLowerBound + 5 * intBlockCount
					intBitMask = 62 'Decimal representation of 0000 0000 0011 1110
					intBitShift = 2 'Decimal representation of 0000 0000 0000 0010
				Case 3
					intLowerStart = intLowerBound + 1 + 5 * intBlockCount
					intBitMask = 496 'Decimal representation of 0000 0001 1111 0000
					intBitShift = 16 'Decimal representation of 0000 0000 0001 0000
				Case 4
					intLowerStart = intLowerBound + 2 + 5 * intBlockCount
					intBitMask = 3968 'Decimal representation of 0000 1111 1000 0000
					intBitShift = 128 'Decimal representation of 0000 0000 1000 0000
				Case 5
					intLowerStart = intLowerBound + 2 + 5 * intBlockCount
					intBitMask = 124 'Decimal representation of 0000 0000 0111 1100
					intBitShift = 4 'Decimal representation of 0000 0000 0000 0100
				Case 6
					intLowerStart = intLowerBound + 3 + 5 * intBlockCount
					intBitMask = 992 'Decimal representation of 0000 0011 1110 0000
					intBitShift = 32 'Decimal representation of 0000 0000 0010 0000
				Case 7
					intLowerStart = intLowerBound + 3 + 5 * intBlockCount
					intBitMask = 31 'Decimal representation of 0000 0000 0001 1111
					intBitShift = 1 'Decimal representation of 0000 0000 0000 0001
			End Select

			intTempInt = intInputByteArray(intLowerStart) * 256 Or intInputByteArray(intLowerStart + 1)
			' Each mask's lowest set bit equals intBitShift, so the masked value divides exactly
			' and the code is 0 to 31.
			intCharacterCode = CShort((65535 And intTempInt And intBitMask) / intBitShift)
			strCharacter = SerializeCharacterCode(intCharacterCode)
			strBuffer &= strCharacter
		Next

		Return strBuffer

	End Function

	''' <summary>
	''' Inverse of SerializeByteArray. Each character's 5-bit code is multiplied by the same shift
	''' to place it in a 16-bit word, and that word is ORed into two adjacent bytes. OR gives the
	''' right result because the new array starts zeroed and, within full groups, each bit is
	''' written by one character only.
	''' </summary>
	Private Function DeserializeByteArray(ByRef strRegistrationKey As String) As Byte()

		Dim Index As Integer
		Dim intCharacterCount As Integer = strRegistrationKey.Length
		Dim intBlockCount As Integer = 0
		' The upper bound is count × 5 / 8 − 1, so 32 characters give bounds 0 to 19.
		Dim intByteArray(CShort(intCharacterCount * 5 / 8) - 1) As Byte
		Dim intSourceCount As Integer = 0
		Dim intLowerStart As Integer
		Dim intTempInt As Integer
		Dim intBitShift As Integer

		For Index = 0 To intCharacterCount - 1

			' intSourceCount is the group number (Index \ 8), each group covering 5 bytes;
			' intBlockCount stays 0 throughout.
			If Index > 0 And Index Mod 8 = 0 Then
				intSourceCount += 1
			End If

			Dim strCharacter As String = strRegistrationKey.Substring(Index, 1)
			Dim intCharacterCode As Integer = DeserializeCharacterCode(strCharacter)
			Select Case Index Mod 8
				Case 0
					intLowerStart = intBlockCount + 5 * intSourceCount
					intBitShift = 2048 'Decimal representation of 0000 1000 0000 0000
				Case 1
					intLowerStart = intBlockCount + 5 * intSourceCount
					intBitShift = 64 'Decimal representation of 0000 0000 0100 0000
				Case 2
					intLowerStart = intBlockCount + 5 * intSourceCount
					intBitShift = 2 'Decimal representation of 0000 0000 0000 0010
				Case 3
					intLowerStart = intBlockCount + 1 + 5 * intSourceCount
					intBitShift = 16 'Decimal representation of 0000 0000 0001 0000
				Case 4
					intLowerStart = intBlockCount + 2 + 5 * intSourceCount
					intBitShift = 128 'Decimal representation of 0000 0000 1000 0000
				Case 5
					intLowerStart = intBlockCount + 2 + 5 * intSourceCount
					intBitShift = 4 'Decimal representation of 0000 0000 0000 0100
				Case 6
					intLowerStart = intBlockCount + 3 + 5 * intSourceCount
					intBitShift = 32 'Decimal representation of 0000 0000 0010 0000
				Case 7
					intLowerStart = intBlockCount + 3 + 5 * intSourceCount
					intBitShift = 1 'Decimal representation of 0000 0000 0000 0001
			End Select

			' For example, code 31 at position 0 gives 31 × 2048 = 63488. Its high byte, 248, is
			' ORed into the group's first byte and its low byte, 0, into the second.
			intTempInt = intCharacterCode * intBitShift
			intByteArray(intLowerStart) = intByteArray(intLowerStart) Or CByte((intTempInt And 65280) / 256)
			intByteArray(intLowerStart + 1) = intByteArray(intLowerStart + 1) Or CByte(intTempInt And 255)
		Next

		Return intByteArray

	End Function

#End Region

#Region "Character/Position Deserialization"

	''' <summary>
	''' The code must be 0 to 31; the ArrayList indexer throws outside that range.
	''' </summary>
	Private Function SerializeCharacterCode(intCharacterCode As Short) As String
		Dim strCharacter As String = CStr(m_objCharacterCodeMapFromIndex(intCharacterCode))
		Return strCharacter
	End Function

	''' <summary>
	''' For a symbol not in the table the Hashtable returns Nothing, which CByte turns into 0, so an
	''' unknown character decodes as code 0 rather than failing. Lookups are case-sensitive, and
	''' callers pass text already upper-cased by CleanRegistrationKey.
	''' </summary>
	Private Function DeserializeCharacterCode(strCharacter As String) As Integer
		Return CByte(m_objCharacterCodeMapFromSymbol(strCharacter))
	End Function

	''' <summary>
	''' 32 symbols, one per 5-bit code. The order fixes each code's symbol, so reordering changes
	''' the text of every key. I, L, O and S are absent, matching the replacements in
	''' CleanRegistrationKey.
	''' </summary>
	Private Sub CreateCharacterCodeMap()
		m_objCharacterCodeMapFromIndex = New ArrayList
		m_objCharacterCodeMapFromSymbol = New Hashtable

		'Keyboard layout.
		m_objCharacterCodeMapFromIndex.Add("1") : m_objCharacterCodeMapFromIndex.Add("Q") : m_objCharacterCodeMapFromIndex.Add("A") : m_objCharacterCodeMapFromIndex.Add("Z")
		m_objCharacterCodeMapFromIndex.Add("2") : m_objCharacterCodeMapFromIndex.Add("W") : m_objCharacterCodeMapFromIndex.Add("X") : m_objCharacterCodeMapFromIndex.Add("3")
		m_objCharacterCodeMapFromIndex.Add("E") : m_objCharacterCodeMapFromIndex.Add("D") : m_objCharacterCodeMapFromIndex.Add("C") : m_objCharacterCodeMapFromIndex.Add("4")
		m_objCharacterCodeMapFromIndex.Add("R") : m_objCharacterCodeMapFromIndex.Add("F") : m_objCharacterCodeMapFromIndex.Add("V") : m_objCharacterCodeMapFromIndex.Add("5")
		m_objCharacterCodeMapFromIndex.Add("T") : m_objCharacterCodeMapFromIndex.Add("G") : m_objCharacterCodeMapFromIndex.Add("B") : m_objCharacterCodeMapFromIndex.Add("6")
		m_objCharacterCodeMapFromIndex.Add("Y") : m_objCharacterCodeMapFromIndex.Add("H") : m_objCharacterCodeMapFromIndex.Add("N") : m_objCharacterCodeMapFromIndex.Add("7")
		m_objCharacterCodeMapFromIndex.Add("U") : m_objCharacterCodeMapFromIndex.Add("J") : m_objCharacterCodeMapFromIndex.Add("M") : m_objCharacterCodeMapFromIndex.Add("8")
		m_objCharacterCodeMapFromIndex.Add("K") : m_objCharacterCodeMapFromIndex.Add("9") : m_objCharacterCodeMapFromIndex.Add("P") : m_objCharacterCodeMapFromIndex.Add("0")

		Dim Index As Integer
		' Hashtable.Add throws on a repeated symbol, so the list must hold distinct entries.
		For Index = 0 To m_objCharacterCodeMapFromIndex.Count - 1
			m_objCharacterCodeMapFromSymbol.Add(m_objCharacterCodeMapFromIndex(Index), Index)
		Next

	End Sub

#End Region

	''' <summary>
	''' Sums every byte except the last, which is the checksum's own slot, and keeps the low 8 bits:
	''' {10, 20, 30, x} gives 60, and bytes summing to 300 give 44.
	''' </summary>
	Private Function GetChecksum(ByRef intInputByteArray As Byte()) As Byte

		Dim Index As Integer
		Dim intChecksum As Integer = 0

		For Index = intInputByteArray.GetLowerBound(0) To intInputByteArray.GetUpperBound(0) - 1
			intChecksum += intInputByteArray(Index)
		Next

		Return CByte(intChecksum Mod 256)

	End Function

#End Region

End Class

''' <summary>
''' In-memory set of stored registration keys. Populate loads every database row and files each key
''' into the full list and, by its decoded type, into the license or trial list. CacheKeys must be
''' called afterwards to fill the active list, since Clear and Populate leave it empty.
''' </summary>
Public Class RegistrationKeys
	Implements IEnumerable

#Region "Declarations"

	''' <summary>
	''' Keyed by the lower-cased key text, so ItemByKey and Exists ignore case.
	''' </summary>
	Private m_objRegistrationKeysHashtable As Hashtable
	Private m_objRegistrationKeys As ArrayList
	''' <summary>
	''' Filled only by CacheKeys.
	''' </summary>
	Private m_objActiveRegistrationKeys As ArrayList
	Private m_objLicenseKeys As ArrayList
	Private m_objTrialKeys As ArrayList

#End Region

#Region "Constructors"

	Public Sub New()
		Call Clear()
	End Sub

	Public Sub Clear()
		m_objRegistrationKeysHashtable = New Hashtable
		m_objRegistrationKeys = New ArrayList
		m_objActiveRegistrationKeys = New ArrayList
		m_objLicenseKeys = New ArrayList
		m_objTrialKeys = New ArrayList
	End Sub

#End Region

#Region "Registration Key Collection Manipulation"

	''' <summary>
	''' A missing key returns Nothing; a Nothing argument makes ToLower throw, which is caught and
	''' also gives Nothing.
	''' </summary>
	Default Public ReadOnly Property ItemByKey(strKey As String) As RegistrationKey
		Get
			Try
				Return CType(m_objRegistrationKeysHashtable(strKey.ToLower), RegistrationKey)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
	End Property

	''' <summary>
	''' These position properties return Nothing for an out-of-range index instead of throwing.
	''' </summary>
	Public ReadOnly Property ItemByPosition(Index As Integer) As RegistrationKey
		Get
			Try
				Return CType(m_objRegistrationKeys(Index), RegistrationKey)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
	End Property

	Public ReadOnly Property ActiveItemByPosition(Index As Integer) As RegistrationKey
		Get
			Try
				Return CType(m_objActiveRegistrationKeys(Index), RegistrationKey)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
	End Property

	Public ReadOnly Property LicenseByPosition(Index As Integer) As RegistrationKey
		Get
			Try
				Return CType(m_objLicenseKeys(Index), RegistrationKey)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
	End Property

	Public ReadOnly Property TrialByPosition(Index As Integer) As RegistrationKey
		Get
			Try
				Return CType(m_objTrialKeys(Index), RegistrationKey)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
	End Property

	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return m_objRegistrationKeys.GetEnumerator()
	End Function

	Public ReadOnly Property Count() As Integer
		Get
			Return m_objRegistrationKeys.Count()
		End Get
	End Property

	Public ReadOnly Property ActiveCount() As Integer
		Get
			Return m_objActiveRegistrationKeys.Count()
		End Get
	End Property

	Public ReadOnly Property LicenseCount() As Integer
		Get
			Return m_objLicenseKeys.Count()
		End Get
	End Property

	Public ReadOnly Property TrialCount() As Integer
		Get
			Return m_objTrialKeys.Count()
		End Get
	End Property

	''' <summary>
	''' Throws for a Nothing key, unlike ItemByKey.
	''' </summary>
	Public ReadOnly Property Exists(strKey As String) As Boolean
		Get
			Return m_objRegistrationKeysHashtable.ContainsKey(strKey.ToLower)
		End Get
	End Property

	''' <summary>
	''' Adds the key to the lookup table and the full list, then to the license list or, failing
	''' that, the trial list. A key that is neither goes only into the first two.
	''' </summary>
	Public Sub AddRegistrationKey(objRegistrationKey As RegistrationKey)

		' With Resume Next, adding a key whose text is already present makes Hashtable.Add fail
		' silently: the lookup keeps the first entry while the lists still receive the new one.
		On Error Resume Next

		Dim objRegKey As IRegKey = objRegistrationKey.RegKeyObject

		m_objRegistrationKeysHashtable.Add(objRegistrationKey.RegistrationKey.ToLower, objRegistrationKey)
		m_objRegistrationKeys.Add(objRegistrationKey)
		If objRegKey IsNot Nothing Then
			' Select Case True takes the first true case, so a key reporting both license and
			' trial is filed only as a license.
			Select Case True
				Case objRegKey.IsLicense
					m_objLicenseKeys.Add(objRegistrationKey)
				Case objRegKey.IsTrial
					m_objTrialKeys.Add(objRegistrationKey)
			End Select
		End If

	End Sub

#End Region

#Region "Data Access Code"

	''' <summary>
	''' Rebuilds the collection from SYSTEM_RegistrationKeys, ordered by creation date and then key
	''' text, decoding each key through one RegistrationKeyFactory. Any failure is caught: the
	''' collection then holds the rows read before the error, and the progress event reports
	''' failure. Finally closes the recordset and connection on both paths.
	''' </summary>
	Public Sub Populate(Optional objEvents As MelbeTia.Core.ScrollingProgressEvents = Nothing)

		Dim objDatabase As RegistrationDatabase = Nothing
		Dim rsData As ADODB.Recordset = Nothing
		Dim blnResult As Boolean

		Try

			If objEvents IsNot Nothing Then
				objEvents.AddProgressTextEvent.FireEvent("Retrieving license keys ... ")
			End If

			Call Clear()

			Dim objRegKeyFactory = New RegistrationKeyFactory

			objDatabase = RegistrationDatabase.Singleton

			Call objDatabase.OpenConnection(Nothing)

			Dim strSQL = " SELECT * " &
				" FROM SYSTEM_RegistrationKeys " &
				" ORDER BY SYSTEM_RegistrationKeys.DateCreated ASC, " &
				" SYSTEM_RegistrationKeys.RegistrationKey "

			rsData = objDatabase.OpenReadOnlyRecordset(strSQL)

			Dim intLicenseKeyCount As Integer = 0
			While rsData.EOF = False
				Dim objRegKey As New RegistrationKey
				objRegKey.RegistrationKeyID = SafeInt32(rsData.Fields("RegistrationKeyID").Value, 0)
				objRegKey.RegistrationKey = SafeString(rsData.Fields("RegistrationKey").Value, "")
				objRegKey.DateCreated = SafeDate(rsData.Fields("DateCreated").Value)
				objRegKey.DateActivated = SafeDate(rsData.Fields("DateActivated").Value, Date.MinValue)
				' Keys that fail any check in CreateRegKeyObject still enter the collection,
				' carrying a RegKeyUnknown object.
				objRegKey.RegKeyObject = objRegKeyFactory.CreateRegKeyObject(objRegKey.RegistrationKey)

				Call AddRegistrationKey(objRegKey)
				intLicenseKeyCount += 1
				rsData.MoveNext()
			End While

			blnResult = True

		Catch ex As Exception
			blnResult = False

		Finally
			If rsData IsNot Nothing Then
				rsData.Close()
				rsData = Nothing
			End If

			If objDatabase IsNot Nothing Then
				objDatabase.CloseConnection()
				objDatabase = Nothing
			End If

		End Try

		' Raised after Finally, so listeners hear the result only once the connection is closed.
		If objEvents IsNot Nothing Then
			objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnResult)
		End If

	End Sub

	''' <summary>
	''' The database is updated first; if the delete throws, the collections are left unchanged.
	''' </summary>
	Public Sub RemoveRegistrationKey(objKey As RegistrationKey)
		Call RemoveFromDatabase(objKey)
		Call RemoveFromCollections(objKey)
	End Sub

	Private Sub RemoveFromDatabase(objKey As RegistrationKey)

		Dim objDatabase As RegistrationDatabase = RegistrationDatabase.Singleton

		Call objDatabase.OpenConnection(Nothing)

		' Deletes by ID, so the object must carry the ID loaded by Populate or set by
		' SaveRegistrationKey.
		Dim strSQL = " DELETE * " &
		  " FROM SYSTEM_RegistrationKeys " &
		  " WHERE (RegistrationKeyID = " & objKey.RegistrationKeyID & ") " &
		""

		objDatabase.RunStatement(strSQL, 0, 0, True)

		objDatabase.CloseConnection()

	End Sub

	''' <summary>
	''' Matches by key text rather than by object, so every entry with the same text is removed from
	''' all lists.
	''' </summary>
	Private Sub RemoveFromCollections(objKey As RegistrationKey)

		Dim strKey As String = objKey.RegistrationKey.ToLower

		If m_objRegistrationKeysHashtable.ContainsKey(strKey) Then
			m_objRegistrationKeysHashtable.Remove(strKey)
		End If

		Call RemoveFromArrayList(m_objRegistrationKeys, objKey)
		Call RemoveFromArrayList(m_objActiveRegistrationKeys, objKey)
		Call RemoveFromArrayList(m_objLicenseKeys, objKey)
		Call RemoveFromArrayList(m_objTrialKeys, objKey)

	End Sub

	Private Sub RemoveFromArrayList(objCollection As ArrayList, objKey As RegistrationKey)

		Dim strKey As String = objKey.RegistrationKey.ToLower

		' Walking backward keeps the indexes of entries not yet visited valid after RemoveAt.
		For Index = objCollection.Count - 1 To 0 Step -1
			Dim objRegKey As RegistrationKey = CType(objCollection.Item(Index), RegistrationKey)
			If objRegKey.RegistrationKey.ToLower = strKey Then
				objCollection.RemoveAt(Index)
			End If
		Next

	End Sub

	''' <summary>
	''' Inserts or updates the row whose RegistrationKey equals the key text, then copies that row's
	''' RegistrationKeyID into the object. Returns False on any error and does not add the key to
	''' the in-memory collections.
	''' </summary>
	Public Function SaveRegistrationKey(objKey As RegistrationKey) As Boolean

		Dim objDatabase As RegistrationDatabase = Nothing
		Dim rsData As ADODB.Recordset = Nothing

		Try

			objDatabase = RegistrationDatabase.Singleton

			Call objDatabase.OpenConnection(Nothing)

			Dim strSQL = " SELECT * " &
			  " FROM SYSTEM_RegistrationKeys " &
			  " WHERE RegistrationKey = " & SQLString(objKey.RegistrationKey, 0) & " " &
			""

			rsData = objDatabase.OpenWriteRecordset(strSQL)

			If rsData.EOF Then
				rsData.AddNew()
			End If

			rsData.Fields("RegistrationKey").Value = SafeString(objKey.RegistrationKey, "")
			rsData.Fields("DateCreated").Value = objKey.DateCreated
			' Date.MinValue stands for not activated and is written as Nothing rather than as a
			' date; Populate reads the field back with Date.MinValue as its fallback.
			If IsDateEqual(objKey.DateActivated, Date.MinValue) = False Then
				rsData.Fields("DateActivated").Value = objKey.DateActivated
			Else
				rsData.Fields("DateActivated").Value = Nothing
			End If

			rsData.Update()

			objKey.RegistrationKeyID = SafeInt32(rsData.Fields("RegistrationKeyID").Value, 0)

			Return True

		Catch ex As Exception
			Return False

		Finally
			If rsData IsNot Nothing Then
				rsData.Close()
				rsData = Nothing
			End If

			If objDatabase IsNot Nothing Then
				objDatabase.CloseConnection()
				objDatabase = Nothing
			End If

		End Try

	End Function

#End Region

#Region "Sort Keys By Date"

	''' <summary>
	''' Returns keys in creation order, because the yyyyMMddHHmmss text sorts the same way as the
	''' dates. Two keys created in the same second share a sort key: SortedList.Add throws for the
	''' second, Resume Next skips it, and it is left out of the result.
	''' </summary>
	Public Function GetRegistrationKeysByDateCreated() As SortedList

		Dim objKeys As SortedList

		On Error Resume Next

		objKeys = New SortedList
		For Each objKey As RegistrationKey In Me
			objKeys.Add(objKey.DateCreated.ToString("yyyyMMddHHmmss"), objKey)
		Next

		Return objKeys

	End Function

#End Region

#Region "Cache Management"

	''' <summary>
	''' Rebuilds the active list from scratch; it is a snapshot and does not follow later changes to
	''' a key's validity, expiry or void state.
	''' </summary>
	Public Sub CacheKeys()

		m_objActiveRegistrationKeys = New ArrayList
		For Each objKey As RegistrationKey In Me
			If objKey.IsValid = True And objKey.IsExpired = False And objKey.IsVoid = False Then
				m_objActiveRegistrationKeys.Add(objKey)
			End If
		Next

	End Sub

#End Region

End Class

''' <summary>
''' Reads and writes the UpgradePath value under HKEY_CURRENT_USER at Software\Accounting
''' Addons\&lt;product name&gt;\Last Version\Installation. The product name comes from the
''' InitialisationOptions given to the constructor.
''' </summary>
Public Class RegistryOptions

#Region "Constants"

	Private Const REGISTRY_KEY_SOFTWARE As String = "Software"
	Private Const REGISTRY_KEY_ACCOUNTING_ADDONS As String = "Accounting Addons"
	Private Const REGISTRY_KEY_NAME_INSTALLATION As String = "Installation"
	Private Const REGISTRY_KEY_NAME_LAST_VERSION As String = "Last Version"
	Private Const REGISTRY_FIELD_NAME_UPGRADE_PATH As String = "UpgradePath"

#End Region

#Region "Declarations"

	Private m_objInitialisationOptions As InitialisationOptions


#End Region

#Region "Constructors"

	Public Sub New(objInitialisationOptions As InitialisationOptions)
		m_objInitialisationOptions = objInitialisationOptions
	End Sub

#End Region

#Region "Last Product Keys"

	''' <summary>
	''' Same path as LastProductInstallationRegistryKey without the final Installation level.
	''' </summary>
	Private Function LastProductRegistryKey() As String

		Dim objBuilder As New StringBuilder(1024)

		objBuilder.Append(REGISTRY_KEY_SOFTWARE)
		objBuilder.Append("\")
		objBuilder.Append(REGISTRY_KEY_ACCOUNTING_ADDONS)
		objBuilder.Append("\")
		objBuilder.Append(m_objInitialisationOptions.ProductName)
		objBuilder.Append("\")
		objBuilder.Append(REGISTRY_KEY_NAME_LAST_VERSION)

		Return objBuilder.ToString

	End Function

	Private Function LastProductInstallationRegistryKey() As String

		Dim objBuilder As New StringBuilder(1024)

		objBuilder.Append(REGISTRY_KEY_SOFTWARE)
		objBuilder.Append("\")
		objBuilder.Append(REGISTRY_KEY_ACCOUNTING_ADDONS)
		objBuilder.Append("\")
		objBuilder.Append(m_objInitialisationOptions.ProductName)
		objBuilder.Append("\")
		objBuilder.Append(REGISTRY_KEY_NAME_LAST_VERSION)
		objBuilder.Append("\")
		objBuilder.Append(REGISTRY_KEY_NAME_INSTALLATION)

		Return objBuilder.ToString

	End Function

	Public Property UpgradePath() As String
		Get
			' OpenSubKey opens the key read-only and returns Nothing when it is missing, which
			' gives an empty path; a missing value also gives an empty string.
			Dim objSoftwareKey As RegistryKey = Registry.CurrentUser.OpenSubKey(LastProductInstallationRegistryKey)
			If objSoftwareKey Is Nothing Then
				Return ""
			End If
			Dim strUpgradePath As String = CStr(objSoftwareKey.GetValue(REGISTRY_FIELD_NAME_UPGRADE_PATH, ""))
			objSoftwareKey.Close()
			Return strUpgradePath
		End Get
		Set(strValue As String)
			' CreateSubKey opens the key for writing, creating any missing levels of the path.
			Dim objSoftwareKey As RegistryKey = Registry.CurrentUser.CreateSubKey(LastProductInstallationRegistryKey)
			objSoftwareKey.SetValue(REGISTRY_FIELD_NAME_UPGRADE_PATH, strValue)
			objSoftwareKey.Close()
		End Set
	End Property

#End Region

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
