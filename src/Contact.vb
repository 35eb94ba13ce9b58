''' <summary>
''' A person to contact: the company contact of an account, a billing contact, or an account manager
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class Contact
    Inherits AccountEntity

#Region " Column Variables "

    ''' <summary>
    ''' Every text field starts as String.Empty, so a new contact has empty text in each field and
    ''' Equals can call .Equals on each field directly.
    ''' </summary>
    Private _firstName As String = String.Empty
    Private _middleName As String = String.Empty
    Private _lastName As String = String.Empty
    Private _primaryPhone As String = String.Empty
    Private _secondaryPhone As String = String.Empty
    Private _mobileNumber As String = String.Empty
    Private _faxNumber As String = String.Empty
    Private _emailAddress As String = String.Empty

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates new contact
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Id 0 goes to the base for a contact not yet stored, and MarkNew flags it as new; the id
        ' constructor below does not call MarkNew.
        MyBase.New(0)
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor, creates existing contact
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal id As Integer)
        ' For a contact that already has an id; no MarkNew call happens here.
        MyBase.New(id)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' First name
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FirstName() As String
        Get
            Return _firstName
        End Get
        Set(ByVal value As String)
            ' MarkDirty runs only when IsEqual reports a difference, so assigning "Reyes" over
            ' "Reyes" leaves a clean contact clean; every setter in this class follows this
            ' pattern.
            If Not IsEqual(_firstName, value) Then
                _firstName = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Middle name
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MiddleName() As String
        Get
            Return _middleName
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_middleName, value) Then
                _middleName = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last name
    ''' </summary>
    ''' <remarks></remarks>
    Public Property LastName() As String
        Get
            Return _lastName
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_lastName, value) Then
                _lastName = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Primary phone number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PrimaryPhone() As String
        Get
            Return _primaryPhone
        End Get
        Set(ByVal value As String)
            ' Phone numbers are stored as given; nothing here checks or reformats them.
            If Not IsEqual(_primaryPhone, value) Then
                _primaryPhone = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Secondary phone number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SecondaryPhone() As String
        Get
            Return _secondaryPhone
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_secondaryPhone, value) Then
                _secondaryPhone = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mobile phone number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MobileNumber() As String
        Get
            Return _mobileNumber
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_mobileNumber, value) Then
                _mobileNumber = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fax number
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FaxNumber() As String
        Get
            Return _faxNumber
        End Get
        Set(ByVal value As String)
            If Not IsEqual(_faxNumber, value) Then
                _faxNumber = value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Email address
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EmailAddress() As String
        Get
            Return _emailAddress
        End Get
        Set(ByVal value As String)
            ' The address is stored as given; no format check happens in this setter.
            If Not IsEqual(_emailAddress, value) Then
                _emailAddress = value
                MarkDirty()
            End If
        End Set
    End Property

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Only the eight text fields are compared; the id and anything AccountEntity holds take no
    ''' part, so contacts with ids 1 and 2 and the same text are equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Nothing or any other type returns False before a field is read; TypeOf also accepts
        ' subclasses of Contact.
        If Not TypeOf obj Is Contact Then Return (False)
        With CType(obj, Contact)
            ' String.Equals(String) is ordinal and case-sensitive, so "reyes" and "Reyes" differ;
            ' Or, unlike OrElse, evaluates all eight comparisons even after one fails.
            If (Not _firstName.Equals(.FirstName)) _
            Or (Not _middleName.Equals(.MiddleName)) _
            Or (Not _lastName.Equals(.LastName)) _
            Or (Not _primaryPhone.Equals(.PrimaryPhone)) _
            Or (Not _secondaryPhone.Equals(.SecondaryPhone)) _
            Or (Not _mobileNumber.Equals(.MobileNumber)) _
            Or (Not _faxNumber.Equals(.FaxNumber)) _
            Or (Not _emailAddress.Equals(.EmailAddress)) _
            Then
                Return (False)
            End If
        End With
        ' Reached only when all eight fields match.
        Return (True)
    End Function

#End Region

End Class
