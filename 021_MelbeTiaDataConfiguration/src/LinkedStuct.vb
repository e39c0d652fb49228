' Holds a system edition's licensing data together with a small two-key profile collection it
' owns. LinkedProfiles indexes each SystemProfile by ProfileID and, when the code is nonzero, by
' ProfileCode. SystemEdition creates its option and linked collections once in its constructor and
' fills them in place in Copy, while its SystemProduct is shared by reference. Option Compare Text
' makes every string comparison below case-insensitive, including the edition-type checks and the
' name match in Equals.
Option Compare Text

Imports MelbeTia.Core.Ado
Imports MelbeTia.Core


''' <summary>
''' Collection of profiles with two indexes over the same objects; both must be changed together,
''' which only the Add, Remove and Clear members here do.
''' </summary>
Public Class LinkedProfiles
    Implements IEnumerable


    ''' <summary>
    ''' Primary index; every added profile lands here, so Count and enumeration are based on it.
    ''' </summary>
    Private m_objSystemProfilesByID As SafeSortedList(Of Integer, SystemProfile)
    ''' <summary>
    ''' Secondary index by ProfileCode; a profile whose code is 0 is never placed here.
    ''' </summary>
    Private m_objSystemProfilesByCode As SafeSortedList(Of Integer, SystemProfile)

    Public Sub New()
        ' Starts both indexes empty so no member has to check them for Nothing.
        Clear()

    End Sub

    ''' <summary>
    ''' Replaces both lists with new ones instead of emptying them, so a list handed out earlier
    ''' keeps its old contents.
    ''' </summary>
    Public Sub Clear()
        m_objSystemProfilesByID = New SafeSortedList(Of Integer, SystemProfile)
        m_objSystemProfilesByCode = New SafeSortedList(Of Integer, SystemProfile)

    End Sub

    ''' <summary>
    ''' Default property, so profiles(7) looks up ProfileID 7 rather than a position.
    ''' </summary>
    Default Public ReadOnly Property ItemByID(ByVal intID As Integer) As SystemProfile
        Get
            Return m_objSystemProfilesByID.SafeItem(intID)
        End Get
    End Property

    Public ReadOnly Property ItemByProfileCode(ByVal intCode As Integer) As SystemProfile
        Get
            Return m_objSystemProfilesByCode.SafeItem(intCode)
        End Get
    End Property

    ''' <summary>
    ''' Matches on ProfileID only, so a different object carrying the same ID counts as present.
    ''' </summary>
    Public ReadOnly Property Exists(ByVal objProfile As SystemProfile) As Boolean
        Get
            Return m_objSystemProfilesByID.ContainsKey(objProfile.ProfileID)
        End Get
    End Property

    Public ReadOnly Property ExistsByProfileCode(ByVal intCode As Integer) As Boolean
        Get
            Return m_objSystemProfilesByCode.ContainsKey(intCode)
        End Get
    End Property

    ''' <summary>
    ''' Counts the ID index; profiles with code 0 are included here even though the code index lacks
    ''' them.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return m_objSystemProfilesByID.Count()
        End Get
    End Property

    Public Sub AddSystemProfile(ByVal objSystemProfile As SystemProfile)
        ' Both keys are read from the profile when it is added; lookups by code depend on
        ' ProfileCode as it was at this moment.
        Me.m_objSystemProfilesByID.SafeAdd(objSystemProfile.ProfileID, objSystemProfile)
        ' A zero code means the profile has no code, so only the ID index gets it; e.g. ID 12 with
        ' code 0 is reachable by ItemByID(12) but ExistsByProfileCode(0) stays False.
        If objSystemProfile.ProfileCode <> 0 Then
            Me.m_objSystemProfilesByCode.SafeAdd(objSystemProfile.ProfileCode, objSystemProfile)
        End If
    End Sub

    Public Sub AddSystemProfiles(ByVal objSystemProfiles() As SystemProfile)
        Dim objSystemProfile As SystemProfile

        For Each objSystemProfile In objSystemProfiles
            AddSystemProfile(objSystemProfile)
        Next

    End Sub

    ''' <summary>
    ''' Overload for loosely typed arrays; the For Each loop variable converts each element to
    ''' SystemProfile, so an element of another type throws partway, leaving earlier elements added.
    ''' </summary>
    Public Sub AddSystemProfiles(ByVal objSystemProfiles() As Object)
        Dim objSystemProfile As SystemProfile

        For Each objSystemProfile In objSystemProfiles
            AddSystemProfile(objSystemProfile)
        Next

    End Sub

    Public Sub RemoveSystemProfile(ByVal objSystemProfile As SystemProfile)
        ' Removes by the keys of the argument, not by reference, so any object with the same
        ' ProfileID removes the stored entry.
        Me.m_objSystemProfilesByID.SafeRemove(objSystemProfile.ProfileID)
        If objSystemProfile.ProfileCode <> 0 Then
            Me.m_objSystemProfilesByCode.SafeRemove(objSystemProfile.ProfileCode)
        End If

    End Sub

    ''' <summary>
    ''' The clone gets its own indexes but the same SystemProfile objects, so changing a profile
    ''' through either collection is visible in both.
    ''' </summary>
    Public Function Clone() As LinkedProfiles
        ' Default Cloning 
        Dim objClone As New LinkedProfiles

        objClone.Copy(Me)
        Return objClone
    End Function

    Public Sub Copy(ByVal o As LinkedProfiles)
        Dim objEntity As SystemProfile
        Try
            ' Clears first so this becomes an exact copy of o rather than a union with what it
            ' held.
            Clear()
            For Each objEntity In o
                AddSystemProfile(objEntity)
            Next
        Catch ex As Exception
            ' On any failure the collection is left empty instead of partly copied.
            Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Adds o's profiles on top of the current ones without clearing first.
    ''' </summary>
    Public Sub Merge(ByVal o As LinkedProfiles)
        Dim objEntity As SystemProfile
        Try
            For Each objEntity In o
                AddSystemProfile(objEntity)
            Next
        Catch ex As Exception
            ' A failure here discards everything, including the profiles held before Merge was
            ' called.
            Clear()
        End Try
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Iteration yields the profile objects from the ID index, which is why Copy and Merge can
        ' loop with For Each over another LinkedProfiles.
        Return MyClass.m_objSystemProfilesByID.Values.GetEnumerator()
    End Function

    Public Function ToArray() As Object()
        Return MyClass.m_objSystemProfilesByID.ToArray()
    End Function

End Class

''' <summary>
''' Edition record with licensing flags and the collections of items licensed to it; Clone and Copy
''' duplicate it while sharing only the SystemProduct.
''' </summary>
Public Class SystemEdition
    Implements ICloneable


    Private m_intSystemEditionID As Integer = 0
    Private m_strEditionName As String = ""
    Private m_strEditionType As String = ""
    Private m_intEditionCode As Integer = 0
    Private m_intAutoTrialLength As Integer = 0
    Private m_bolIsMainEdition As Boolean
    Private m_bolIsFreeEdition As Boolean
    Private m_bolIsFreeEditionAutoLicensed As Boolean
    Private m_strEditionDescription As String = ""
    ''' <summary>
    ''' Stored as a Byte despite the int prefix, so Rank ranges from 0 to 255.
    ''' </summary>
    Private m_intRank As Byte = 0
    Private m_strSubscribeURL As String = ""

    Private m_objSystemProduct As SystemProduct
    Private m_objSystemOptions As SystemOptions
    Private m_objLinkedLicensedDataFileTypes As LinkedDataFileTypes
    Private m_objLinkedLicensedReports As LinkedReports
    Private m_objLinkedLicensedProfiles As LinkedProfiles
    Private m_objLinkedLicensedSystemDataWarehouses As LinkedSystemDataWarehouses

    Private m_bolWasLicensed As Boolean
    Private m_bolIsLicensed As Boolean
    Private m_bolCanLicenseExpire As Boolean
    Private m_bolIsLicenseExpired As Boolean
    Private m_bolWasTrialling As Boolean
    Private m_bolIsTrialling As Boolean
    Private m_bolIsTrialExpired As Boolean
    ''' <summary>
    ''' Nothing for a Date is Date.MinValue, which is the expiry date until one is set.
    ''' </summary>
    Private m_varExpiryDate As Date = Nothing

    Public Sub New()
        MyBase.New()

        ' All child objects are created up front because Copy calls Copy on them directly and the
        ' read-only properties give no way to assign them later.
        m_objSystemProduct = New SystemProduct
        m_objSystemOptions = New SystemOptions
        m_objLinkedLicensedDataFileTypes = New LinkedDataFileTypes
        m_objLinkedLicensedReports = New LinkedReports
        m_objLinkedLicensedProfiles = New LinkedProfiles
        m_objLinkedLicensedSystemDataWarehouses = New LinkedSystemDataWarehouses

    End Sub

    Public Property SystemEditionID() As Integer
        Get
            Return m_intSystemEditionID
        End Get
        Set(ByVal Value As Integer)
            m_intSystemEditionID = Value
        End Set
    End Property

    Public Property EditionName() As String
        Get
            Return m_strEditionName
        End Get
        Set(ByVal Value As String)
            m_strEditionName = Value
        End Set
    End Property

    Public Property EditionType() As String
        Get
            Return m_strEditionType
        End Get
        Set(ByVal Value As String)
            m_strEditionType = Value
        End Set
    End Property

    Public Property EditionCode() As Integer
        Get
            Return m_intEditionCode
        End Get
        Set(ByVal Value As Integer)
            m_intEditionCode = Value
        End Set
    End Property

    Public Property EditionDescription() As String
        Get
            Return m_strEditionDescription
        End Get
        Set(ByVal Value As String)
            m_strEditionDescription = Value
        End Set
    End Property

    Public Property SubscribeURL() As String
        Get
            Return m_strSubscribeURL
        End Get
        Set(ByVal Value As String)
            m_strSubscribeURL = Value
        End Set
    End Property

    Public Property AutoTrialLength() As Integer
        Get
            Return m_intAutoTrialLength
        End Get
        Set(ByVal Value As Integer)
            m_intAutoTrialLength = Value
        End Set
    End Property


    Public Property IsFreeEdition() As Boolean
        Get
            Return m_bolIsFreeEdition
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsFreeEdition = Value
        End Set
    End Property

    Public Property IsMainEdition() As Boolean
        Get
            Return m_bolIsMainEdition
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsMainEdition = Value
        End Set
    End Property

    Public Property IsFreeEditionAutoLicensed() As Boolean
        Get
            Return m_bolIsFreeEditionAutoLicensed
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsFreeEditionAutoLicensed = Value
        End Set
    End Property
    Public Property Rank() As Byte
        Get
            Return m_intRank
        End Get
        Set(ByVal Value As Byte)
            m_intRank = Value
        End Set
    End Property

    ''' <summary>
    ''' The only writable reference property here; Copy shares this object between source and copy.
    ''' </summary>
    Public Property SystemProduct() As SystemProduct
        Get
            Return m_objSystemProduct
        End Get
        Set(ByVal Value As SystemProduct)
            m_objSystemProduct = Value
        End Set
    End Property

    Public ReadOnly Property SystemOptions() As SystemOptions
        Get
            Return m_objSystemOptions
        End Get
    End Property

    Public ReadOnly Property LinkedLicensedDataFileTypes() As LinkedDataFileTypes
        Get
            Return m_objLinkedLicensedDataFileTypes
        End Get
    End Property

    Public ReadOnly Property LinkedLicensedReports() As LinkedReports
        Get
            Return m_objLinkedLicensedReports
        End Get
    End Property

    Public ReadOnly Property LinkedLicensedProfiles() As LinkedProfiles
        Get
            Return m_objLinkedLicensedProfiles
        End Get
    End Property

    Public ReadOnly Property LinkedLicensedSystemDataWarehouses() As LinkedSystemDataWarehouses
        Get
            Return m_objLinkedLicensedSystemDataWarehouses
        End Get
    End Property

    Public ReadOnly Property IsInternal() As Boolean
        Get
            ' Matches the four listed edition types with case-insensitive comparison; any other
            ' text, including an empty string, gives False.
            Select Case m_strEditionType
                Case "Effective Edition" : Return True
                Case "Additional Purchased Modules" : Return True
                Case "Additional Subscription Modules" : Return True
                Case "Additional Trial Modules" : Return True
                Case Else : Return False
            End Select
        End Get
    End Property

    Public ReadOnly Property IsAdditionaModulesEdition() As Boolean
        Get
            ' Same list as IsInternal minus "Effective Edition", so every additional-modules
            ' edition is also internal.
            Select Case m_strEditionType
                Case "Additional Purchased Modules" : Return True
                Case "Additional Subscription Modules" : Return True
                Case "Additional Trial Modules" : Return True
                Case Else : Return False
            End Select
        End Get
    End Property

    Public Property WasLicensed() As Boolean
        Get
            Return m_bolWasLicensed
        End Get
        Set(ByVal Value As Boolean)
            m_bolWasLicensed = Value
        End Set
    End Property

    Public Property IsLicensed() As Boolean
        Get
            Return m_bolIsLicensed
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsLicensed = Value
        End Set
    End Property

    Public Property CanLicenseExpire() As Boolean
        Get
            Return m_bolCanLicenseExpire
        End Get
        Set(ByVal Value As Boolean)
            m_bolCanLicenseExpire = Value
        End Set
    End Property

    Public Property WasTrialling() As Boolean
        Get
            Return m_bolWasTrialling
        End Get
        Set(ByVal Value As Boolean)
            m_bolWasTrialling = Value
        End Set
    End Property

    Public Property IsTrialling() As Boolean
        Get
            Return m_bolIsTrialling
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsTrialling = Value
        End Set
    End Property

    Public Property IsLicenseExpired() As Boolean
        Get
            Return m_bolIsLicenseExpired
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsLicenseExpired = Value
        End Set
    End Property

    Public Property IsTrialExpired() As Boolean
        Get
            Return m_bolIsTrialExpired
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsTrialExpired = Value
        End Set
    End Property

    Public Property ExpiryDate() As Date
        Get
            Return m_varExpiryDate
        End Get
        Set(ByVal Value As Date)
            m_varExpiryDate = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' String conversion of an edition shows its name.
        Return m_strEditionName
    End Function

    ''' <summary>
    ''' Accepts three kinds of argument: another edition (compared by SystemEditionID), a String
    ''' (compared with EditionName, case-insensitively), or an Integer (compared with
    ''' SystemEditionID). An edition with ID 5 therefore equals 5 and any other edition with ID 5;
    ''' anything else, such as a Long 5, gives False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If obj Is Me Then Return True

        If TypeOf obj Is SystemEdition Then
            Return Me.SystemEditionID = CType(obj, SystemEdition).SystemEditionID
        ElseIf TypeOf obj Is String Then
            Return Me.EditionName = CType(obj, String)
        ElseIf TypeOf obj Is Integer Then
            Return Me.SystemEditionID = CType(obj, Integer)
        End If

        ' default
        Return False
    End Function

    '------ Clone Management --

    Public Function Clone() As SystemEdition
        ' Typed wrapper over the private ICloneable implementation, so callers get a SystemEdition
        ' without casting.
        Return DirectCast(MyClass.InternalClone(), SystemEdition)
    End Function

    Private Function InternalClone() As Object Implements System.ICloneable.Clone
        ' Any failure while building the copy is skipped, so a partly filled clone can come back
        ' rather than an exception.
        On Error Resume Next

        Dim objClone As New SystemEdition

        objClone.Copy(Me)
        Return objClone
    End Function

    ''' <summary>
    ''' Copies o into this instance; each statement runs even if an earlier one fails, so a bad
    ''' source yields a partial copy instead of an error.
    ''' </summary>
    Public Sub Copy(ByVal o As SystemEdition)
        On Error Resume Next
        SystemEditionID = CInt(o.SystemEditionID)
        EditionName = CStr(o.EditionName)
        EditionType = CStr(o.EditionType)
        EditionCode = CInt(o.EditionCode)
        AutoTrialLength = CInt(o.AutoTrialLength)
        IsMainEdition = o.IsMainEdition
        IsFreeEdition = o.IsFreeEdition
        IsFreeEditionAutoLicensed = o.IsFreeEditionAutoLicensed
        EditionDescription = CStr(o.EditionDescription)
        Rank = o.Rank
        SubscribeURL = CStr(o.SubscribeURL)
        ' Assigns the same SystemProduct object rather than copying it, so both editions share one
        ' product.
        Me.SystemProduct = DirectCast(o.SystemProduct, SystemProduct)
        ' Options and linked collections are copied into this edition's own instances; the linked
        ' profiles are replaced, not merged, because their Copy clears first.
        Me.SystemOptions.Copy(o.SystemOptions)
        LinkedLicensedDataFileTypes.Copy(o.LinkedLicensedDataFileTypes)
        LinkedLicensedReports.Copy(o.LinkedLicensedReports)
        LinkedLicensedProfiles.Copy(o.LinkedLicensedProfiles)
        LinkedLicensedSystemDataWarehouses.Copy(o.LinkedLicensedSystemDataWarehouses)
        ' License and trial state is copied last as plain values, matching the source at the
        ' moment of the call.
        WasLicensed = o.WasLicensed
        IsLicensed = o.IsLicensed
        CanLicenseExpire = o.CanLicenseExpire
        IsLicenseExpired = o.IsLicenseExpired
        WasTrialling = o.WasTrialling
        IsTrialling = o.IsTrialling
        IsTrialExpired = o.IsTrialExpired
        ExpiryDate = o.ExpiryDate
    End Sub

End Class
