Namespace cls共通
    ' 担当者番号の入力(OKでDialogResult.OK、mlng担当者に番号)
    Public Class mFrmPassWord

        Public mlng担当者 As Long

        '表示の度に空から入力
        Private Sub mFrmPassWord_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            ' VisibleChanged also fires on hiding; only showing clears the box and focuses it.
            If Not Me.Visible Then Exit Sub
            txt担当者.Text = ""
            Me.ActiveControl = txt担当者
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            '数字以外は受け付けない
            If Long.TryParse(txt担当者.Text, mlng担当者) AndAlso mlng担当者 >= 0 Then
                Me.DialogResult = DialogResult.OK
            Else
                txt担当者.Focus()
            End If
        End Sub
    End Class
End Namespace
