''' <summary>
''' RSA-SHA1 signing with a private key kept as PEM text, as OAuth 1.0a private and partner
''' applications sign their requests.
''' </summary>
Public Class CryptographyWrapper

    ''' <summary>
    ''' Stand-in: the product's transform of the stored consumer keys and secrets is not in this
    ''' repository and is not written here, so the value read from the ini passes through
    ''' unchanged (the ini files that point at the loopback web replacement hold it as it is).
    ''' </summary>
    Public Shared Function EncryptKeySecret(ByVal strValue As String) As String
        Return strValue
    End Function

    ''' <summary>
    ''' The DER bytes of a PEM key: the BEGIN and END lines are dropped and the rest is Base64
    ''' decoded.
    ''' </summary>
    Public Shared Function RSASHA1_KeyStringToByteArray(ByVal strKey As String) As Byte()
        Dim objText As New System.Text.StringBuilder
        For Each strLine As String In strKey.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            If Not strLine.StartsWith("-----") Then objText.Append(strLine.Trim)
        Next
        Return Convert.FromBase64String(objText.ToString)
    End Function

    ''' <summary>
    ''' Signs the data with SHA1 and the private key given as PKCS#1 ("RSA PRIVATE KEY") or
    ''' PKCS#8 ("PRIVATE KEY") DER bytes.
    ''' </summary>
    Public Shared Function RSASHA1(ByVal bytKey As Byte(), ByVal bytData As Byte()) As Byte()
        Dim intPos As Integer = 0
        Dim intLength As Integer
        Dim objParameters As New System.Security.Cryptography.RSAParameters

        ReadDerLength(bytKey, intPos)
        ReadDerInteger(bytKey, intPos)
        If bytKey(intPos) = &H30 Then
            ' PKCS#8 wraps the PKCS#1 key: the algorithm is skipped and the OCTET STRING opened.
            intLength = ReadDerLength(bytKey, intPos)
            intPos += intLength
            ReadDerLength(bytKey, intPos)
            ReadDerLength(bytKey, intPos)
            ReadDerInteger(bytKey, intPos)
        End If

        ' The key sizes must be exact: D as long as the modulus, the primes and their
        ' exponents half as long.
        objParameters.Modulus = ReadDerInteger(bytKey, intPos)
        intLength = objParameters.Modulus.Length
        objParameters.Exponent = ReadDerInteger(bytKey, intPos)
        objParameters.D = ReadDerInteger(bytKey, intPos, intLength)
        objParameters.P = ReadDerInteger(bytKey, intPos, intLength \ 2)
        objParameters.Q = ReadDerInteger(bytKey, intPos, intLength \ 2)
        objParameters.DP = ReadDerInteger(bytKey, intPos, intLength \ 2)
        objParameters.DQ = ReadDerInteger(bytKey, intPos, intLength \ 2)
        objParameters.InverseQ = ReadDerInteger(bytKey, intPos, intLength \ 2)

        Using objRSA As New System.Security.Cryptography.RSACryptoServiceProvider
            objRSA.ImportParameters(objParameters)
            Return objRSA.SignData(bytData, New System.Security.Cryptography.SHA1CryptoServiceProvider)
        End Using
    End Function

    ''' <summary>
    ''' Reads a DER tag and its length, leaving intPos on the first byte of the content.
    ''' </summary>
    Private Shared Function ReadDerLength(ByVal bytDer As Byte(), ByRef intPos As Integer) As Integer
        Dim intLength As Integer = bytDer(intPos + 1)
        intPos += 2
        If intLength > &H7F Then
            Dim intBytes As Integer = intLength And &H7F
            intLength = 0
            For i As Integer = 1 To intBytes
                intLength = (intLength << 8) Or bytDer(intPos)
                intPos += 1
            Next
        End If
        Return intLength
    End Function

    ''' <summary>
    ''' The bytes of a DER INTEGER without its leading zeros, padded with zeros in front to
    ''' intSize when that is longer.
    ''' </summary>
    Private Shared Function ReadDerInteger(ByVal bytDer As Byte(), ByRef intPos As Integer, Optional ByVal intSize As Integer = 0) As Byte()
        Dim intLength As Integer = ReadDerLength(bytDer, intPos)
        Dim intStart As Integer = intPos
        intPos += intLength
        Do While intLength > 1 AndAlso bytDer(intStart) = 0
            intStart += 1
            intLength -= 1
        Loop
        Dim bytValue(Math.Max(intLength, intSize) - 1) As Byte
        Array.Copy(bytDer, intStart, bytValue, bytValue.Length - intLength, intLength)
        Return bytValue
    End Function

End Class
