' 作業用の代替: スイート共通ライブラリの店舗選択は入手できないため、呼び出し側から作った動く代替 (会社の店舗と選択状態を持つ)。
Imports Npgsql

Namespace frm店舗選択
    Public Structure udtTENPO_SET
        Dim intCd As Integer
        Dim blnTSEL As Boolean
    End Structure

    Public Class frm店舗選択
        Public mcnnMate As NpgsqlConnection
        Public gobjcommDB As clsCommDB.clsCommDB
        Public mstr名称 As String
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udtTENPO_SET = New udtTENPO_SET() {}

        '会社の店舗を読み直し、全選択を解除する
        Public Sub subProc_Ｇ全解除()
            Dim dtbTenpo As DataTable = clsMasterBase.fncSQL_Select(mcnnMate, "SELECT CD FROM TENPO WHERE KAISYA = @P0 ORDER BY CD", _
                                                                    CInt(gobjcommDB.Xml初期設定.Xml会社))
            mintTenpo_Max = dtbTenpo.Rows.Count
            ReDim mudtTENPO_SET(mintTenpo_Max)
            For i As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(i).intCd = dtbTenpo.Rows(i)("CD")
                mudtTENPO_SET(i).blnTSEL = False
            Next
        End Sub
    End Class
End Namespace
