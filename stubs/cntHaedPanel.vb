' 作業用の代替: スイート共通ライブラリ cntHaedPanel（ヘッダーパネル）が入手できないための置き換え
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ' 0:タイトル 1:会社名等 2:バージョン 3～9:店舗・端末・担当者の見出しと値
        Public mcntHP_NAME(9) As String

        Private mlblName(9) As Label

        Public Sub New()
            Me.Size = New Size(1012, 96)
            For i As Integer = 0 To 9
                mlblName(i) = New Label With {.Name = "lblHP" & i, .AutoSize = False,
                    .Font = New Font("MS UI Gothic", 12.0!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft}
                Me.Controls.Add(mlblName(i))
            Next
            mcntHP_Init()
        End Sub

        '初期化（配置と表示クリア）
        Public Sub mcntHP_Init()
            Dim intX() As Integer = {8, 600, 600, 268, 360, 436, 528, 592, 676, 756}
            Dim intY() As Integer = {10, 8, 32, 64, 64, 64, 64, 64, 64, 64}
            Dim intW() As Integer = {580, 404, 404, 92, 72, 92, 60, 84, 76, 248}
            Dim intH() As Integer = {40, 22, 20, 26, 26, 26, 26, 26, 26, 26}
            For i As Integer = 0 To 9
                mcntHP_NAME(i) = ""
                With mlblName(i)
                    .Location = New Point(intX(i), intY(i))
                    .Size = New Size(intW(i), intH(i))
                    .Text = ""
                    Select Case i
                        Case 0
                            .Font = New Font("MS UI Gothic", 20.25!, FontStyle.Bold)
                            .ForeColor = Color.Navy
                        Case 1, 2
                            .TextAlign = ContentAlignment.MiddleRight
                            If i = 2 Then .Font = New Font("MS UI Gothic", 9.0!)
                        Case 3, 5, 7
                            .TextAlign = ContentAlignment.MiddleRight
                        Case Else
                            .BackColor = Color.White
                            .BorderStyle = BorderStyle.Fixed3D
                    End Select
                End With
            Next
        End Sub

        '表示
        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 9
                mlblName(i).Text = mcntHP_NAME(i)
            Next
            Me.Refresh()
        End Sub

    End Class

End Namespace
