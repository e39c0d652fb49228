''' <summary>
''' Panels that rebuild their shown content on request and expose visibility.
''' </summary>
Friend Interface ISystemAdminControl

    Sub RefreshDisplay()

    Property Visible() As Boolean

End Interface
