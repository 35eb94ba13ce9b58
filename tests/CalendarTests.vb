Imports Xunit

''' <summary>
''' The business-day calendar and an account service's next bill date
''' </summary>
Public Class CalendarTests

    ''' <summary>
    ''' One calendar instance serves every test in this class.
    ''' </summary>
    Private ReadOnly calendar As New BusinessDate()

    ''' <summary>
    ''' Builds the smallest account service whose NextBillDate depends on a billing cycle and an
    ''' initial bill date.
    ''' </summary>
    Private Function NewAccountService(ByVal cycle As BillingCycle, ByVal initialBillDate As Date) As AccountService
        Dim service As New Service(1)
        service.BillingCycle = cycle
        Dim accountService As New AccountService()
        accountService.Service = service
        accountService.InitialBillDate = initialBillDate
        Return accountService
    End Function

    ''' <summary>
    ''' Steps back one day at a time to the nearest working day, the place a bill date on a weekend
    ''' or holiday is expected to move to.
    ''' </summary>
    Private Function WorkingDayOnOrBefore(ByVal value As Date) As Date
        Do While Not calendar.IsWorkingDay(value)
            value = value.AddDays(-1)
        Loop
        Return value
    End Function

    <Fact>
    Public Sub AddDaysAndSubtractCountWorkingDaysOnly()
        ' The 4th is a Friday, so one working day later is Monday the 7th; from Wednesday the
        ' 25th, Thursday the 26th is a holiday, giving Friday the 27th.
        Assert.Equal(New Date(2026, 12, 7), calendar.AddDays(New Date(2026, 12, 4), 1))
        Assert.Equal(New Date(2026, 11, 27), calendar.AddDays(New Date(2026, 11, 25), 1))
        Assert.Equal(New Date(2026, 12, 4), calendar.AddDays(New Date(2026, 12, 7), -1))
        ' Monday the 7th to Friday the 11th is 4 working days; to the next Monday it is 5, as the
        ' weekend is skipped, and reversing the order gives -5.
        Assert.Equal(4, calendar.Subtract(New Date(2026, 12, 11), New Date(2026, 12, 7)).Days)
        Assert.Equal(5, calendar.Subtract(New Date(2026, 12, 14), New Date(2026, 12, 7)).Days)
        Assert.Equal(-5, calendar.Subtract(New Date(2026, 12, 7), New Date(2026, 12, 14)).Days)
        ' Within one day the difference is plain clock time, 9:00 to 17:00 giving 8 hours.
        Assert.Equal(TimeSpan.FromHours(8), calendar.Subtract(New Date(2026, 12, 7, 17, 0, 0), New Date(2026, 12, 7, 9, 0, 0)))
    End Sub

    <Fact>
    Public Sub WeekendsAndObservedHolidaysAreNotWorkingDays()
        Assert.True(calendar.IsWeekend(New Date(2026, 12, 12)))
        Assert.False(calendar.IsWeekend(New Date(2026, 12, 11)))
        ' When July 4 falls on Saturday the holiday is observed on Friday the 3rd, and the 4th
        ' itself is not a holiday; a Sunday July 4 moves to Monday the 5th.
        Assert.True(calendar.IsHoliday(New Date(2026, 7, 3)))
        Assert.False(calendar.IsHoliday(New Date(2026, 7, 4)))
        Assert.True(calendar.IsHoliday(New Date(2027, 7, 5)))
        Assert.False(calendar.IsWorkingDay(New Date(2026, 12, 25)))
        Assert.True(calendar.IsWorkingDay(New Date(2026, 12, 24)))
        ' Expects exactly these nine dates for the year, in ascending order, with observed dates
        ' in place of weekend ones.
        Assert.Equal({New Date(2026, 1, 19), New Date(2026, 2, 16), New Date(2026, 5, 25), New Date(2026, 7, 3),
                      New Date(2026, 9, 7), New Date(2026, 10, 12), New Date(2026, 11, 11), New Date(2026, 11, 26),
                      New Date(2026, 12, 25)}, calendar.GetHolidays(2026))
    End Sub

    <Fact>
    Public Sub GetDateSuffixGivesTheOrdinalEnding()
        ' 21 and 22 take "st" and "nd", but 11 takes "th"; 32 is no day of a month and gives an
        ' empty string.
        Assert.Equal("st", calendar.GetDateSuffix(21))
        Assert.Equal("nd", calendar.GetDateSuffix(22))
        Assert.Equal("rd", calendar.GetDateSuffix(3))
        Assert.Equal("th", calendar.GetDateSuffix(11))
        Assert.Equal(String.Empty, calendar.GetDateSuffix(32))
    End Sub

    <Fact>
    Public Sub MonthlyServiceFirstBilledOnThe31stBillsOnTheLastWorkingDayOfTheMonth()
        ' A start on the 31st bills on the month's last day, for example the 30th in a 30-day
        ' month, then moved back to a working day.
        Dim lastDay As New Date(Date.Now.Year, Date.Now.Month, Date.DaysInMonth(Date.Now.Year, Date.Now.Month))
        Assert.Equal(WorkingDayOnOrBefore(lastDay), NewAccountService(BillingCycle.Monthly, New Date(2024, 1, 31)).NextBillDate)
    End Sub

    <Fact>
    Public Sub YearlyServiceBillsOnItsAnniversaryMovedOffWeekendsAndHolidays()
        ' An anniversary ten days ahead, four years after the start, is expected as the bill date,
        ' moved back off a weekend or holiday.
        Dim anniversary As Date = Date.Today.AddDays(10)
        Assert.Equal(WorkingDayOnOrBefore(anniversary), NewAccountService(BillingCycle.Yearly, anniversary.AddYears(-4)).NextBillDate)
    End Sub

    ''' <summary>
    ''' The window starts a week before today to allow a bill date moved back onto an earlier
    ''' working day.
    ''' </summary>
    <Fact>
    Public Sub QuarterlyServiceBillsWithinTheComingQuarter()
        ' Before October this year's anniversary is more than a quarter away.
        Assert.InRange(NewAccountService(BillingCycle.Quarterly, New Date(2020, 12, 31)).NextBillDate, Date.Today.AddDays(-7), Date.Today.AddDays(92))
    End Sub

    <Fact>
    Public Sub InitialBillDateOfThe29thOfFebruaryGivesADate()
        ' A February 29 start still gives a February date; in other years the 28th is used, then
        ' possibly moved back, hence the range 26 to 29.
        Dim yearly As Date = NewAccountService(BillingCycle.Yearly, New Date(2024, 2, 29)).NextBillDate
        Assert.Equal(2, yearly.Month)
        Assert.InRange(yearly.Day, 26, 29)
        Dim quarterly As Date = NewAccountService(BillingCycle.Quarterly, New Date(2024, 2, 29)).NextBillDate
        ' Month Mod 3 = 2 allows February, May, August or November, the quarters of a February
        ' start.
        Assert.Equal(2, quarterly.Month Mod 3)
        Assert.InRange(quarterly.Day, 25, 29)
    End Sub

    <Fact>
    Public Sub FutureOtherAndMissingInitialDatesAreNotComputed()
        Dim future As Date = Date.Today.AddYears(3)
        ' A future initial date comes back unchanged, while the Other cycle and a missing initial
        ' date both give Nothing.
        Assert.Equal(future, NewAccountService(BillingCycle.Yearly, future).NextBillDate)
        Assert.Equal(Nothing, NewAccountService(BillingCycle.Other, Date.Today.AddYears(-1)).NextBillDate)
        Assert.Equal(Nothing, NewAccountService(BillingCycle.Monthly, Nothing).NextBillDate)
    End Sub

    <Fact>
    Public Sub AccountServiceShowsItsServiceAndCutsItsTexts()
        Dim accountService As AccountService = NewAccountService(BillingCycle.Monthly, Nothing)
        accountService.Service.DisplayText = "Dispatch"
        ' DiscountDescription is cut to 50 characters and Notes to 1024, as the expected lengths
        ' show.
        accountService.DiscountDescription = New String("d"c, 60)
        accountService.Notes = New String("n"c, 2000)
        Assert.Equal("Dispatch", accountService.DisplayText)
        Assert.Equal(50, accountService.DiscountDescription.Length)
        Assert.Equal(1024, accountService.Notes.Length)
    End Sub

End Class
