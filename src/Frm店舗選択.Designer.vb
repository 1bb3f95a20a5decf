Namespace Frmプリント範囲
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class mFrm店舗選択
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
            Me.clb一覧 = New System.Windows.Forms.CheckedListBox()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.btnCancel = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'clb一覧
            '
            Me.clb一覧.CheckOnClick = True
            Me.clb一覧.Location = New System.Drawing.Point(12, 12)
            Me.clb一覧.Name = "clb一覧"
            Me.clb一覧.Size = New System.Drawing.Size(296, 340)
            '
            'btnOK
            '
            Me.btnOK.Location = New System.Drawing.Point(128, 362)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(86, 28)
            Me.btnOK.Text = "OK"
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(222, 362)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(86, 28)
            Me.btnCancel.Text = "キャンセル"
            '
            'mFrm店舗選択
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(320, 400)
            Me.Controls.Add(Me.clb一覧)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.btnCancel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "mFrm店舗選択"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "店舗自由選択"
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents clb一覧 As System.Windows.Forms.CheckedListBox
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
