' 作業用の代替: スイート共通ライブラリ NnsTextBox（入力テキストボックス）が入手できないための置き換え
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            Free = 0
        End Enum

        Public Enum USE_MODE
            TEXT = 0
            [DATE] = 1
        End Enum

        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.Free
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = False
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 0
        Public Property NnsMaxValue As Decimal = 0D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMode As USE_MODE = USE_MODE.TEXT
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = False
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = False
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        '入力開始時：日付は数字のみで表示
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsMode = USE_MODE.DATE Then Me.Text = Me.Text.Replace("/", "")
            If NnsSelAll Then Me.SelectAll()
        End Sub

        'Enter キーで次の入力域へ
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse e.KeyCode <> Keys.Return OrElse Not NnsNextFocus Then Exit Sub
            e.SuppressKeyPress = True
            Dim ctlTop As Control = Me.FindForm()
            If ctlTop Is Nothing Then ctlTop = Me.Parent
            If ctlTop IsNot Nothing Then ctlTop.SelectNextControl(Me, True, True, True, True)
        End Sub

        '入力終了時：日付チェックと書式表示
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            MyBase.OnValidating(e)
            If e.Cancel OrElse NnsMode <> USE_MODE.DATE Then Exit Sub
            Dim strDigits As String = Me.Text.Replace("/", "").Trim
            If strDigits = "" Then Exit Sub
            If fncDate_Check(strDigits) Then
                If NnsFormat <> "" Then Me.Text = Format(CInt(strDigits), NnsFormat) Else Me.Text = strDigits
            Else
                MsgBox(NnsMsg, MsgBoxStyle.Exclamation)
                If NnsSelAll Then Me.SelectAll()
                e.Cancel = True
            End If
        End Sub

        Private Function fncDate_Check(ByVal strDigits As String) As Boolean
            Dim dtmWork As DateTime
            Return DateTime.TryParseExact(strDigits, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture,
                                          Globalization.DateTimeStyles.None, dtmWork)
        End Function

    End Class

End Namespace
