Namespace Frmプリント範囲
    ' 自由選択(店舗・シーズン)のチェック付き一覧
    Public Class mFrm店舗選択

        Public Structure TENPO_SET
            Dim blnTSEL As Boolean
            Dim intCd As Integer
            Dim strNm As String
        End Structure

        ''' <summary>
        ''' Counts the used entries; the array grows by one slot on each add.
        ''' </summary>
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As TENPO_SET

        ' 一覧に1件追加(選択した状態で始める)
        Public Sub subItem_Add(ByVal intCd As Integer, ByVal strNm As String)
            ' ReDim Preserve to the current count adds one slot and keeps the existing entries.
            ReDim Preserve mudtTENPO_SET(mintTenpo_Max)
            With mudtTENPO_SET(mintTenpo_Max)
                .blnTSEL = True
                .intCd = intCd
                .strNm = strNm
            End With
            mintTenpo_Max += 1
        End Sub

        ' 一覧を作り直してモーダル表示
        Public Sub subShow(ByVal frmOwner As IWin32Window)
            Dim intI As Integer
            clb一覧.Items.Clear()
            For intI = 0 To mintTenpo_Max - 1
                With mudtTENPO_SET(intI)
                    ' Codes are shown zero-padded to five digits, and each item starts checked or
                    ' not according to blnTSEL.
                    clb一覧.Items.Add(Format(.intCd, "00000") & " " & .strNm, .blnTSEL)
                End With
            Next
            Me.ShowDialog(frmOwner)
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim intI As Integer
            For intI = 0 To mintTenpo_Max - 1
                ' Check states are copied back by position, which relies on the list order
                ' matching the array. Closing any other way leaves the selections unchanged.
                mudtTENPO_SET(intI).blnTSEL = clb一覧.GetItemChecked(intI)
            Next
            Me.DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
