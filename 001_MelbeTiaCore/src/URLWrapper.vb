Imports System
Imports System.Text

''' <summary>
''' A set of methods that allow one to obtain specific portions of a URL.
''' </summary>
Public Class URLWrapper

    ''' <summary>
    ''' Returns the unescaped value of a given segment in the URI 
    ''' (Disagreement: ValidationWrapper can be bypassed, and errors thrown instead because the segment will rarely be not in the URL (and it's very impractical to loop through URL segments, 
    '''       so even though this violates 2 items of advice out of the 5 in ValidationWrapper, this violation actually benefits the author)
    ''' </summary>
    ''' <param name="objURL">The URL to return the segment from</param>
    ''' <param name="intSegment">The index of the segment in the URL</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSafeSegmentCode(ByVal objURL As Uri, ByVal intSegment As Integer) As String
        Dim strResult As String

        Try
            ' For the path /a/b.htm, Segments is "/", "a/", "b.htm", so index 0 gives "". A
            ' negative index or a relative Uri throws and also yields "".
            If intSegment < objURL.Segments.Length Then
                strResult = objURL.Segments(intSegment)
                ' The slash is cut before unescaping, so an encoded "%2F" inside a segment
                ' survives as "/".
                If strResult.EndsWith("/") Then strResult = strResult.Substring(0, strResult.Length - 1)
                strResult = Uri.UnescapeDataString(strResult)
            Else
                strResult = ""
            End If
        Catch ex As Exception
            strResult = ""
        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' Gets the final segments of a URI object, ie "folder/folder2/file.htm"
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSafeSegmentCodeFinal(ByVal objURL As Uri, ByVal intSegment As Integer) As String
        Dim objResult As New StringBuilder
        Dim strSegment As String
        Dim intLoop As Integer

        Try
            ' Runs one past the last index; that call returns "". Empty results are skipped, so no
            ' doubled "/" appears. From index 1 the example above gives "a/b.htm".
            For intLoop = intSegment To objURL.Segments.Length
                strSegment = GetSafeSegmentCode(objURL, intLoop)

                If Not strSegment Is Nothing AndAlso strSegment.Length > 0 Then
                    If objResult.Length > 0 Then objResult.Append("/")
                    objResult.Append(strSegment)
                End If
            Next
        Catch ex As Exception

        End Try

        Return objResult.ToString
    End Function

    ''' <summary>
    ''' Gets the final segments of a URI object, minus the server name, ie "/folder/folder2/file.htm"
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSafeSegmentCodeNoServer(ByVal objURL As Uri) As String
        ' Starting at 1 skips the root "/" segment. The result always begins with "/", and a bare
        ' host gives just "/".
        Return "/" & GetSafeSegmentCodeFinal(objURL, 1)
    End Function
End Class
