''' <summary>
''' A caller of the library: an account with its address, contact and manager, a monthly service
''' paid by a Visa card, and the summary that the library computes for it.
''' </summary>
Module Program

    ''' <summary>
    ''' Builds one account in memory and prints the values the library derives from it, such as the
    ''' next bill date and the payment method's display name.
    ''' </summary>
    Sub Main()
        Dim contact As New Contact()
        contact.FirstName = "Dana"
        contact.LastName = "Reyes"
        contact.EmailAddress = "dana.reyes@example.com"

        Dim address As New Address()
        address.Line1 = "100 Main Street"
        address.City = "Springfield"
        address.State = "IL"
        address.ZipCode = "62701"

        Dim account As New Account()
        account.CompanyName = "Reyes Roadside Services"
        account.CompanyAddress = address
        account.CompanyContact = contact
        ' AccountManager is built from the same contact; the tests show it copies the contact's
        ' id, names, phone and email.
        account.AccountManagers.Add(New AccountManager(contact))

        Dim service As New Service(1)
        service.DisplayText = "Dispatch, billed monthly"
        service.BillingCycle = BillingCycle.Monthly
        Dim price As New ServicePricing()
        price.Price = 49.95D
        service.ServicePricing.Add(price)

        Dim card As New CreditCard()
        ' Setting CardNumber also fills MaskedCardNumber; for this 16-digit number the tests
        ' expect twelve asterisks followed by the last four digits.
        card.CardNumber = "4111111111111111"
        card.ExpMonth = 3
        ' PaymentMethodName ends in the expiry as MM/yy, so month 3 prints as "03" followed by the
        ' last two digits of this year.
        card.ExpYear = Date.Today.Year + 2
        Dim payment As New PaymentMethod()
        payment.PaymentMethodType = PaymentMethodType.Visa
        payment.CreditCard = card

        Dim accountService As New AccountService()
        accountService.Service = service
        ' The start date lies three months back so NextBillDate is computed; the tests show a
        ' future initial date is returned unchanged.
        accountService.InitialBillDate = Date.Today.AddMonths(-3)
        accountService.PaymentMethod = payment
        account.AccountServices.Add(accountService)

        Dim manager As AccountManager = account.AccountManagers(0)
        Console.WriteLine("Company:        {0}", account.CompanyName)
        Console.WriteLine("Manager:        {0} {1}", manager.FirstName, manager.LastName)
        For Each item As AccountService In account.AccountServices
            ' AccountService.DisplayText shows its service's DisplayText.
            Console.WriteLine("Service:        {0} at {1:0.00}", item.DisplayText, item.Service.ServicePricing(0).Price)
            Console.WriteLine("Next bill date: {0:yyyy-MM-dd}", item.NextBillDate)
            Console.WriteLine("Paid by:        {0}", item.PaymentMethod.PaymentMethodName)
        Next
        ' BusinessDate.AddDays counts working days only, skipping weekends and observed holidays,
        ' so five can span seven or more calendar days.
        Console.WriteLine("Five business days from today: {0:yyyy-MM-dd}", New BusinessDate().AddDays(Date.Today, 5))
    End Sub

End Module
