Namespace FrmPassWard
    ''' <summary>
    ''' パスワード入力。mintPassWord holds the number typed (-1 when closed with Esc).
    ''' DialogResult is Yes only when it is the super password of the settings, which the change
    ''' and delete modes ask for; the staff and settings checks compare mintPassWord themselves.
    ''' </summary>
    Public Class frmPassW
        Public mintPassWord As Integer

        Private Sub frmPassW_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
            mintPassWord = -1
            Me.txtPassWord.Text = ""
            Me.txtPassWord.Focus()
        End Sub

        Private Sub txtPassWord_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPassWord.KeyDown
            Select Case e.KeyCode
                Case Keys.Enter
                    mintPassWord = fncCheck_CInt(Me.txtPassWord.Text)
                    If mintPassWord = gintIniSuperPassWord Then
                        Me.DialogResult = Windows.Forms.DialogResult.Yes
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.No
                    End If
                    e.Handled = True
                Case Keys.Escape
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End Select
        End Sub
    End Class
End Namespace
