Namespace Frmモニター明細
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class mFrmモニター明細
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
            Me.lblMsg = New System.Windows.Forms.Label()
            Me.pbr抽出 = New System.Windows.Forms.ProgressBar()
            Me.SuspendLayout()
            '
            'lblMsg
            '
            Me.lblMsg.Location = New System.Drawing.Point(12, 12)
            Me.lblMsg.Name = "lblMsg"
            Me.lblMsg.Size = New System.Drawing.Size(276, 20)
            Me.lblMsg.Text = "データ抽出中"
            Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'pbr抽出
            '
            Me.pbr抽出.Location = New System.Drawing.Point(12, 40)
            Me.pbr抽出.Maximum = 2
            Me.pbr抽出.Name = "pbr抽出"
            Me.pbr抽出.Size = New System.Drawing.Size(276, 18)
            '
            'mFrmモニター明細
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(300, 70)
            Me.ControlBox = False
            Me.Controls.Add(Me.lblMsg)
            Me.Controls.Add(Me.pbr抽出)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.Name = "mFrmモニター明細"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "データ抽出"
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents lblMsg As System.Windows.Forms.Label
        Friend WithEvents pbr抽出 As System.Windows.Forms.ProgressBar
    End Class
End Namespace
