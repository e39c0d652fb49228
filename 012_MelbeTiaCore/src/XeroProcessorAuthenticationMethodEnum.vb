''' <summary>
''' Selects one of three authentication modes: public, partnered or private.
''' </summary>
Public Enum XeroProcessorAuthenticationMethodEnum
    XeroPublic
    XeroPartnered
    XeroPrivate
End Enum
