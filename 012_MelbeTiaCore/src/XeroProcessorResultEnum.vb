''' <summary>
''' Outcome codes for a processor call. Success is 0, so an unset value reads as Success, and
''' NoError is an alias with that same value. Every other member, Cancel included, has its own
''' distinct value.
''' </summary>
Public Enum XeroProcessorResultEnum
    Success
    Fail
    Fail_ConsumerKeyUnknown
    Fail_PermissionDenied
    Fail_RateLimitExceeded_60PerMinute
    Fail_RateLimitExceeded_5000PerDay
    Fail_RateLimitExceeded_5Concurrent
    Fail_RateLimitExceeded_10KAppPerMinute
    Fail_TokenExpired
    Fail_10a_TokenRejected
    Fail_10a_NonceUsed
    Fail_10a_TimestampRefused
    Fail_10a_SignatureMethodRejected
    Fail_10a_SignatureInvalid
    Fail_TLS
    Fail_ConnectionAbnormallyTerminated
    Fail_RuntimeException
    Fail_Timeout
    Fail_20_InitialiseAccessCode
    Fail_20_PickupAccessCode
    Cancel
    NoError = Success
End Enum
