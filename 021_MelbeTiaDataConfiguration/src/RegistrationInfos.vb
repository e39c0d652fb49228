' Caches six registration settings in memory, each a RegistrationInfo keyed by its
' RegistrationInfoSystemTypeEnum member, and mirrors them to rows of SYSTEM_RegistrationInfos in
' the registration database. Clear builds the six entries with empty values. Populate then reads
' all six over one connection, and the typed property getters read only this cache. Setters call
' UpdateSingle, which opens the shared connection, writes the row if the value changed and closes
' the connection again. Option Compare Text makes that change test case-insensitive.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports MelbeTia.Core
Imports MelbeTia.Core.ADO

''' <summary>
''' Pairs one fixed setting type, set only by the constructor, with a text value that starts as an
''' empty string.
''' </summary>
Public Class RegistrationInfo

    Private m_intSystemType As RegistrationInfoSystemTypeEnum
    Private m_strValue As String

    Public Sub New(ByVal intSystemType As RegistrationInfoSystemTypeEnum)
        m_intSystemType = intSystemType
        m_strValue = ""
    End Sub

    Public ReadOnly Property SystemType() As RegistrationInfoSystemTypeEnum
        Get
            SystemType = m_intSystemType
        End Get
    End Property

    Public Property value() As String
        Get
            value = m_strValue
        End Get
        Set(ByVal Value As String)
            m_strValue = Value
        End Set
    End Property

End Class

Public Class RegistrationInfos
    Implements IEnumerable


    ''' <summary>
    ''' Holds only the six entries made in Clear, because CreateOption is private and only Clear
    ''' calls it, so ItemByID finds each of those six types.
    ''' </summary>
    Private m_objItemByID As SafeSortedList(Of RegistrationInfoSystemTypeEnum, RegistrationInfo)

    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' A new list drops any earlier cache, then the six settings that Populate and the properties
    ''' expect are created again with empty values.
    ''' </summary>
    Public Sub Clear()
        m_objItemByID = New SafeSortedList(Of RegistrationInfoSystemTypeEnum, RegistrationInfo)
        CreateOption(RegistrationInfoSystemTypeEnum.ContactCompany)
        CreateOption(RegistrationInfoSystemTypeEnum.ContactName)
        CreateOption(RegistrationInfoSystemTypeEnum.ContactPhoneNumber)
        CreateOption(RegistrationInfoSystemTypeEnum.CurrentSerialNumber)
        CreateOption(RegistrationInfoSystemTypeEnum.HasRequestedLicenseKey)
        CreateOption(RegistrationInfoSystemTypeEnum.SubscriptionGracePeriodExpiryDate)
    End Sub

    Public Sub ResetToDefaults()
        Clear()
    End Sub

    Default Public ReadOnly Property ItemByID(ByVal intOption As RegistrationInfoSystemTypeEnum) As RegistrationInfo
        Get
            ItemByID = m_objItemByID.SafeItem(intOption)
        End Get
    End Property

    Public Function Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing) As Boolean

        ' Errors anywhere below are suppressed, so Populate does not throw even if opening the
        ' database or a read fails.
        On Error Resume Next

        If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Populating registration infos...")

        ' One connection serves all six reads and is closed once at the end.
        Dim objRegistrationDatabase As RegistrationDatabase = RegistrationDatabase.Singleton

        'Open the database if necesary
        If Not objRegistrationDatabase.OpenConnection Then
        End If

        ' Each line overwrites Populate, so only the last read, SubscriptionGracePeriodExpiryDate,
        ' decides the return value.
        Populate = PopulateSingle(objRegistrationDatabase, RegistrationInfoSystemTypeEnum.ContactCompany)
        Populate = PopulateSingle(objRegistrationDatabase, RegistrationInfoSystemTypeEnum.ContactName)
        Populate = PopulateSingle(objRegistrationDatabase, RegistrationInfoSystemTypeEnum.ContactPhoneNumber)
        Populate = PopulateSingle(objRegistrationDatabase, RegistrationInfoSystemTypeEnum.CurrentSerialNumber)
        Populate = PopulateSingle(objRegistrationDatabase, RegistrationInfoSystemTypeEnum.HasRequestedLicenseKey)
        Populate = PopulateSingle(objRegistrationDatabase, RegistrationInfoSystemTypeEnum.SubscriptionGracePeriodExpiryDate)

        objRegistrationDatabase.CloseConnection()

        ' True is reported to the progress events whatever the reads returned.
        If objEvents IsNot Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

    End Function

    ''' <summary>
    ''' Returns False if the type has no entry or the read throws; if no row matches, the cached
    ''' value stays as it was, which after Clear is an empty string.
    ''' </summary>
    Private Function PopulateSingle(ByVal objRegistrationDatabase As RegistrationDatabase, ByVal intOption As RegistrationInfoSystemTypeEnum) As Boolean

        Dim strSQL As String
        Dim objOption As RegistrationInfo
        Dim objRecordset As ADODB.Recordset = Nothing

        Try

            objOption = Me.ItemByID(intOption)
            If objOption IsNot Nothing Then

                ' The enum's numeric value forms the filter: a member with underlying value 3
                ' gives a clause ending "RegistrationInfoID = 3".
                strSQL = " SELECT * " & _
                         " FROM SYSTEM_RegistrationInfos " & _
                         " WHERE SYSTEM_RegistrationInfos.RegistrationInfoID = " & CStr(objOption.SystemType)

                objRecordset = objRegistrationDatabase.OpenReadOnlyRecordset(strSQL)

                ' A database value goes through SafeString with "" as its fallback.
                If Not objRecordset.EOF Then

                    Dim strValue As String = ValidationWrapper.SafeString(objRecordset.Fields("Value").Value, "")
                    objOption.value = strValue

                End If

                PopulateSingle = True

            End If

        Catch objException As Exception

            PopulateSingle = False

        Finally
            ' Closing in Finally releases the recordset on both the success path and the exception
            ' path.
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
                objRecordset = Nothing
            End If
        End Try

    End Function


    ''' <summary>
    ''' Wraps one write in its own open and close of the shared connection, so each property set
    ''' opens and closes it once; setting the local to Nothing does not discard the singleton.
    ''' </summary>
    Private Function UpdateSingle(ByVal intOption As RegistrationInfoSystemTypeEnum, ByVal strValue As String) As Boolean

        Dim objRegistrationDatabase As RegistrationDatabase = Nothing

        Try
            objRegistrationDatabase = RegistrationDatabase.Singleton

            'Open the database if necesary
            If Not objRegistrationDatabase.OpenConnection Then

            End If

            UpdateSingle = UpdateSingle(objRegistrationDatabase, intOption, strValue)

        Catch objException As Exception

            UpdateSingle = False

        Finally
            If objRegistrationDatabase IsNot Nothing Then
                objRegistrationDatabase.CloseConnection()
                objRegistrationDatabase = Nothing
            End If
        End Try

    End Function


    ''' <summary>
    ''' Writes only when the new value differs under Option Compare Text: changing "acme" to "ACME"
    ''' counts as equal, so neither the cache nor the row changes, and True is still returned.
    ''' </summary>
    Private Function UpdateSingle(ByVal objRegistrationDatabase As RegistrationDatabase, ByVal intOption As RegistrationInfoSystemTypeEnum, ByVal strValue As String) As Boolean

        Dim strSQL As String
        Dim objOption As RegistrationInfo
        Dim objRecordset As ADODB.Recordset = Nothing

        Try

            objOption = Me.ItemByID(intOption)
            If objOption IsNot Nothing Then

                If objOption.value <> strValue Then

                    ' The cache changes before the database write, so if the write throws, the
                    ' getters already return the new value while this method returns False.
                    objOption.value = strValue

                    strSQL = " SELECT * " & _
                             " FROM SYSTEM_RegistrationInfos " & _
                             " WHERE SYSTEM_RegistrationInfos.RegistrationInfoID = " & CStr(objOption.SystemType)

                    objRecordset = objRegistrationDatabase.OpenWriteRecordset(strSQL)

                    ' With no row for this ID yet, AddNew inserts one, so the first write of a
                    ' setting inserts and later writes overwrite that row.
                    If objRecordset.EOF Then
                        objRecordset.AddNew()
                    End If

                    objRecordset.Fields("RegistrationInfoID").Value = objOption.SystemType
                    objRecordset.Fields("Value").Value = ValidationWrapper.SafeString(objOption.value, "")
                    objRecordset.Update()

                End If

                UpdateSingle = True

            End If

        Catch objException As Exception

            UpdateSingle = False

        Finally
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
                objRecordset = Nothing
            End If
        End Try

    End Function

    Private Sub CreateOption(ByVal intSystemType As RegistrationInfoSystemTypeEnum)

        Dim objOption As RegistrationInfo

        objOption = New RegistrationInfo(intSystemType)

        m_objItemByID.SafeAdd(objOption.SystemType, objOption)

    End Sub

    ''' <summary>
    ''' Returns "" when the type has no entry, so the typed getters always parse a string, never
    ''' Nothing.
    ''' </summary>
    Private Function GetOptionValue(ByVal intSystemType As RegistrationInfoSystemTypeEnum) As String

        Dim objOption As RegistrationInfo

        objOption = Me.ItemByID(intSystemType)
        If objOption IsNot Nothing Then

            GetOptionValue = objOption.value

        Else

            GetOptionValue = ""

        End If

    End Function

    Public Property ContactCompany() As String
        Get
            Return GetOptionValue(RegistrationInfoSystemTypeEnum.ContactCompany)
        End Get
        Set(ByVal Value As String)
            UpdateSingle(RegistrationInfoSystemTypeEnum.ContactCompany, Value)
        End Set
    End Property

    Public Property ContactName() As String
        Get
            Return GetOptionValue(RegistrationInfoSystemTypeEnum.ContactName)
        End Get
        Set(ByVal Value As String)
            UpdateSingle(RegistrationInfoSystemTypeEnum.ContactName, Value)
        End Set
    End Property

    Public Property ContactPhoneNumber() As String
        Get
            Return GetOptionValue(RegistrationInfoSystemTypeEnum.ContactPhoneNumber)
        End Get
        Set(ByVal Value As String)
            UpdateSingle(RegistrationInfoSystemTypeEnum.ContactPhoneNumber, Value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as text: the setter writes CStr, so 42 becomes "42", and the getter parses it with
    ''' SafeInt32, falling back to 0.
    ''' </summary>
    Public Property CurrentSerialNumber() As Integer
        Get
            Return ValidationWrapper.SafeInt32(GetOptionValue(RegistrationInfoSystemTypeEnum.CurrentSerialNumber), 0)
        End Get
        Set(ByVal Value As Integer)
            UpdateSingle(RegistrationInfoSystemTypeEnum.CurrentSerialNumber, CStr(Value))
        End Set
    End Property

    ''' <summary>
    ''' CStr of a Boolean gives "True" or "False", which SafeBoolean reads back, with False as the
    ''' fallback.
    ''' </summary>
    Public Property HasRequestedLicenseKey() As Boolean
        Get
            Return ValidationWrapper.SafeBoolean(GetOptionValue(RegistrationInfoSystemTypeEnum.HasRequestedLicenseKey), False)
        End Get
        Set(ByVal Value As Boolean)
            UpdateSingle(RegistrationInfoSystemTypeEnum.HasRequestedLicenseKey, CStr(Value))
        End Set
    End Property

    ''' <summary>
    ''' Writable only through the Friend SetSubscriptionGracePeriodExpiryDate, so code outside this
    ''' assembly can read the date but not set it.
    ''' </summary>
    Public ReadOnly Property SubscriptionGracePeriodExpiryDate() As Date
        Get
            Return ValidationWrapper.SafeDate(GetOptionValue(RegistrationInfoSystemTypeEnum.SubscriptionGracePeriodExpiryDate), Date.MinValue)
        End Get
    End Property

    ''' <summary>
    ''' A real date is written day first with the custom dd/MM/yyyy pattern, where "/" becomes the
    ''' current culture's date separator; Date.MinValue is written as "" rather than as a formatted
    ''' date.
    ''' </summary>
    Friend Sub SetSubscriptionGracePeriodExpiryDate(value As Date)
        If value <> Date.MinValue Then
            UpdateSingle(RegistrationInfoSystemTypeEnum.SubscriptionGracePeriodExpiryDate, value.ToString("dd/MM/yyyy"))
        Else
            UpdateSingle(RegistrationInfoSystemTypeEnum.SubscriptionGracePeriodExpiryDate, "")
        End If
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = m_objItemByID.Values.GetEnumerator
    End Function

End Class
