''' <summary>
''' An accounting transaction
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class Transaction
    Inherits AccountEntity

#Region " Column Variables "
    ''' <summary>
    ''' None of the setters in this class call MarkDirty. Only the parameterless constructor marks
    ''' the object, and it marks it as new.
    ''' </summary>
    Private _transactionType As TransactionType
    Private _decription As String = String.Empty
    ''' <summary>
    ''' Stays at Date.MinValue until TransactionDate is set.
    ''' </summary>
    Private _date As Date
    Private _transactionAmount As Decimal
    ''' <summary>
    ''' A transaction counts as unsuccessful until IsSuccessful is set to True.
    ''' </summary>
    Private _isSuccessful As Boolean = False
    ''' <summary>
    ''' Zero until a gateway id is assigned.
    ''' </summary>
    Private _gatewayTransactionId As Integer
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(0)

        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor, gets existing Transaction 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Purchased by a admin user, or have it charged to their account automatically
    ''' </summary>
    Public Property TransactionType() As TransactionType
        Get
            Return _transactionType
        End Get
        Set(ByVal value As TransactionType)
            _transactionType = value
        End Set
    End Property

    ''' <summary>
    ''' Description of the transaction
    ''' </summary>
    Public Property Description() As String
        Get
            Return _decription
        End Get
        Set(ByVal value As String)
            _decription = value
        End Set
    End Property

    ''' <summary>
    ''' Date of transaction
    ''' </summary>
    Public Property TransactionDate() As DateTime
        Get
            Return _date
        End Get
        Set(ByVal value As DateTime)
            _date = value
        End Set
    End Property

    ''' <summary>
    ''' Total amount of transaction 
    ''' </summary>
    Public Property TransactionAmount() As Decimal
        Get
            Return _transactionAmount
        End Get
        Set(ByVal value As Decimal)
            _transactionAmount = value
        End Set
    End Property

    ''' <summary>
    ''' Transaction was successful
    ''' </summary>
    Public Property IsSuccessful() As Boolean
        Get
            Return _isSuccessful
        End Get
        Set(ByVal value As Boolean)
            _isSuccessful = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the transactionId from the payment Gateway
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GatewayTransactionId() As Integer
        Get
            Return _gatewayTransactionId
        End Get
        Set(ByVal value As Integer)
            _gatewayTransactionId = value
        End Set
    End Property

#End Region

End Class

#Region "Enums"
''' <summary>
''' Identifies the user of the transaction
''' </summary>
''' <remarks></remarks>
Public Enum TransactionType
    ''' <summary>
    ''' Unknown is 0, so it is the value of any transaction whose type has not been set.
    ''' </summary>
    Unknown = 0
    Scheduler
    Admin
End Enum
#End Region
