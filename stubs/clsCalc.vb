' 作業用の代替: スイート共通ライブラリの JAN チェックと共通税計算クラスは入手できないため、呼び出し側から作った動く代替。

Namespace clsJAN
    Public Class clsJAN
        Public mlngInJAN As Long

        'JAN (EAN-13 / EAN-8) のチェックデジット
        Public Function fncＪＡＮ_Chk() As Boolean
            Dim strJAN As String = CStr(mlngInJAN)
            If strJAN.Length > 13 Then Return False
            strJAN = strJAN.PadLeft(If(strJAN.Length > 8, 13, 8), "0"c)
            Dim intSum As Integer = 0
            For i As Integer = 0 To strJAN.Length - 2
                '右から２桁目 (チェックデジットの左) を３倍
                intSum += CInt(strJAN.Substring(strJAN.Length - 2 - i, 1)) * If(i Mod 2 = 0, 3, 1)
            Next
            Return (10 - intSum Mod 10) Mod 10 = CInt(strJAN.Substring(strJAN.Length - 1))
        End Function
    End Class
End Namespace

Namespace cls共通TAX
    Public Class cls共通TAX
        Public mdecTAXInData As Decimal     '税込
        Public mdecTAXOutData As Decimal    '税抜
        Public mintTAX As Integer           '税率 (%)
        Public mintInType As Integer        '端数 0:切捨 1:四捨五入 2:切上
        Public mintInKeta As Integer        '残す小数桁

        '税抜 → 税込
        Public Sub subTAXIN()
            mdecTAXInData = fnc端数処理(mdecTAXOutData * (100 + mintTAX) / 100)
        End Sub

        '税込 → 税抜
        Public Sub subTAXOut()
            mdecTAXOutData = fnc端数処理(mdecTAXInData * 100 / (100 + mintTAX))
        End Sub

        Private Function fnc端数処理(ByVal decData As Decimal) As Decimal
            Dim decKeta As Decimal = CDec(10 ^ mintInKeta)
            Select Case mintInType
                Case 1
                    Return Math.Round(decData, mintInKeta, MidpointRounding.AwayFromZero)
                Case 2
                    Return Math.Sign(decData) * Math.Ceiling(Math.Abs(decData) * decKeta) / decKeta
                Case Else
                    Return Math.Truncate(decData * decKeta) / decKeta
            End Select
        End Function
    End Class
End Namespace
