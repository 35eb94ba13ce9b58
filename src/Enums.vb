#Region "Account Enums"

''' <summary>
''' Billing cycle
''' </summary>
''' <remarks></remarks>

Public Enum BillingCycle
    ''' <summary>
    ''' Members take positional values from 0, so inserting or moving one renumbers every member
    ''' after it. The same holds for each enum in this file.
    ''' </summary>
    Other
    Monthly
    Quarterly
    Yearly
End Enum

''' <summary>
''' Represents the source used for identifying basic user information.
''' </summary>
''' <remarks></remarks>
Public Enum DAUserType As Short
    ''' <summary>
    ''' The underlying type is Short, not Integer.
    ''' </summary>
    Standard
    [Super]
    Driver
    Admin
End Enum

''' <summary>
''' For AI mapping and statistics 
''' </summary>
''' <remarks></remarks>
Public Enum MotorClubSource
    RenbeVio
    USAC
    GE
    CrossCountry
    Allstate
    GETest
    AllstateTest
    AAA
    Geico
    NSD
    CoachNet
    RoadAmerica
    Asurion
    Quest
End Enum
#End Region

#Region "Transaction Enums"
''' <summary>
''' Status of Invoice
''' </summary>
''' <remarks></remarks>
Public Enum InvoiceStatus
    ''' <summary>
    ''' Open is 0, so it is the value of an InvoiceStatus that has not been set.
    ''' </summary>
    Open
    Expired
    Closed
    Voided
End Enum

''' <summary>
''' Different types of admin notices
''' </summary>
''' <remarks></remarks>
Public Enum AdminNoticeType
    TransactionFailure
    TransactionSuccess
    ExpiringPaymentMethod
    ExpiredPaymentMethod
End Enum

''' <summary>
''' Type of credit card
''' </summary>
''' <remarks></remarks>
Public Enum CreditCardType
    ''' <summary>
    ''' Unknown is 0, so a card type that has not been set reads as Unknown.
    ''' </summary>
    Unknown
    Visa
    MasterCard
    AMEX
    Discover
    Diners
    JCB
    BankCard
End Enum

#End Region

#Region "Service Enums"
''' <summary>
''' Represents the type of service being used
''' </summary>
''' <remarks></remarks>
Public Enum ServiceType
    Recurring
    NonRecurring
    Expiring
End Enum

''' <summary>
''' Status for the service
''' </summary>
''' <remarks></remarks>
Public Enum ServiceStatus
    ''' <summary>
    ''' Unknown is 0, so a ServiceStatus that has not been set reads as Unknown.
    ''' </summary>
    Unknown
    Enabled
    Disabled
    Overdue
    Expired
End Enum
#End Region
