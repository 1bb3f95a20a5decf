Namespace cls共通
    ' 基準日(mintStartDate)から週・月度・四半期・年度の範囲を求める
    Public Class mCls日付管理

#Region "変数定義"
        Public mint週開始 As Integer        '週の開始曜日(1:日曜～7:土曜)
        Public mint期首 As Integer          '期首月
        Public mint締日 As Integer          '締日(0,28以上:月末)
        Public mintStartDate As Integer     'yyyyMMdd
        Public mintEndDate As Integer
        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart４半日付 As Integer
        Public mintEnd４半日付 As Integer
        Public mintStart年日付 As Integer
        Public mintEnd年日付 As Integer
#End Region

#Region "範囲取得"
        '基準日を含む週
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtm As Date = FncDate(mintStartDate)
            ' Weekday gives 1 for Sunday to 7 for Saturday; a Wednesday (4) with mint週開始 2 steps
            ' back (4-2+7) Mod 7 = 2 days to Monday.
            dtm = dtm.AddDays(-((Weekday(dtm) - mint週開始 + 7) Mod 7))
            mintStart週日付 = FncInt(dtm)
            mintEnd週日付 = FncInt(dtm.AddDays(6))
            Return True
        End Function

        '基準日を含む月度・四半期・年度(月度は締日で終わる月、番号は年*12+月-1)
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtm As Date = FncDate(mintStartDate)
            Dim intM As Integer = dtm.Year * 12 + dtm.Month - 1
            Dim int期内 As Integer
            ' Days after the closing day belong to the next period: with mint締日 20, the 25th moves
            ' to the following month's number.
            If dtm > Fnc月度末(intM) Then intM += 1
            ' Position 0 to 11 within the fiscal year: with mint期首 4 and a June period (Mod 12 =
            ' 5), (5-3+12) Mod 12 = 2.
            int期内 = ((intM Mod 12) - (mint期首 - 1) + 12) Mod 12
            subSet(intM, intM, mintStart月日付, mintEnd月日付)
            ' Mod binds before minus, so the quarter starts int期内 Mod 3 months back; in the
            ' example above that is two months back, in April.
            subSet(intM - int期内 Mod 3, intM - int期内 Mod 3 + 2, mintStart４半日付, mintEnd４半日付)
            subSet(intM - int期内, intM - int期内 + 11, mintStart年日付, mintEnd年日付)
            Return True
        End Function
#End Region

#Region "内部処理"
        '月度番号の締め日
        Private Function Fnc月度末(ByVal intM As Integer) As Date
            If mint締日 = 0 Or mint締日 >= 28 Then
                ' DateSerial turns day 0 into the previous month's last day and month 13 into
                ' January of the next year, so this is the last day of month intM Mod 12 + 1.
                Return DateSerial(intM \ 12, intM Mod 12 + 2, 0)
            End If
            Return DateSerial(intM \ 12, intM Mod 12 + 1, mint締日)
        End Function

        Private Sub subSet(ByVal intFrom As Integer, ByVal intTo As Integer, ByRef intStart As Integer, ByRef intEnd As Integer)
            ' A period starts the day after the previous one closes, e.g. on the 21st with mint締日
            ' 20.
            intStart = FncInt(Fnc月度末(intFrom - 1).AddDays(1))
            intEnd = FncInt(Fnc月度末(intTo))
        End Sub

        Private Function FncDate(ByVal intD As Integer) As Date
            Return DateSerial(intD \ 10000, (intD \ 100) Mod 100, intD Mod 100)
        End Function

        Private Function FncInt(ByVal dtm As Date) As Integer
            Return dtm.Year * 10000 + dtm.Month * 100 + dtm.Day
        End Function
#End Region

    End Class
End Namespace
