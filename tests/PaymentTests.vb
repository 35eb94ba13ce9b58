Imports Xunit

''' <summary>
''' Payment methods, credit cards and virtual checks
''' </summary>
Public Class PaymentTests

    ''' <summary>
    ''' The expiry year is fixed at 2027 so the expected name and expiry date stay fixed.
    ''' </summary>
    Private Shared Function NewCard(ByVal number As String, ByVal month As Integer) As CreditCard
        Dim card As New CreditCard()
        card.CardNumber = number
        card.ExpMonth = month
        card.ExpYear = 2027
        Return card
    End Function

    ''' <summary>
    ''' Fills the billing address and contact so PaymentMethod.Equals has content to compare.
    ''' </summary>
    Private Shared Function NewPaymentMethod(ByVal card As CreditCard) As PaymentMethod
        Dim payment As New PaymentMethod()
        payment.PaymentMethodType = PaymentMethodType.Visa
        payment.CreditCard = card
        Dim address As New Address()
        address.Line1 = "100 Main Street"
        payment.BillingAddress = address
        Dim contact As New Contact()
        contact.LastName = "Reyes"
        payment.BillingContact = contact
        Return payment
    End Function

    <Fact>
    Public Sub CardPaymentMethodIsNamedAndDatedByItsCard()
        Dim payment As PaymentMethod = NewPaymentMethod(NewCard("4111111111111111", 3))
        ' The name joins type, masked number and MM/yy; ExperationDate is the first day of the
        ' expiry month, and a card payment has no VirtualCheck.
        Assert.Equal("Visa ************1111 03/27", payment.PaymentMethodName)
        Assert.Equal(New Date(2027, 3, 1), payment.ExperationDate)
        Assert.Null(payment.VirtualCheck)
        Assert.True(payment.IsEnabled)
    End Sub

    <Fact>
    Public Sub CheckPaymentMethodHidesTheCardAndIsNamedByTheCheck()
        Dim payment As New PaymentMethod()
        ' Choosing VirtualCheck makes a check object available and CreditCard Nothing; the
        ' nine-digit account shows as five asterisks and its last four.
        payment.PaymentMethodType = PaymentMethodType.VirtualCheck
        payment.VirtualCheck.AccountNumber = "123456789"
        Assert.Null(payment.CreditCard)
        Assert.Equal("VirtualCheck *****6789", payment.PaymentMethodName)
    End Sub

    <Fact>
    Public Sub PaymentMethodsAreEqualByContentAndDifferWithTheirCards()
        Dim payment As PaymentMethod = NewPaymentMethod(NewCard("4111111111111111", 3))
        Assert.True(payment.Equals(NewPaymentMethod(NewCard("4111111111111111", 3))))
        ' A different last four changes the card's mask, so the payment methods differ; two empty
        ' payment methods compare equal.
        Assert.False(payment.Equals(NewPaymentMethod(NewCard("4111111111112222", 3))))
        Assert.True(New PaymentMethod().Equals(New PaymentMethod()))
        Assert.False(New PaymentMethod().Equals(payment))
    End Sub

    <Fact>
    Public Sub CreditCardIsMaskedAndEqualByMaskAndExpiry()
        Dim card As CreditCard = NewCard("4111111111111111", 3)
        ' Sixteen digits become twelve asterisks and the last four.
        Assert.Equal("************1111", card.MaskedCardNumber)
        ' This card holds only a mask and no full number, yet equals the first card, since only
        ' mask, month and year are compared; month 4 breaks it.
        Dim stored As New CreditCard(9)
        stored.MaskedCardNumber = "************1111"
        stored.ExpMonth = 3
        stored.ExpYear = 2027
        Assert.True(card.Equals(stored))
        Assert.False(card.Equals(NewCard("4111111111111111", 4)))
        Assert.False(card.Equals(Nothing))
    End Sub

    <Fact>
    Public Sub VirtualCheckIsMaskedAndEqualByTypeMaskAndRouting()
        Dim check As New VirtualCheck()
        check.AccountNumber = "123456789"
        check.AccountType = "Checking"
        check.RoutingNumber = "011000015"
        Assert.Equal("*****6789", check.MaskedAccountNumber)

        Dim stored As New VirtualCheck(4)
        ' The stored check is given the already-masked text as its account number.
        stored.AccountNumber = "*****6789"
        stored.AccountType = "Checking"
        stored.RoutingNumber = "011000015"
        Assert.True(check.Equals(stored))
        ' a target that holds a full account number never compares equal
        Assert.False(stored.Equals(check))
        ' Only the routing number differs now, and that alone makes the checks unequal.
        stored.RoutingNumber = "021000021"
        Assert.False(check.Equals(stored))
    End Sub

End Class
