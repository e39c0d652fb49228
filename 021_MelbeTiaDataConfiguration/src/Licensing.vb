' Works out the application's licensing state from its stored registration keys and its catalogue
' of editions, and answers licensing questions from that state. Update is the central pipeline: it
' prunes and voids keys, caches the subscription expiry and a grace period, marks each key valid
' or expired, derives per-edition licensed and trialling flags, folds in the additional-module
' editions, rebuilds the effective edition's merged content, then raises Updated.
' ConfirmLicensing2 seeds auto-trial and free-edition keys when nothing usable exists, activates
' trial keys and then calls Update. The status properties, cached dates, CurrentEdition and the
' edition lookups all read what the last Update computed, and they sit at their constructor
' defaults until it has run. Option Compare Text makes the = and >= string comparisons here, such
' as on product names and edition types, case-insensitive.
Option Compare Text

Imports MelbeTia.Core.ValidationWrapper
Imports MelbeTia.Core.Maths

Public Class Licensing

#Region " Member variables "

    ''' <summary>
    ''' Raised only as the final step of Update, after every flag, date and the effective options
    ''' have been recomputed, so handlers read a consistent state.
    ''' </summary>
    Public Event Updated As EventHandler

    ''' <summary>
    ''' Its ProductName scopes most edition searches and key checks here, and its
    ''' ProductPurchaseWebsite is the fallback address in GetSubscribeURL.
    ''' </summary>
    Private m_objInitialisationOptions As InitialisationOptions

    Private m_objAppSpaceOptions As AppSpaceOptions

    ''' <summary>
    ''' Resolves report codes from purchased, subscription and trial report keys when the
    ''' additional-module editions are rebuilt.
    ''' </summary>
    Private m_objLicensableReports As LicensableReports

    ''' <summary>
    ''' Used to find the running product's code, which module and renewal keys must carry to be
    ''' valid and which RemoveInvalidRegistrationKeys compares editions against.
    ''' </summary>
    Private m_objSystemProducts As SystemProducts
    ''' <summary>
    ''' Resolves profile codes from profile keys when the additional-module editions are rebuilt.
    ''' </summary>
    Private m_objSystemProfiles As SystemProfiles
    Private m_objSystemDataWarehouses As SystemDataWarehouses
    ''' <summary>
    ''' The full catalogue; the custom, effective and additional-module editions reached through its
    ''' properties are updated in place by the Update passes together with the ordinary editions.
    ''' </summary>
    Private m_objSystemEditions As SystemEditions

    ''' <summary>
    ''' Nothing until the first Update; thereafter set from the effective edition's SystemOptions
    ''' once UpdateEffectiveEdition has rebuilt them.
    ''' </summary>
    Private m_objEffectiveLicensingOptions As SystemOptions

    ''' <summary>
    ''' Chosen by UpdateEffectiveEdition as the highest-ranked licensed or trialling Core Edition
    ''' with a rank above zero; when there is none it stays Nothing and the GetNextEditionBy
    ''' functions then search from rank 0.
    ''' </summary>
    Private m_objCurrentEdition As SystemEdition

    ''' <summary>
    ''' Supplies the current serial number that new keys must carry and holds the grace period end
    ''' date between Update runs.
    ''' </summary>
    Private m_objRegistrationInfos As RegistrationInfos
    ''' <summary>
    ''' The key collection every pass iterates; ConfirmLicensing2 saves and adds keys to it,
    ''' RemoveInvalidRegistrationKeys removes keys from it and the void passes flag keys inside it.
    ''' </summary>
    Private m_objRegistrationKeys As RegistrationKeys
    ''' <summary>
    ''' Built over the same editions and keys, and recompiled near the end of Update so it works
    ''' from the flags computed there.
    ''' </summary>
    Private m_objLicensedReportCodes As LicensedReportCodes

    ''' <summary>
    ''' Decided in CacheLastSubscriptionExpiryDate by the key with the latest activation date, and
    ''' cleared there again when a later purchased or trial key follows an expired subscription;
    ''' ValidateNewRenewal refuses renewals while it is False.
    ''' </summary>
    Private m_bolHasSubscriptionKeys As Boolean

    ''' <summary>
    ''' ORed across all editions by UpdateLicensedSystemEditions, then widened by the additional
    ''' purchased and subscription module editions.
    ''' </summary>
    Private m_bolIsLicensed As Boolean
    ''' <summary>
    ''' True only when something is licensed and every licensed non-free edition is the custom or
    ''' the effective edition.
    ''' </summary>
    Private m_bolIsLicensedFreeEditionOnly As Boolean
    ''' <summary>
    ''' ORed across editions by UpdateLicensedSystemEditions and widened by the additional trial
    ''' modules edition.
    ''' </summary>
    Private m_bolIsTrialling As Boolean

    ''' <summary>
    ''' Acknowledgement flag held for callers; ConfirmLicensing2 sets it after its Update and
    ''' nothing else in this class changes it.
    ''' </summary>
    Private m_bolIsTrialConfirmed As Boolean
    ''' <summary>
    ''' Acknowledgement flag held for callers; CacheSubscriptionGracePeriodExpiryDate clears it when
    ''' a grace period starts and whenever the subscription is not expired.
    ''' </summary>
    Private m_bolIsSubscriptionExpiredConfirmed As Boolean

    ''' <summary>
    ''' Whether any edition has had a license or trial key at all, expired or not; CanSubscribe and
    ''' UpdateLicensedCustomEdition fall back on these when nothing is currently live.
    ''' </summary>
    Private m_bolWasLicensed As Boolean
    Private m_bolWasTrialling As Boolean

    ''' <summary>
    ''' Set in CacheLastSubscriptionExpiryDate: a purchased-edition key writes it only when it is
    ''' the most recently activated so far, while each subscription-edition key writes it
    ''' unconditionally, so the value comes from whichever of those wrote last.
    ''' </summary>
    Private m_strLatestSubscriptionEditionName As String

    ''' <summary>
    ''' These dates use DateTime.MinValue as "not set"; a Date compared with Nothing is compared
    ''' with MinValue, so the property checks against Nothing test exactly this.
    ''' </summary>
    Private m_varEarliestTrialExpiryDate As Date
    Private m_varLatestLicenseKeyDate As Date
    Private m_varLatestTrialExpiryDate As Date
    Private m_varLatestSubscriptionExpiryDate As Date

#End Region

#Region " Accessors "

    ''' <summary>
    ''' Only wires references and resets state: every status flag starts False and every date at
    ''' DateTime.MinValue, so the instance reports nothing licensed until Update or
    ''' ConfirmLicensing2 has run. objSystemEditions must not be Nothing, since its catalogues are
    ''' read straight away.
    ''' </summary>
    Public Sub New(ByVal objSystemEditions As SystemEditions, _
                    ByVal objInitialisationOptions As InitialisationOptions, ByVal objAppSpaceOptions As AppSpaceOptions, _
                    ByVal objRegistrationInfos As RegistrationInfos, _
                    ByVal objRegistrationKeys As RegistrationKeys)

        m_objSystemEditions = objSystemEditions

        m_objInitialisationOptions = objInitialisationOptions
        m_objAppSpaceOptions = objAppSpaceOptions

        ' The product, profile, data warehouse and report catalogues all come from the editions
        ' collection, so every lookup here resolves against the same catalogue the editions belong
        ' to.
        m_objSystemProducts = m_objSystemEditions.SystemProducts
        m_objSystemProfiles = m_objSystemEditions.SystemProfiles
        m_objSystemDataWarehouses = m_objSystemEditions.SystemDataWarehouses

        m_objLicensableReports = m_objSystemEditions.LicensableReports

        m_objRegistrationInfos = objRegistrationInfos
        m_objRegistrationKeys = objRegistrationKeys
        ' Shares the same editions and keys objects, so the key changes Update makes are what
        ' CompileLicensedReportCodes later reads.
        m_objLicensedReportCodes = New LicensedReportCodes(m_objSystemEditions, m_objRegistrationKeys)

        m_objEffectiveLicensingOptions = Nothing

        m_bolHasSubscriptionKeys = False

        m_bolIsLicensed = False
        m_bolIsLicensedFreeEditionOnly = False
        m_bolIsTrialling = False

        m_bolIsTrialConfirmed = False
        m_bolIsSubscriptionExpiredConfirmed = False

        m_bolWasLicensed = False
        m_bolWasTrialling = False

        m_strLatestSubscriptionEditionName = ""

        m_varLatestLicenseKeyDate = System.DateTime.MinValue
        m_varEarliestTrialExpiryDate = System.DateTime.MinValue
        m_varLatestTrialExpiryDate = System.DateTime.MinValue
        m_varLatestSubscriptionExpiryDate = System.DateTime.MinValue

    End Sub

    Public ReadOnly Property SystemEditions() As SystemEditions
        Get
            Return m_objSystemEditions
        End Get
    End Property

    Public ReadOnly Property RegistrationInfos() As RegistrationInfos
        Get
            Return m_objRegistrationInfos
        End Get
    End Property

    Public ReadOnly Property RegistrationKeys() As RegistrationKeys
        Get
            Return m_objRegistrationKeys
        End Get
    End Property

    Public ReadOnly Property HasSubscriptionKeys() As Boolean
        Get
            Return m_bolHasSubscriptionKeys
        End Get
    End Property

    ''' <summary>
    ''' The checks run in order and the first that applies decides. A live trial allows it only in
    ''' its final stretch: with LatestTrialExpiryDate 20 days away, Now plus 15 days is still
    ''' earlier and the result is False, while at 10 days away it is True. A lapsed trial allows it,
    ''' and someone who never trialled is refused only when some edition of the product offers an
    ''' auto trial.
    ''' </summary>
    Public ReadOnly Property CanSubscribe() As Boolean
        Get
            On Error Resume Next

            If IsLicensed Then Return True
            If HasSubscriptionKeys Then Return True
            If HasSubscriptionExpired Then Return True
            If IsTrialling Then
                ' allow resubscription upon the last two weeks of the trial
                Return (Date.Now.AddDays(15) >= LatestTrialExpiryDate)
            End If
            If (Not IsTrialling And WasTrialling) Then Return True
            If (Not IsTrialling And Not WasTrialling And CanAutoTrial()) Then Return False

            Return True

        End Get
    End Property

    Public ReadOnly Property IsLicensed() As Boolean
        Get
            Return m_bolIsLicensed
        End Get
    End Property

    Public ReadOnly Property IsLicensedFreeEditionOnly() As Boolean
        Get
            Return m_bolIsLicensedFreeEditionOnly
        End Get
    End Property

    Public ReadOnly Property IsTrialling() As Boolean
        Get
            Return m_bolIsTrialling
        End Get
    End Property

    Public ReadOnly Property WasTrialling() As Boolean
        Get
            Return m_bolWasTrialling
        End Get
    End Property

    ''' <summary>
    ''' TrialCount comes from the key collection; ConfirmLicensing2 relies on this so that no
    ''' further auto trial is generated while a trial key is held.
    ''' </summary>
    Public ReadOnly Property HasTrialKeys() As Boolean
        Get
            Return (m_objRegistrationKeys.TrialCount > 0)
        End Get
    End Property

    ''' <summary>
    ''' Earliest end among valid, non-void, unexpired trial keys, rebuilt on each Update; MinValue
    ''' when no trial is live.
    ''' </summary>
    Public ReadOnly Property EarliestTrialExpiryDate() As Date
        Get
            Return m_varEarliestTrialExpiryDate
        End Get
    End Property

    ''' <summary>
    ''' Read by CanSubscribe and copied onto the custom edition's ExpiryDate when that edition's
    ''' status comes from trials.
    ''' </summary>
    Public ReadOnly Property LatestTrialExpiryDate() As Date
        Get
            Return m_varLatestTrialExpiryDate
        End Get
    End Property

    ''' <summary>
    ''' Latest DateActivated over every key, void ones included, rebuilt in
    ''' UpdateActiveRegistrationKeys.
    ''' </summary>
    Public ReadOnly Property LatestLicenseKeyDate() As Date
        Get
            Return m_varLatestLicenseKeyDate
        End Get
    End Property

    Public ReadOnly Property LatestSubscriptionExpiryDate() As Date
        Get
            Return m_varLatestSubscriptionExpiryDate
        End Get
    End Property

    ''' <summary>
    ''' With no subscription the date is MinValue and the result is False. Otherwise it is True once
    ''' the expiry plus one day falls within the next 30 days: an expiry 20 days ahead gives 21
    ''' against 30, so True, and one 40 days ahead gives False. An already lapsed subscription also
    ''' meets the test.
    ''' </summary>
    Public ReadOnly Property IsSubscriptionExpiring() As Boolean
        Get
            If (m_varLatestSubscriptionExpiryDate <> Nothing) Then
                Return (m_varLatestSubscriptionExpiryDate.AddDays(1) < Date.Now.AddDays(30))
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' The added day means a subscription whose expiry is midnight on 1 March counts as expired
    ''' only after midnight on 2 March; MinValue, meaning no subscription, gives False.
    ''' </summary>
    Public ReadOnly Property HasSubscriptionExpired() As Boolean
        Get
            If (m_varLatestSubscriptionExpiryDate <> Nothing) Then
                Return (m_varLatestSubscriptionExpiryDate.AddDays(1) < Date.Now)
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Set by CacheSubscriptionGracePeriodExpiryDate and held in RegistrationInfos; MinValue when
    ''' no grace period is running.
    ''' </summary>
    Public ReadOnly Property SubscriptionGracePeriodExpiryDate() As Date
        Get
            Return m_objRegistrationInfos.SubscriptionGracePeriodExpiryDate
        End Get
    End Property

    Public ReadOnly Property HasSubscriptionExpiredButWithinGracePeriod() As Boolean
        Get
            Return (m_objRegistrationInfos.SubscriptionGracePeriodExpiryDate.AddDays(1) < Date.Now)
        End Get
    End Property

    Public Property IsTrialConfirmed() As Boolean
        Get
            Return m_bolIsTrialConfirmed
        End Get
        Set(ByVal value As Boolean)
            m_bolIsTrialConfirmed = value
        End Set
    End Property

    Public ReadOnly Property LatestSubscriptionEditionName() As String
        Get
            Return m_strLatestSubscriptionEditionName
        End Get
    End Property

    Public Property IsSubscriptionExpiredConfirmed() As Boolean
        Get
            Return m_bolIsSubscriptionExpiredConfirmed
        End Get
        Set(ByVal value As Boolean)
            m_bolIsSubscriptionExpiredConfirmed = value
        End Set
    End Property

    Public ReadOnly Property CurrentEdition() As SystemEdition
        Get
            Return m_objCurrentEdition
        End Get
    End Property

    Public ReadOnly Property EffectiveLicensingOptions() As SystemOptions
        Get
            Return m_objEffectiveLicensingOptions
        End Get
    End Property

    ''' <summary>
    ''' Read straight from the effective edition, so it reflects the data file types merged by the
    ''' last UpdateEffectiveEdition.
    ''' </summary>
    Public ReadOnly Property EffectiveLicensedDataFileTypes() As LinkedDataFileTypes
        Get
            Return m_objSystemEditions.EffectiveEdition().LinkedLicensedDataFileTypes
        End Get
    End Property

#End Region

#Region " Subscription "

    Public Function GetSubscribeURL() As String
        ' With no edition the base address is always the product purchase site from the
        ' initialisation options.
        Return GetSubscribeURL(Nothing)
    End Function

    ''' <summary>
    ''' Builds the address from the edition's own SubscribeURL when it has one, otherwise from the
    ''' product purchase site, then appends the current serial number as a query parameter so the
    ''' purchase can be tied to this installation's serial.
    ''' </summary>
    Public Function GetSubscribeURL(ByVal objEdition As SystemEdition) As String
        Dim strURL As String

        If (Not objEdition Is Nothing) Then
            strURL = objEdition.SubscribeURL
        Else
            strURL = ""
        End If
        ' The OrElse keeps Length from being read on Nothing; an edition whose SubscribeURL is
        ' missing or empty falls back to the product purchase site.
        If ((strURL Is Nothing) OrElse (strURL.Length = 0)) Then strURL = m_objInitialisationOptions.ProductPurchaseWebsite

        ' If neither source gives a non-empty address, nothing is appended and that value is
        ' returned unchanged.
        If ((Not strURL Is Nothing) AndAlso (strURL.Length() <> 0)) Then
            ' Picks the separator so the parameter joins any existing query: with serial 12345, a
            ' base ending "?a=1" becomes "?a=1&SerialNumber=12345", while a base without "?" gains
            ' "?SerialNumber=12345".
            If strURL.Contains("?") Then
                strURL &= "&"
            Else
                strURL &= "?"
            End If
            strURL &= "SerialNumber=" & m_objRegistrationInfos.CurrentSerialNumber
        End If

        Return strURL

    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' Each step reads what the earlier ones wrote, so the order matters. Keys are pruned and
    ''' voided before any date is cached so foreign and void keys never count; the subscription
    ''' expiry must be cached before the grace period is decided; and the grace date must be pushed
    ''' onto keys before UpdateActiveRegistrationKeys turns them into IsValid and IsExpired flags,
    ''' which then drive the per-edition flags that the effective edition merges.
    ''' </summary>
    Public Sub Update()

        ' void any invalid registration keys
        RemoveInvalidRegistrationKeys()

        ' void any purchased upfront non-free editions which might have been generated by the AutoPurchaseSubscriptionRegistrationKey function
        VoidPurchasedUpfrontNonFreeKeys()

        ' void any trial keys issued prior to the latest subscription 
        VoidTrialRegistrationKeys()

        ' cache the latest subscription expiry date
        CacheLastSubscriptionExpiryDate()

        ' set the subsciption grace period expiry date
        CacheSubscriptionGracePeriodExpiryDate()

        ' update the subscription expiry dates
        UpdateSubscriptionExpiryDates()

        ' update the registration keys
        UpdateActiveRegistrationKeys()

        ' update the licensing
        UpdateLicensedSystemEditions()
        ' Runs before the additional-module editions fold their status into m_bolIsLicensed and
        ' m_bolIsTrialling, so the custom edition mirrors only the state of the ordinary editions.
        UpdateLicensedCustomEdition()
        ' Each additional-module pass resets its edition, rebuilds its options, reports and
        ' profiles from matching keys and then ORs its own status into the class-wide flags.
        UpdateAdditionalPurchasedModulesEdition()
        UpdateAdditionalSubscriptionModulesEdition()
        UpdateAdditionalTrialModulesEdition()
        ' Must follow every pass above, because it merges content only from editions whose
        ' IsLicensed or IsTrialling flags those passes have just set, and it picks CurrentEdition
        ' from the same flags.
        UpdateEffectiveEdition()

        ' update the licensed report codes
        m_objLicensedReportCodes.CompileLicensedReportCodes()

        ' set the effective options
        m_objEffectiveLicensingOptions = m_objSystemEditions.EffectiveEdition().SystemOptions

        ' raise the updated event
        RaiseEvent Updated(Me, New EventArgs)

    End Sub

#End Region

#Region " Confirm Licensing "

    ''' <summary>
    ''' Seeds keys when nothing usable exists: trial keys for the product's auto-trial editions, or
    ''' only for objSystemEdition when one is passed, and purchased keys for free editions marked as
    ''' auto-licensed, each saved and added to the collection. It then gives every unactivated trial
    ''' key an activation time, runs Update so the new keys take effect, and marks the trial as
    ''' confirmed.
    ''' </summary>
    Public Sub ConfirmLicensing2(Optional ByVal objSystemEdition As SystemEdition = Nothing)
        On Error Resume Next

        ' RULES...
        ' upon app startup, if you have no active keys and no trials, generate a trial key if an auto trial edition exists
        ' upon app startup, if you have no active keys and no trials, generate a purchased key for every auto purchased free edition

        Dim strProductName As String
        Dim intSerialNumber As Integer

        Dim strRegistrationKey As String
        Dim objRegistrationKey As RegistrationKey
        Dim objFactory As RegistrationKeyFactory
        Dim objRegKeyObject As IRegKey

        Dim objTrialRegKeyObject As RegKeyOpenTrialEdition
        Dim objPurchasedRegKeyObject As RegKeyPurchasedEdition

        Dim arrAutoPurchasedEditions As ArrayList
        Dim objAutoPurchasedEdition As SystemEdition
        Dim datNow As Date

        ' datNow is captured once so every key generated in this call shares one DateCreated;
        ' VoidTrialRegistrationKeys voids only trials created strictly before the newest purchased
        ' or subscription edition key, so a trial made here is not voided by the free-edition keys
        ' made alongside it.
        strProductName = m_objInitialisationOptions.ProductName
        intSerialNumber = m_objRegistrationInfos.CurrentSerialNumber
        datNow = Date.Now


        ' generate auto trial registration keys, if any keys don't exist
        objFactory = New RegistrationKeyFactory
        ' IsLicensed and IsTrialling reflect the previous Update, so on a fresh instance they are
        ' both False and the test reduces to having no keys or no trial keys.
        If ((m_objRegistrationKeys.Count = 0) OrElse (Not IsLicensed And Not IsTrialling And Not HasTrialKeys)) Then

            ' get the trialling edition names
            arrAutoPurchasedEditions = New ArrayList
            If (objSystemEdition Is Nothing) Then
                For Each objAutoPurchasedEdition In m_objSystemEditions

                    ' Only editions of the running product with a positive AutoTrialLength are
                    ' given a trial key.
                    If ((objAutoPurchasedEdition.SystemProduct.ProductName = strProductName) And (objAutoPurchasedEdition.AutoTrialLength > 0)) Then
                        arrAutoPurchasedEditions.Add(objAutoPurchasedEdition)
                    End If

                Next
            Else
                ' An edition passed by the caller is used as given, without the product and
                ' AutoTrialLength filter.
                arrAutoPurchasedEditions.Add(objSystemEdition)
            End If

            ' add the trial options to the current edition
            For Each objAutoPurchasedEdition In arrAutoPurchasedEditions

                ' create the registration key object
                objTrialRegKeyObject = New RegKeyOpenTrialEdition
                objTrialRegKeyObject.EditionCode = objAutoPurchasedEdition.EditionCode
                ' This is the key's own ExpiryDate, one day ahead; the length of the trial travels
                ' separately in NumberOfDays, which UpdateActiveRegistrationKeyOpenTrialEdition
                ' turns into DateActivated plus that many days.
                objTrialRegKeyObject.ExpiryDate = datNow.AddDays(1)
                objTrialRegKeyObject.NumberOfDays = objAutoPurchasedEdition.AutoTrialLength

                ' create the registration key
                strRegistrationKey = objFactory.CreateRegistrationKeyString(objTrialRegKeyObject)
                ' The key object stored is the one the factory decodes from the generated string,
                ' not the object just filled in above.
                objRegKeyObject = objFactory.CreateRegKeyObject(strRegistrationKey)
                objRegistrationKey = New RegistrationKey

                objRegistrationKey.RegistrationKey = strRegistrationKey
                objRegistrationKey.DateCreated = datNow
                objRegistrationKey.DateActivated = datNow
                objRegistrationKey.RegKeyObject = objRegKeyObject

                ' Both saved and added, so the new key is already in the collection that this
                ' call's Update iterates.
                m_objRegistrationKeys.SaveRegistrationKey(objRegistrationKey)
                m_objRegistrationKeys.AddRegistrationKey(objRegistrationKey)

                ' With several auto-trial editions each pass overwrites these, leaving the last
                ' edition's key and the shared start time.
                m_objAppSpaceOptions.TrialKey = strRegistrationKey
                m_objAppSpaceOptions.TrialStartDate = datNow

                ' tidy up
                objTrialRegKeyObject = Nothing
                objRegKeyObject = Nothing
                objRegistrationKey = Nothing
            Next

            ' generate auto purchased registration keys for free editions, if any keys don't exist (new editions or first run)
            arrAutoPurchasedEditions = New ArrayList
            For Each objAutoPurchasedEdition In m_objSystemEditions

                ' A free edition qualifies only when it is also flagged IsFreeEditionAutoLicensed;
                ' AutoTrialLength plays no part here.
                If ((objAutoPurchasedEdition.SystemProduct.ProductName = strProductName) And objAutoPurchasedEdition.IsFreeEdition And objAutoPurchasedEdition.IsFreeEditionAutoLicensed) Then
                    arrAutoPurchasedEditions.Add(objAutoPurchasedEdition)
                End If

            Next

            ' add the purchased options to the current edition
            For Each objAutoPurchasedEdition In arrAutoPurchasedEditions

                ' create the registration key object
                objPurchasedRegKeyObject = New RegKeyPurchasedEdition
                objPurchasedRegKeyObject.EditionCode = objAutoPurchasedEdition.EditionCode
                ' Carries the current serial number, the same one ValidateNewSerialNumber checks
                ' new keys against.
                objPurchasedRegKeyObject.SerialNumber = intSerialNumber

                ' create the registration key
                strRegistrationKey = objFactory.CreateRegistrationKeyString(objPurchasedRegKeyObject)
                objRegKeyObject = objFactory.CreateRegKeyObject(strRegistrationKey)
                objRegistrationKey = New RegistrationKey

                objRegistrationKey.RegistrationKey = strRegistrationKey
                objRegistrationKey.DateCreated = datNow
                ' Takes a fresh Date.Now, so the activation time can be a moment later than the
                ' shared DateCreated.
                objRegistrationKey.DateActivated = Date.Now
                objRegistrationKey.RegKeyObject = objRegKeyObject

                m_objRegistrationKeys.SaveRegistrationKey(objRegistrationKey)
                m_objRegistrationKeys.AddRegistrationKey(objRegistrationKey)

                ' tidy up
                objPurchasedRegKeyObject = Nothing
                objRegKeyObject = Nothing
                objRegistrationKey = Nothing
            Next

        End If

        ' activate the new trial keys
        For Each objRegistrationKey In m_objRegistrationKeys
            ' Runs whether or not keys were generated above, so any trial key in the collection
            ' without an activation, however it got there, is activated now and its trial period
            ' counts from this moment.
            objRegKeyObject = objRegistrationKey.RegKeyObject

            ' A key with no decoded object would fail here; the method's On Error Resume Next
            ' moves on to the next statement.
            If objRegKeyObject.IsTrial() Then
                If Not objRegistrationKey.IsActivated Then
                    objRegistrationKey.DateActivated = Date.Now
                    m_objRegistrationKeys.SaveRegistrationKey(objRegistrationKey)
                End If
            End If
        Next

        ' Update runs after activation so the new DateActivated values feed the trial end dates
        ' computed in UpdateActiveRegistrationKeys.
        Update()

        m_bolIsTrialConfirmed = True

    End Sub

    ''' <summary>
    ''' Decides whether a subscription is in force and when it ends, working over non-void keys
    ''' only. Subscription edition, modules, renewal and report keys push the expiry to the latest
    ''' ExpiryDate among them, and the key with the latest activation date sets HasSubscriptionKeys;
    ''' a purchased-edition key in that position sets it from whether its edition is a main edition.
    ''' A purchased or trial key activated after an expired subscription then cancels it.
    ''' </summary>
    Private Sub CacheLastSubscriptionExpiryDate()
        On Error Resume Next

        Dim objRegistrationKey As RegistrationKey

        Dim objRegKeyObject As IRegKey

        Dim objPurchasedEditionRegKeyObject As RegKeyPurchasedEdition
        Dim objSubscriptionEditionRegKeyObject As RegKeySubscriptionEdition
        Dim objSubscriptionModulesRegKeyObject As RegKeySubscriptionModules
        Dim objSubscriptionRenewalRegKeyObject As RegKeySubscriptionRenewal
        Dim objSubscriptionReportRegKeyObject As RegKeySubscriptionReport

        Dim objSystemEdition As SystemEdition

        Dim varLatestSubscriptionExpiryDate As Date
        Dim varLatestSubscriptionActivationDate As Date

        ' cache the latest subscription expiry date
        m_bolHasSubscriptionKeys = False
        ' Both locals start at MinValue so the first activated key always beats them.
        varLatestSubscriptionExpiryDate = System.DateTime.MinValue
        varLatestSubscriptionActivationDate = System.DateTime.MinValue

        For Each objRegistrationKey In m_objRegistrationKeys
            objRegKeyObject = objRegistrationKey.RegKeyObject

            If Not objRegistrationKey.IsVoid Then
                Select Case True
                    Case objRegKeyObject Is Nothing

                    Case TypeOf objRegKeyObject Is RegKeyPurchasedEdition
                        objPurchasedEditionRegKeyObject = objRegKeyObject

                        ' Because each candidate must beat every activation date seen before it,
                        ' the last write to HasSubscriptionKeys, whatever the iteration order,
                        ' comes from the key with the latest DateActivated (the first one visited
                        ' on a tie). Example: a subscription key activated 1 January and a
                        ' purchased key for a non-main edition activated 5 February leave the flag
                        ' False.
                        If (objRegistrationKey.DateActivated > varLatestSubscriptionActivationDate) Then
                            objSystemEdition = m_objSystemEditions.GetFirstItemByEditionCode(objPurchasedEditionRegKeyObject.EditionCode)
                            If (Not objSystemEdition Is Nothing) Then
                                m_strLatestSubscriptionEditionName = objSystemEdition.EditionName
                                m_bolHasSubscriptionKeys = objSystemEdition.IsMainEdition
                            Else
                                m_strLatestSubscriptionEditionName = ""
                                m_bolHasSubscriptionKeys = False
                            End If
                            objSystemEdition = Nothing

                            varLatestSubscriptionActivationDate = objRegistrationKey.DateActivated
                        End If
                        ' Purchased keys feed the expiry only when already marked expired, using
                        ' the registration key's own ExpiryDate as VoidPurchasedUpfrontNonFreeKeys
                        ' set it earlier in this Update or as the previous run left it; the value
                        ' is assigned directly.
                        If objRegistrationKey.IsExpired Then
                            varLatestSubscriptionExpiryDate = objRegistrationKey.ExpiryDate
                        End If

                    Case TypeOf objRegKeyObject Is RegKeySubscriptionEdition
                        objSubscriptionEditionRegKeyObject = objRegKeyObject

                        ' Every subscription-edition key writes the edition name, whether or not
                        ' it is the latest activated.
                        objSystemEdition = m_objSystemEditions.GetFirstItemByEditionCode(objSubscriptionEditionRegKeyObject.EditionCode)
                        If (Not objSystemEdition Is Nothing) Then
                            m_strLatestSubscriptionEditionName = objSystemEdition.EditionName
                        Else
                            m_strLatestSubscriptionEditionName = ""
                        End If
                        objSystemEdition = Nothing

                        If (objRegistrationKey.DateActivated > varLatestSubscriptionActivationDate) Then
                            varLatestSubscriptionActivationDate = objRegistrationKey.DateActivated
                            m_bolHasSubscriptionKeys = True
                        End If
                        ' Reads ExpiryDate from the decoded key object rather than
                        ' EffectiveExpiryDate, so the grace-period extension that
                        ' UpdateSubscriptionExpiryDates writes later never moves this cached
                        ' expiry.
                        If (objSubscriptionEditionRegKeyObject.ExpiryDate > varLatestSubscriptionExpiryDate) Then
                            varLatestSubscriptionExpiryDate = objSubscriptionEditionRegKeyObject.ExpiryDate
                        End If

                    Case TypeOf objRegKeyObject Is RegKeySubscriptionModules
                        objSubscriptionModulesRegKeyObject = objRegKeyObject

                        If (objRegistrationKey.DateActivated > varLatestSubscriptionActivationDate) Then
                            varLatestSubscriptionActivationDate = objRegistrationKey.DateActivated
                            m_bolHasSubscriptionKeys = True
                        End If
                        If (objSubscriptionModulesRegKeyObject.ExpiryDate > varLatestSubscriptionExpiryDate) Then
                            varLatestSubscriptionExpiryDate = objSubscriptionModulesRegKeyObject.ExpiryDate
                        End If

                    Case TypeOf objRegKeyObject Is RegKeySubscriptionRenewal
                        objSubscriptionRenewalRegKeyObject = objRegKeyObject

                        If (objRegistrationKey.DateActivated > varLatestSubscriptionActivationDate) Then
                            varLatestSubscriptionActivationDate = objRegistrationKey.DateActivated
                            m_bolHasSubscriptionKeys = True
                        End If
                        If (objSubscriptionRenewalRegKeyObject.ExpiryDate > varLatestSubscriptionExpiryDate) Then
                            varLatestSubscriptionExpiryDate = objSubscriptionRenewalRegKeyObject.ExpiryDate
                        End If

                    Case TypeOf objRegKeyObject Is RegKeySubscriptionReport
                        objSubscriptionReportRegKeyObject = objRegKeyObject

                        If (objRegistrationKey.DateActivated > varLatestSubscriptionActivationDate) Then
                            varLatestSubscriptionActivationDate = objRegistrationKey.DateActivated
                            m_bolHasSubscriptionKeys = True
                        End If
                        If (objSubscriptionReportRegKeyObject.ExpiryDate > varLatestSubscriptionExpiryDate) Then
                            varLatestSubscriptionExpiryDate = objSubscriptionReportRegKeyObject.ExpiryDate
                        End If

                End Select
            End If
        Next

        ' The expiry is kept only when the flag survived; if the latest-activated key is a
        ' purchased key for a non-main edition, the date is reset to MinValue even though
        ' subscription keys exist.
        If m_bolHasSubscriptionKeys Then
            m_varLatestSubscriptionExpiryDate = varLatestSubscriptionExpiryDate
        Else
            m_varLatestSubscriptionExpiryDate = System.DateTime.MinValue
        End If

        ' keep a note of whether or not we have active subscription keys
        If (HasSubscriptionKeys And HasSubscriptionExpired) Then
            ' Example: a subscription that expired on 1 March is cancelled by a trial or purchased
            ' key activated on 5 March; a key never activated, with DateActivated at MinValue,
            ' cancels it as soon as Now is past the expiry. Cancelling clears both the flag and
            ' the cached date, so HasSubscriptionExpired turns False.
            For Each objRegistrationKey In m_objRegistrationKeys
                objRegKeyObject = objRegistrationKey.RegKeyObject

                If Not objRegistrationKey.IsVoid Then
                    Select Case True
                        Case objRegKeyObject Is Nothing

                        Case TypeOf objRegKeyObject Is RegKeyPurchasedEdition Or TypeOf objRegKeyObject Is RegKeyOpenTrialEdition
                            If ((Not IsDateEqual(objRegistrationKey.DateActivated, System.DateTime.MinValue) And objRegistrationKey.DateActivated > m_varLatestSubscriptionExpiryDate) _
                                    Or (IsDateEqual(objRegistrationKey.DateActivated, System.DateTime.MinValue) And System.DateTime.Now > m_varLatestSubscriptionExpiryDate)) Then
                                m_bolHasSubscriptionKeys = False
                                m_varLatestSubscriptionExpiryDate = System.DateTime.MinValue
                            End If

                    End Select
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Starts a 14-day grace period the first time an Update finds the subscription expired and
    ''' keeps that date on later runs, because it is set only while the stored value is still
    ''' MinValue: expiry noticed on 10 March gives 24 March, at the same time of day, on every later
    ''' run. Once the subscription is no longer expired the date is cleared, so a later lapse starts
    ''' a fresh 14 days.
    ''' </summary>
    Private Sub CacheSubscriptionGracePeriodExpiryDate()
        If HasSubscriptionExpired Then
            If (m_objRegistrationInfos.SubscriptionGracePeriodExpiryDate = Nothing) Then
                m_objRegistrationInfos.SetSubscriptionGracePeriodExpiryDate(System.DateTime.Now.AddDays(14))
                m_bolIsSubscriptionExpiredConfirmed = False
            End If
        Else
            m_objRegistrationInfos.SetSubscriptionGracePeriodExpiryDate(System.DateTime.MinValue)
            m_bolIsSubscriptionExpiredConfirmed = False
        End If
    End Sub

    ''' <summary>
    ''' While a grace period is set, extends every non-void key whose ExpiryDate equals the cached
    ''' latest subscription expiry to the grace date. Subscription-type keys receive it as
    ''' EffectiveExpiryDate, which their UpdateActiveRegistrationKey handlers combine with
    ''' ExpiryDate through Max; purchased-edition keys have the registration key's own ExpiryDate
    ''' overwritten instead.
    ''' </summary>
    Private Sub UpdateSubscriptionExpiryDates()
        On Error Resume Next

        Dim objRegistrationKey As RegistrationKey

        Dim objRegKeyObject As IRegKey

        Dim objPurchasedEditionRegKeyObject As RegKeyPurchasedEdition
        Dim objSubscriptionEditionRegKeyObject As RegKeySubscriptionEdition
        Dim objSubscriptionModulesRegKeyObject As RegKeySubscriptionModules
        Dim objSubscriptionRenewalRegKeyObject As RegKeySubscriptionRenewal
        Dim objSubscriptionReportRegKeyObject As RegKeySubscriptionReport

        Dim datSubscriptionGracePeriodExpiryDate As Date

        datSubscriptionGracePeriodExpiryDate = m_objRegistrationInfos.SubscriptionGracePeriodExpiryDate

        ' Comparing a Date with Nothing compares it with MinValue, so this skips the whole pass
        ' when no grace period is running.
        If (Not datSubscriptionGracePeriodExpiryDate = Nothing) Then
            For Each objRegistrationKey In m_objRegistrationKeys
                objRegKeyObject = objRegistrationKey.RegKeyObject

                If Not objRegistrationKey.IsVoid Then
                    Select Case True
                        Case objRegKeyObject Is Nothing

                        Case TypeOf objRegKeyObject Is RegKeyPurchasedEdition
                            objPurchasedEditionRegKeyObject = objRegKeyObject

                            ' Matching is exact through IsDateEqual, so only keys sharing the
                            ' cached latest expiry are extended; keys that lapsed on an earlier
                            ' date keep their own dates.
                            If IsDateEqual(objRegistrationKey.ExpiryDate, m_varLatestSubscriptionExpiryDate) Then
                                objRegistrationKey.ExpiryDate = datSubscriptionGracePeriodExpiryDate
                            End If

                        Case TypeOf objRegKeyObject Is RegKeySubscriptionEdition
                            objSubscriptionEditionRegKeyObject = objRegKeyObject

                            If IsDateEqual(objSubscriptionEditionRegKeyObject.ExpiryDate, m_varLatestSubscriptionExpiryDate) Then
                                objSubscriptionEditionRegKeyObject.EffectiveExpiryDate = datSubscriptionGracePeriodExpiryDate
                            End If

                        Case TypeOf objRegKeyObject Is RegKeySubscriptionModules
                            objSubscriptionModulesRegKeyObject = objRegKeyObject

                            If IsDateEqual(objSubscriptionModulesRegKeyObject.ExpiryDate, m_varLatestSubscriptionExpiryDate) Then
                                objSubscriptionModulesRegKeyObject.EffectiveExpiryDate = datSubscriptionGracePeriodExpiryDate
                            End If

                        Case TypeOf objRegKeyObject Is RegKeySubscriptionRenewal
                            objSubscriptionRenewalRegKeyObject = objRegKeyObject

                            If IsDateEqual(objSubscriptionRenewalRegKeyObject.ExpiryDate, m_varLatestSubscriptionExpiryDate) Then
                                objSubscriptionRenewalRegKeyObject.EffectiveExpiryDate = datSubscriptionGracePeriodExpiryDate
                            End If

                        Case TypeOf objRegKeyObject Is RegKeySubscriptionReport
                            objSubscriptionReportRegKeyObject = objRegKeyObject

                            If IsDateEqual(objSubscriptionReportRegKeyObject.ExpiryDate, m_varLatestSubscriptionExpiryDate) Then
                                objSubscriptionReportRegKeyObject.EffectiveExpiryDate = datSubscriptionGracePeriodExpiryDate
                            End If

                    End Select
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Recomputes IsValid, CanExpire, IsExpired and, for most types, ExpiryDate on each key by
    ''' dispatching on its decoded type, while gathering the latest activation date and the earliest
    ''' live trial end. Keys with no decoded object, or of a type not listed, keep whatever flags
    ''' they already had.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeys()
        On Error Resume Next

        Dim objRegistrationKey As RegistrationKey
        Dim objRegKeyObject As IRegKey

        Dim objEditionRegKeyObject As RegKeyPurchasedEdition
        Dim objModulesRegKeyObject As RegKeyPurchasedModules
        Dim objReportRegKeyObject As RegKeyPurchasedReport
        Dim objProfileRegKeyObject As RegKeyPurchasedProfile
        Dim objSubscriptionEditionRegKeyObject As RegKeySubscriptionEdition
        Dim objSubscriptionModulesRegKeyObject As RegKeySubscriptionModules
        Dim objSubscriptionRenewalRegKeyObject As RegKeySubscriptionRenewal
        Dim objSubscriptionReportRegKeyObject As RegKeySubscriptionReport
        Dim objSubscriptionProfileRegKeyObject As RegKeySubscriptionProfile
        Dim objOpenTrialEditionRegKeyObject As RegKeyOpenTrialEdition
        Dim objOpenTrialModulesRegKeyObject As RegKeyOpenTrialModules
        Dim objOpenTrialReportRegKeyObject As RegKeyOpenTrialReport
        Dim objOpenTrialProfileRegKeyObject As RegKeyOpenTrialProfile

        ' Reset on each run so dates from the previous Update do not survive into this one.
        m_varEarliestTrialExpiryDate = System.DateTime.MinValue
        m_varLatestLicenseKeyDate = System.DateTime.MinValue

        For Each objRegistrationKey In m_objRegistrationKeys
            objRegKeyObject = objRegistrationKey.RegKeyObject
            ' Runs before the type dispatch, so void keys and keys with no decoded object still
            ' count toward the latest activation date.
            If (objRegistrationKey.DateActivated > m_varLatestLicenseKeyDate) Then m_varLatestLicenseKeyDate = objRegistrationKey.DateActivated

            Select Case True
                ' A key with no decoded object matches this first case and is skipped.
                Case objRegKeyObject Is Nothing

                Case TypeOf objRegKeyObject Is RegKeyPurchasedEdition
                    objEditionRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyPurchasedEdition(objRegistrationKey, objEditionRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeyPurchasedModules
                    objModulesRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyPurchasedModules(objRegistrationKey, objModulesRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeyPurchasedReport
                    objReportRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyPurchasedReport(objRegistrationKey, objReportRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeyPurchasedProfile
                    objProfileRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyPurchasedProfile(objRegistrationKey, objProfileRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeySubscriptionEdition
                    objSubscriptionEditionRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeySubscriptionEdition(objRegistrationKey, objSubscriptionEditionRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeySubscriptionModules
                    objSubscriptionModulesRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeySubscriptionModules(objRegistrationKey, objSubscriptionModulesRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeySubscriptionRenewal
                    objSubscriptionRenewalRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeySubscriptionRenewal(objRegistrationKey, objSubscriptionRenewalRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeySubscriptionReport
                    objSubscriptionReportRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeySubscriptionReport(objRegistrationKey, objSubscriptionReportRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeySubscriptionProfile
                    objSubscriptionProfileRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeySubscriptionProfile(objRegistrationKey, objSubscriptionProfileRegKeyObject)

                Case TypeOf objRegKeyObject Is RegKeyOpenTrialEdition
                    objOpenTrialEditionRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyOpenTrialEdition(objRegistrationKey, objOpenTrialEditionRegKeyObject)
                    ' Only the four trial types feed the trial-end cache, and only after their
                    ' ExpiryDate has just been recomputed by the handler above.
                    CacheEarliestTrialExpiryDate(objRegistrationKey)

                Case TypeOf objRegKeyObject Is RegKeyOpenTrialModules
                    objOpenTrialModulesRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyOpenTrialModules(objRegistrationKey, objOpenTrialModulesRegKeyObject)
                    CacheEarliestTrialExpiryDate(objRegistrationKey)

                Case TypeOf objRegKeyObject Is RegKeyOpenTrialReport
                    objOpenTrialReportRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyOpenTrialReport(objRegistrationKey, objOpenTrialReportRegKeyObject)
                    CacheEarliestTrialExpiryDate(objRegistrationKey)

                Case TypeOf objRegKeyObject Is RegKeyOpenTrialProfile
                    objOpenTrialProfileRegKeyObject = objRegKeyObject

                    UpdateActiveRegistrationKeyOpenTrialProfile(objRegistrationKey, objOpenTrialProfileRegKeyObject)
                    CacheEarliestTrialExpiryDate(objRegistrationKey)

            End Select
        Next

        ' Called once, after every key's flags are final for this run.
        m_objRegistrationKeys.CacheKeys()

    End Sub

    ''' <summary>
    ''' A purchased edition is valid unless void, and it counts as expiring only once it is already
    ''' past its decoded expiry plus a day, so CanExpire and IsExpired always end up equal here; a
    ''' decoded expiry of MinValue never expires. The registration key's ExpiryDate is left alone,
    ''' so a date written by VoidPurchasedUpfrontNonFreeKeys or UpdateSubscriptionExpiryDates stays
    ''' for the next run's CacheLastSubscriptionExpiryDate.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyPurchasedEdition(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyPurchasedEdition)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolCanExpire As Boolean

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid

        If bolIsValid Then
            If (objRegistrationKeyObject.ExpiryDate <> Nothing) Then
                ' Example: a decoded expiry of midnight on 1 March turns both flags True only
                ' after midnight on 2 March.
                bolCanExpire = (objRegistrationKeyObject.ExpiryDate.AddDays(1) < Date.Now)
            Else
                bolCanExpire = False
            End If
        Else
            bolCanExpire = False
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = bolCanExpire

        ' set the expired info
        objRegistrationKey.IsExpired = bolCanExpire

    End Sub

    ''' <summary>
    ''' Module keys are valid when not void and issued for the running product's code; they never
    ''' expire.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyPurchasedModules(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyPurchasedModules)
        On Error Resume Next

        Dim bolIsValid As Boolean

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKeyObject.ProductCode = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName).ProductCode)

        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = False

        objRegistrationKey.IsExpired = False
        ' Cleared because these keys have no end date of their own.
        objRegistrationKey.ExpiryDate = System.DateTime.MinValue

    End Sub

    ''' <summary>
    ''' Report keys are checked only for being void; no product or date rules apply and they never
    ''' expire.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyPurchasedReport(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyPurchasedReport)
        On Error Resume Next

        Dim bolIsValid As Boolean

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid

        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = False

        objRegistrationKey.IsExpired = False
        objRegistrationKey.ExpiryDate = System.DateTime.MinValue

    End Sub

    ''' <summary>
    ''' Same rules as purchased report keys.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyPurchasedProfile(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyPurchasedProfile)
        On Error Resume Next

        Dim bolIsValid As Boolean

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid

        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = False

        objRegistrationKey.IsExpired = False
        objRegistrationKey.ExpiryDate = System.DateTime.MinValue

    End Sub

    ''' <summary>
    ''' Valid when not void and created no later than one day ahead of now: at 13:00 a key dated
    ''' 12:00 tomorrow passes and one dated 14:00 tomorrow fails. For a valid key the end date is
    ''' what Max returns from the decoded ExpiryDate and the grace EffectiveExpiryDate, and it
    ''' counts as expired once that plus a day is past. An invalid key keeps the local defaults,
    ''' IsExpired False and ExpiryDate MinValue, while CanExpire is still set True.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeySubscriptionEdition(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeySubscriptionEdition)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            datEffectiveExpiryDate = Max(objRegistrationKeyObject.ExpiryDate, objRegistrationKeyObject.EffectiveExpiryDate)
            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same rules as subscription edition keys, with the product-code match that module keys also
    ''' need.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeySubscriptionModules(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeySubscriptionModules)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKeyObject.ProductCode = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName).ProductCode)
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            datEffectiveExpiryDate = Max(objRegistrationKeyObject.ExpiryDate, objRegistrationKeyObject.EffectiveExpiryDate)
            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same rules as subscription modules keys; the renewal-specific checks apply only when a new
    ''' key is validated.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeySubscriptionRenewal(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeySubscriptionRenewal)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKeyObject.ProductCode = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName).ProductCode)
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            datEffectiveExpiryDate = Max(objRegistrationKeyObject.ExpiryDate, objRegistrationKeyObject.EffectiveExpiryDate)
            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same rules as subscription edition keys; no product check.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeySubscriptionReport(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeySubscriptionReport)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            datEffectiveExpiryDate = Max(objRegistrationKeyObject.ExpiryDate, objRegistrationKeyObject.EffectiveExpiryDate)
            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same rules as subscription edition keys; no product check.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeySubscriptionProfile(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeySubscriptionProfile)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            datEffectiveExpiryDate = Max(objRegistrationKeyObject.ExpiryDate, objRegistrationKeyObject.EffectiveExpiryDate)
            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Uses the same void and creation-date checks as subscription keys, but the end date is
    ''' DateActivated plus NumberOfDays: activated on 1 March with 30 days it ends on 31 March and
    ''' counts as expired after 1 April. An unactivated key is measured from now, so it shows its
    ''' full length left until ConfirmLicensing2 gives it an activation time.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyOpenTrialEdition(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyOpenTrialEdition)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            If objRegistrationKey.IsActivated Then
                datEffectiveExpiryDate = objRegistrationKey.DateActivated.AddDays(objRegistrationKeyObject.NumberOfDays)
            Else
                datEffectiveExpiryDate = Date.Now.AddDays(objRegistrationKeyObject.NumberOfDays)
            End If

            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same calculation as trial edition keys.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyOpenTrialModules(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyOpenTrialModules)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            If objRegistrationKey.IsActivated Then
                datEffectiveExpiryDate = objRegistrationKey.DateActivated.AddDays(objRegistrationKeyObject.NumberOfDays)
            Else
                datEffectiveExpiryDate = Date.Now.AddDays(objRegistrationKeyObject.NumberOfDays)
            End If

            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same calculation as trial edition keys.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyOpenTrialReport(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyOpenTrialReport)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            If objRegistrationKey.IsActivated Then
                datEffectiveExpiryDate = objRegistrationKey.DateActivated.AddDays(objRegistrationKeyObject.NumberOfDays)
            Else
                datEffectiveExpiryDate = Date.Now.AddDays(objRegistrationKeyObject.NumberOfDays)
            End If

            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Same calculation as trial edition keys.
    ''' </summary>
    Private Sub UpdateActiveRegistrationKeyOpenTrialProfile(ByVal objRegistrationKey As RegistrationKey, ByVal objRegistrationKeyObject As RegKeyOpenTrialProfile)
        On Error Resume Next

        Dim bolIsValid As Boolean
        Dim bolIsExpired As Boolean
        Dim datEffectiveExpiryDate As Date

        bolIsValid = True
        If bolIsValid Then bolIsValid = Not objRegistrationKey.IsVoid
        If bolIsValid Then bolIsValid = (objRegistrationKey.DateCreated <= Date.Now.AddDays(1))

        If bolIsValid Then
            If objRegistrationKey.IsActivated Then
                datEffectiveExpiryDate = objRegistrationKey.DateActivated.AddDays(objRegistrationKeyObject.NumberOfDays)
            Else
                datEffectiveExpiryDate = Date.Now.AddDays(objRegistrationKeyObject.NumberOfDays)
            End If

            bolIsExpired = (datEffectiveExpiryDate.AddDays(1) < Date.Now)
        End If

        ' set the info
        objRegistrationKey.IsValid = bolIsValid
        objRegistrationKey.CanExpire = True

        ' set the expired info
        objRegistrationKey.IsExpired = bolIsExpired
        objRegistrationKey.ExpiryDate = datEffectiveExpiryDate

    End Sub

    ''' <summary>
    ''' Recomputes each edition's flags through UpdateLicensedSystemEdition and ORs them into the
    ''' class-wide IsLicensed, IsTrialling, WasLicensed and WasTrialling, so one licensed or
    ''' trialling edition is enough to set the matching flag. The ORs start from False here, which
    ''' is why every flag is reset before the loop.
    ''' </summary>
    Private Sub UpdateLicensedSystemEditions()
        On Error Resume Next

        Dim objEdition As SystemEdition
        Dim objCustomEdition As SystemEdition
        Dim objEffectivestodEdition As SystemEdition

        m_bolIsLicensed = False
        ' Starts True and can only be cleared: a licensed edition that is not free and is neither
        ' the custom nor the effective edition clears it, as does the final check when nothing is
        ' licensed. A single licensed free edition leaves it True.
        m_bolIsLicensedFreeEditionOnly = True
        m_bolIsTrialling = False

        m_bolWasLicensed = False
        m_bolWasTrialling = False

        ' Captured before the loop so their edition codes can be left out of the free-only test.
        objCustomEdition = m_objSystemEditions.CustomEdition
        objEffectivestodEdition = m_objSystemEditions.EffectiveEdition

        For Each objEdition In m_objSystemEditions

            UpdateLicensedSystemEdition(objEdition)

            If (objEdition.IsLicensed) Then
                If ((Not objEdition.IsFreeEdition) And (Not objEdition.EditionCode = objCustomEdition.EditionCode) And (Not objEdition.EditionCode = objEffectivestodEdition.EditionCode)) Then
                    m_bolIsLicensedFreeEditionOnly = False
                End If
            End If

            m_bolIsLicensed = (m_bolIsLicensed Or objEdition.IsLicensed)
            m_bolIsTrialling = (m_bolIsTrialling Or objEdition.IsTrialling)

            m_bolWasLicensed = (m_bolWasLicensed Or objEdition.WasLicensed)
            m_bolWasTrialling = (m_bolWasTrialling Or objEdition.WasTrialling)

        Next

        ' Without any licensed edition the free-only flag cannot stay True.
        If Not m_bolIsLicensed Then m_bolIsLicensedFreeEditionOnly = False

    End Sub

    ''' <summary>
    ''' Resets the edition's flags, then, for an edition of the running product with a non-zero
    ''' code, scans the valid keys carrying that code twice. License keys come first; trial keys are
    ''' applied afterwards only while no license key makes the edition licensed, and, if a license
    ''' key was ever seen, only when the trial itself is unexpired. In both scans the first matching
    ''' key sets the values and later ones combine with them.
    ''' </summary>
    Private Function UpdateLicensedSystemEdition(ByVal objEdition As SystemEdition) As Boolean
        On Error Resume Next

        Dim objRegistrationKey As RegistrationKey

        Dim bolLicensed As Boolean

        bolLicensed = False

        ' default all options to false
        objEdition.WasLicensed = False
        objEdition.IsLicensed = False
        objEdition.CanLicenseExpire = False
        objEdition.IsLicenseExpired = False
        objEdition.IsTrialling = False
        objEdition.IsTrialExpired = False
        objEdition.ExpiryDate = System.DateTime.MinValue

        ' check the license keys
        If (objEdition.SystemProduct.ProductName = m_objInitialisationOptions.ProductName) Then

            ' search for the edition name
            If Not objEdition.EditionCode = Nothing Then

                ' check the license keys
                For Each objRegistrationKey In m_objRegistrationKeys
                    If Not objRegistrationKey.RegKeyObject Is Nothing Then
                        If (objRegistrationKey.RegKeyObject.EditionCode = objEdition.EditionCode) And objRegistrationKey.IsValid Then
                            If objRegistrationKey.RegKeyObject.IsLicense() Then

                                ' Licensed by a valid key that cannot expire, or by a valid
                                ' expiring key that has not expired; once True it stays True for
                                ' this edition.
                                objEdition.IsLicensed = objEdition.IsLicensed Or (objRegistrationKey.IsValid And Not objRegistrationKey.CanExpire) Or (objRegistrationKey.IsValid And objRegistrationKey.CanExpire And Not objRegistrationKey.IsExpired)
                                If Not objRegistrationKey.CanExpire Then
                                    objEdition.CanLicenseExpire = False
                                Else
                                    ' WasLicensed marks that an earlier license key matched, so
                                    ' later expiring keys combine: the edition is expired only if
                                    ' every expiring key is, and its date is what Max returns.
                                    ' Example: one expired key and one live key leave
                                    ' IsLicenseExpired False and IsLicensed True.
                                    If objEdition.WasLicensed Then
                                        objEdition.CanLicenseExpire = objRegistrationKey.CanExpire
                                        objEdition.IsLicenseExpired = (objEdition.IsLicenseExpired And objRegistrationKey.IsExpired)
                                        objEdition.ExpiryDate = Max(objRegistrationKey.ExpiryDate, objEdition.ExpiryDate)
                                    Else
                                        objEdition.CanLicenseExpire = objRegistrationKey.CanExpire
                                        objEdition.IsLicenseExpired = objRegistrationKey.IsExpired
                                        objEdition.ExpiryDate = objRegistrationKey.ExpiryDate
                                    End If
                                End If

                                objEdition.WasLicensed = True
                                bolLicensed = True

                            End If
                        End If
                    End If
                Next

                ' check the trial keys
                For Each objRegistrationKey In m_objRegistrationKeys
                    bolLicensed = False

                    If Not objRegistrationKey.RegKeyObject Is Nothing Then
                        If (objRegistrationKey.RegKeyObject.EditionCode = objEdition.EditionCode) And objRegistrationKey.IsValid Then
                            ' A trial applies when the edition is neither licensed nor ever
                            ' licensed, or when it was licensed but every license key has lapsed
                            ' and this trial is still live. With a live license key the trial is
                            ' ignored entirely.
                            If objRegistrationKey.RegKeyObject.IsTrial() And ((Not objEdition.IsLicensed And Not objEdition.WasLicensed) _
                                    Or (Not objEdition.IsLicensed And objEdition.WasLicensed And Not objRegistrationKey.IsExpired)) Then
                                ' These are already False or reset here, since the condition above
                                ' needs IsLicensed to be False.
                                objEdition.IsLicensed = False
                                objEdition.CanLicenseExpire = False
                                objEdition.IsLicenseExpired = False

                                ' Trialling stays True once any live trial key has been seen for
                                ' this edition.
                                objEdition.IsTrialling = objEdition.IsTrialling Or Not objRegistrationKey.IsExpired
                                If objEdition.WasTrialling Then
                                    objEdition.IsTrialExpired = (objEdition.IsTrialExpired And objRegistrationKey.IsExpired)
                                    objEdition.ExpiryDate = Max(objRegistrationKey.ExpiryDate, objEdition.ExpiryDate)
                                Else
                                    objEdition.IsTrialExpired = objRegistrationKey.IsExpired
                                    ' The first applicable trial replaces ExpiryDate, including a
                                    ' date carried over from lapsed license keys.
                                    objEdition.ExpiryDate = objRegistrationKey.ExpiryDate
                                End If

                                objEdition.WasTrialling = True
                                bolLicensed = True

                            End If
                        End If
                    End If
                Next

            End If

        End If

        Return bolLicensed

    End Function

    ''' <summary>
    ''' Gives the custom edition a status from the class-wide flags when no key licensed or trialled
    ''' it directly, trying licensed, trialling, was licensed and was trialled in that order; if
    ''' none applies it keeps the reset state left by UpdateLicensedSystemEdition.
    ''' </summary>
    Private Sub UpdateLicensedCustomEdition()
        Dim objCustomEdition As SystemEdition

        objCustomEdition = m_objSystemEditions.CustomEdition
        If Not objCustomEdition Is Nothing Then

            ' update the custom edition
            If ((Not objCustomEdition.IsLicensed) And (Not objCustomEdition.IsTrialling)) Then

                If m_bolIsLicensed Then
                    ' if licensed, show that we were licensed
                    objCustomEdition.WasLicensed = False
                    objCustomEdition.IsLicensed = True
                    objCustomEdition.CanLicenseExpire = False
                    objCustomEdition.IsLicenseExpired = False
                    objCustomEdition.ExpiryDate = System.DateTime.MinValue

                    ' if licensed, show that we were not trialling
                    objCustomEdition.WasTrialling = False
                    objCustomEdition.IsTrialling = False
                    objCustomEdition.IsTrialExpired = False

                ElseIf m_bolIsTrialling Then
                    ' if trialling, show that we were not trialling
                    objCustomEdition.WasTrialling = False
                    objCustomEdition.IsTrialling = True
                    objCustomEdition.IsTrialExpired = False
                    ' The custom edition's trial end is the cached trial date read by
                    ' LatestTrialExpiryDate.
                    objCustomEdition.ExpiryDate = m_varLatestTrialExpiryDate

                ElseIf m_bolWasLicensed Then
                    ' if licensed, show that we were licensed
                    objCustomEdition.WasLicensed = True
                    objCustomEdition.IsLicensed = False
                    objCustomEdition.CanLicenseExpire = False
                    objCustomEdition.IsLicenseExpired = False
                    objCustomEdition.ExpiryDate = System.DateTime.MinValue

                    ' if licensed, show that we were not trialling
                    objCustomEdition.WasTrialling = False
                    objCustomEdition.IsTrialling = False
                    objCustomEdition.IsTrialExpired = False

                ElseIf m_bolWasTrialling Then
                    ' if trialled, show that we were trialling
                    objCustomEdition.WasTrialling = True
                    objCustomEdition.IsTrialling = False
                    objCustomEdition.IsTrialExpired = False
                    objCustomEdition.ExpiryDate = m_varLatestTrialExpiryDate

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the additional purchased modules edition from scratch: its options, reports and
    ''' profiles are cleared, then every valid purchased modules, report or profile key adds its
    ''' content. Any one such key makes the edition licensed with no expiry; with none it stays
    ''' unlicensed.
    ''' </summary>
    Private Sub UpdateAdditionalPurchasedModulesEdition()

        ' update the additional purchased modules edition
        Dim objAdditionalPurchasedModulesEdition As SystemEdition

        objAdditionalPurchasedModulesEdition = m_objSystemEditions.AdditionalPurchasedModules
        If Not objAdditionalPurchasedModulesEdition Is Nothing Then

            ' reset everything
            objAdditionalPurchasedModulesEdition.WasLicensed = False
            objAdditionalPurchasedModulesEdition.IsLicensed = False
            objAdditionalPurchasedModulesEdition.CanLicenseExpire = False
            objAdditionalPurchasedModulesEdition.IsLicenseExpired = False
            objAdditionalPurchasedModulesEdition.ExpiryDate = System.DateTime.MinValue
            objAdditionalPurchasedModulesEdition.WasTrialling = False
            objAdditionalPurchasedModulesEdition.IsTrialling = False
            objAdditionalPurchasedModulesEdition.IsTrialExpired = False

            Dim objOptions As SystemOptions
            objOptions = objAdditionalPurchasedModulesEdition.SystemOptions
            objOptions.Clear()

            Dim objLinkedReports As LinkedReports
            objLinkedReports = objAdditionalPurchasedModulesEdition.LinkedLicensedReports
            objLinkedReports.Clear()

            Dim objLinkedProfiles As LinkedProfiles
            objLinkedProfiles = objAdditionalPurchasedModulesEdition.LinkedLicensedProfiles
            objLinkedProfiles.Clear()

            ' look for purchased modules
            Dim objRegistrationKey As RegistrationKey
            Dim objRegKeyObject As IRegKey

            Dim objRegKeyPurchasedModules As RegKeyPurchasedModules
            Dim objRegKeyPurchasedReport As RegKeyPurchasedReport
            Dim objRegKeyPurchasedProfile As RegKeyPurchasedProfile

            Dim bolAdd As Boolean

            For Each objRegistrationKey In m_objRegistrationKeys

                objRegKeyObject = objRegistrationKey.RegKeyObject
                ' The decoded-object test guards the TypeOf checks and the property reads that
                ' follow.
                If (objRegistrationKey.IsValid AndAlso Not objRegKeyObject Is Nothing) Then

                    If TypeOf objRegKeyObject Is RegKeyPurchasedModules Then
                        objRegKeyPurchasedModules = objRegKeyObject
                        objOptions.Merge(objRegKeyPurchasedModules.SystemOptions)
                        bolAdd = True

                    ElseIf TypeOf objRegKeyObject Is RegKeyPurchasedReport Then
                        objRegKeyPurchasedReport = objRegKeyObject
                        objLinkedReports.AddReport(m_objLicensableReports.ItemByReportCode(objRegKeyPurchasedReport.ReportCode))
                        bolAdd = True

                    ElseIf TypeOf objRegKeyObject Is RegKeyPurchasedProfile Then
                        objRegKeyPurchasedProfile = objRegKeyObject
                        objLinkedProfiles.AddSystemProfile(m_objSystemProfiles.ItemByProfileCode(objRegKeyPurchasedProfile.ProfileCode))
                        bolAdd = True

                    Else
                        bolAdd = False

                    End If

                    ' Each contributing key sets the same fixed status, so the outcome does not
                    ' depend on how many keys matched or their order.
                    If bolAdd Then
                        objAdditionalPurchasedModulesEdition.WasLicensed = True
                        objAdditionalPurchasedModulesEdition.IsLicensed = True
                        objAdditionalPurchasedModulesEdition.CanLicenseExpire = False
                        objAdditionalPurchasedModulesEdition.IsLicenseExpired = False
                        objAdditionalPurchasedModulesEdition.WasTrialling = False
                        objAdditionalPurchasedModulesEdition.IsTrialling = False
                        objAdditionalPurchasedModulesEdition.IsTrialExpired = False
                    End If
                End If
            Next

            ' after updating license status, update global licensed status
            m_bolIsLicensed = (m_bolIsLicensed Or objAdditionalPurchasedModulesEdition.IsLicensed)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the additional subscription modules edition from valid subscription modules,
    ''' renewal, report and profile keys. Every contributing key shapes the licensed, expired and
    ''' date status, but only unexpired keys add or remove content, and keys are taken in the order
    ''' of GetRegistrationKeysByDateCreated because renewals depend on keys seen before them.
    ''' </summary>
    Private Sub UpdateAdditionalSubscriptionModulesEdition()

        ' update the additional subscription modules edition
        Dim objAdditionalSubscriptionModulesEdition As SystemEdition

        objAdditionalSubscriptionModulesEdition = m_objSystemEditions.AdditionalSubscriptionModules
        If Not objAdditionalSubscriptionModulesEdition Is Nothing Then

            ' reset everything
            objAdditionalSubscriptionModulesEdition.WasLicensed = False
            objAdditionalSubscriptionModulesEdition.IsLicensed = False
            objAdditionalSubscriptionModulesEdition.CanLicenseExpire = False
            objAdditionalSubscriptionModulesEdition.IsLicenseExpired = False
            objAdditionalSubscriptionModulesEdition.ExpiryDate = System.DateTime.MinValue
            objAdditionalSubscriptionModulesEdition.WasTrialling = False
            objAdditionalSubscriptionModulesEdition.IsTrialling = False
            objAdditionalSubscriptionModulesEdition.IsTrialExpired = False

            Dim objOptions As SystemOptions
            objOptions = objAdditionalSubscriptionModulesEdition.SystemOptions
            objOptions.Clear()

            Dim objLinkedReports As LinkedReports
            objLinkedReports = objAdditionalSubscriptionModulesEdition.LinkedLicensedReports
            objLinkedReports.Clear()

            Dim objLinkedProfiles As LinkedProfiles
            objLinkedProfiles = objAdditionalSubscriptionModulesEdition.LinkedLicensedProfiles
            objLinkedProfiles.Clear()

            Dim arrRegistrationKeys As SortedList
            ' A SortedList enumerates its values in key order, so this loop's order is set by that
            ' list's keys rather than by the main collection.
            arrRegistrationKeys = m_objRegistrationKeys.GetRegistrationKeysByDateCreated()

            ' look for subscribtion modules
            Dim objRegistrationKey As RegistrationKey
            Dim objRegKeyObject As IRegKey

            Dim objRegKeySubscriptionModules As RegKeySubscriptionModules
            Dim objRegKeySubscriptionRenewal As RegKeySubscriptionRenewal
            Dim objRegKeySubscriptionReport As RegKeySubscriptionReport
            Dim objRegKeySubscriptionProfile As RegKeySubscriptionProfile

            Dim bolAdd As Boolean

            For Each objRegistrationKey In arrRegistrationKeys.Values

                objRegKeyObject = objRegistrationKey.RegKeyObject
                If (objRegistrationKey.IsValid AndAlso Not objRegKeyObject Is Nothing) Then

                    ' only valid keys will have an object
                    If TypeOf objRegKeyObject Is RegKeySubscriptionModules Then
                        objRegKeySubscriptionModules = objRegKeyObject
                        ' A modules key with no options neither changes the status nor adds
                        ' content.
                        bolAdd = (objRegKeySubscriptionModules.SystemOptionsCount > 0)

                    ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionRenewal Then
                        objRegKeySubscriptionRenewal = objRegKeyObject
                        ' A renewal counts only after an earlier key in the loop has already
                        ' marked the edition WasLicensed; a renewal reached before any such key is
                        ' ignored.
                        bolAdd = ((objRegKeySubscriptionRenewal.SystemOptionsCount > 0) And objAdditionalSubscriptionModulesEdition.WasLicensed)

                    ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionReport Then
                        objRegKeySubscriptionReport = objRegKeyObject
                        bolAdd = True

                    ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionProfile Then
                        objRegKeySubscriptionProfile = objRegKeyObject
                        bolAdd = True

                    Else
                        bolAdd = False

                    End If

                    If bolAdd Then
                        If objAdditionalSubscriptionModulesEdition.WasLicensed Then
                            ' The first contributing key sets the status and later ones combine:
                            ' licensed if any is live, expired only if all are, date from Max.
                            ' Example: a key that expired in January followed by one live until
                            ' December leaves the edition licensed and not expired.
                            objAdditionalSubscriptionModulesEdition.IsLicensed = objAdditionalSubscriptionModulesEdition.IsLicensed Or Not objRegistrationKey.IsExpired
                            objAdditionalSubscriptionModulesEdition.CanLicenseExpire = True
                            objAdditionalSubscriptionModulesEdition.IsLicenseExpired = (objAdditionalSubscriptionModulesEdition.IsLicenseExpired And objRegistrationKey.IsExpired)
                            objAdditionalSubscriptionModulesEdition.ExpiryDate = Max(objAdditionalSubscriptionModulesEdition.ExpiryDate, objRegistrationKey.ExpiryDate)
                        Else
                            objAdditionalSubscriptionModulesEdition.IsLicensed = Not objRegistrationKey.IsExpired
                            objAdditionalSubscriptionModulesEdition.CanLicenseExpire = True
                            objAdditionalSubscriptionModulesEdition.IsLicenseExpired = objRegistrationKey.IsExpired
                            objAdditionalSubscriptionModulesEdition.ExpiryDate = objRegistrationKey.ExpiryDate
                        End If

                        objAdditionalSubscriptionModulesEdition.WasLicensed = True

                        ' Expired keys still count toward the status above but add or remove no
                        ' content.
                        If Not objRegistrationKey.IsExpired Then
                            If TypeOf objRegKeyObject Is RegKeySubscriptionModules Then
                                objRegKeySubscriptionModules = objRegKeyObject
                                objOptions.Merge(objRegKeySubscriptionModules.SystemOptions)
                            ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionRenewal Then
                                objRegKeySubscriptionRenewal = objRegKeyObject
                                ' Unmerge acts on the options that earlier keys in this loop
                                ' merged, which is why the key order matters.
                                objOptions.Unmerge(objRegKeySubscriptionRenewal.SystemOptions)
                            ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionReport Then
                                objRegKeySubscriptionReport = objRegKeyObject
                                objLinkedReports.AddReport(m_objLicensableReports.ItemByReportCode(objRegKeySubscriptionReport.ReportCode))
                            ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionProfile Then
                                objRegKeySubscriptionProfile = objRegKeyObject
                                objLinkedProfiles.AddSystemProfile(m_objSystemProfiles.ItemByProfileCode(objRegKeySubscriptionProfile.ProfileCode))
                            End If
                        End If
                    End If
                End If
            Next

            ' after updating license status, update global licensed status
            m_bolIsLicensed = (m_bolIsLicensed Or objAdditionalSubscriptionModulesEdition.IsLicensed)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the additional trial modules edition from valid trial modules, report and profile
    ''' keys; it is trialling when at least one of them is live, and its trial status combines
    ''' across keys the same way the subscription pass combines license status.
    ''' </summary>
    Private Sub UpdateAdditionalTrialModulesEdition()

        ' update the additional trial modules edition
        Dim objAdditionalTrialModulesEdition As SystemEdition

        objAdditionalTrialModulesEdition = m_objSystemEditions.AdditionalTrialModules
        If Not objAdditionalTrialModulesEdition Is Nothing Then

            ' reset everything
            objAdditionalTrialModulesEdition.WasLicensed = False
            objAdditionalTrialModulesEdition.IsLicensed = False
            objAdditionalTrialModulesEdition.CanLicenseExpire = False
            objAdditionalTrialModulesEdition.IsLicenseExpired = False

            objAdditionalTrialModulesEdition.WasTrialling = False
            objAdditionalTrialModulesEdition.IsTrialling = False
            objAdditionalTrialModulesEdition.IsTrialExpired = False
            objAdditionalTrialModulesEdition.ExpiryDate = System.DateTime.MinValue

            Dim objOptions As SystemOptions
            objOptions = objAdditionalTrialModulesEdition.SystemOptions
            objOptions.Clear()

            Dim objLinkedReports As LinkedReports
            objLinkedReports = objAdditionalTrialModulesEdition.LinkedLicensedReports
            objLinkedReports.Clear()

            Dim objLinkedProfiles As LinkedProfiles
            objLinkedProfiles = objAdditionalTrialModulesEdition.LinkedLicensedProfiles
            objLinkedProfiles.Clear()

            ' look for trial modules
            Dim objRegistrationKey As RegistrationKey
            Dim objRegKeyObject As IRegKey

            Dim objRegKeyTrialModules As RegKeyOpenTrialModules
            Dim objRegKeyTrialReport As RegKeyOpenTrialReport
            Dim objRegKeyTrialProfile As RegKeyOpenTrialProfile

            Dim bolAdd As Boolean

            For Each objRegistrationKey In m_objRegistrationKeys

                objRegKeyObject = objRegistrationKey.RegKeyObject
                If (objRegistrationKey.IsValid AndAlso Not objRegKeyObject Is Nothing) Then

                    If TypeOf objRegKeyObject Is RegKeyOpenTrialModules Then
                        objRegKeyTrialModules = objRegKeyObject
                        ' Content is merged for every valid trial key, expired ones included;
                        ' UpdateEffectiveEdition takes this edition's content only while it is
                        ' trialling, so content from expired trials alone never reaches the
                        ' effective options.
                        objOptions.Merge(objRegKeyTrialModules.SystemOptions)
                        bolAdd = True
                    ElseIf TypeOf objRegKeyObject Is RegKeyOpenTrialReport Then
                        objRegKeyTrialReport = objRegKeyObject
                        objLinkedReports.AddReport(m_objLicensableReports.ItemByReportCode(objRegKeyTrialReport.ReportCode))
                        bolAdd = True
                    ElseIf TypeOf objRegKeyObject Is RegKeyOpenTrialProfile Then
                        objRegKeyTrialProfile = objRegKeyObject
                        objLinkedProfiles.AddSystemProfile(m_objSystemProfiles.ItemByProfileCode(objRegKeyTrialProfile.ProfileCode))
                        bolAdd = True
                    Else
                        bolAdd = False
                    End If

                    If bolAdd Then
                        ' The first key sets the status and later ones combine: trialling if any
                        ' is live, expired only if all are.
                        If objAdditionalTrialModulesEdition.WasTrialling Then
                            objAdditionalTrialModulesEdition.IsTrialling = objAdditionalTrialModulesEdition.IsTrialling Or Not objRegistrationKey.IsExpired
                            objAdditionalTrialModulesEdition.IsTrialExpired = (objAdditionalTrialModulesEdition.IsTrialExpired And objRegistrationKey.IsExpired)
                            objAdditionalTrialModulesEdition.ExpiryDate = Max(objAdditionalTrialModulesEdition.ExpiryDate, objRegistrationKey.ExpiryDate)
                        Else
                            objAdditionalTrialModulesEdition.IsTrialling = Not objRegistrationKey.IsExpired
                            objAdditionalTrialModulesEdition.IsTrialExpired = objRegistrationKey.IsExpired
                            objAdditionalTrialModulesEdition.ExpiryDate = objRegistrationKey.ExpiryDate
                        End If
                        objAdditionalTrialModulesEdition.WasTrialling = True
                    End If
                End If
            Next

            ' after updating trial status, update global trialling status
            m_bolIsTrialling = (m_bolIsTrialling Or objAdditionalTrialModulesEdition.IsTrialling)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the effective edition's options, reports, profiles, data file types and data
    ''' warehouses by clearing them and then merging, in three passes, every licensed ordinary
    ''' edition, every licensed additional-module edition and every trialling edition. The same walk
    ''' picks CurrentEdition.
    ''' </summary>
    Private Sub UpdateEffectiveEdition()

        If m_objSystemEditions.Count() = 0 Then
            ' Fills an empty catalogue before EffectiveEdition is read.
            m_objSystemEditions.Populate(Nothing)
        End If

        ' update the effective edition
        Dim objEffectiveEdition As SystemEdition
        objEffectiveEdition = m_objSystemEditions.EffectiveEdition

        ' Cleared first so a run that finds no qualifying edition leaves it Nothing rather than
        ' last run's choice.
        m_objCurrentEdition = Nothing

        ' reset everything
        If Not objEffectiveEdition Is Nothing Then

            ' reset the effective options
            Dim objOptions As SystemOptions
            objOptions = objEffectiveEdition.SystemOptions
            objOptions.Clear()

            Dim objLinkedReports As LinkedReports
            objLinkedReports = objEffectiveEdition.LinkedLicensedReports
            objLinkedReports.Clear()

            Dim objLinkedProfiles As LinkedProfiles
            objLinkedProfiles = objEffectiveEdition.LinkedLicensedProfiles
            objLinkedProfiles.Clear()

            Dim objLinkedDataFileTypes As LinkedDataFileTypes
            objLinkedDataFileTypes = objEffectiveEdition.LinkedLicensedDataFileTypes
            objLinkedDataFileTypes.Clear()

            Dim objLinkedDataWarehouses As LinkedSystemDataWarehouses
            objLinkedDataWarehouses = objEffectiveEdition.LinkedLicensedSystemDataWarehouses
            objLinkedDataWarehouses.Clear()

            ' when a licensed edition is idenified set the effective options to this edition
            Dim objSystemEdition As SystemEdition

            ' update all of the main editions (for the main options)
            For Each objSystemEdition In m_objSystemEditions
                ' Only content from editions flagged by the earlier passes is merged.
                If (objSystemEdition.IsLicensed And Not objSystemEdition.IsAdditionaModulesEdition) Then
                    objOptions.Merge(objSystemEdition.SystemOptions)
                    objLinkedReports.Merge(objSystemEdition.LinkedLicensedReports)
                    objLinkedProfiles.Merge(objSystemEdition.LinkedLicensedProfiles)
                    objLinkedDataFileTypes.Merge(objSystemEdition.LinkedLicensedDataFileTypes)
                    objLinkedDataWarehouses.Merge(objSystemEdition.LinkedLicensedSystemDataWarehouses)
                End If

                ' the current edition is the highest main edition that is licensed (or trialling)
                If ((objSystemEdition.IsLicensed Or objSystemEdition.IsTrialling) And ((objSystemEdition.Rank > 0) And (objSystemEdition.EditionType = "Core Edition"))) Then
                    ' Example: a licensed Core Edition of rank 2 and a trialling one of rank 3
                    ' give rank 3; rank 0 editions are never chosen and on equal ranks the first
                    ' one met is kept.
                    If m_objCurrentEdition Is Nothing Then
                        m_objCurrentEdition = objSystemEdition
                    ElseIf m_objCurrentEdition.Rank < objSystemEdition.Rank Then
                        m_objCurrentEdition = objSystemEdition
                    End If
                End If
            Next

            ' update all of the additional modules editions
            For Each objSystemEdition In m_objSystemEditions
                ' Additional-module editions are merged after the ordinary editions.
                If (objSystemEdition.IsLicensed And objSystemEdition.IsAdditionaModulesEdition) Then
                    objOptions.Merge(objSystemEdition.SystemOptions)
                    objLinkedReports.Merge(objSystemEdition.LinkedLicensedReports)
                    objLinkedProfiles.Merge(objSystemEdition.LinkedLicensedProfiles)
                    objLinkedDataFileTypes.Merge(objSystemEdition.LinkedLicensedDataFileTypes)
                    objLinkedDataWarehouses.Merge(objSystemEdition.LinkedLicensedSystemDataWarehouses)
                End If
            Next

            ' update all of the trial options
            For Each objSystemEdition In m_objSystemEditions
                ' Trialling editions are merged whatever their licensed state, so a live trial
                ' adds its content on top of whatever licences give.
                If (objSystemEdition.IsTrialling) Then
                    objOptions.Merge(objSystemEdition.SystemOptions)
                    objLinkedReports.Merge(objSystemEdition.LinkedLicensedReports)
                    objLinkedProfiles.Merge(objSystemEdition.LinkedLicensedProfiles)
                    objLinkedDataFileTypes.Merge(objSystemEdition.LinkedLicensedDataFileTypes)
                    objLinkedDataWarehouses.Merge(objSystemEdition.LinkedLicensedSystemDataWarehouses)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Keeps the subscription-edition key with the latest DateCreated, the first one met on a tie,
    ''' and voids every other subscription-edition key, including ones already void. Update does not
    ''' call this, so its effect on licensing appears on the next Update; any exception ends it
    ''' silently, possibly after voiding only some keys.
    ''' </summary>
    Public Sub VoidSubscriptionEditionRegistrationKeys()
        Try

            ' void all except the current one
            Dim objCurrentRegistrationKey As RegistrationKey
            Dim objRegistrationKey As RegistrationKey
            Dim objRegKeyObject As IRegKey

            objCurrentRegistrationKey = Nothing
            For Each objRegistrationKey In m_objRegistrationKeys

                objRegKeyObject = objRegistrationKey.RegKeyObject
                If Not objRegKeyObject Is Nothing Then
                    If TypeOf objRegKeyObject Is RegKeySubscriptionEdition Then
                        ' The strict comparison keeps the earlier-met key when two share a
                        ' creation date.
                        If (objCurrentRegistrationKey Is Nothing) Then
                            objCurrentRegistrationKey = objRegistrationKey
                        ElseIf (objRegistrationKey.DateCreated > objCurrentRegistrationKey.DateCreated) Then
                            objCurrentRegistrationKey = objRegistrationKey
                        End If
                    End If
                End If
                objRegKeyObject = Nothing
            Next

            If Not objCurrentRegistrationKey Is Nothing Then
                For Each objRegistrationKey In m_objRegistrationKeys

                    objRegKeyObject = objRegistrationKey.RegKeyObject
                    If Not objRegKeyObject Is Nothing Then
                        If TypeOf objRegKeyObject Is RegKeySubscriptionEdition Then
                            ' Compared by reference, so only the exact object found above escapes
                            ' voiding.
                            If Not objRegistrationKey Is objCurrentRegistrationKey Then
                                objRegistrationKey.IsVoid = True
                            End If
                        End If
                    End If
                    objRegKeyObject = Nothing

                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marks every purchased-edition key whose edition is not free as expired, dated the start of
    ''' yesterday. It voids nothing; UpdateActiveRegistrationKeyPurchasedEdition later recomputes
    ''' IsExpired from the decoded expiry but leaves this ExpiryDate in place, and
    ''' CacheLastSubscriptionExpiryDate, which runs between the two, reads both values.
    ''' </summary>
    Private Sub VoidPurchasedUpfrontNonFreeKeys()
        On Error Resume Next

        ' void any purchased upfront non-free editions which might have been generated by the AutoPurchaseSubscriptionRegistrationKey function
        Dim objRegistrationKey As RegistrationKey
        Dim objRegistrationKeyObject As IRegKey
        Dim objPurchasedEditionRegKeyObject As RegKeyPurchasedEdition
        Dim objSystemEdition As SystemEdition

        Dim datExpiryDate As Date

        datExpiryDate = DateTime.Now
        ' Subtracts one day plus the elapsed time of today: at 14:30:15.250 on 10 March the result
        ' is 9 March at 00:00:00.
        datExpiryDate = datExpiryDate.Subtract(New TimeSpan(1, datExpiryDate.Hour, datExpiryDate.Minute, datExpiryDate.Second, datExpiryDate.Millisecond))

        For Each objRegistrationKey In m_objRegistrationKeys

            If Not objRegistrationKey Is Nothing Then
                objRegistrationKeyObject = objRegistrationKey.RegKeyObject
                If Not objRegistrationKeyObject Is Nothing Then
                    If TypeOf objRegistrationKeyObject Is RegKeyPurchasedEdition Then
                        objPurchasedEditionRegKeyObject = objRegistrationKeyObject

                        objSystemEdition = m_objSystemEditions.GetFirstItemByEditionCode(objPurchasedEditionRegKeyObject.EditionCode)
                        If Not objSystemEdition Is Nothing Then
                            If Not objSystemEdition.IsFreeEdition Then
                                ' Keys whose edition code is unknown are skipped, so only keys for
                                ' known, non-free editions are touched.
                                objRegistrationKey.IsExpired = True
                                objRegistrationKey.ExpiryDate = datExpiryDate
                            End If
                        End If

                    End If
                End If
            End If

            objRegistrationKeyObject = Nothing
            objPurchasedEditionRegKeyObject = Nothing
            objSystemEdition = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Voids open-trial edition keys created strictly before the newest non-void
    ''' subscription-edition or purchased-edition key: with a purchased key created on 10 March, a
    ''' trial created on 1 March is voided and one created on 12 March is kept. With no such key
    ''' nothing is voided, and any exception ends the method silently.
    ''' </summary>
    Public Sub VoidTrialRegistrationKeys()
        Try

            Dim objRegistrationKey As RegistrationKey
            Dim objRegistrationKeyObject As IRegKey
            Dim datLatestSubscriptionDate As Date

            datLatestSubscriptionDate = System.DateTime.MinValue
            For Each objRegistrationKey In m_objRegistrationKeys
                objRegistrationKeyObject = objRegistrationKey.RegKeyObject
                If Not objRegistrationKey.IsVoid Then
                    If Not objRegistrationKeyObject Is Nothing Then
                        If (TypeOf objRegistrationKeyObject Is RegKeySubscriptionEdition) Or (TypeOf objRegistrationKeyObject Is RegKeyPurchasedEdition) Then
                            ' MinValue stays in place when no subscription or purchased edition
                            ' key exists, which the check below uses to skip the voiding pass.
                            If objRegistrationKey.DateCreated > datLatestSubscriptionDate Then
                                datLatestSubscriptionDate = objRegistrationKey.DateCreated
                            End If
                        End If
                    End If
                End If
                objRegistrationKeyObject = Nothing
            Next

            If (datLatestSubscriptionDate > System.DateTime.MinValue) Then
                For Each objRegistrationKey In m_objRegistrationKeys
                    objRegistrationKeyObject = objRegistrationKey.RegKeyObject
                    ' The strict comparison spares keys created at the same moment, such as the
                    ' trial and free keys ConfirmLicensing2 generates together.
                    If (objRegistrationKey.DateCreated < datLatestSubscriptionDate) Then
                        If Not objRegistrationKeyObject Is Nothing Then
                            If (TypeOf objRegistrationKeyObject Is RegKeyOpenTrialEdition) Or (TypeOf objRegistrationKeyObject Is RegKeyOpenTrialEdition) Then
                                objRegistrationKey.IsVoid = True
                            End If
                        End If
                    End If
                    objRegistrationKeyObject = Nothing
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CacheEarliestTrialExpiryDate(ByVal objRegistrationKey As RegistrationKey)
        If objRegistrationKey.IsValid And Not objRegistrationKey.IsVoid Then
            ' Expired trials never count toward the earliest date; MinValue marks that no date is
            ' held yet, so the first live trial's date is taken as it stands and later ones go
            ' through Min.
            If Not objRegistrationKey.IsExpired Then
                If m_varEarliestTrialExpiryDate = System.DateTime.MinValue Then
                    m_varEarliestTrialExpiryDate = objRegistrationKey.ExpiryDate
                Else
                    m_varEarliestTrialExpiryDate = Min(objRegistrationKey.ExpiryDate, m_varEarliestTrialExpiryDate)
                End If
            End If

            If m_varLatestTrialExpiryDate = System.DateTime.MinValue Then
                m_varLatestTrialExpiryDate = objRegistrationKey.ExpiryDate
            Else
                m_varLatestTrialExpiryDate = Min(objRegistrationKey.ExpiryDate, m_varLatestTrialExpiryDate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first edition of the running product, in collection order, that is trialling or
    ''' has trialled, based on the flags from the last Update; Nothing when there is none.
    ''' </summary>
    Public Function GetTriallingEdition() As SystemEdition
        Dim objSystemEdition As SystemEdition

        Dim objSystemEditionLocated As SystemEdition = Nothing

        Dim strEditionName As String

        strEditionName = m_objInitialisationOptions.ProductName

        For Each objSystemEdition In m_objSystemEditions
            If objSystemEdition.SystemProduct.ProductName = strEditionName Then
                If ((objSystemEdition.IsTrialling) Or (objSystemEdition.WasTrialling)) Then
                    objSystemEditionLocated = objSystemEdition
                    Exit For
                End If
            End If
        Next

        Return objSystemEditionLocated

    End Function

    ''' <summary>
    ''' Returns the first free edition of the running product in collection order, or Nothing.
    ''' </summary>
    Public Function GetFreeEdition() As SystemEdition
        Dim objSystemEdition As SystemEdition

        Dim objSystemEditionLocated As SystemEdition = Nothing

        Dim strEditionName As String

        strEditionName = m_objInitialisationOptions.ProductName

        For Each objSystemEdition In m_objSystemEditions
            If objSystemEdition.SystemProduct.ProductName = strEditionName Then
                If objSystemEdition.IsFreeEdition Then
                    objSystemEditionLocated = objSystemEdition
                    Exit For
                End If
            End If
        Next

        Return objSystemEditionLocated

    End Function

    ''' <summary>
    ''' Returns the highest-ranked edition of the running product that offers an auto trial, or
    ''' Nothing when none does.
    ''' </summary>
    Public Function GetAutoTrialDefaultEdition() As SystemEdition

        Dim objSystemEdition As SystemEdition
        Dim strEditionName As String
        Dim intRank As Integer

        Dim objDefaultEdition As SystemEdition = Nothing

        strEditionName = m_objInitialisationOptions.ProductName
        ' Starting at -1 lets an edition of rank 0 be chosen; the strict comparison keeps the
        ' first of several editions with equal rank.
        intRank = -1

        For Each objSystemEdition In m_objSystemEditions
            If objSystemEdition.SystemProduct.ProductName = strEditionName Then
                If objSystemEdition.AutoTrialLength > 0 Then
                    If objSystemEdition.Rank > intRank Then
                        objDefaultEdition = objSystemEdition
                        intRank = objSystemEdition.Rank
                    End If
                End If
            End If
        Next

        Return objDefaultEdition

    End Function

    ''' <summary>
    ''' Searches every main edition of positive rank for the lowest-ranked one whose option meets
    ''' varValue; the default True asks for a switched-on Boolean option.
    ''' </summary>
    Public Function GetMinimumEditionByOption(ByVal intSystemOption As SystemOptionSystemTypeEnum, Optional ByVal varValue As Object = True) As SystemEdition
        Return InternalGetMinimumEditionNameByOption(intSystemOption, 0, varValue)
    End Function

    ''' <summary>
    ''' Searches only editions ranked above CurrentEdition, giving the cheapest step up that has the
    ''' option.
    ''' </summary>
    Public Function GetNextEditionByOption(ByVal intSystemOption As SystemOptionSystemTypeEnum, Optional ByVal varValue As Object = True) As SystemEdition
        Dim intCurrentRank As Byte

        If Not m_objCurrentEdition Is Nothing Then
            intCurrentRank = m_objCurrentEdition.Rank
        Else
            ' Nothing assigned to a Byte is 0, so with no current edition this behaves like
            ' GetMinimumEditionByOption.
            intCurrentRank = Nothing
        End If

        Return InternalGetMinimumEditionNameByOption(intSystemOption, intCurrentRank, varValue)
    End Function

    ''' <summary>
    ''' Scans main editions of the running product ranked above intMinimumRank (and above zero),
    ''' keeps the lowest-ranked one whose option value meets varValue, and returns Nothing if none
    ''' does. How the values are compared depends on the runtime type of varValue.
    ''' </summary>
    Private Function InternalGetMinimumEditionNameByOption(ByVal intSystemOption As SystemOptionSystemTypeEnum, ByVal intMinimumRank As Byte, ByVal varValue As Object) As SystemEdition

        Dim objSystemEdition As SystemEdition
        Dim objSystemEdtionLocated As SystemEdition = Nothing
        Dim varOptionValue As Object

        Dim strEditionName As String
        Dim bolOptionValue As Boolean
        Dim bolValue As Boolean
        Dim bolIsNumeric As Boolean

        strEditionName = m_objInitialisationOptions.ProductName

        ' determine the type of option we are dealing with
        Select Case TypeName(varValue)
            ' TypeName picks the comparison: a Boolean varValue matches editions whose option
            ' converts to True, a numeric one matches option values at least as large when both
            ' are read as Doubles (asking for 5 accepts 10 and rejects 3), and anything else is
            ' compared as text.
            Case "Boolean"
                bolValue = True
                bolIsNumeric = False
            Case "Byte", "Integer", "Long", "Single", "Double"
                bolValue = False
                bolIsNumeric = True
            Case Else
                bolValue = False
                bolIsNumeric = False
        End Select

        For Each objSystemEdition In m_objSystemEditions
            If (String.Compare(objSystemEdition.SystemProduct.ProductName, strEditionName, True) = 0) Then
                ' Rank must exceed intMinimumRank; ranks of zero are excluded as well.
                If (objSystemEdition.IsMainEdition() And (objSystemEdition.Rank > intMinimumRank) And (objSystemEdition.Rank > 0)) Then
                    ' get the current system option value
                    varOptionValue = objSystemEdition.SystemOptions.ItemByType(intSystemOption).Value

                    ' compare the value with what we are looking for
                    If bolValue Then
                        bolOptionValue = SafeBoolean(varOptionValue, False)
                    ElseIf bolIsNumeric Then
                        bolOptionValue = (SafeDouble(varOptionValue, 0) >= SafeDouble(varValue, 0))
                    Else
                        ' Under Option Compare Text this >= uses case-insensitive text order.
                        bolOptionValue = (SafeString(varOptionValue, "") >= SafeString(varValue, ""))
                    End If

                    ' bool check
                    If bolOptionValue Then
                        If (objSystemEdtionLocated Is Nothing) Then
                            objSystemEdtionLocated = objSystemEdition
                        Else
                            ' A later, lower-ranked match replaces an earlier one, so collection
                            ' order does not decide the result.
                            If (objSystemEdition.Rank < objSystemEdtionLocated.Rank) Then
                                objSystemEdtionLocated = objSystemEdition
                            End If
                        End If
                    End If
                End If
            End If

            ' Every candidate ranks above intMinimumRank, so with whole-number ranks a match
            ' ranked exactly one higher cannot be beaten and the scan stops early.
            If Not objSystemEdtionLocated Is Nothing Then
                If (objSystemEdtionLocated.Rank = (intMinimumRank + 1)) Then Exit For
            End If
        Next

        Return objSystemEdtionLocated

    End Function

    ''' <summary>
    ''' Searches every main edition of positive rank for the lowest-ranked one that includes the
    ''' profile.
    ''' </summary>
    Public Function GetMinimumEditionByProfile(ByVal intProfileCode As Integer) As SystemEdition
        Return InternalGetMinimumEditionByProfile(intProfileCode, 0)
    End Function

    ''' <summary>
    ''' Searches only editions ranked above CurrentEdition; as Nothing becomes 0 in a Byte, no
    ''' current edition means searching from rank 0.
    ''' </summary>
    Public Function GetNextEditionByProfile(ByVal intProfileCode As Integer) As SystemEdition
        Dim intCurrentRank As Byte

        If Not m_objCurrentEdition Is Nothing Then
            intCurrentRank = m_objCurrentEdition.Rank
        Else
            intCurrentRank = Nothing
        End If

        Return InternalGetMinimumEditionByProfile(intProfileCode, intCurrentRank)
    End Function

    ''' <summary>
    ''' Same search as the option lookup, with membership of the profile code in the edition's
    ''' licensed profiles as the test and the same early stop.
    ''' </summary>
    Private Function InternalGetMinimumEditionByProfile(ByVal intProfileCode As Integer, ByVal intMinimumRank As Byte) As SystemEdition

        Dim objSystemEdition As SystemEdition
        Dim objSystemEdtionLocated As SystemEdition = Nothing

        Dim strEditionName As String

        strEditionName = m_objInitialisationOptions.ProductName

        For Each objSystemEdition In m_objSystemEditions
            If (String.Compare(objSystemEdition.SystemProduct.ProductName, strEditionName, True) = 0) Then
                If (objSystemEdition.IsMainEdition() And (objSystemEdition.Rank > intMinimumRank) And (objSystemEdition.Rank > 0)) Then
                    If objSystemEdition.LinkedLicensedProfiles.ExistsByProfileCode(intProfileCode) Then
                        If (objSystemEdtionLocated Is Nothing) Then
                            objSystemEdtionLocated = objSystemEdition
                        Else
                            If (objSystemEdition.Rank < objSystemEdtionLocated.Rank) Then
                                objSystemEdtionLocated = objSystemEdition
                            End If
                        End If
                    End If
                End If
            End If

            If Not objSystemEdtionLocated Is Nothing Then
                If (objSystemEdtionLocated.Rank = (intMinimumRank + 1)) Then Exit For
            End If
        Next

        Return objSystemEdtionLocated

    End Function

    ''' <summary>
    ''' Searches every main edition of positive rank for the lowest-ranked one that includes the
    ''' report.
    ''' </summary>
    Public Function GetMinimumEditionByReport(ByVal objReport As LicensableReport) As SystemEdition
        Return InternalGetMinimumEditionByReport(objReport, 0)
    End Function

    ''' <summary>
    ''' Searches only editions ranked above CurrentEdition, or from rank 0 when there is none.
    ''' </summary>
    Public Function GetNextEditionByReport(ByVal objReport As LicensableReport) As SystemEdition
        Dim intCurrentRank As Byte

        If Not m_objCurrentEdition Is Nothing Then
            intCurrentRank = m_objCurrentEdition.Rank
        Else
            intCurrentRank = Nothing
        End If

        Return InternalGetMinimumEditionByReport(objReport, intCurrentRank)
    End Function

    ''' <summary>
    ''' Same search as the option lookup, with membership of the report in the edition's licensed
    ''' reports as the test and the same early stop.
    ''' </summary>
    Private Function InternalGetMinimumEditionByReport(ByVal objReport As LicensableReport, ByVal intMinimumRank As Byte) As SystemEdition

        Dim objEdition As SystemEdition = Nothing
        Dim objMinimumEditionLocated As SystemEdition = Nothing

        Dim strEditionName As String

        strEditionName = m_objInitialisationOptions.ProductName

        For Each objEdition In m_objSystemEditions
            If (String.Compare(objEdition.SystemProduct.ProductName, strEditionName, True) = 0) Then
                If (objEdition.IsMainEdition() And (objEdition.Rank > intMinimumRank) And (objEdition.Rank > 0)) Then
                    If objEdition.LinkedLicensedReports.Exists(objReport) Then
                        If (objMinimumEditionLocated Is Nothing) Then
                            objMinimumEditionLocated = objEdition
                        Else
                            If (objEdition.Rank < objMinimumEditionLocated.Rank) Then
                                objMinimumEditionLocated = objEdition
                            End If
                        End If
                    End If
                End If
            End If
            objEdition = Nothing

            If Not objMinimumEditionLocated Is Nothing Then
                If (objMinimumEditionLocated.Rank = (intMinimumRank + 1)) Then Exit For
            End If
        Next

        Return objMinimumEditionLocated

    End Function

    ''' <summary>
    ''' Searches every main edition of positive rank for the lowest-ranked one that includes the
    ''' data file type.
    ''' </summary>
    Public Function GetMinimumEditionByDataFileType(ByVal objDataFileType As DataFileType) As SystemEdition
        Return InternalGetMinimumEditionByDataFileType(objDataFileType, 0)
    End Function

    ''' <summary>
    ''' Searches only editions ranked above CurrentEdition, or from rank 0 when there is none.
    ''' </summary>
    Public Function GetNextEditionByDataFileType(ByVal objDataFileType As DataFileType) As SystemEdition
        Dim intCurrentRank As Byte

        If Not m_objCurrentEdition Is Nothing Then
            intCurrentRank = m_objCurrentEdition.Rank
        Else
            intCurrentRank = Nothing
        End If

        Return InternalGetMinimumEditionByDataFileType(objDataFileType, intCurrentRank)
    End Function

    ''' <summary>
    ''' Same search as the option lookup, with membership of the data file type in the edition's
    ''' licensed types as the test and the same early stop.
    ''' </summary>
    Private Function InternalGetMinimumEditionByDataFileType(ByVal objDataFileType As DataFileType, ByVal intMinimumRank As Byte) As SystemEdition

        Dim objSystemEdition As SystemEdition
        Dim objSystemEdtionLocated As SystemEdition = Nothing

        Dim strEditionName As String

        strEditionName = m_objInitialisationOptions.ProductName

        For Each objSystemEdition In m_objSystemEditions
            If (String.Compare(objSystemEdition.SystemProduct.ProductName, strEditionName, True) = 0) Then
                If (objSystemEdition.IsMainEdition() And (objSystemEdition.Rank > intMinimumRank) And (objSystemEdition.Rank > 0)) Then
                    If objSystemEdition.LinkedLicensedDataFileTypes.Exists(objDataFileType) Then
                        If (objSystemEdtionLocated Is Nothing) Then
                            objSystemEdtionLocated = objSystemEdition
                        Else
                            If (objSystemEdition.Rank < objSystemEdtionLocated.Rank) Then
                                objSystemEdtionLocated = objSystemEdition
                            End If
                        End If
                    End If
                End If
            End If

            If Not objSystemEdtionLocated Is Nothing Then
                If (objSystemEdtionLocated.Rank = (intMinimumRank + 1)) Then Exit For
            End If
        Next

        Return objSystemEdtionLocated

    End Function

    ''' <summary>
    ''' True as soon as one trial key without an activation is found; ConfirmLicensing2 activates
    ''' every such key, so after it runs this is False until a new trial key arrives.
    ''' </summary>
    Public Function HasUnactivatedTrials() As Boolean
        Dim objRegistrationKey As RegistrationKey

        Dim bolHasUnactivatedTrials As Boolean

        bolHasUnactivatedTrials = False

        For Each objRegistrationKey In m_objRegistrationKeys
            If (objRegistrationKey.RegKeyObject.IsTrial() And Not objRegistrationKey.IsActivated) Then
                bolHasUnactivatedTrials = True
                Exit For
            End If
        Next

        Return bolHasUnactivatedTrials

    End Function

    ''' <summary>
    ''' Routes a decoded key to the validator for its type; Nothing or an unlisted type gives
    ''' Invalid_Unknown. Each validator runs its checks in a fixed order and returns the first
    ''' failure, and which checks apply depends on the type.
    ''' </summary>
    Public Function ValidateNewRegistrationKey(ByVal objRegKeyObject As IRegKey) As RegistrationKeyResultEnum
        If objRegKeyObject Is Nothing Then
            Return RegistrationKeyResultEnum.Invalid_Unknown

        ElseIf TypeOf objRegKeyObject Is RegKeyPurchasedEdition Then
            Return ValidateNewRegistrationKeyPurchasedEdition(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyPurchasedModules Then
            Return ValidateNewRegistrationKeyPurchasedModules(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyPurchasedReport Then
            Return ValidateNewRegistrationKeyPurchasedReport(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyPurchasedProfile Then
            Return ValidateNewRegistrationKeyPurchasedProfile(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionEdition Then
            Return ValidateNewRegistrationKeySubscriptionEdition(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionModules Then
            Return ValidateNewRegistrationKeySubscriptionModules(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionRenewal Then
            Return ValidateNewRegistrationKeySubscriptionRenewal(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionReport Then
            Return ValidateNewRegistrationKeySubscriptionReport(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeySubscriptionProfile Then
            Return ValidateNewRegistrationKeySubscriptionProfile(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyOpenTrialEdition Then
            Return ValidateNewRegistrationKeyOpenTrialEdition(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyOpenTrialModules Then
            Return ValidateNewRegistrationKeyOpenTrialModules(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyOpenTrialReport Then
            Return ValidateNewRegistrationKeyOpenTrialReport(objRegKeyObject)

        ElseIf TypeOf objRegKeyObject Is RegKeyOpenTrialProfile Then
            Return ValidateNewRegistrationKeyOpenTrialProfile(objRegKeyObject)

        Else
            Return RegistrationKeyResultEnum.Invalid_Unknown
        End If
    End Function

    ''' <summary>
    ''' Checks serial number, then edition code, then expiry; a wrong serial returns
    ''' Invalid_Serial_Number without the edition or date being looked at.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyPurchasedEdition(ByVal objRegistrationKey As RegKeyPurchasedEdition) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyPurchasedEdition = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid

        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewEditionCode(objRegistrationKey.EditionCode)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyPurchasedEdition = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number and product code only; purchased modules have no expiry to test.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyPurchasedModules(ByVal objRegistrationKey As RegKeyPurchasedModules) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyPurchasedModules = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid

        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewProductCode(objRegistrationKey.ProductCode)

        ValidateNewRegistrationKeyPurchasedModules = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number and expiry only.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyPurchasedReport(ByVal objRegistrationKey As RegKeyPurchasedReport) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyPurchasedReport = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid

        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyPurchasedReport = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number and expiry only.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyPurchasedProfile(ByVal objRegistrationKey As RegKeyPurchasedProfile) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyPurchasedProfile = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyPurchasedProfile = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number, edition code and expiry, like a purchased edition key.
    ''' </summary>
    Public Function ValidateNewRegistrationKeySubscriptionEdition(ByVal objRegistrationKey As RegKeySubscriptionEdition) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeySubscriptionEdition = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewEditionCode(objRegistrationKey.EditionCode)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeySubscriptionEdition = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number, product code and expiry.
    ''' </summary>
    Public Function ValidateNewRegistrationKeySubscriptionModules(ByVal objRegistrationKey As RegKeySubscriptionModules) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeySubscriptionModules = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewProductCode(objRegistrationKey.ProductCode)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeySubscriptionModules = bolOK

    End Function

    ''' <summary>
    ''' Adds two renewal checks after the usual serial, product and expiry ones: the renewal must
    ''' reach the current subscription's end, and a subscription must already be held.
    ''' </summary>
    Public Function ValidateNewRegistrationKeySubscriptionRenewal(ByVal objRegistrationKey As RegKeySubscriptionRenewal) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeySubscriptionRenewal = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewProductCode(objRegistrationKey.ProductCode)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)
        ' Compares against the cached latest subscription expiry from the last Update, so a
        ' renewal validated before any Update sees MinValue and passes this step.
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewRenewalExpiryDate(objRegistrationKey.ExpiryDate)
        ' Reads HasSubscriptionKeys from the last Update; a renewal with no subscription in force
        ' is rejected with Invalid_Renewal.
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewRenewal()

        ValidateNewRegistrationKeySubscriptionRenewal = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number and expiry only.
    ''' </summary>
    Public Function ValidateNewRegistrationKeySubscriptionReport(ByVal objRegistrationKey As RegKeySubscriptionReport) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeySubscriptionReport = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeySubscriptionReport = bolOK

    End Function

    ''' <summary>
    ''' Checks serial number and expiry only.
    ''' </summary>
    Public Function ValidateNewRegistrationKeySubscriptionProfile(ByVal objRegistrationKey As RegKeySubscriptionProfile) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeySubscriptionProfile = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewSerialNumber(objRegistrationKey.SerialNumber)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeySubscriptionProfile = bolOK

    End Function

    ''' <summary>
    ''' Trial keys carry no serial number check; only the edition code and expiry are tested.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyOpenTrialEdition(ByVal objRegistrationKey As RegKeyOpenTrialEdition) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyOpenTrialEdition = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewEditionCode(objRegistrationKey.EditionCode)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyOpenTrialEdition = bolOK

    End Function

    ''' <summary>
    ''' Checks product code and expiry.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyOpenTrialModules(ByVal objRegistrationKey As RegKeyOpenTrialModules) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyOpenTrialModules = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewProductCode(objRegistrationKey.ProductCode)
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyOpenTrialModules = bolOK

    End Function

    ''' <summary>
    ''' Only the expiry is checked.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyOpenTrialReport(ByVal objRegistrationKey As RegKeyOpenTrialReport) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyOpenTrialReport = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyOpenTrialReport = bolOK

    End Function

    ''' <summary>
    ''' Only the expiry is checked.
    ''' </summary>
    Public Function ValidateNewRegistrationKeyOpenTrialProfile(ByVal objRegistrationKey As RegKeyOpenTrialProfile) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim bolOK As RegistrationKeyResultEnum

        ValidateNewRegistrationKeyOpenTrialProfile = RegistrationKeyResultEnum.Valid

        bolOK = RegistrationKeyResultEnum.Valid
        If bolOK = RegistrationKeyResultEnum.Valid Then bolOK = Me.ValidateNewExpiryDate(objRegistrationKey.ExpiryDate)

        ValidateNewRegistrationKeyOpenTrialProfile = bolOK

    End Function

    ''' <summary>
    ''' Valid only when the key's serial equals the current serial in RegistrationInfos; any other
    ''' value gives Invalid_Serial_Number.
    ''' </summary>
    Private Function ValidateNewSerialNumber(ByVal intSerialNumber As Integer) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim intCurrentSerialNumber As Integer
        Dim intNewSerialNumber As Integer

        ValidateNewSerialNumber = RegistrationKeyResultEnum.Invalid_Serial_Number

        intCurrentSerialNumber = m_objRegistrationInfos.CurrentSerialNumber
        intNewSerialNumber = intSerialNumber

        If (intCurrentSerialNumber = intNewSerialNumber) Then
            ValidateNewSerialNumber = RegistrationKeyResultEnum.Valid
        Else
            ValidateNewSerialNumber = RegistrationKeyResultEnum.Invalid_Serial_Number
        End If

        Return ValidateNewSerialNumber

    End Function

    ''' <summary>
    ''' Valid only when the code is non-zero and equals the running product's code; an unknown
    ''' product gives Invalid_Product, the preset result.
    ''' </summary>
    Private Function ValidateNewProductCode(ByVal intProductCode As Byte) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim strProductName As String
        Dim objProduct As SystemProduct

        ValidateNewProductCode = RegistrationKeyResultEnum.Invalid_Product

        ' Nothing as a Byte is 0, so a zero product code is rejected here.
        If intProductCode <> Nothing Then
            strProductName = m_objInitialisationOptions.ProductName
            objProduct = m_objSystemProducts.ItemByName(strProductName)

            If Not objProduct Is Nothing Then
                If (intProductCode = objProduct.ProductCode) Then
                    ValidateNewProductCode = RegistrationKeyResultEnum.Valid
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Valid when some edition of the running product, matched case-insensitively by name, has this
    ''' code; a code of 0 is rejected before the scan.
    ''' </summary>
    Private Function ValidateNewEditionCode(ByVal intEditionCode As Integer) As RegistrationKeyResultEnum
        On Error Resume Next

        Dim strProductName As String
        Dim objEdition As SystemEdition

        ValidateNewEditionCode = RegistrationKeyResultEnum.Invalid_Edition

        If intEditionCode <> Nothing Then

            strProductName = m_objInitialisationOptions.ProductName

            For Each objEdition In m_objSystemEditions
                If (String.Compare(objEdition.SystemProduct.ProductName, strProductName, True) = 0) And (objEdition.EditionCode = intEditionCode) Then
                    ValidateNewEditionCode = RegistrationKeyResultEnum.Valid
                    Exit For
                End If
            Next

        End If

    End Function

    ''' <summary>
    ''' A key stays acceptable until one day past its expiry: an expiry of midnight on 1 March is
    ''' accepted up to midnight on 2 March and refused after it.
    ''' </summary>
    Private Function ValidateNewExpiryDate(ByVal varExpiryDate As Date) As RegistrationKeyResultEnum
        On Error Resume Next

        ValidateNewExpiryDate = RegistrationKeyResultEnum.Invalid_Expired

        If (System.DateTime.Now <= varExpiryDate.AddDays(1)) Then
            ValidateNewExpiryDate = RegistrationKeyResultEnum.Valid
        Else
            ValidateNewExpiryDate = RegistrationKeyResultEnum.Invalid_Expired
        End If

        Return ValidateNewExpiryDate

    End Function

    ''' <summary>
    ''' Valid when the renewal's expiry plus a day reaches the cached latest subscription expiry:
    ''' with the subscription ending on 1 June, a renewal expiring on 31 May passes and one expiring
    ''' on 30 May fails.
    ''' </summary>
    Private Function ValidateNewRenewalExpiryDate(ByVal varExpiryDate As Date) As RegistrationKeyResultEnum
        On Error Resume Next

        ValidateNewRenewalExpiryDate = RegistrationKeyResultEnum.Invalid_Expired

        If (m_varLatestSubscriptionExpiryDate <= varExpiryDate.AddDays(1)) Then
            ValidateNewRenewalExpiryDate = RegistrationKeyResultEnum.Valid
        Else
            ValidateNewRenewalExpiryDate = RegistrationKeyResultEnum.Invalid_Expired
        End If

        Return ValidateNewRenewalExpiryDate

    End Function

    ''' <summary>
    ''' Depends on HasSubscriptionKeys from the last Update, so a subscription cancelled there by a
    ''' later purchased or trial key blocks renewals.
    ''' </summary>
    Private Function ValidateNewRenewal() As RegistrationKeyResultEnum
        On Error Resume Next

        If HasSubscriptionKeys Then
            Return RegistrationKeyResultEnum.Valid
        Else
            Return RegistrationKeyResultEnum.Invalid_Renewal
        End If
    End Function

#End Region

#Region " Assorted Licensing Status Functions "

    ''' <summary>
    ''' True when at least one edition of the running product has a positive AutoTrialLength; it
    ''' reads only the catalogue, not the keys.
    ''' </summary>
    Public Function CanAutoTrial() As Boolean
        On Error Resume Next

        Dim strProductName As String
        Dim bolCanAutoTrial As Boolean

        Dim objSystemEdition As SystemEdition

        strProductName = m_objInitialisationOptions.ProductName
        bolCanAutoTrial = False

        For Each objSystemEdition In m_objSystemEditions
            If (objSystemEdition.SystemProduct.ProductName = strProductName) Then
                If objSystemEdition.AutoTrialLength > 0 Then
                    bolCanAutoTrial = True
                    Exit For
                End If
            End If
        Next

        Return bolCanAutoTrial

    End Function

    ''' <summary>
    ''' Among Core Edition editions with a live licence or live trial, returns the highest-ranked
    ''' main edition; an active non-main edition is kept as a fallback only while nothing else has
    ''' been picked. Returns Nothing when no Core Edition is active.
    ''' </summary>
    Public Function GetPrimaryActiveEdition() As SystemEdition
        On Error Resume Next

        Dim strProductName As String

        Dim objEdition As SystemEdition

        Dim objPrimaryActiveEdition As SystemEdition = Nothing
        ' -1 lets a main edition of rank 0 win over an empty result.
        Dim intPrimaryActiveEditionRank As Integer = -1

        strProductName = m_objInitialisationOptions.ProductName
        intPrimaryActiveEditionRank = -1

        ' get the primary active edition
        For Each objEdition In m_objSystemEditions
            If Not objEdition.EditionType = "Core Edition" Then
                ' do nothing...not a system edition
            ElseIf (objEdition.IsTrialling And Not objEdition.IsTrialExpired) Or (objEdition.IsLicensed And Not objEdition.IsLicenseExpired) Then
                If objEdition.IsMainEdition() And (objEdition.Rank > intPrimaryActiveEditionRank) Then
                    objPrimaryActiveEdition = objEdition
                    intPrimaryActiveEditionRank = objEdition.Rank
                ElseIf (objPrimaryActiveEdition Is Nothing) Then
                    objPrimaryActiveEdition = objEdition
                    intPrimaryActiveEditionRank = 0
                End If
            End If
        Next

        Return objPrimaryActiveEdition

    End Function

    ''' <summary>
    ''' Returns every edition in the collection whose trial is live, in collection order, as an
    ''' array that is empty when none is.
    ''' </summary>
    Public Function GetEditionsOnTrial() As SystemEdition()

        Dim strProductName As String

        Dim objEdition As SystemEdition

        Dim objEditionList As ArrayList

        ' get the active editions
        On Error Resume Next
        objEditionList = New ArrayList

        strProductName = m_objInitialisationOptions.ProductName

        For Each objEdition In m_objSystemEditions
            ' An edition counts only while trialling and not trial-expired, as set by the last
            ' Update.
            If (objEdition.IsTrialling() And Not objEdition.IsTrialExpired) Then
                objEditionList.Add(objEdition)
            End If
        Next

        Return CType(objEditionList.ToArray(GetType(SystemEdition)), SystemEdition())

    End Function

    ''' <summary>
    ''' Returns the running product's editions with a positive AutoTrialLength, non-free ones first
    ''' and free ones after them, each group in collection order.
    ''' </summary>
    Public Function GetAutoTriallableEditions() As SystemEdition()
        On Error Resume Next

        Dim strProductName As String

        Dim objEdition As SystemEdition

        Dim objNormalEditionList As New ArrayList
        Dim objFreeEditionList As New ArrayList

        strProductName = m_objInitialisationOptions.ProductName

        For Each objEdition In m_objSystemEditions
            If (objEdition.SystemProduct.ProductName = strProductName) Then
                If (objEdition.AutoTrialLength > 0) Then
                    If objEdition.IsFreeEdition Then
                        objFreeEditionList.Add(objEdition)
                    Else
                        objNormalEditionList.Add(objEdition)
                    End If
                End If
            End If
        Next

        For Each objEdition In objFreeEditionList
            objNormalEditionList.Add(objEdition)
        Next

        Return CType(objNormalEditionList.ToArray(GetType(SystemEdition)), SystemEdition())

    End Function

    ''' <summary>
    ''' Returns the running product's main editions ordered by the text of their list keys: paid
    ''' editions by rank then name, then free editions.
    ''' </summary>
    Public Function GetMainEditions() As SystemEdition()
        On Error Resume Next

        Dim strProductName As String

        Dim objEdition As SystemEdition
        Dim objMainEditionList As New Core.SafeSortedList(Of String, SystemEdition)
        Dim objFreeEditionList As New ArrayList

        strProductName = m_objInitialisationOptions.ProductName

        For Each objEdition In m_objSystemEditions
            If (objEdition.SystemProduct.ProductName = strProductName) Then
                If (objEdition.IsMainEdition) Then
                    If objEdition.IsFreeEdition Then
                        objFreeEditionList.Add(objEdition)
                    Else
                        ' The eight-digit padding makes text order match rank order: rank 3 "Pro"
                        ' becomes "00000003-Pro" and sorts before rank 12, whereas unpadded "12"
                        ' would sort before "3".
                        objMainEditionList.Add(objEdition.Rank.ToString("00000000") & "-" & objEdition.EditionName, objEdition)
                    End If
                End If
            End If
        Next

        For Each objEdition In objFreeEditionList
            ' The "99999999-" prefix puts free editions after every paid edition whose rank has at
            ' most eight digits.
            objMainEditionList.Add("99999999-" & objEdition.EditionName, objEdition)
        Next

        Return objMainEditionList.ToArray()

    End Function


    ''' <summary>
    ''' Produces a new random serial number on each call; it reads no stored state.
    ''' </summary>
    Public Function CalculateCurrentSerialNumber() As Integer
        On Error Resume Next

        Dim objRandom As Random
        Dim varNumModulesMax As Integer
        Dim varSerialNumber As Integer

        objRandom = New Random()

        varNumModulesMax = CType(objRandom.Next(1, 65536), Integer)
        ' Random.Next excludes its upper bound, so the factors run from 1 to 65535 and from 1 to
        ' 32767, and the largest product, 65535 times 32767 = 2,147,385,345, still fits in an
        ' Integer.
        varSerialNumber = (varNumModulesMax * objRandom.Next(1, 32768))

        Return CType(varSerialNumber, Integer)

    End Function

#End Region

#Region " Helper functions "

    ''' <summary>
    ''' Removes keys whose non-zero edition code matches no known edition, or matches an edition of
    ''' another product when the running product is known. Keys with no decoded object or an edition
    ''' code of 0 are left in place.
    ''' </summary>
    Private Sub RemoveInvalidRegistrationKeys()
        On Error Resume Next

        Dim objRegistrationKey As RegistrationKey
        Dim objSystemEdition As SystemEdition
        Dim objSystemProduct As SystemProduct
        Dim arrNonLinkedRegistrationKeys As ArrayList
        Dim intEditionCode As Integer
        Dim intProductCode As Integer
        Dim strProductName As String

        strProductName = m_objInitialisationOptions.ProductName
        objSystemProduct = m_objSystemProducts.ItemByName(strProductName)
        ' An unknown product leaves the code at 0, which disables the other-product test below.
        If Not objSystemProduct Is Nothing Then
            intProductCode = objSystemProduct.ProductCode
        Else
            intProductCode = Nothing
        End If

        ' Keys are collected first and removed after the loop, since removing from a collection
        ' while For Each walks it would break the enumeration.
        arrNonLinkedRegistrationKeys = New ArrayList
        For Each objRegistrationKey In m_objRegistrationKeys

            If Not objRegistrationKey.RegKeyObject Is Nothing Then
                intEditionCode = objRegistrationKey.RegKeyObject.EditionCode
                If Not intEditionCode = Nothing Then

                    objSystemEdition = m_objSystemEditions.GetFirstItemByEditionCode(intEditionCode)
                    ' The first edition with the code decides, as GetFirstItemByEditionCode
                    ' returns a single match.
                    If (objSystemEdition Is Nothing) Then
                        arrNonLinkedRegistrationKeys.Add(objRegistrationKey)
                    ElseIf (Not objSystemEdition.SystemProduct.ProductCode = intProductCode) And (Not intProductCode = Nothing) Then
                        arrNonLinkedRegistrationKeys.Add(objRegistrationKey)
                    End If
                    objSystemEdition = Nothing

                End If
            End If

        Next

        For Each objRegistrationKey In arrNonLinkedRegistrationKeys
            m_objRegistrationKeys.RemoveRegistrationKey(objRegistrationKey)
        Next

    End Sub

#End Region

End Class
