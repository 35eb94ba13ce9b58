Imports System.IO
Imports System.Runtime.Serialization
Imports Xunit

''' <summary>
''' The service catalogue, transactions, and a whole account written and read back
''' </summary>
Public Class CatalogueTests

    <Fact>
    Public Sub ServicesAreEqualByIdAndPricePointsTrackRealChanges()
        Dim service As New Service(3)
        service.ServiceName = "Dispatch"
        ' An existing price point with id 8; after MarkClean, reassigning 49.95 must leave it
        ' clean.
        Dim price As New ServicePricing(8)
        price.Price = 49.95D
        price.MarkClean()
        price.Price = 49.95D
        Assert.True(price.IsClean)
        ' A changed Count or PricingOperator marks the price point dirty.
        price.Count = 2
        price.PricingOperator = "/"c
        Assert.True(price.IsDirty)
        service.ServicePricing.Add(price)

        Dim other As New Service(3)
        other.ServiceName = "Towing"
        ' Different names but the same id 3 compare equal; id 4 differs and Nothing gives False.
        Assert.True(service.Equals(other))
        Assert.False(service.Equals(New Service(4)))
        Assert.False(service.Equals(Nothing))
    End Sub

    <Fact>
    Public Sub TransactionRecordsAPayment()
        Dim transaction As New Transaction()
        ' A new transaction starts as Unknown and unsuccessful, and stays new after its fields are
        ' set because nothing marks it clean.
        Assert.Equal(TransactionType.Unknown, transaction.TransactionType)
        Assert.False(transaction.IsSuccessful)
        transaction.TransactionType = TransactionType.Scheduler
        transaction.TransactionAmount = 49.95D
        transaction.IsSuccessful = True
        transaction.GatewayTransactionId = 1234
        Assert.True(transaction.IsNew)
        Assert.Equal(49.95D, transaction.TransactionAmount)
    End Sub

    ''' <summary>
    ''' DataContractSerializer writes the object graph to memory; Position is reset to 0 so reading
    ''' starts at the written data rather than at its end.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(ByVal value As T) As T
        Dim serializer As New DataContractSerializer(GetType(T))
        Using stream As New MemoryStream()
            serializer.WriteObject(stream, value)
            stream.Position = 0
            Return CType(serializer.ReadObject(stream), T)
        End Using
    End Function

    <Fact>
    Public Sub AccountAndTransactionAreWrittenAndReadBackWhole()
        ' The same contact and address fill several places in the graph, and the copy is later
        ' checked through the Equals overrides, by content.
        Dim contact As New Contact()
        contact.LastName = "Reyes"
        Dim address As New Address()
        address.City = "Springfield"
        Dim service As New Service(3)
        service.DisplayText = "Dispatch"
        service.BillingCycle = BillingCycle.Monthly
        Dim price As New ServicePricing()
        price.PricingOperator = "+"c
        service.ServicePricing.Add(price)
        Dim card As New CreditCard()
        card.CardNumber = "4111111111111111"
        card.ExpMonth = 3
        card.ExpYear = 2027
        Dim payment As New PaymentMethod()
        payment.PaymentMethodType = PaymentMethodType.Visa
        payment.CreditCard = card
        payment.BillingAddress = address
        payment.BillingContact = contact
        Dim accountService As New AccountService()
        accountService.Service = service
        accountService.PaymentMethod = payment
        accountService.InitialBillDate = New Date(2024, 1, 31)

        Dim account As New Account()
        account.CompanyName = "Acme"
        account.CompanyContact = contact
        account.CompanyAddress = address
        account.MailingAddress = address
        account.AccountManagers.Add(New AccountManager(contact))
        account.AccountServices.Add(accountService)

        ' IsNew is still true on the copy, so the new-state flag survives the trip.
        Dim copy As Account = RoundTrip(account)
        Assert.Equal("Acme", copy.CompanyName)
        Assert.True(copy.IsNew)
        Assert.Equal(contact, copy.CompanyContact)
        Assert.Equal(address, copy.MailingAddress)
        Assert.Equal("Reyes", copy.AccountManagers(0).LastName)
        Dim copiedService As AccountService = copy.AccountServices(0)
        Assert.Equal("Dispatch", copiedService.DisplayText)
        Assert.Equal("+"c, copiedService.Service.ServicePricing(0).PricingOperator)
        ' The expected bill date is the original's result rather than a fixed date, since
        ' NextBillDate depends on today.
        Assert.Equal(accountService.NextBillDate, copiedService.NextBillDate)
        Assert.Equal(payment, copiedService.PaymentMethod)
        ' The name is built from the copy's masked number and its expiry of month 3 and year 2027,
        ' so both survive serialization.
        Assert.Equal("Visa ************1111 03/27", copiedService.PaymentMethod.PaymentMethodName)

        Dim transaction As New Transaction(12)
        transaction.Description = "Monthly dispatch"
        transaction.TransactionDate = New Date(2026, 12, 1)
        transaction.TransactionAmount = 49.95D
        ' Id 12 and the transaction's date and amount must survive serialization unchanged.
        Dim copiedTransaction As Transaction = RoundTrip(transaction)
        Assert.Equal(12, copiedTransaction.Id)
        Assert.Equal("Monthly dispatch", copiedTransaction.Description)
        Assert.Equal(New Date(2026, 12, 1), copiedTransaction.TransactionDate)
        Assert.Equal(49.95D, copiedTransaction.TransactionAmount)
    End Sub

End Class
