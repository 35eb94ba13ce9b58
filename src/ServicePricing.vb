''' <summary>
''' Pricing for a service
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class ServicePricing
    Inherits AccountEntity

#Region " Column Variables "

    Private _price As Decimal
    Private _bscDescription As String = String.Empty
    Private _priceDecription As String = String.Empty
    ''' <summary>
    ''' Count starts at 0 for every price point.
    ''' </summary>
    Private _count As Integer = 0
    ''' <summary>
    ''' The Char default is Chr(0), which is neither "+" nor "/", so a price point has no operator
    ''' until one is assigned.
    ''' </summary>
    Private _operator As Char

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new price description
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(0)
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor, creates existing price description
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets or sets the price of the product
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Price() As Decimal
        Get
            Return _price
        End Get
        Set(ByVal value As Decimal)
            ' MarkDirty runs only when the price actually changes. Assigning the same value again
            ' leaves the dirty state as it was.
            If Not IsEqual(_price, value) Then
                _price = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getr or sets the description of the price point
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PriceDescription() As String
        Get
            Return _priceDecription
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_priceDecription, value) Then
                _priceDecription = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the internal representation of the description id
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BSCDescription() As String
        Get
            Return _bscDescription
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_bscDescription, value) Then
                _bscDescription = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used for size base count to tell us how many of the nth pricing option must appear further in the cart
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Count() As Integer
        Get
            Return _count
        End Get
        Set(ByVal value As Integer)
            If Not IsEqual(_count, value) Then
                _count = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' If this price point is an additive option or a single alternative (noted as "+" or "/")
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PricingOperator() As Char
        Get
            Return _operator
        End Get
        Set(ByVal value As Char)
            ' Unlike the other setters here, this one does not call MarkDirty, so changing only
            ' the operator leaves the dirty state as it was.
            _operator = value
        End Set
    End Property

#End Region

End Class
