Namespace cls共通
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class mFrmPassWord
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
            Me.lbl担当者 = New System.Windows.Forms.Label()
            Me.txt担当者 = New NnsTextBox.NnsTextBox()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.btnCancel = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lbl担当者
            '
            Me.lbl担当者.Location = New System.Drawing.Point(16, 20)
            Me.lbl担当者.Name = "lbl担当者"
            Me.lbl担当者.Size = New System.Drawing.Size(100, 20)
            Me.lbl担当者.Text = "担当者番号:"
            '
            'txt担当者
            '
            Me.txt担当者.Location = New System.Drawing.Point(120, 18)
            Me.txt担当者.MaxByte = 5
            Me.txt担当者.Name = "txt担当者"
            Me.txt担当者.Size = New System.Drawing.Size(80, 19)
            '
            'btnOK
            '
            Me.btnOK.Location = New System.Drawing.Point(40, 56)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(80, 26)
            Me.btnOK.Text = "OK"
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(130, 56)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(80, 26)
            Me.btnCancel.Text = "キャンセル"
            '
            'mFrmPassWord
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(250, 96)
            Me.Controls.Add(Me.lbl担当者)
            Me.Controls.Add(Me.txt担当者)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.btnCancel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "mFrmPassWord"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "担当者"
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents lbl担当者 As System.Windows.Forms.Label
        Friend WithEvents txt担当者 As NnsTextBox.NnsTextBox
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
