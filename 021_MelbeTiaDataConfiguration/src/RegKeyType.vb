''' <summary>
''' The first byte of a registration key: the key type that RegistrationKeyFactory dispatches on.
''' Values outside the factory's cases read as an unknown key.
''' </summary>
Public Enum RegKeyType As Byte
    rktUnknown = 0
    rktPurchasedReport = 12
    rktSubscriptionEdition = 15
    rktSubscriptionModules = 16
    rktSubscriptionReport = 18
    rktSubscriptionProfile = 19
End Enum
