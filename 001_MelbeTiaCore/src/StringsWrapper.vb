Imports System.Text
Imports System

''' <summary>
''' A (non-instantiable) class that allows the programmer to EXECUTE common string methods
''' </summary>
Public Class StringsWrapper
    ''' <summary>
    ''' Converts a percent encoded (also called URL encoded) value.
    ''' </summary>
    ''' <param name="strSource">String to percent decode. </param>
    ''' <returns>A percent decoded string from a given string.</returns>
    ''' <remarks></remarks>
    '''<see href="http://unicode.org/faq/utf_bom.html#gen8">Unicode FAQ</see>
    Public Shared Function PercentDecode(ByVal strSource As String) As String
        ' Plus signs stay as "+"; only percent sequences are decoded.
        Return System.Uri.UnescapeDataString(strSource)
    End Function

    ''' <summary>
    ''' Converts an expression into a percent encoded (also called URL encoded) value.
    ''' </summary>
    ''' <param name="strSource">String to percent encode. </param>
    ''' <returns>A percent encoded string from a given string.</returns>
    ''' <remarks></remarks>
    '''<see href="http://unicode.org/faq/utf_bom.html#gen8">Unicode FAQ</see>
    Public Shared Function PercentEncode(ByVal strSource As String) As String
        Return System.Uri.EscapeDataString(strSource)
    End Function

    ''' <summary>
    ''' Converts a base-64 encoded value into a string.
    ''' </summary>
    ''' <param name="strSource">String to base-64 decode. </param>
    ''' <returns>A base-64 decoded string</returns>
    ''' <remarks></remarks>
    Public Shared Function Base64Decode(ByVal strSource As String) As String
        ' Restores missing "=" padding: a 6-character input gets 2. A length one more than a
        ' multiple of 4 gets 3, which FromBase64String rejects with a FormatException.
        Dim intPad As Integer = 4 - (strSource.Length Mod 4)

        If intPad = 4 Then intPad = 0
        If intPad > 0 Then strSource += New String("="c, intPad)

        Dim byt As Byte() = Convert.FromBase64String(strSource)
        ' ASCII decoding turns any byte above 127 into "?".
        Return System.Text.Encoding.ASCII.GetString(byt)
    End Function

    ''' <summary>
    ''' Converts an expression into a base 64 encoded value.
    ''' </summary>
    ''' <param name="strSource">String to base-64 encode. </param>
    ''' <returns>A base-64 encoded string from a given string.</returns>
    ''' <remarks></remarks>
    Public Shared Function Base64Encode(ByVal strSource As String) As String
        ' Characters outside ASCII become "?" before encoding, so they do not survive a round
        ' trip.
        Return Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(strSource))
    End Function

    ''' <summary>
    ''' Returns a string that is no longer than the specified maximum length
    ''' </summary>
    ''' <param name="strValue">The string to shorten</param>
    ''' <param name="intMaxLength">The maximum length of the string</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeMaxString(ByVal strValue As String, ByVal intMaxLength As Integer) As String
        ' Nothing becomes an empty string. A negative intMaxLength makes Substring throw an
        ' ArgumentOutOfRangeException.
        If (Not strValue Is Nothing) Then
            If strValue.Length > intMaxLength Then strValue = strValue.Substring(0, intMaxLength)
        Else
            strValue = ""
        End If

        Return strValue
    End Function
End Class
