Imports System.Collections.Generic

''' <summary>
''' Represents a service to which properties can be added
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class Service
    Inherits AccountEntity

#Region " Column Variables "

    ''' <summary>
    ''' Every string field starts empty except _serviceName, which stays Nothing until it is
    ''' set.
    ''' </summary>
    Private _sku As String = String.Empty
    Private _displayText As String = String.Empty
    Private _serviceName As String
    ''' <summary>
    ''' BillingCycle defaults to Other and ServiceType to Recurring, the zero members of their
    ''' enums.
    ''' </summary>
    Private _cycle As BillingCycle
    Private _description As String = String.Empty
    Private _qbProductId As String = String.Empty
    ''' <summary>
    ''' Each instance gets its own list, so ServicePricing is never Nothing unless the setter is
    ''' given Nothing.
    ''' </summary>
    Private _servicePricing As New List(Of ServicePricing)
    Private _serviceType As ServiceType
    Private _isDisabled As Boolean

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new service
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(0)
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor, creates existing service
    ''' </summary>
    ''' <param name="id"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Business assigned, unique id
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ProductId() As String
        Get
            ' ProductId is stored in the _sku field.
            Return _sku
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_sku, value) Then
                _sku = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text displayed to the user in listings and carts
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DisplayText() As String
        Get
            Return _displayText
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_displayText, value) Then
                _displayText = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Name of service
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ServiceName() As String
        Get
            Return _serviceName
        End Get
        Set(ByVal value As String)
            ' ServiceName, ServicePricing, ServiceType and IsDisabled set their fields without
            ' calling MarkDirty, so changing only these values leaves the dirty state as it
            ' was.
            _serviceName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the billing cycle
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BillingCycle() As BillingCycle
        Get
            Return _cycle
        End Get
        Set(ByVal value As BillingCycle)
            If Not IsEqual(_cycle, value) Then
                _cycle = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the description of the product
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ServiceDescription() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_description, value) Then
                _description = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or sets the id of the product in QuickBooks
    ''' </summary>
    ''' <remarks></remarks>
    Public Property QuickBooksProductId() As String
        Get
            Return _qbProductId
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_qbProductId, value) Then
                _qbProductId = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a list of pricing descriptions
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ServicePricing() As List(Of ServicePricing)
        Get
            ' The getter returns the list itself, and adding or removing price points through
            ' it does not mark the service dirty.
            Return _servicePricing
        End Get
        Set(ByVal value As List(Of ServicePricing))
            _servicePricing = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the type of service
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ServiceType() As ServiceType
        Get
            Return _serviceType
        End Get
        Set(ByVal value As ServiceType)
            _serviceType = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the for being disabled
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IsDisabled() As Boolean
        Get
            Return _isDisabled
        End Get
        Set(ByVal value As Boolean)
            _isDisabled = value
        End Set
    End Property

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Equality depends on Id alone, so two services with the same Id compare equal whatever
    ''' their other values.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If Not TypeOf obj Is Service Then
            Return False
        Else
            Dim target As Service = obj
            If target.Id <> Me.Id Then Return False
        End If
        Return True
    End Function

#End Region

End Class
