Namespace cntFkeyPanel
    ' ファンクションキーパネル(メッセージ行、プログレスバー、F1～F12とShift+F1～F12の2段)
    Public Class cntFkeyPanel
        Inherits UserControl

#Region "変数定義"
        ''' <summary>
        ''' Arrays run 0 to 24 but the buttons use 1 to 24: keys 1-12 form the top row and 13-24 the
        ''' bottom row; index 0 is only cleared.
        ''' </summary>
        Private Const C_KEY_MAX As Integer = 24
        ''' <summary>
        ''' The settings arrays change nothing on screen until cntsubFP_Disp(1) copies them to the
        ''' buttons.
        ''' </summary>
        Public mcntFPintF_FUNC(C_KEY_MAX) As Boolean
        Public mcntFPstrL_NAME(C_KEY_MAX) As String
        Public mcntFPstrB_NAME(C_KEY_MAX) As String
        Public mcntFPcolBColor(C_KEY_MAX) As Color
        Public mcntFPcolFColor(C_KEY_MAX) As Color
        Public mcntFPstrMsg As String
        '(0)最大値 (1)現在値
        Public mcntFPintPbar(1) As Integer

        'キーのクリック(キー番号 1～24)
        Public Event FkeyClick(ByVal intKey As Integer)

        Private mbtnKey(C_KEY_MAX) As Button
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar
#End Region

        Public Sub New()
            Dim intI As Integer
            Me.Size = New Size(1016, 112)
            With mlblMsg
                .SetBounds(4, 2, 1006, 22)
                .BorderStyle = BorderStyle.Fixed3D
                .BackColor = Color.White
                .ForeColor = Color.Red
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            mpbrBar.SetBounds(4, 26, 1006, 10)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbrBar)
            '12個で1段、4個毎に間隔
            For intI = 1 To C_KEY_MAX
                mbtnKey(intI) = New Button
                With mbtnKey(intI)
                    .Tag = intI
                    .TabStop = False
                    ' x = 4 + column*83 plus 6 per group of four, and y = 40 + row*36: key 5 sits
                    ' at x 342 (4+332+6), and key 13 starts the second row at y 76.
                    .SetBounds(4 + ((intI - 1) Mod 12) * 83 + (((intI - 1) Mod 12) \ 4) * 6, 40 + ((intI - 1) \ 12) * 36, 80, 34)
                End With
                AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
                Me.Controls.Add(mbtnKey(intI))
            Next
            ' Only the arrays are reset here; the buttons stay enabled and blank until
            ' cntsubFP_Disp(1) is called.
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            Dim intI As Integer
            For intI = 0 To C_KEY_MAX
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        '(1)キー (5)メッセージ (6)プログレスバー
        Public Sub cntsubFP_Disp(ByVal intNo As Integer)
            Dim intI As Integer
            ' Any number other than 1, 5 or 6 does nothing.
            Select Case intNo
                Case 1
                    For intI = 1 To C_KEY_MAX
                        With mbtnKey(intI)
                            .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                            .BackColor = mcntFPcolBColor(intI)
                            .ForeColor = mcntFPcolFColor(intI)
                            ' A key whose mcntFPintF_FUNC entry is False is disabled and raises no
                            ' FkeyClick.
                            .Enabled = mcntFPintF_FUNC(intI)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    ' Refresh repaints at once, so the message shows even while the caller keeps
                    ' the UI thread busy.
                    mlblMsg.Refresh()
                Case 6
                    With mpbrBar
                        .Value = 0
                        ' A negative Maximum would throw, so both values are clamped: (0)=10 with
                        ' (1)=15 shows a full bar at 10, and (0)=-5 gives an empty bar.
                        .Maximum = Math.Max(0, mcntFPintPbar(0))
                        .Value = Math.Min(Math.Max(0, mcntFPintPbar(1)), .Maximum)
                        .Refresh()
                    End With
            End Select
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Tag holds the key number given in New, so handlers receive 1 to 24.
            RaiseEvent FkeyClick(CInt(CType(sender, Button).Tag))
        End Sub
    End Class
End Namespace
