''' <summary>
''' Holds a customer account's company details, gateway and QuickBooks identifiers, login
''' credentials, and its lists of services and managers, on top of the id and change-tracking flags
''' inherited from AccountEntity. Every setter except the two list properties compares the incoming
''' value with the stored one through IsEqual and, only on a change, stores it and calls MarkDirty.
''' The two constructors start in different tracking states. The parameterless one calls MarkNew
''' with id 0, so later edits leave the object new rather than dirty. The id constructor leaves
''' every flag false until the first change marks it dirty.
''' </summary>
<Serializable()> _
Public Class Account

    Inherits AccountEntity




#Region " Constructors "

    Public Sub New()

        MyBase.New(0)
        ' Starts the name as empty text, unlike the other string fields, which stay Nothing until
        ' assigned.
        _companyName = String.Empty
        MarkNew()
    End Sub

    Public Sub New(ByVal id As Integer)

        MyBase.New(id)
        _companyName = String.Empty
    End Sub

#End Region

#Region " Variables "


    ''' <summary>
    ''' Both lists are created with the object, so callers can add to them without a null check;
    ''' replacing them through the properties below does not call MarkDirty.
    ''' </summary>
    Dim _accountServices As New List(Of AccountService)
    Dim _accountManagers As New List(Of AccountManager)
    Dim _companyContant As Contact
    Dim _companyAddress As Address
    Dim _mailingAddress As Address
    Dim _companyName As String
    Dim _gatewayGroupId, _gatewayCustomerId As Integer
    Dim _quickBooksAccountId As String
    Dim _userName As String
    Dim _password As String


#End Region


#Region " Properties "

    Public Property AccountServices() As List(Of AccountService)
        Get
            Return _accountServices
        End Get
        Set(ByVal value As List(Of AccountService))
            _accountServices = value
        End Set
    End Property


    Public Property AccountManagers() As List(Of AccountManager)
        Get
            Return _accountManagers
        End Get
        Set(ByVal Value As List(Of AccountManager))
            _accountManagers = Value
        End Set

    End Property

    Public Property CompanyContact() As Contact
        Get
            Return _companyContant
        End Get
        Set(ByVal Value As Contact)
            If IsEqual(_companyContant, Value) = False Then
                _companyContant = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property CompanyAddress() As Address
        Get
            Return _companyAddress
        End Get
        Set(ByVal value As Address)
            ' IsEqual ends in Address.Equals, which compares content, so assigning an equal copy
            ' with a different Id is not treated as a change.
            If IsEqual(_companyAddress, value) = False Then
                _companyAddress = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property MailingAddress() As Address
        Get
            Return _mailingAddress
        End Get
        Set(ByVal value As Address)
            If IsEqual(_mailingAddress, value) = False Then
                _mailingAddress = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return _companyName
        End Get
        Set(ByVal value As String)
            If IsEqual(_companyName, value) = False Then
                ' Names longer than 50 characters keep only their first 50, so a 60-character name
                ' is stored as its first 50. The comparison above uses the untruncated value, so
                ' assigning the same over-long name again still counts as a change.
                If value.Length > 50 Then

                    _companyName = value.Substring(0, 50)
                Else
                    _companyName = value

                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property GateWayGroupId() As Integer
        Get
            Return _gatewayGroupId
        End Get
        Set(ByVal value As Integer)
            If IsEqual(_gatewayGroupId, value) = False Then
                _gatewayGroupId = value
                MarkDirty()
            End If
        End Set
    End Property


    Public Property GatewayCustomerId() As Integer
        Get
            Return _gatewayCustomerId
        End Get
        Set(ByVal value As Integer)
            If IsEqual(_gatewayCustomerId, value) = False Then
                _gatewayCustomerId = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property QuickBooksAccountId() As String
        Get
            Return _quickBooksAccountId
        End Get
        Set(ByVal value As String)
            If IsEqual(_quickBooksAccountId, value) = False Then
                _quickBooksAccountId = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _userName
        End Get
        Set(ByVal value As String)
            If IsEqual(_userName, value) = False Then
                _userName = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            If IsEqual(_password, value) = False Then
                _password = value
                MarkDirty()
            End If
        End Set
    End Property



#End Region

End Class
