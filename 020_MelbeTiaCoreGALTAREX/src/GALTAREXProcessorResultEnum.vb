''' <summary>
''' Lists the outcomes a processing call can report: two success values, a cancellation, a run of
''' Invalid_ failures and a catch-all Invalid_Unknown. Members number from zero in declaration
''' order, so Success is 0. The last three names reuse existing values, so they compare equal to
''' their targets, and converting such a value to text may give either name.
''' </summary>
Public Enum GALTAREXProcessorResultEnum
	Success
	Success_NotModified

	Cancelled

	Invalid_GALTAREX_Access_Denied
	Invalid_GALTAREX_API_Exception
	Invalid_GALTAREX_API_Required
	Invalid_GALTAREX_API_Server_Error
	Invalid_GALTAREX_App_Forbidden
	Invalid_GALTAREX_App_Unauthorised
	Invalid_GALTAREX_Bad_Request
	Invalid_GALTAREX_Developer_Inactive
	Invalid_GALTAREX_Item_Not_Found
	Invalid_GALTAREX_Item_Conflict
	Invalid_GALTAREX_Item_Removed
	Invalid_GALTAREX_File_Not_Found
	Invalid_GALTAREX_File_Not_Specified
	Invalid_GALTAREX_File_Version
	Invalid_GALTAREX_File_Version_Not_Compatible
	Invalid_GALTAREX_My_MYOB_Login
	Invalid_GALTAREX_RateLimitPerDay
	Invalid_GALTAREX_RateLimitPerSecond
	Invalid_GALTAREX_Server
	Invalid_GALTAREX_Server_Not_Specified
	Invalid_GALTAREX_Timeout
	Invalid_GALTAREX_TLS
	Invalid_GALTAREX_InitialiseAccessCode
	Invalid_GALTAREX_PickupAccessCode

	Invalid_Unknown

	' Other names callers use for the members above.
	NoError = Success
	CompletedSuccessfully = Success
	CancelledByUser = Cancelled

End Enum
