Namespace Frmプリント範囲
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.CntHP = New Frmプリント範囲.cntHeadPanel()
            Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
            Me.SuspendLayout()
            '
            'CntHP
            '
            Me.CntHP.Location = New System.Drawing.Point(0, 0)
            Me.CntHP.Name = "CntHP"
            Me.CntHP.Size = New System.Drawing.Size(1016, 84)
            '
            'CntFP
            '
            Me.CntFP.Location = New System.Drawing.Point(0, 576)
            Me.CntFP.Name = "CntFP"
            Me.CntFP.Size = New System.Drawing.Size(1016, 112)
            '
            'mFrmプリント範囲
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.ControlBox = False
            Me.Controls.Add(Me.CntHP)
            Me.Controls.Add(Me.CntFP)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.ClientSize = New System.Drawing.Size(1016, 688)
            Me.KeyPreview = True
            Me.MaximizeBox = False
            Me.Name = "mFrmプリント範囲"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.ResumeLayout(False)

        End Sub

        Friend CntHP As Frmプリント範囲.cntHeadPanel
        Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
        '以下は subItem_Create で作成
        Friend txt店舗From, txt店舗To As NnsTextBox.NnsTextBox
        Friend txt年月From, txt年月To As NnsTextBox.NnsTextBox
        Friend txt日付From, txt日付To As NnsTextBox.NnsTextBox
        Friend txt大分類From, txt大分類To As NnsTextBox.NnsTextBox
        Friend txt分類From, txt分類To As NnsTextBox.NnsTextBox
        Friend txt部門From, txt部門To As NnsTextBox.NnsTextBox
        Friend txt仕入先From, txt仕入先To As NnsTextBox.NnsTextBox
        Friend txtメーカーFrom, txtメーカーTo As NnsTextBox.NnsTextBox
        Friend txt商品From, txt商品To As NnsTextBox.NnsTextBox
        Friend txt得意先From, txt得意先To As NnsTextBox.NnsTextBox
        Friend txt担当者From, txt担当者To As NnsTextBox.NnsTextBox
        Friend txtクラスFrom, txtクラスTo As NnsTextBox.NnsTextBox
        Friend txt委託From, txt委託To As NnsTextBox.NnsTextBox
        Friend txtレポートFrom, txtレポートTo As NnsTextBox.NnsTextBox
        Friend txtレジFrom, txtレジTo As NnsTextBox.NnsTextBox
        Friend txt品番From, txt品番To As NnsTextBox.NnsTextBox
        Friend txtカラーFrom, txtカラーTo As NnsTextBox.NnsTextBox
        Friend txtサイズFrom, txtサイズTo As NnsTextBox.NnsTextBox
        Friend txt季節From, txt季節To As NnsTextBox.NnsTextBox
        Friend txt年月日From, txt年月日To As NnsTextBox.NnsTextBox
        Friend txt年月日２From, txt年月日２To As NnsTextBox.NnsTextBox
        Friend txt年月日３From, txt年月日３To As NnsTextBox.NnsTextBox
        Friend txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
        Friend lbl年月 As System.Windows.Forms.Label
        Friend chk1_1, chk1_2, chk2_1 As System.Windows.Forms.CheckBox
        Friend rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6 As System.Windows.Forms.RadioButton
    End Class
End Namespace
