Namespace clsSNAME
    ' 名称マスタ (MAIN 1 ｸﾚｼﾞｯﾄ会社, 7 支払, 22 支払回数)
    Public Class mclsSNAME
        Inherits clsMASTER.mclsMASTER
        Public mintKaisya As Integer
        Public mintMain As Integer
        Public mlngSub As Long
        Public mstrSname_Name As String = ""

        ''' <summary>
        ''' Needs mintKaisya, mintMain (the category, as listed above the class) and mlngSub;
        ''' mstrSname_Name gets the NAME of the matching row, or "" with False when no row matches.
        ''' </summary>
        Public Function fncSname_Check() As Boolean
            Return fncName_Get(mcnnMate, mstrSname_Name, "SELECT NAME FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB",
                               "KAISYA", mintKaisya, "MAIN", mintMain, "SUB", mlngSub)
        End Function
    End Class
End Namespace
