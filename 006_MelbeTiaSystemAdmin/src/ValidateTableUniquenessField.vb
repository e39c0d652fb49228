Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.Dialogs

''' <summary>
''' Checks a uniqueness field name typed for a table; objField holds the name before the edit.
''' </summary>
Public Class ValidateTableUniquenessField
    Implements ITextValidation

    Private m_objField As TableUniquenessField
    Private m_objTable As Table

    Public Sub New(ByVal objTable As Table, ByVal objField As TableUniquenessField)

        m_objField = objField
        m_objTable = objTable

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
            MessageBox.Show("The field name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnValid = False
        End If
        Return blnValid

    End Function

    Private Function ValidateNameExists(ByVal strValue As String) As Boolean
        Dim blnValid As Boolean
        Dim strTrimmedNewValue As String
        Dim strTrimmedOldValue As String

        strTrimmedNewValue = strValue.Trim
        strTrimmedOldValue = m_objField.FieldName

        ' Whether the old field is already in the table's list decides adding versus editing. When
        ' editing, the name may stay unchanged, so "Code" kept as "Code" passes but "Code" changed
        ' to another listed field fails.
        If Not m_objTable.UniquenessFields.FieldExists(strTrimmedOldValue) Then

            ' If the old value does NOT exist, then the object is being added - so if the new value already exists, then nok
            If m_objTable.UniquenessFields.FieldExists(strTrimmedNewValue) Then
                blnValid = False
            Else
                blnValid = True
            End If

        Else

            ' If the old value DOES exist, then the object is being edited - so if old is not equal to new then if the new value already exists, then nok
            If m_objField.FieldName <> strTrimmedNewValue And _
             m_objTable.UniquenessFields.FieldExists(strTrimmedNewValue) Then
                blnValid = False
            Else
                blnValid = True
            End If

        End If

        If Not blnValid Then
            MessageBox.Show("The field name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return blnValid
    End Function

#End Region

End Class
