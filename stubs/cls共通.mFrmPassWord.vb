' Stand-in for the maker's shared password dialog (cls共通.mFrmPassWord, not available outside the maker).

Namespace cls共通

    ''' <summary>
    ''' パスワード入力画面。OK で入力した番号を mintPassWord に入れる (空欄・数字以外・取消は 0)。
    ''' 同じインスタンスを何度も ShowDialog するので、表示の度に入力をクリアする。
    ''' </summary>
    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer

        Private lblPassWord As New Label
        Private txtPassWord As New TextBox
        Private btnOK As New Button
        Private btnCancel As New Button

        Public Sub New()
            Me.Font = New Font("MS UI Gothic", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            Me.ClientSize = New Size(320, 110)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Text = "パスワード入力"
            lblPassWord.SetBounds(12, 20, 110, 24)
            lblPassWord.Text = "パスワード"
            lblPassWord.TextAlign = ContentAlignment.MiddleRight
            txtPassWord.SetBounds(130, 20, 170, 24)
            txtPassWord.PasswordChar = "*"c
            txtPassWord.MaxLength = 9
            btnOK.SetBounds(110, 66, 90, 30)
            btnOK.Text = "ＯＫ"
            btnOK.DialogResult = DialogResult.OK
            btnCancel.SetBounds(210, 66, 90, 30)
            btnCancel.Text = "取消"
            btnCancel.DialogResult = DialogResult.Cancel
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.Add(lblPassWord)
            Me.Controls.Add(txtPassWord)
            Me.Controls.Add(btnOK)
            Me.Controls.Add(btnCancel)
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then
                mintPassWord = 0
                txtPassWord.Text = ""
                Me.ActiveControl = txtPassWord
            End If
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            mintPassWord = 0
            If Me.DialogResult = DialogResult.OK Then
                Integer.TryParse(txtPassWord.Text, mintPassWord)
            End If
        End Sub
    End Class

End Namespace
