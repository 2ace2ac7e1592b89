' 作業用の代替: スイート共通ライブラリのパスワード入力画面が入手できないための置き換え
Namespace frmPassWord

    Public Class frmPassWord
        Inherits Form

        Public mintPassWord As Integer

        Private txtPassWord As TextBox
        Private btnOK As Button
        Private btnCancel As Button

        Public Sub New()
            Me.Text = "パスワード入力"
            Me.Font = New Font("MS UI Gothic", 12.0!)
            Me.ClientSize = New Size(320, 120)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False

            Dim lblPass As New Label With {.Text = "パスワード :", .Location = New Point(12, 20), .Size = New Size(100, 24),
                .TextAlign = ContentAlignment.MiddleRight}
            txtPassWord = New TextBox With {.Name = "txtPassWord", .PasswordChar = "*"c, .MaxLength = 9,
                .Location = New Point(116, 18), .Size = New Size(188, 24), .ImeMode = ImeMode.Disable}
            btnOK = New Button With {.Name = "btnOK", .Text = "決定", .Location = New Point(96, 70), .Size = New Size(100, 36)}
            btnCancel = New Button With {.Name = "btnCancel", .Text = "取消", .Location = New Point(204, 70), .Size = New Size(100, 36),
                .DialogResult = DialogResult.Cancel}
            AddHandler btnOK.Click, AddressOf subOK_Click
            AddHandler btnCancel.Click, AddressOf subCancel_Click
            Me.Controls.AddRange(New Control() {lblPass, txtPassWord, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        '表示のたびに入力をクリア
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then
                mintPassWord = 0
                txtPassWord.Text = ""
                txtPassWord.Select()
            End If
        End Sub

        Private Sub subOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intWork As Integer
            If Integer.TryParse(txtPassWord.Text.Trim, intWork) Then mintPassWord = intWork Else mintPassWord = 0
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub subCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
            mintPassWord = 0
            Me.DialogResult = DialogResult.Cancel
        End Sub

    End Class

End Namespace
