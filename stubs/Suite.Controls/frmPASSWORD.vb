' Stand-in for the suite's frmPASSWORD.dll: the staff password prompt (gobjPassWord).
Namespace frmPASSWORD

    Public Class frmPASSWORD
        Inherits Form

        ' 入力されたパスワード（数値でない時 0、取消・閉じる時 -1 = 一致しない）
        Public mintPassWord As Integer = -1

        Private WithEvents txtPassWord As New TextBox()
        Private WithEvents btnOK As New Button()
        Private WithEvents btnCancel As New Button()

        Public Sub New()
            Dim lblPass As New Label() With {.Text = "パスワード:", .TextAlign = ContentAlignment.MiddleRight}
            lblPass.SetBounds(8, 16, 90, 24)
            txtPassWord.Name = "txtPassWord"
            txtPassWord.PasswordChar = "*"c
            txtPassWord.ImeMode = ImeMode.Disable
            txtPassWord.SetBounds(104, 16, 140, 24)
            btnOK.Name = "btnOK"
            btnOK.Text = "OK"
            btnOK.SetBounds(64, 56, 84, 28)
            btnCancel.Name = "btnCancel"
            btnCancel.Text = "キャンセル"
            btnCancel.SetBounds(160, 56, 84, 28)
            Me.Controls.AddRange(New Control() {lblPass, txtPassWord, btnOK, btnCancel})
            Me.Name = "frmPASSWORD"
            Me.Text = "パスワード入力"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(260, 96)
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        ' 同じインスタンスを何度も表示するので、表示のたびに入力を消す
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then
                mintPassWord = -1
                txtPassWord.Text = ""
                Me.ActiveControl = txtPassWord
            End If
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            If Not Integer.TryParse(txtPassWord.Text.Trim(), mintPassWord) Then mintPassWord = 0
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mintPassWord = -1
            Me.DialogResult = DialogResult.Cancel
        End Sub

    End Class

End Namespace
