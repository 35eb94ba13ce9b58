''' <summary>
''' Credit card information
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class CreditCard
    Inherits AccountEntity

#Region " Column Variables "

    Private _cardNumber As String = String.Empty
    Private _maskedCardNumber As String = String.Empty
    Private _expMonth As Integer
    Private _expYear As Integer

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new credit card
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(0)
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor, creates existing credit card
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Card number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CardNumber() As String
        Get
            Return _cardNumber
        End Get
        Set(ByVal value As String)
            ' Masked as VirtualCheck.AccountNumber is: an empty value keeps the previous mask.
            If value <> String.Empty Then
                _maskedCardNumber = MaskNumber(value)
            End If

            _cardNumber = value
            MarkDirty()
        End Set
    End Property

    ''' <summary>
    ''' Masked card number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MaskedCardNumber() As String
        Get
            Return _maskedCardNumber
        End Get
        Set(ByVal value As String)
            _maskedCardNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Expiration month, 1 to 12
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ExpMonth() As Integer
        Get
            Return _expMonth
        End Get
        Set(ByVal value As Integer)
            If Not IsEqual(_expMonth, value) Then
                _expMonth = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Expiration year, four digits
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ExpYear() As Integer
        Get
            Return _expYear
        End Get
        Set(ByVal value As Integer)
            If Not IsEqual(_expYear, value) Then
                _expYear = value
                MarkDirty()
            End If
        End Set
    End Property

#End Region

#Region " Overrides "
    Public Overrides Function Equals(obj As Object) As Boolean
        If Not TypeOf obj Is CreditCard Then
            Return False
        End If

        Dim target As CreditCard = obj
        If _maskedCardNumber <> target._maskedCardNumber Then Return False
        If _expMonth <> target._expMonth Then Return False
        If _expYear <> target._expYear Then Return False

        Return True
    End Function
#End Region

End Class
