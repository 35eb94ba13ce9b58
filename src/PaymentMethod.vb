''' <summary>
''' Payment method
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class PaymentMethod
    Inherits AccountEntity

#Region " Column Variables "

    Private _accountId As Integer
    Private _billingContact As Contact
    Private _billingAddress As Address
    ''' <summary>
    ''' Defaults to CreditCard, the zero member of the enum, so a payment method with no type set
    ''' exposes the card and hides the check.
    ''' </summary>
    Private _type As PaymentMethodType
    ''' <summary>
    ''' The card and the check are both always created, whatever the type. The CreditCard and
    ''' VirtualCheck getters hide the one that does not match, but Equals still compares both
    ''' fields.
    ''' </summary>
    Private _creditCard As New CreditCard
    Private _virtualCheck As New VirtualCheck
    Private _isEnabled As Boolean
    Private _gatewayPayerId As Integer
    Private _paymentMethodName As String

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new paymment method
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(0)
        MarkNew()

        'default new ones to enabled
        Me.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Constructor, creates existing payment method
    ''' </summary>
    ''' <param name="id"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        ' This constructor neither calls MarkNew nor sets IsEnabled, so IsEnabled stays False
        ' until it is assigned.
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Account ID
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AccountId() As Integer
        Get
            Return _accountId
        End Get
        Set(ByVal value As Integer)
            ' Setting AccountId does not call MarkDirty, so changing only this value leaves the
            ' dirty state as it was.
            _accountId = value
        End Set
    End Property

    ''' <summary>
    ''' Billing contact
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BillingContact() As Contact
        Get
            Return _billingContact
        End Get
        Set(ByVal value As Contact)
            ' Because of the IsEqual check, MarkDirty runs only when the value actually changes.
            ' The other guarded setters in this class follow the same rule.
            If Not IsEqual(_billingContact, value) Then
                _billingContact = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Billing address
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BillingAddress() As Address
        Get
            Return _billingAddress
        End Get
        Set(ByVal value As Address)
            If Not IsEqual(_billingAddress, value) Then
                _billingAddress = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the payment method type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PaymentMethodType() As PaymentMethodType
        Get
            Return _type
        End Get
        Set(ByVal value As PaymentMethodType)
            If Not IsEqual(_type, value) Then
                _type = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Credit card info
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CreditCard() As CreditCard
        Get
            'If this is not a credit card specific paymentmenthod, return null
            If _type = PaymentMethodType.VirtualCheck Then Return Nothing

            ' Returned for every type except VirtualCheck, including Visa, MasterCard,
            ' AmericanExpress and Discover.
            Return _creditCard
        End Get
        Set(ByVal value As CreditCard)
            If Not IsEqual(_creditCard, value) Then
                _creditCard = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Virtual check info
    ''' </summary>
    ''' <remarks></remarks>
    Public Property VirtualCheck() As VirtualCheck
        Get
            'If this is not a virtual check specific paymentmethod, return null
            If _type <> PaymentMethodType.VirtualCheck Then Return Nothing

            Return _virtualCheck
        End Get
        Set(ByVal value As VirtualCheck)
            If Not IsEqual(_virtualCheck, value) Then
                _virtualCheck = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Expiration date, this
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ExperationDate() As DateTime
        Get
            'If this is a virtual check return the current date
            If _type = PaymentMethodType.VirtualCheck Then Return DateTime.Now

            ' Always the first day of the expiry month, so ExpMonth 3 gives the first of March of
            ' ExpYear. A month outside 1 to 12 or a year outside 1 to 9999 makes the DateTime
            ' constructor throw.
            Return New DateTime(_creditCard.ExpYear, _creditCard.ExpMonth, 1)
        End Get
    End Property

    ''' <summary>
    ''' True if this payment method is enabled
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IsEnabled() As Boolean
        Get
            Return _isEnabled
        End Get
        Set(ByVal value As Boolean)
            If Not IsEqual(_isEnabled, value) Then
                _isEnabled = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets an unique identifier for the payment method in the payment gateway
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GatewayPayerId() As Integer
        Get
            Return _gatewayPayerId
        End Get
        Set(ByVal value As Integer)
            If Not IsEqual(_gatewayPayerId, value) Then
                _gatewayPayerId = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the name of the payment method
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property PaymentMethodName() As String
        Get
            ' Each branch reads only the sub-object that its getter returns for this type, so
            ' neither branch gets Nothing back from the getter.
            If Me.PaymentMethodType = Objects.PaymentMethodType.VirtualCheck Then
                Return String.Format("{0} {1}", Me.PaymentMethodType.ToString(), Me.VirtualCheck.MaskedAccountNumber)
            Else
                ' The enum member name comes first, then the card mask, then the expiry as a
                ' two-digit month and year. For example, month 3 of a year ending in 27 gives
                ' "03/27".
                Return String.Format("{0} {1} {2}", Me.PaymentMethodType.ToString(), Me.CreditCard.MaskedCardNumber, Me.ExperationDate.ToString("MM/yy"))
            End If
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Function Equals(obj As Object) As Boolean
        If Me Is Nothing And Not obj Is Nothing Then
            Return False
        End If

        If Not Me Is Nothing And Not TypeOf obj Is PaymentMethod Then
            Return False
        End If

        If Me Is Nothing And obj Is Nothing Then
            Return True
        End If

        ' Equals compares contents, not Id, AccountId or GatewayPayerId.
        Dim target As PaymentMethod = obj

        If Not Object.Equals(_billingAddress, target._billingAddress) Then
            Return False
        End If
        If Not Object.Equals(_billingContact, target._billingContact) Then
            Return False
        End If
        If Not _creditCard.Equals(target._creditCard) Then
            Return False
        End If
        If Not _isEnabled.Equals(target._isEnabled) Then
            Return False
        End If
        If Not _virtualCheck.Equals(target._virtualCheck) Then
            Return False
        End If
        If _type <> target._type Then
            Return False
        End If

        Return True
    End Function

#End Region

End Class

#Region " Enums "

''' <summary>
''' Members take positional values from 0, so inserting or moving one renumbers every member after
''' it.
''' </summary>
Public Enum PaymentMethodType
    CreditCard
    VirtualCheck
    AmericanExpress
    Discover
    MasterCard
    Visa
End Enum

#End Region
