Namespace Frmモニター明細
    ' 抽出条件(gPara基本)と取得項目(gPara取得T)でテーブル34を読み、gdtbOutTableT に返す
    Public Class mFrmモニター明細

#Region "変数定義"
        ''' <summary>
        ''' For each condition number, holds whether to filter and the inclusive BETWEEN bounds.
        ''' </summary>
        Structure Para基本
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
        End Structure
        Structure Para取得
            Public blnGetFlag As Boolean
        End Structure

        Public gcnnMate As OracleClient.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public gintBaraType As Integer
        Public gintTABLE As Integer
        Public gblnGet合計 As Boolean
        Public gblnSort As Boolean              'True:取得したキー列順
        Public gblnFrmDisp As Boolean
        ''' <summary>
        ''' Only the keys present in mdic条件 and mdic取得 are ever read; other indexes are ignored.
        ''' </summary>
        Public gPara基本(30) As Para基本          '条件(BETWEEN)
        Public gPara取得T(30) As Para取得         '取得項目
        ''' <summary>
        ''' Only the first mintTENPO_Free_MAX codes are used.
        ''' </summary>
        Public mudtTENPO_SET() As Integer       '自由選択の店舗コード
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean         'True:店舗は自由選択
        Public gdtbOutTableT As New DataTable

        'テーブル34(CARD_JNL)の番号→列
        Private Const mstrTABLE As String = "CARD_JNL"
        ''' <summary>
        ''' Maps condition numbers 1, 3, 18 and 28 to columns. A flagged number that is not in this
        ''' map adds no filter.
        ''' </summary>
        Private ReadOnly mdic条件 As New Dictionary(Of Integer, String) From {{1, "S_DATE"}, {3, "TENPO"}, {18, "KUBN"}, {28, "DATA2"}}
        Private ReadOnly mdic取得 As New Dictionary(Of Integer, String) From {{2, "S_DATE"}, {3, "TENPO"}, {4, "REGNO"}, {5, "DENP"},
            {7, "GYO"}, {9, "KUBN"}, {10, "CCD"}, {15, "DATA1"}, {17, "DATA3"}, {18, "DATA4"}}
        Private ReadOnly mstrKEY() As String = {"S_DATE", "TENPO", "REGNO", "DENP", "GYO"}
#End Region

        ''' <summary>
        ''' ReDim replaces the arrays, so every flag returns to False and every bound to 0; the
        ''' store list becomes empty.
        ''' </summary>
        Public Sub subPara_new()
            ReDim gPara基本(30)
            ReDim gPara取得T(30)
            ReDim mudtTENPO_SET(-1)
            mintTENPO_Free_MAX = 0
            mblnTenpoFree = False
        End Sub

        '表示の度に抽出(Mono: Shown 中に閉じると次回は Shown が起きない)
        Private Sub mFrmモニター明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
            ' BeginInvoke runs the extraction after the visibility change finishes, so the form is
            ' up before the query blocks.
            If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub抽出実行))
        End Sub

        Private Sub sub抽出実行()
            Dim res As DialogResult = DialogResult.OK
            Try
                ' Refresh paints step 1 of the bar before the query starts.
                pbr抽出.Value = 1
                Me.Refresh()
                subデータ取得()
                pbr抽出.Value = 2
            Catch ex As Exception
                '読めなかった時は該当なしとせずに知らせる
                MsgBox("データを抽出できませんでした。" & vbCrLf & ex.Message)
                res = DialogResult.Abort
            Finally
                ' Setting DialogResult in Finally closes a modal dialog either way: OK on success,
                ' Abort after a failure.
                Me.DialogResult = res
            End Try
        End Sub

        Private Sub subデータ取得()
            Dim cmd As New OracleClient.OracleCommand("", gcnnMate)
            Dim lstCol As New List(Of String)
            Dim lstWhere As New List(Of String)
            ' Starting the list with NULL means that when no store is chosen, "IN (NULL)" matches
            ' no rows. With two stores the filter is "TENPO IN (NULL, :S0, :S1)".
            Dim lstIN As New List(Of String) From {"NULL"}  '未選択なら0件
            Dim intI As Integer

            For Each kv In mdic取得
                ' The column order follows the insertion order of mdic取得.
                If gPara取得T(kv.Key).blnGetFlag Then lstCol.Add(kv.Value)
            Next
            For Each kv In mdic条件
                If Not gPara基本(kv.Key).blnWhereFlag Then Continue For
                If kv.Key = 3 And mblnTenpoFree Then
                    For intI = 0 To mintTENPO_Free_MAX - 1
                        lstIN.Add(":S" & intI)
                        cmd.Parameters.AddWithValue("S" & intI, mudtTENPO_SET(intI))
                    Next
                    lstWhere.Add(kv.Value & " IN (" & String.Join(", ", lstIN) & ")")
                Else
                    ' Example: key 1 gives "S_DATE BETWEEN :F1 AND :T1", with both bounds passed
                    ' as parameters.
                    lstWhere.Add(kv.Value & " BETWEEN :F" & kv.Key & " AND :T" & kv.Key)
                    cmd.Parameters.AddWithValue("F" & kv.Key, gPara基本(kv.Key).lngFrom)
                    cmd.Parameters.AddWithValue("T" & kv.Key, gPara基本(kv.Key).lngTo)
                End If
            Next

            cmd.CommandText = "SELECT " & String.Join(", ", lstCol) & " FROM " & mstrTABLE
            If lstWhere.Count > 0 Then cmd.CommandText &= " WHERE " & String.Join(" AND ", lstWhere)
            ' Sorts only by the key columns that were selected, in mstrKEY order.
            If gblnSort Then cmd.CommandText &= " ORDER BY " & String.Join(", ", mstrKEY.Where(Function(s) lstCol.Contains(s)))

            ' A new table is made for each run, so the result never mixes with earlier rows.
            gdtbOutTableT = New DataTable
            Using adp As New OracleClient.OracleDataAdapter(cmd)
                adp.Fill(gdtbOutTableT)
            End Using
        End Sub

    End Class
End Namespace
