Namespace clsEIGYO
    ' 営業日 (天気名称)
    Public Class mclsEIGYO
        Inherits clsMASTER.mclsMASTER
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintYMD As Integer
        Public mstrTENKINM1 As String = ""

        ''' <summary>
        ''' Set mcnnMate, mintKAISYA, mintTENPO and mintYMD first; mstrTENKINM1 gets TENKINM1 of the
        ''' matching EIGYO row, or "" with False when no row matches.
        ''' </summary>
        Public Function Fnc日付_３天気名称() As Boolean
            Return fncName_Get(mcnnMate, mstrTENKINM1, "SELECT TENKINM1 FROM EIGYO WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND YMD = :YMD",
                               "KAISYA", mintKAISYA, "TENPO", mintTENPO, "YMD", mintYMD)
        End Function
    End Class
End Namespace
