Imports System.Text
Imports System.Windows.Forms
Imports MelbeTia.Data.Configuration

''' <summary>
''' The Create Key panel: shows the fields of the registration key it is handed, as the
''' registration key factory reads them. It makes no key.
''' </summary>
Public Class ControlCreateRegistrationKey
    Inherits UserControl
    Implements ISystemAdminControl

    ''' <summary>
    ''' Must be set before RefreshDisplay runs with a non-empty key, because the dates and the
    ''' edition name are looked up through it.
    ''' </summary>
    Private m_objActiveAppSpace As ActiveAppSpace
    ''' <summary>
    ''' An empty key makes RefreshDisplay clear the text.
    ''' </summary>
    Private m_strRegistrationKey As String = ""
    Private WithEvents txtDisplay As TextBox

    Public Sub New()
        ' The whole panel is one read-only, multiline text box filling the control, which
        ' RefreshDisplay rewrites in full.
        Me.txtDisplay = New TextBox
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.Dock = DockStyle.Fill
        Me.txtDisplay.Multiline = True
        Me.txtDisplay.ReadOnly = True
        Me.txtDisplay.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtDisplay)
    End Sub

    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return Me.m_objActiveAppSpace
        End Get
        Set(ByVal value As ActiveAppSpace)
            Me.m_objActiveAppSpace = value
        End Set
    End Property

    ''' <summary>
    ''' The key string to show; read on the next RefreshDisplay.
    ''' </summary>
    Public Property RegistrationKey() As String
        Get
            Return Me.m_strRegistrationKey
        End Get
        Set(ByVal value As String)
            Me.m_strRegistrationKey = value
        End Set
    End Property

    ''' <summary>
    ''' The caption under which the panel is listed.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Create Key"
    End Function

    ''' <summary>
    ''' Also equal to its caption string, so Equals("Create Key") is True and a lookup by caption
    ''' finds the panel.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return MyBase.Equals(obj) OrElse Me.ToString.Equals(obj)
    End Function

    ''' <summary>
    ''' Builds the whole text each time from the key's fields, one line per serial number, then the
    ''' dates held by this installation; with an empty key the text box is emptied.
    ''' </summary>
    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        Dim strBuilder As New StringBuilder
        Dim objRegKey As IRegKey
        Dim objRegistrationKey As RegistrationKey
        Dim intSerialNumber As Integer

        If Not String.IsNullOrEmpty(m_strRegistrationKey) Then
            objRegKey = New RegistrationKeyFactory().CreateRegKeyObject(m_strRegistrationKey)
            strBuilder.AppendLine("Key = " & m_strRegistrationKey)
            strBuilder.AppendLine("Type = " & objRegKey.RegistrationKeyTypeString)
            ' The code is followed by ": name" when an edition of the current product matches, so
            ' code 3 with no match reads "Edition = 3".
            strBuilder.AppendLine("Edition = " & objRegKey.EditionCode & Me.GetEditionName(objRegKey.EditionCode))
            strBuilder.AppendLine("Report = " & objRegKey.ReportCode)
            strBuilder.AppendLine("Profile = " & objRegKey.ProfileCode)
            For Each intSerialNumber In objRegKey.GetSerialNumbers
                strBuilder.AppendLine("Serial Number = " & intSerialNumber)
            Next

            ' The dates are those of the key as it is held in this installation.
            objRegistrationKey = Me.m_objActiveAppSpace.RegistrationKeys.ItemByKey(m_strRegistrationKey)
            ' A key this installation does not hold gets no date lines at all.
            If objRegistrationKey IsNot Nothing Then
                ' The dates are shown day, then month, then year.
                strBuilder.AppendLine("Date Created = " & objRegistrationKey.DateCreated.ToString("dd/MM/yyyy"))
                If objRegistrationKey.IsActivated Then
                    strBuilder.AppendLine("Date Activated = " & objRegistrationKey.DateActivated.ToString("dd/MM/yyyy"))
                End If
                If objRegistrationKey.CanExpire Then
                    strBuilder.AppendLine("Expiry Date = " & objRegistrationKey.ExpiryDate.ToString("dd/MM/yyyy"))
                End If
            End If
        End If

        ' Assigned even when the builder is empty, so a previous key's text never stays.
        Me.txtDisplay.Text = strBuilder.ToString
    End Sub

    ''' <summary>
    ''' ": name" of the current product's edition with this code, or "" when there is none.
    ''' </summary>
    Private Function GetEditionName(ByVal intEditionCode As Integer) As String
        ' When no product has the initialisation options' product name, objProduct is Nothing, the
        ' loop finds no match, and the result is "".
        Dim objProduct As SystemProduct = Me.m_objActiveAppSpace.SystemProducts.ItemByName(Me.m_objActiveAppSpace.InitialisationOptions.ProductName)

        For Each objEdition As SystemEdition In Me.m_objActiveAppSpace.SystemEditions
            ' Both the edition code and the product code must match, so the same code in another
            ' product is ignored; the first match is used.
            If objProduct IsNot Nothing AndAlso objEdition.EditionCode = intEditionCode AndAlso objEdition.SystemProduct.ProductCode = objProduct.ProductCode Then
                Return ": " & objEdition.EditionName
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Shadows the control's Visible to meet ISystemAdminControl and passes straight through to the
    ''' base property.
    ''' </summary>
    Public Shadows Property Visible() As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

End Class
