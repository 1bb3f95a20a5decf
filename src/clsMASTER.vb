Namespace clsMASTER
    ' マスタ共通: 接続と共通DB、1行読込
    Public MustInherit Class mclsMASTER
        ''' <summary>
        ''' Connection used by every lookup of the derived classes; DataAdapter.Fill opens it for
        ''' the query when it is closed and closes it again, so it need only be assigned.
        ''' </summary>
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ' The rows of strSql. objPrm: name, value, name, value, ...
        Friend Shared Function fncTable_Get(ByVal cnn As OracleClient.OracleConnection, ByVal strSql As String, ByVal ParamArray objPrm() As Object) As DataTable
            Dim cmd As New OracleClient.OracleCommand(strSql, cnn)
            Dim dtb As New DataTable
            ' Reads objPrm as name/value pairs; the Step 2 bound drops an odd last item, e.g. five
            ' items add pairs 0-1 and 2-3 and ignore item 4.
            For i As Integer = 0 To objPrm.Length - 2 Step 2
                cmd.Parameters.AddWithValue(objPrm(i), objPrm(i + 1))
            Next
            Call New OracleClient.OracleDataAdapter(cmd).Fill(dtb)
            Return dtb
        End Function

        ' The first row of strSql, Nothing when none
        Friend Shared Function fncRow_Get(ByVal cnn As OracleClient.OracleConnection, ByVal strSql As String, ByVal ParamArray objPrm() As Object) As DataRow
            ' The whole result is read and only row 0 is kept, so with several matches whichever
            ' row Oracle returns first wins unless the SQL orders them.
            Dim dtb As DataTable = fncTable_Get(cnn, strSql, objPrm)
            If dtb.Rows.Count = 0 Then Return Nothing
            Return dtb.Rows(0)
        End Function

        ' strName = first column of the row ("" when none); True when found
        Friend Shared Function fncName_Get(ByVal cnn As OracleClient.OracleConnection, ByRef strName As String, ByVal strSql As String, ByVal ParamArray objPrm() As Object) As Boolean
            Dim row As DataRow = fncRow_Get(cnn, strSql, objPrm)
            ' Column 0 is the first column of the SELECT; a found row whose value is null also
            ' gives "" (DBNull.ToString), yet the function still returns True.
            strName = If(row Is Nothing, "", row(0).ToString())
            Return row IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsMASTER.mclsMASTER
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsMASTER.mclsMASTER
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsMASTER.mclsMASTER
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits clsMASTER.mclsMASTER
    End Class
End Namespace

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleClient.OracleConnection
    End Class
End Namespace
