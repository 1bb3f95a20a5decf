Imports System.Text

Namespace NnsTextBox
    ' 入力をShift_JISのバイト数(MaxByte)までに抑えるテキストボックス(プログラムからの設定は抑えない)
    Public Class NnsTextBox
        Inherits TextBox

        Private Shared ReadOnly mencSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Public Property MaxByte As Integer

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Dim strT As String = Me.Text
            ' Limits only while the box has focus, so text assigned from code is never cut.
            If MaxByte > 0 AndAlso Me.Focused AndAlso mencSJIS.GetByteCount(strT) > MaxByte Then
                ' Characters are dropped from the end until the text fits. Example: with MaxByte 4
                ' and three 2-byte full-width characters, two are kept.
                Do While mencSJIS.GetByteCount(strT) > MaxByte
                    strT = strT.Substring(0, strT.Length - 1)
                Loop
                ' 再代入で改めてTextChangedが発生する
                Me.Text = strT
                Me.SelectionStart = strT.Length
                ' Skipping the base call hides the too-long text from listeners; the reassignment
                ' above raises a fresh event with the text that fits.
                Exit Sub
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class
End Namespace
