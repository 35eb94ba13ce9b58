''' <summary>
''' Virtual check (bank account) information
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class VirtualCheck
    Inherits AccountEntity

#Region " Column Variables "

    Private _routingNumber As String = String.Empty
    Private _accountNumber As String = String.Empty
    Private _maskedAccountNumber As String = String.Empty
    Private _accountType As String = String.Empty

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new virtual check
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(0)
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor, creates existing virtual check
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Routing number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RoutingNumber() As String
        Get
            Return _routingNumber
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_routingNumber, value) Then
                _routingNumber = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Account number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AccountNumber() As String
        Get
            Return _accountNumber
        End Get
        Set(ByVal value As String)
            ' A Nothing value compares equal to String.Empty here, so both skip masking and keep
            ' the previous mask. Otherwise every character but the last four becomes "*":
            ' "123456789" gives five asterisks and then "6789". A value of four characters
            ' or fewer is kept whole.
            If value <> String.Empty Then
                _maskedAccountNumber = MaskNumber(value)
            End If

            _accountNumber = value
            ' Runs on every assignment, even when the value is unchanged.
            MarkDirty()
        End Set
    End Property

    ''' <summary>
    ''' Masked account number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MaskedAccountNumber() As String
        Get
            Return _maskedAccountNumber
        End Get
        Set(ByVal value As String)
            ' Set independently of AccountNumber and without MarkDirty, and a later non-empty
            ' AccountNumber assignment overwrites it.
            _maskedAccountNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Checking, savings, etc
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AccountType() As String
        Get
            Return _accountType
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_accountType, value) Then
                _accountType = value
                MarkDirty()
            End If
        End Set
    End Property

#End Region

#Region " Overrides "
    Public Overrides Function Equals(obj As Object) As Boolean
        If Not TypeOf obj Is VirtualCheck Then
            Return False
        End If

        Dim target As VirtualCheck = obj
        ' A target holding a full account number without "*" never compares equal. Only targets
        ' whose number is empty or masked can match.
        If Not String.IsNullOrEmpty(target._accountNumber) Then
            If Not target._accountNumber.Contains("*") Then Return False
        End If
        ' Equality needs the same account type, masked number and routing number. This instance's
        ' own _accountNumber is not compared.
        If _accountType = target._accountType Then
            If _maskedAccountNumber <> target._maskedAccountNumber Then Return False
            If _routingNumber = target._routingNumber Then Return True
        End If

        Return False
    End Function
#End Region

End Class
