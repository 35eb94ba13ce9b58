''' <summary>
''' Turns a Contact into an account manager by copying its identity, name, phone, email and audit
''' values into a new instance and adding a UserId, which stays Guid.Empty until set.
''' </summary>
<Serializable()> _
Public Class AccountManager
    Inherits Contact

#Region " Constructors "
    ''' <summary>
    ''' The argument is only read, so the caller's reference is unchanged despite ByRef.
    ''' </summary>
    Public Sub New(ByRef contact As Contact)
        'copy contact info over
        Me.Id = contact.Id
        Me.FirstName = contact.FirstName
        Me.MiddleName = contact.MiddleName
        Me.LastName = contact.LastName
        Me.PrimaryPhone = contact.PrimaryPhone
        Me.SecondaryPhone = contact.SecondaryPhone
        Me.MobileNumber = contact.MobileNumber
        Me.FaxNumber = contact.FaxNumber
        Me.EmailAddress = contact.EmailAddress
        Me.CreatedBy = contact.CreatedBy
        Me.CreationDate = contact.CreationDate
        Me.UpdatedBy = contact.UpdatedBy
        Me.UpdatedDate = contact.UpdatedDate

    End Sub
#End Region

#Region " Vars "
    Dim _userId As Guid

#End Region

#Region " Properties "
    Public Property UserId() As Guid
        Get
            Return _userId
        End Get
        Set(ByVal Value As Guid)
            _userId = Value

        End Set
    End Property

#End Region
End Class
