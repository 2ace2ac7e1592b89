' 作業用の代替: スイート共通ライブラリ cntFkeyPanel（ファンクションキーパネル）が入手できないための置き換え
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        Private mbtnKey(12) As Button
        Private mlblMsg As Label
        Private mpbBar As ProgressBar
        Private mintRow As Integer = 1          ' 1:通常段(1～12)  2:Shift段(13～24)

        Public Sub New()
            Me.Size = New Size(1012, 100)
            mlblMsg = New Label With {.Name = "lblMsg", .Location = New Point(4, 2), .Size = New Size(1004, 22),
                .Font = New Font("MS UI Gothic", 12.0!, FontStyle.Bold), .ForeColor = Color.Blue,
                .TextAlign = ContentAlignment.MiddleLeft}
            Me.Controls.Add(mlblMsg)
            For i As Integer = 1 To 12
                Dim btn As New Button With {.Name = "btnF" & i, .Tag = i, .TabStop = False,
                    .Location = New Point(4 + (i - 1) * 81 + ((i - 1) \ 4) * 14, 26), .Size = New Size(78, 52),
                    .Font = New Font("MS UI Gothic", 10.5!, FontStyle.Bold), .UseVisualStyleBackColor = False}
                AddHandler btn.Click, AddressOf subBtn_Click
                AddHandler btn.MouseEnter, AddressOf subBtn_MouseEnter
                AddHandler btn.MouseLeave, AddressOf subBtn_MouseLeave
                mbtnKey(i) = btn
                Me.Controls.Add(btn)
            Next
            mpbBar = New ProgressBar With {.Name = "pbBar", .Location = New Point(4, 81), .Size = New Size(1004, 16),
                .Minimum = 0, .Maximum = 100, .Value = 0}
            Me.Controls.Add(mpbBar)
            mcntFP_Init()
        End Sub

        '初期化（全キー無効、表示クリア）
        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mlblMsg.Text = ""
            mpbBar.Value = 0
            cntsubFP_Disp(1)
        End Sub

        '表示  1:通常段  2:Shift段  5:メッセージ  6:プログレスバー
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintRow = intMode
                    For i As Integer = 1 To 12
                        Dim intIdx As Integer = fncIndex(i)
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(intIdx) & vbCrLf & mcntFPstrB_NAME(intIdx)
                            .BackColor = mcntFPcolBColor(intIdx)
                            .ForeColor = mcntFPcolFColor(intIdx)
                            .Enabled = mcntFPintF_FUNC(intIdx)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
                Case 6
                    Dim intMax As Integer = Math.Max(0, mcntFPintPbar(0))
                    mpbBar.Value = 0
                    mpbBar.Maximum = intMax
                    mpbBar.Value = Math.Min(intMax, Math.Max(0, mcntFPintPbar(1)))
                    mpbBar.Refresh()
            End Select
        End Sub

        'ファンクションキー押下チェック（Shift押下中は 13～24）
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            Dim intIdx As Integer = intKey
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then intIdx = intKey + 12
            If intIdx < 1 OrElse intIdx > 24 Then Exit Sub
            If mcntFPintF_FUNC(intIdx) Then RaiseEvent cntFkey_Down(intIdx)
        End Sub

        'キーへフォーカス移動
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 12 Then mbtnKey(intKey).Focus()
        End Sub

        Private Function fncIndex(ByVal intBtn As Integer) As Integer
            If mintRow = 2 Then Return intBtn + 12
            Return intBtn
        End Function

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intIdx As Integer = fncIndex(CInt(CType(sender, Button).Tag))
            If mcntFPintF_FUNC(intIdx) Then RaiseEvent cntFkey_Down(intIdx)
        End Sub

        Private Sub subBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, fncIndex(CInt(CType(sender, Button).Tag)))
        End Sub

        Private Sub subBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, fncIndex(CInt(CType(sender, Button).Tag)))
        End Sub

    End Class

End Namespace
