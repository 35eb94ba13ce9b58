Imports System.Security.Principal
Imports System.Threading
Imports Xunit

''' <summary>
''' Accounts, their contacts and managers, addresses and the audit stamps of AccountEntity
''' </summary>
Public Class AccountTests

    ''' <summary>
    ''' Uses the id constructor so a test can vary the id and the last name separately; phone and
    ''' email let the manager test check that copied fields arrive.
    ''' </summary>
    Private Shared Function NewContact(ByVal id As Integer, ByVal lastName As String) As Contact
        Dim contact As New Contact(id)
        contact.FirstName = "Dana"
        contact.LastName = lastName
        contact.PrimaryPhone = "555-0100"
        contact.EmailAddress = "dana@example.com"
        Return contact
    End Function

    <Fact>
    Public Sub NewAccountStaysNewAndExistingOneBecomesDirtyOnlyOnARealChange()
        Dim fresh As New Account()
        ' Sixty characters go in and fifty are expected back; a new account that is never marked
        ' clean stays new and is not reported dirty after the change.
        fresh.CompanyName = New String("a"c, 60)
        Assert.Equal(50, fresh.CompanyName.Length)
        Assert.True(fresh.IsNew)
        Assert.False(fresh.IsDirty)

        ' MarkClean sets the baseline; reassigning "Acme" and 0 must not count as a change, which
        ' shows Account's setters compare before marking dirty.
        Dim existing As New Account(5)
        existing.CompanyName = "Acme"
        existing.MarkClean()
        existing.CompanyName = "Acme"
        existing.GatewayCustomerId = 0
        Assert.True(existing.IsClean)
        ' 42 differs from the stored 0, so the account turns dirty yet stays not new, and
        ' MarkClean clears the flag again.
        existing.GatewayCustomerId = 42
        Assert.True(existing.IsDirty)
        Assert.False(existing.IsNew)
        existing.MarkClean()
        Assert.True(existing.IsClean)
        Assert.False(existing.IsDirty)
    End Sub

    <Fact>
    Public Sub AccountManagerCopiesTheContactAndAccountComparesContactsByContent()
        ' The manager takes id 7 and the contact's fields; UserId is its own value, set
        ' separately.
        Dim manager As New AccountManager(NewContact(7, "Reyes"))
        manager.UserId = Guid.NewGuid()
        Assert.Equal(7, manager.Id)
        Assert.Equal("Reyes", manager.LastName)
        Assert.Equal("555-0100", manager.PrimaryPhone)
        Assert.Equal("dana@example.com", manager.EmailAddress)
        Assert.NotEqual(Guid.Empty, manager.UserId)

        Dim account As New Account(5)
        account.CompanyContact = NewContact(1, "Reyes")
        account.MarkClean()
        account.CompanyContact = NewContact(2, "Reyes")
        Assert.True(account.IsClean)
        account.CompanyContact = NewContact(1, "Ortiz")
        Assert.True(account.IsDirty)
        Assert.False(account.CompanyContact.Equals(Nothing))
    End Sub

    <Fact>
    Public Sub AddressCutsItsValuesAndIsEqualOnlyWhenAllValuesAre()
        Dim address As New Address()
        ' The expected lengths show the limits: Line1 50, City 25, State 2, ZipCode 10, Country
        ' 10; State keeps the first two characters, giving "Il".
        address.Line1 = New String("a"c, 60)
        address.City = New String("c"c, 30)
        address.State = "Illinois"
        address.ZipCode = "62701-123456"
        address.Country = "United States"
        Assert.Equal(50, address.Line1.Length)
        Assert.Equal(25, address.City.Length)
        Assert.Equal("Il", address.State)
        Assert.Equal("62701-1234", address.ZipCode)
        Assert.Equal("United Sta", address.Country)

        Dim same As New Address(3)
        same.Line1 = address.Line1
        same.City = address.City
        same.State = address.State
        same.ZipCode = address.ZipCode
        same.Country = address.Country
        ' An Address with id 3 equals one without an id when all values match; a differing Line2
        ' alone breaks equality.
        Assert.True(address.Equals(same))
        same.Line2 = "Suite 2"
        Assert.False(address.Equals(same))
        Assert.False(address.Equals(Nothing))
    End Sub

    <Fact>
    Public Sub AuditStampsFollowTheSignedInUser()
        ' Thread.CurrentPrincipal is shared by whatever runs later on this thread, so it is saved
        ' here and restored in Finally.
        Dim previous As IPrincipal = Thread.CurrentPrincipal
        Try
            ' With no principal, unset CreatedBy and UpdatedBy read as Guid.Empty.
            Thread.CurrentPrincipal = Nothing
            Dim manager As New AccountManager(New Contact())
            Assert.Equal(Guid.Empty, manager.CreatedBy)
            Assert.Equal(Guid.Empty, manager.UpdatedBy)

            Dim userId As Guid = Guid.NewGuid()
            ' The manager was built before this principal existed, yet both stamps now return its
            ' name parsed as a Guid, so unset stamps are read from the signed-in user at each
            ' read.
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity(userId.ToString()), Nothing)
            Assert.Equal(userId, manager.CreatedBy)
            Assert.Equal(userId, manager.UpdatedBy)

            Dim lastSet As Guid = Guid.NewGuid()
            manager.CreatedBy = lastSet
            manager.UpdatedBy = lastSet
            ' a stored creator stays while another user is signed in
            Assert.Equal(lastSet, manager.CreatedBy)
            ' This identity name is not a Guid; the stored values are still returned.
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("dana"), Nothing)
            Assert.Equal(lastSet, manager.CreatedBy)
            Assert.Equal(lastSet, manager.UpdatedBy)
        Finally
            Thread.CurrentPrincipal = previous
        End Try
    End Sub

    <Fact>
    Public Sub CreationDateGivesNowWhileUnset()
        ' While unset, CreationDate reads as the current time, checked within one minute either
        ' way; once set, the stored date comes back.
        Dim contact As New Contact()
        Assert.InRange(contact.CreationDate, Date.Now.AddMinutes(-1), Date.Now.AddMinutes(1))
        contact.CreationDate = New Date(2020, 5, 1)
        Assert.Equal(New Date(2020, 5, 1), contact.CreationDate)
    End Sub

End Class
