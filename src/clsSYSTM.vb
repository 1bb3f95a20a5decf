Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsMASTER.mclsMASTER

        Public Structure udtSYSTM
            Public mintKAISYA As Integer     '会社
            Public mintHAJIME As Integer     '期首月
            Public mintSIME As Integer       '締日
        End Structure
        ''' <summary>
        ''' Holds one element, index 0; fncシステム_get reads its company and writes the other two
        ''' fields there.
        ''' </summary>
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ' ReDim without Preserve replaces the element with a zeroed one, so mintKAISYA must be
            ' set again before the next read.
            ReDim mudtSYSTM(0)
        End Sub

        ' mudtSYSTM(0).mintKAISYA の SYSTM を読む
        Public Function fncシステム_get() As Boolean
            With mudtSYSTM(0)
                Dim row As DataRow = fncRow_Get(mcnnMate, "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", "KAISYA", .mintKAISYA)
                ' With no row, False is returned and HAJIME and SIME keep their old values.
                If row Is Nothing Then Return False
                .mintHAJIME = CInt(row("HAJIME"))
                .mintSIME = CInt(row("SIME"))
            End With
            Return True
        End Function
    End Class
End Namespace
