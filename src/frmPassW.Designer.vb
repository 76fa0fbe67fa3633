Namespace FrmPassWard
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class frmPassW
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.lblPassWord = New System.Windows.Forms.Label()
            Me.txtPassWord = New System.Windows.Forms.TextBox()
            Me.SuspendLayout()
            '
            'lblPassWord
            '
            Me.lblPassWord.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
            Me.lblPassWord.Location = New System.Drawing.Point(12, 20)
            Me.lblPassWord.Name = "lblPassWord"
            Me.lblPassWord.Size = New System.Drawing.Size(100, 22)
            Me.lblPassWord.Text = "パスワード:"
            Me.lblPassWord.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'txtPassWord
            '
            Me.txtPassWord.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
            Me.txtPassWord.ImeMode = System.Windows.Forms.ImeMode.Disable
            Me.txtPassWord.Location = New System.Drawing.Point(116, 20)
            Me.txtPassWord.MaxLength = 8
            Me.txtPassWord.Name = "txtPassWord"
            Me.txtPassWord.PasswordChar = "*"c
            Me.txtPassWord.Size = New System.Drawing.Size(100, 22)
            Me.txtPassWord.TabIndex = 0
            '
            'frmPassW
            '
            Me.ClientSize = New System.Drawing.Size(240, 64)
            Me.Controls.Add(Me.lblPassWord)
            Me.Controls.Add(Me.txtPassWord)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmPassW"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "パスワード入力"
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub
        Friend WithEvents lblPassWord As System.Windows.Forms.Label
        Friend WithEvents txtPassWord As System.Windows.Forms.TextBox
    End Class
End Namespace
