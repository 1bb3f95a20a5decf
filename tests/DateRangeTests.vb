' The periods of the period options 1-5 (cls共通.mCls日付管理).
Public Class DateRangeTests

    ''' <summary>
    ''' Puts one date in as both start and end, runs both range calculations and joins eight
    ''' yyyymmdd numbers: start and end of week, month, quarter and year, in that order.
    ''' </summary>
    Private Shared Function Ranges(intDate As Integer, intWeek As Integer, int期首 As Integer, int締日 As Integer) As String
        Dim obj As New cls共通.mCls日付管理
        With obj
            .mint週開始 = intWeek
            .mint期首 = int期首
            .mint締日 = int締日
            .mintStartDate = intDate
            .mintEndDate = intDate
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
            Return String.Join(" ", New Integer() { .mintStart週日付, .mintEnd週日付, .mintStart月日付, .mintEnd月日付,
                                     .mintStart４半日付, .mintEnd４半日付, .mintStart年日付, .mintEnd年日付})
        End With
    End Function

    <Fact>
    Public Sub ClosingDay20GivesClosingMonthsQuarterAndYear()
        ' Closing day 20 puts 16 December in the month 21 Nov to 20 Dec, the quarter from 21 Sep
        ' and, with start month 4, the year from 21 March; week start 2 gives Monday the 14th.
        Assert.Equal("20261214 20261220 20261121 20261220 20260921 20261220 20260321 20270320", Ranges(20261216, 2, 4, 20))
    End Sub

    <Fact>
    Public Sub ClosingDay0GivesCalendarMonths()
        Assert.Equal("20261213 20261219 20261201 20261231 20261001 20261231 20260401 20270331", Ranges(20261216, 1, 4, 0))
    End Sub

    <Fact>
    Public Sub DayAfterClosingDayBelongsToNextMonthAcrossYearEnd()
        Assert.Equal("20261221 20261227 20261221 20270120 20261221 20270320 20260321 20270320", Ranges(20261225, 2, 4, 20))
    End Sub

    <Fact>
    Public Sub ClosingDayOver28IsMonthEnd()
        ' Closing day 30 in February gives the calendar month, 1 to 28 February.
        Assert.Equal("20270201 20270207 20270201 20270228 20270101 20270331 20260401 20270331", Ranges(20270205, 2, 4, 30))
    End Sub

End Class
