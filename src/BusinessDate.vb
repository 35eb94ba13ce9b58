<Serializable()> _
Public Class BusinessDate

    'NOTE: There has to be a better way to do this
    Private holidayDates As List(Of Date)
    Private holidayYear As Integer


    Public Function Subtract(ByVal OriginalDate As Date, ByVal DateToSubtract As Date) As TimeSpan

        Dim numberOfDays As Integer = 0
        Dim direction As Integer = -1
        Dim tsDiff As TimeSpan = OriginalDate.Subtract(DateToSubtract)

        If tsDiff.TotalDays >= 1 Then
            direction = 1
        End If

        'Math.Truncate will always round a positive value down, and will always round a negative value up.
        For d As Integer = 0 To CInt(Math.Truncate(tsDiff.TotalDays)) Step direction

            If d = 0 Then Continue For

            Dim dtTemp As Date = OriginalDate.AddDays(d * -1)
            If IsWorkingDay(dtTemp) Then
                numberOfDays += direction
            End If

        Next

        If tsDiff = TimeSpan.Zero Then
            Return Nothing
        Else
            Return New TimeSpan(numberOfDays, tsDiff.Hours, tsDiff.Minutes, tsDiff.Seconds)
        End If

    End Function

    Public Function AddDays(ByVal StartDate As Date, ByVal DaysToAdd As Integer) As Date

        Dim NewDate As Date = StartDate
        Dim intDirection As Integer = 1

        'If the user passes a negative "DaysToAdd" value, reverse the process.
        If DaysToAdd < 0 Then
            intDirection = -1
        End If

        'Loop through the number of days, and add them (or subtract them) one by one.
        For i = 0 To DaysToAdd Step intDirection

            'There's nothing to add to the date if the number of days added is zero.
            If i = 0 Then Continue For

            'Add 1 day to the date (or subtract if a negative number was passed).
            NewDate = NewDate.AddDays(intDirection)

            'If the day added to the date is not a business day, add/subtract 
            '(reverses depending on whether the user passes negative values for "DaysToAdd").
            If Not IsWorkingDay(NewDate) Then
                NewDate = AddDays(NewDate, intDirection)
            End If

        Next

        Return NewDate

    End Function


    Public Function IsWorkingDay(ByVal value As Date) As Boolean

        If IsWeekend(value) OrElse IsHoliday(value) Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function IsWeekend(ByVal value As Date) As Boolean
        If (value.DayOfWeek <> DayOfWeek.Saturday) AndAlso (value.DayOfWeek <> DayOfWeek.Sunday) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function IsHoliday(ByVal value As Date) As Boolean
        Dim isHolidayBool As Boolean = False
        If holidayDates Is Nothing Then
            holidayYear = value.Year
            holidayDates = GetHolidays(holidayYear)
        ElseIf holidayYear <> value.Year Then
            holidayYear = value.Year
            holidayDates = GetHolidays(holidayYear)
        End If

        For Each holiday As Date In holidayDates

            If value.Date = holiday Then
                isHolidayBool = True
                Exit For
            End If
        Next


        Return isHolidayBool
    End Function

    Public Function GetHolidays(ByVal year As Integer) As List(Of Date)
        Dim dates As New List(Of Date)

        dates.Add(GetNthDayOfWeekInMonth(year, 1, DayOfWeek.Monday, 3))     'Martin Luther King Jr. Day
        dates.Add(GetNthDayOfWeekInMonth(year, 2, DayOfWeek.Monday, 3))     'Presidents Day
        dates.Add(GetNthDayOfWeekInMonth(year, 5, DayOfWeek.Monday, 1, True))     'Memorial Day
        dates.Add(GetCelebratedDate(New Date(year, 7, 4)))     'Independence Day 
        dates.Add(GetNthDayOfWeekInMonth(year, 9, DayOfWeek.Monday, 1))     'Labor Day
        dates.Add(GetNthDayOfWeekInMonth(year, 10, DayOfWeek.Monday, 2))     'Columbus Day
        dates.Add(GetCelebratedDate(New Date(year, 11, 11)))     'Veterans Day
        dates.Add(GetNthDayOfWeekInMonth(year, 11, DayOfWeek.Thursday, 4))  'Thanksgiving Day
        dates.Add(GetCelebratedDate(New Date(year, 12, 25)))   'Christmas Day

        Return dates
    End Function

    Private Function GetCelebratedDate(ByVal value As Date) As Date
        If value.DayOfWeek = DayOfWeek.Saturday Then
            Return value.AddDays(-1)
        ElseIf value.DayOfWeek = DayOfWeek.Sunday Then
            Return value.AddDays(1)
        Else
            Return value
        End If
    End Function

    Private Function GetNthDayOfWeekInMonth(ByVal year As Integer, ByVal month As Integer, ByVal weekDay As DayOfWeek, ByVal dayofweekcount As Integer, Optional ByVal reverse As Boolean = False) As Date
        Dim dayOfWeekSoFar As Integer = 0
        Dim direction As Integer = 1
        Dim dt As New Date(year, month, 1)

        If reverse Then
            direction = -1
            dt = New Date(year, month, Date.DaysInMonth(year, month))
        End If

        If dayofweekcount > 0 Then
            Do
                If dt.DayOfWeek = weekDay Then dayOfWeekSoFar += 1
                If dayOfWeekSoFar >= dayofweekcount Then Exit Do
                dt = dt.AddDays(direction)
            Loop
        End If

        Return dt

    End Function

    Public Function GetDateSuffix(ByVal _intDay As Integer) As String

        Dim strSuffix As String

        Select Case _intDay

            Case 1, 21, 31

                strSuffix = "st"

            Case 2, 22

                strSuffix = "nd"

            Case 3, 23

                strSuffix = "rd"

            Case 4 To 20, 24 To 30

                strSuffix = "th"

            Case Else

                strSuffix = String.Empty

        End Select

        Return strSuffix

    End Function

End Class
