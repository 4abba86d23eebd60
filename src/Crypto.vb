Imports System.Text

Public Class Crypto
   ' Generates 'Cryptor Key'
   Public Shared Function Password(ByVal sz As Integer) As String

      ' Outside 1 to 80 this returns an error text instead of throwing, so callers must tell it
      ' apart from a real result.
      If sz < 1 Or sz > 80 Then Return "ERR - Invalid size requested!"

      Dim szSet As String = " !" & Chr(34) & "#$%&'()*+,-./0123456789:;<=>?" & _
               "@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefgh" & _
               "ijklmnopqrstuvwxyz{|}~"

      Dim res As String = ""

      Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
      Dim buf(3) As Byte

      While res.Length < sz
         rng.GetBytes(buf)
         ' Four random bytes form an unsigned integer, which is reduced modulo the 95-character
         ' set to an index. Example: a value of 200 gives 200 Mod 95 = 10, the character '*'.
         res = res & szSet.Substring(CInt(BitConverter.ToUInt32(buf, 0) Mod CUInt(szSet.Length)), 1)
      End While
      rng.Dispose()

      Password = res

   End Function

   ' Encrypt and Decrypt (same function)
   Public Shared Function f(ByVal Key As String, ByVal Encrypt As Boolean, ByVal Data As String) As String
      Return f(Key, Encrypt, Data, False)
   End Function
   ''' <summary>
   ''' Works as a keyed substitution. szKeyed lists the key's distinct characters in order, followed
   ''' by every set character absent from the key, which gives a permutation of the set. Encrypting
   ''' maps a character's position in szSet to the same position in szKeyed; decrypting maps it
   ''' back. An empty Data or Key returns an empty string.
   ''' </summary>
   Public Shared Function f(ByVal Key As String, ByVal Encrypt As Boolean, ByVal Data As String, ByVal Simple As Boolean) As String
      If Data = "" Or Key = "" Then Return ""
      Dim szChar, szKeyed As String
      Dim i, nShift, nPos As Integer
      Dim szSet, szOut As String

      szSet = " !" & Chr(34) & "#$%&'()*+,-./0123456789:;<=>?" & _
               "@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefgh" & _
               "ijklmnopqrstuvwxyz{|}~"

      ' Simple mode reverses the set before szKeyed is built and the other mode after, so the two
      ' modes produce different permutations for the same key.
      If Simple Then
         szSet = StrReverse(szSet)
      End If

      For i = 1 To Len(Key)
         szChar = Mid(Key, i, 1)
         If InStr(szKeyed, szChar, vbBinaryCompare) = 0 Then
            szKeyed = szKeyed & szChar
         End If
      Next i

      For i = 1 To Len(szSet)
         szChar = Mid(szSet, i, 1)
         If InStr(Key, szChar, vbBinaryCompare) = 0 Then
            szKeyed = szKeyed & szChar
         End If
      Next i

      If Not Simple Then
         szSet = StrReverse(szSet)
      End If

      For i = 1 To Len(Data)
         szChar = Mid(Data, i, 1)
         If Encrypt Then nPos = InStr(szSet, szChar, vbBinaryCompare) Else nPos = InStr(szKeyed, szChar, vbBinaryCompare)
         ' Characters outside the set are copied unchanged and trigger no rotation.
         If nPos > 0 Then
            ' Both directions take the shift from the ciphertext character's position in the
            ' current szSet, so encrypt and decrypt rotate identically and stay in step.
            If Encrypt Then
               szOut = szOut & Mid(szKeyed, nPos, 1)
               nShift = InStr(szSet, Right(szOut, 1), vbBinaryCompare)
            Else
               szOut = szOut & Mid(szSet, nPos, 1)
               nShift = InStr(szSet, szChar, vbBinaryCompare)
            End If
            If Not Simple Then
               ' nShift falls in 1 to 95 and the set is rotated left by nShift - 1. Example:
               ' position 94 at i = 3 gives (97 Mod 95) + 1 = 3, so szSet now begins at its third
               ' character.
               nShift = ((nShift + i) Mod Len(szSet)) + 1
               szSet = Mid(szSet, nShift) & Left(szSet, nShift - 1)
            End If
         Else : szOut = szOut & szChar
         End If
      Next i

      Return szOut

   End Function

   '    Hex/Ascii functions
   Public Shared Function AscToHex(ByVal s As String) As String
      Dim i As Integer
      For i = 0 To Len(s) - 1
         ' Writes two lowercase hex digits per character from its Asc code.
         AscToHex = AscToHex & Format(Asc(s.Substring(i, 1)), "x2") : Next i
      End Function
   Public Shared Function HexToAsc(ByVal s As String) As String
      Dim i As Integer
      For i = 0 To Len(s) - 1 Step 2
         ' Reads two digits at a time, so the input length must be even; an odd final digit makes
         ' Substring throw.
         HexToAsc = HexToAsc & Chr(Val("&H" & s.Substring(i, 2))) : Next i
   End Function

   '    EXTRA VB functions

   ' VB.NET Hex Encoder
   Public Shared Function HexEncode( _
      ByVal szText As String) As String
      Dim chText As Char
      Dim intText As Int32
      Dim strHex As String

      Dim sb As New StringBuilder

      Dim chars As CharEnumerator = _
          szText.GetEnumerator()

      While chars.MoveNext()
         chText = chars.Current
         intText = Convert.ToInt32( _
             chText)
         ' Hex returns uppercase digits without padding, and only one-digit values are padded.
         ' Output is therefore two digits per character only for codes up to 255.
         strHex = Hex(intText)
         If strHex.Length = 1 Then
            sb.Append("0")
         End If
         sb.Append(strHex)
      End While

      Return sb.ToString()
   End Function


   ' .NET/VB.NET Hex Decoder
   Public Shared Function HexDecode( _
 ByVal szHex As String) As String


      'This doesn't check for a
      'leading 0x, that is assumed
      Dim intLength As Integer
      Dim intCharCounter As Integer
      Dim intAscii As Int32
      Dim chText As Char

      Dim sb As New StringBuilder

      'Need to check for an even
      'number string length
      If szHex.Length Mod 2 = 1 Then
         Return ""
      End If

      'This will always be an even
      'number because of above check
      intLength = szHex.Length / 2


      For intCharCounter = 0 _
          To intLength - 1
         ' With base 16, Convert.ToInt32 throws on any pair that is not hex.
         intAscii = _
             Convert.ToInt32( _
             szHex.Substring( _
                 intCharCounter * 2, 2), _
             16)

         chText = Convert.ToChar( _
             intAscii)

         sb.Append(chText)
      Next

      Return sb.ToString()

   End Function

End Class
