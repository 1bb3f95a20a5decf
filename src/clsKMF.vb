Namespace clsKMF
    ' 顧客マスタ
    Public Class mclsKMF
        Inherits clsMASTER.mclsMASTER
        Public mintKaisya As Integer
        Public mlngCd As Long
        Public mstrKmf_Name As String = ""

        ''' <summary>
        ''' Needs mcnnMate, mintKaisya and mlngCd set; mstrKmf_Name gets KMF.NAME, or "" with False
        ''' when no row has that company and code.
        ''' </summary>
        Public Function fncKmf_Check2() As Boolean
            Return fncName_Get(mcnnMate, mstrKmf_Name, "SELECT NAME FROM KMF WHERE KAISYA = :KAISYA AND CD = :CD",
                               "KAISYA", mintKaisya, "CD", mlngCd)
        End Function
    End Class
End Namespace
