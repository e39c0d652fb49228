''' --------------------------------------------------------------------------------
''' <summary>
''' Lists the available ways that YTD categories can be converted using the
''' daily exchange rate
''' </summary>
''' <remarks></remarks>
''' --------------------------------------------------------------------------------
Public Class CurrencyConversionYTDMethod
    Implements ICloneable

    ''' <summary>
    ''' These captions are both the display text from ToString and the keys that FromString matches,
    ''' so changing either string changes which saved text is recognised.
    ''' </summary>
    Private Const CAPTION_CONVERT_YTD As String = "Calculated using the final month's exchange rate"
    Private Const CAPTION_SUM_YTD As String = "Calculated from the sum of the currency converted monthly values"

    Private m_intValue As CurrencyConversionYTDMethodEnum

    ''' <summary>
    ''' A new instance starts as ConvertYTD, while every fallback in FromString, FromInt32 and
    ''' ToString lands on SumYTD, so an unset instance and unrecognised input do not agree.
    ''' </summary>
    Public Sub New()
        m_intValue = CurrencyConversionYTDMethodEnum.ConvertYTD
    End Sub

    Public Sub New(ByVal intValue As CurrencyConversionYTDMethodEnum)
        m_intValue = intValue
    End Sub

    Public Sub New(ByVal intValue As Integer)
        ' FromInt32 maps 1 to ConvertYTD and 2 to SumYTD; any other number, such as 0 or 7,
        ' becomes SumYTD.
        m_intValue = FromInt32(intValue)
    End Sub

    Public Sub New(ByVal strValue As String)
        m_intValue = FromString(strValue)
    End Sub

    Public Property Value() As CurrencyConversionYTDMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal value As CurrencyConversionYTDMethodEnum)
            m_intValue = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case CurrencyConversionYTDMethodEnum.ConvertYTD
                Return CAPTION_CONVERT_YTD
            Case CurrencyConversionYTDMethodEnum.SumYTD
                Return CAPTION_SUM_YTD
            Case Else
                Return CAPTION_SUM_YTD
        End Select
    End Function

    Public Shared Function FromString(ByVal strText As String) As CurrencyConversionYTDMethodEnum
        ' strText must not be Nothing, because ToLower is called on it directly.
        Dim strValue As String = strText.ToLower

        ' Both sides are lowercased, so the ConvertYTD caption typed entirely in capitals still
        ' returns ConvertYTD; any text that matches neither caption falls through to SumYTD.
        If strValue = CAPTION_CONVERT_YTD.ToLower Then Return CurrencyConversionYTDMethodEnum.ConvertYTD
        If strValue = CAPTION_SUM_YTD.ToLower Then Return CurrencyConversionYTDMethodEnum.SumYTD

        Return CurrencyConversionYTDMethodEnum.SumYTD
    End Function

    Public Shared Function FromInt32(ByVal intValue As Integer) As CurrencyConversionYTDMethodEnum
        Select Case intValue
            Case 1 : Return CurrencyConversionYTDMethodEnum.ConvertYTD
            Case 2 : Return CurrencyConversionYTDMethodEnum.SumYTD
            Case Else
                Return CurrencyConversionYTDMethodEnum.SumYTD
        End Select
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' The copy starts at the default ConvertYTD, and Copy then overwrites Value, so the copy
    ''' carries the source's setting.
    ''' </summary>
    Public Function Clone() As CurrencyConversionYTDMethod
        Dim objCopy As New CurrencyConversionYTDMethod
        objCopy.Copy(Me)
        Return objCopy
    End Function

    Public Sub Copy(ByVal o As CurrencyConversionYTDMethod)
        Value = o.Value
    End Sub

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then Return False
        If o Is Me Then Return True

        ' Another instance or a raw enum value is compared by Value, and a string is compared with
        ' this instance's caption ignoring case, so an instance equals its own ToString text.
        If TypeOf (o) Is CurrencyConversionYTDMethod Then
            If DirectCast(o, CurrencyConversionYTDMethod).Value = Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf (o) Is CurrencyConversionYTDMethodEnum Then
            If DirectCast(o, CurrencyConversionYTDMethodEnum) = Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf (o) Is String Then
            If String.Compare(CType(o, String), Me.ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Shared ReadOnly Property All() As CurrencyConversionYTDMethod()
        Get
            ' Dim array(1) sets an upper bound of 1, which gives two slots. A new array is built
            ' on every read, SumYTD first, so callers can change it without affecting later reads.
            Dim array(1) As CurrencyConversionYTDMethod
            array(0) = New CurrencyConversionYTDMethod(CurrencyConversionYTDMethodEnum.SumYTD)
            array(1) = New CurrencyConversionYTDMethod(CurrencyConversionYTDMethodEnum.ConvertYTD)
            Return array
        End Get
    End Property

End Class
