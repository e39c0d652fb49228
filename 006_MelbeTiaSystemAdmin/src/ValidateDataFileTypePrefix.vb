Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.Dialogs

''' <summary>
''' Checks a prefix typed for the working prefix set; strPrefix is the value before the edit.
''' </summary>
Public Class ValidateDataFileTypePrefix
    Implements ITextValidation

    Private m_objTempPrefixes As DataFileTypePrefixes

    Private m_strPrefix As String

    Public Sub New(ByVal objTempPrefixes As DataFileTypePrefixes, ByVal strPrefix As String)

        m_objTempPrefixes = objTempPrefixes
        m_strPrefix = strPrefix

    End Sub

#Region " Validate "

    Public Function ValidateText(ByVal strValue As String) As Boolean Implements ITextValidation.ValidateText
        Dim blnValid As Boolean

        blnValid = True

        ' The blank check runs first, so the duplicate check never sees an empty value; each check
        ' shows its own error box and returns False.
        If blnValid Then blnValid = ValidateBlankName(strValue)
        If blnValid Then blnValid = ValidateNameExists(strValue)

        Return blnValid
    End Function

    Private Function ValidateBlankName(ByVal strValue As String) As Boolean
        Dim blnValid As Boolean

        blnValid = (strValue.Trim.Length > 0)
        If Not blnValid Then
            MessageBox.Show("The prefix cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnValid = False
        End If
        Return blnValid
    End Function

    Private Function ValidateNameExists(ByVal strValue As String) As Boolean
        Dim blnValid As Boolean
        Dim strTrimmedNewValue As String
        Dim strTrimmedOldValue As String

        strTrimmedNewValue = strValue.Trim
        strTrimmedOldValue = m_strPrefix

        ' Whether the old prefix is already in the set decides adding versus editing. When
        ' editing, the prefix may stay unchanged, so "AB" kept as "AB" passes but "AB" changed to
        ' an existing "CD" fails.
        If Not m_objTempPrefixes.Exists(strTrimmedOldValue) Then

            ' If the old value does NOT exist, then the object is being added - so if the new value already exists, then nok
            If m_objTempPrefixes.Exists(strTrimmedNewValue) Then
                blnValid = False
            Else
                blnValid = True
            End If

        Else

            ' If the old value DOES exist, then the object is being edited - so if old is not equal to new then if the new value already exists, then nok
            If strTrimmedOldValue <> strTrimmedNewValue And _
             m_objTempPrefixes.Exists(strTrimmedNewValue) Then
                blnValid = False
            Else
                blnValid = True
            End If

        End If

        If Not blnValid Then
            MessageBox.Show("The prefix is already entered.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return blnValid

    End Function

#End Region

End Class
