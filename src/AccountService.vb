''' <summary>
''' Represents one service attached to an account: its service, payment method, status, billing
''' start, discount and notes, with change tracking inherited from AccountEntity. Most setters store
''' a value only when IsEqual reports a change and then call MarkDirty; CompanyId and AccountId are
''' plain assignments that leave the flags alone. NextBillDate works out the upcoming billing date
''' from InitialBillDate and the service's billing cycle each time it is read, then moves it back
''' off weekends and holidays. Service must be set before NextBillDate or DisplayText is read.
''' </summary>
<Serializable()> _
Public Class AccountService
    Inherits AccountEntity
#Region " Constructors "

    Public Sub New()

        MyBase.New(0)
        MarkNew()
    End Sub

    Public Sub New(ByVal id As Integer)

        MyBase.New(id)
    End Sub


#End Region

#Region " Var "
    Dim _companyId As Integer? = Nothing
    Dim _paymentMethod As PaymentMethod
    Dim _accountStatus As ServiceStatus
    Dim _service As Service
    Dim _initialBillDate As Date
    Dim _discountAmount As Decimal
    Dim _dicountDiscription As String = String.Empty
    Dim _discountExpireDate As Date?
    Dim _bscId As Integer
    Dim _notes As String = String.Empty
    Dim _accountId As Integer
#End Region

#Region " Properties "

    Public Property CompanyId() As Integer?
        Get
            Return _companyId
        End Get
        Set(ByVal value As Integer?)
            _companyId = value
        End Set
    End Property

    Public Property PaymentMethod() As PaymentMethod
        Get
            Return _paymentMethod
        End Get
        Set(ByVal value As PaymentMethod)
            If IsEqual(_paymentMethod, value) = False Then
                _paymentMethod = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property ServiceStatus() As ServiceStatus
        Get
            Return _accountStatus
        End Get
        Set(ByVal value As ServiceStatus)
            If IsEqual(_accountStatus, value) = False Then
                _accountStatus = value
                MarkDirty()
            End If
        End Set
    End Property

    Public ReadOnly Property DisplayText() As String
        Get
            Return _service.DisplayText
        End Get

    End Property

    Public Property Service() As Service
        Get
            Return _service
        End Get
        Set(ByVal value As Service)
            If IsEqual(_service, value) = False Then
                _service = value
                MarkDirty()
            End If

        End Set
    End Property

    Public Property InitialBillDate() As Date
        Get
            Return _initialBillDate
        End Get
        Set(ByVal value As Date)
            If IsEqual(_initialBillDate, value) = False Then
                _initialBillDate = value
                MarkDirty()
            End If

        End Set
    End Property

    Public ReadOnly Property NextBillDate() As Date
        Get
            ' A cycle of Other, or an unset initial date, yields Nothing, which for Date is its
            ' default value rather than an error.
            If Me.Service.BillingCycle = Accounting.Objects.BillingCycle.Other Then
                Return Nothing

            End If
            If _initialBillDate <> Nothing Then
                Dim billDate As New Date()
                Dim dt As New BusinessDate
                Dim period1, period2, period3, period4 As Date
                'If quarterly bill cycle then create 4 dates, one for each quarter.
                If Me.Service.BillingCycle = Accounting.Objects.BillingCycle.Monthly Then
                    ' Monthly: once this month's billing day has passed, the next one is a month
                    ' ahead. With initial day 15 and today the 20th, DateDiff gives the months
                    ' since the start and one more is added, landing on the 15th of next month.
                    ' AddMonths clamps to short months, so day 31 becomes that month's last day.
                    If Date.Now.Day > _initialBillDate.Day Then
                        If Date.Now.Month = 12 Then
                            billDate = New Date(Date.Now.Year + 1, 1, _initialBillDate.Day)
                        Else

                            billDate = _initialBillDate.Date.AddMonths(DateDiff(DateInterval.Month, _initialBillDate, Date.Now) + 1)
                        End If
                    ElseIf Date.Now <= _initialBillDate Then
                        ' Reached when today's day is not past the billing day. A future initial
                        ' date is used as is; otherwise the else branch picks this month's billing
                        ' day, e.g. today the 10th with day 15 gives the 15th of this month.
                        billDate = _initialBillDate

                    Else
                        billDate = _initialBillDate.Date.AddMonths(DateDiff(DateInterval.Month, _initialBillDate, Date.Now))
                    End If
                ElseIf Me.Service.BillingCycle = Accounting.Objects.BillingCycle.Quarterly Then
                    ' Quarterly: period1 is the most recent anniversary of the initial date, and
                    ' the next bill is the first quarter boundary after today. With an initial
                    ' date on the 1st of the second month and today the 10th of the seventh month,
                    ' period1 falls in the second month, period2 in the fifth and period3 in the
                    ' eighth, so the eighth month's 1st is chosen. Past period4, it rolls to next
                    ' year's anniversary.
                    period1 = _initialBillDate.Date.AddYears(Date.Now.Year - _initialBillDate.Year)
                    If period1 > Date.Now Then period1 = period1.AddYears(-1)
                    period2 = period1.AddMonths(3)
                    period3 = period1.AddMonths(6)
                    period4 = period1.AddMonths(9)
                    If Date.Now >= period1 AndAlso Date.Now <= period2 Then
                        billDate = period2
                    ElseIf Date.Now >= period2 AndAlso Date.Now <= period3 Then
                        billDate = period3
                    ElseIf Date.Now > period3 AndAlso Date.Now <= period4 Then
                        billDate = period4
                    ElseIf Date.Now > period4 Then
                        billDate = period1.AddYears(1)
                    Else
                        billDate = period1
                    End If
                ElseIf Me.Service.BillingCycle = Accounting.Objects.BillingCycle.Yearly Then
                    ' Yearly: if this year's anniversary has already passed by month, or by day
                    ' within the same month, next year's is used; otherwise this year's, which may
                    ' be today.
                    If Date.Now.Month > _initialBillDate.Month Or (Date.Now.Month = _initialBillDate.Month AndAlso Date.Now.Day > _initialBillDate.Day) Then

                        billDate = _initialBillDate.Date.AddYears(Date.Now.Year + 1 - _initialBillDate.Year)
                    Else
                        billDate = _initialBillDate.Date.AddYears(Date.Now.Year - _initialBillDate.Year)

                    End If
                End If
                'Incase in initial bill date is in the future. This normally occures when a service was not billed properly during install.
                If _initialBillDate > Date.Now AndAlso InitialBillDate <> billDate Then Return InitialBillDate

                'can not bill on holidays
                If dt.IsHoliday(billDate) Then

                    ' A bill date that falls on a holiday, per IsHoliday, moves back one day. By
                    ' this point, an initial date still in the future has already been returned
                    ' unadjusted when it differs from the computed date.
                    billDate = billDate.AddDays(-1)

                End If
                'can not bill on weeekends
                If billDate.DayOfWeek = DayOfWeek.Saturday Or billDate.DayOfWeek = DayOfWeek.Sunday Then
                    If billDate.DayOfWeek = DayOfWeek.Saturday Then
                        ' Weekend dates move back to the preceding Friday: Saturday by one day,
                        ' Sunday by two.
                        billDate = billDate.AddHours(-24)
                    Else
                        billDate = billDate.AddHours(-48)

                    End If
                End If
                'can not bill on holidays
                If dt.IsHoliday(billDate) Then

                    ' The holiday check repeats after the weekend shift, so a Sunday date whose
                    ' Friday is a holiday ends on Thursday.
                    billDate = billDate.AddDays(-1)

                End If
                Return billDate


            Else
                Return Nothing
            End If

        End Get

    End Property

    Public Property DiscountAmount() As Decimal
        Get
            Return _discountAmount
        End Get
        Set(ByVal value As Decimal)
            If IsEqual(_discountAmount, value) = False Then
                _discountAmount = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property DiscountDescription() As String
        Get
            Return _dicountDiscription
        End Get
        Set(ByVal value As String)
            If IsEqual(_dicountDiscription, value) = False Then
                ' Descriptions keep at most 50 characters, and notes (1024 below) likewise keep
                ' only their leading part.
                If value.Length > 50 Then
                    _dicountDiscription = value.Substring(0, 50)
                Else
                    _dicountDiscription = value
                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property DiscountExpireDate() As Date?
        Get
            Return _discountExpireDate
        End Get
        Set(ByVal value As Date?)
            If IsEqual(_discountExpireDate, value) = False Then
                _discountExpireDate = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property BSCId() As Integer
        Get
            Return _bscId
        End Get
        Set(ByVal value As Integer)
            If IsEqual(_bscId, value) = False Then
                _bscId = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _notes
        End Get
        Set(ByVal value As String)
            If IsEqual(_notes, value) = False Then
                If value.Length > 1024 Then
                    _notes = value.Substring(0, 1024)
                Else

                    _notes = value
                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property AccountId() As Integer
        Get
            Return _accountId
        End Get
        Set(ByVal value As Integer)
            _accountId = value
        End Set
    End Property

#End Region

End Class
