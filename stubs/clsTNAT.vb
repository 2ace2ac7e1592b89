' 作業用の代替: スイート共通ライブラリ clsTNAT (棚卸伝票 TNATZ) は入手できないため、呼び出し側から作った動く代替。
Imports Npgsql

Namespace clsTNAT

    '伝票キー
    Public Structure udtTNATZ_KEY
        Dim intKAISYA As Integer
        Dim intTENPO As Integer
        Dim intHTNO As Integer
        Dim intDENP As Integer
        Dim intSEQ As Integer
        Dim intKUBN As Integer
    End Structure

    '伝票明細
    Public Structure udtTNATZ_M
        Dim intLine As Integer
        Dim intSDATE As Integer
        Dim intSTIME As Integer
        Dim intTANA As Integer
        Dim lngTANTO As Long
        Dim intSIIRE As Integer
        Dim intMAKER As Integer
        Dim intBUMON As Integer
        Dim lngJAN As Long
        Dim intITAK As Integer
        Dim intTAXKUBN As Integer
        Dim decKOSU As Decimal
        Dim decDKIN As Decimal
        Dim decDKINS As Decimal
        Dim decUKIN As Decimal
        Dim decUKINS As Decimal
        Dim decDKEI As Decimal
        Dim decDKEIS As Decimal
        Dim decUKEI As Decimal
        Dim decUKEIS As Decimal
        Dim intSKUBN As Integer
        Dim strHINBAN As String
        Dim intCOLONO As Integer
        Dim intSIZENO As Integer
        Dim intKISETU As Integer
        Dim strCOLONAME As String
        Dim strSIZENAME As String
        Dim intTNAERR As Integer
    End Structure

    Public Class clsTNATZ
        Inherits clsMasterBase
        Public mintTenpoFrom As Integer
        Public mintTANAFrom As Integer
        Public mudtKey As udtTNATZ_KEY
        Public mudtM() As udtTNATZ_M
        Public mintM_udt_Max As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String
        Public mintTNMTNO As Integer

        '会社・店舗・棚番の登録済み明細数
        Public Function FncTNATZ_IN_Check() As Integer
            Return fncSQL_Select(mcnnMate, "SELECT COUNT(*) FROM TNATZ WHERE KAISYA = @P0 AND TENPO = @P1 AND TANA = @P2", _
                                 mintKAISYA, mintTenpoFrom, mintTANAFrom).Rows(0)(0)
        End Function

        '１伝票 (明細 1～mintM_udt_Max) を SEQ を採番して書き込む
        Public Function FncTNATZ_Insert_Syori() As Boolean
            If mintM_udt_Max = 0 Then Return True
            Dim trn As NpgsqlTransaction = mcnnMate.BeginTransaction()
            Try
                Using cmd As New NpgsqlCommand("SELECT COALESCE(MAX(SEQ), 0) + 1 FROM TNATZ WHERE KAISYA = @KAISYA AND TENPO = @TENPO" & _
                                               " AND HTNO = @HTNO AND DENP = @DENP AND KUBN = @KUBN", mcnnMate, trn)
                    cmd.Parameters.AddWithValue("KAISYA", mudtKey.intKAISYA)
                    cmd.Parameters.AddWithValue("TENPO", mudtKey.intTENPO)
                    cmd.Parameters.AddWithValue("HTNO", mudtKey.intHTNO)
                    cmd.Parameters.AddWithValue("DENP", mudtKey.intDENP)
                    cmd.Parameters.AddWithValue("KUBN", mudtKey.intKUBN)
                    mudtKey.intSEQ = cmd.ExecuteScalar()

                    cmd.CommandText = "INSERT INTO TNATZ (KAISYA, TENPO, HTNO, DENP, KUBN, SEQ, LINENO, GYO, SDATE, STIME, TANA, TANTO," & _
                        " SIIRE, MAKER, BUMON, JAN, ITAK, TAXKUBN, KOSU, DKIN, DKINS, UKIN, UKINS, DKEI, DKEIS, UKEI, UKEIS, SKUBN," & _
                        " HINBAN, COLONO, SIZENO, KISETU, COLONAME, SIZENAME, TNAERR, INTANTO, PGMID, TNMTNO) VALUES (@KAISYA, @TENPO," & _
                        " @HTNO, @DENP, @KUBN, @SEQ, @LINENO, @GYO, @SDATE, @STIME, @TANA, @TANTO, @SIIRE, @MAKER, @BUMON, @JAN, @ITAK," & _
                        " @TAXKUBN, @KOSU, @DKIN, @DKINS, @UKIN, @UKINS, @DKEI, @DKEIS, @UKEI, @UKEIS, @SKUBN, @HINBAN, @COLONO, @SIZENO," & _
                        " @KISETU, @COLONAME, @SIZENAME, @TNAERR, @INTANTO, @PGMID, @TNMTNO)"
                    cmd.Parameters.AddWithValue("SEQ", mudtKey.intSEQ)
                    cmd.Parameters.AddWithValue("INTANTO", mlngTANTO)
                    cmd.Parameters.AddWithValue("PGMID", mstrPGMID)
                    cmd.Parameters.AddWithValue("TNMTNO", mintTNMTNO)
                    For i As Integer = 1 To mintM_udt_Max
                        With mudtM(i)
                            subParam(cmd, "LINENO", i)
                            subParam(cmd, "GYO", .intLine)
                            subParam(cmd, "SDATE", .intSDATE)
                            subParam(cmd, "STIME", .intSTIME)
                            subParam(cmd, "TANA", .intTANA)
                            subParam(cmd, "TANTO", .lngTANTO)
                            subParam(cmd, "SIIRE", .intSIIRE)
                            subParam(cmd, "MAKER", .intMAKER)
                            subParam(cmd, "BUMON", .intBUMON)
                            subParam(cmd, "JAN", .lngJAN)
                            subParam(cmd, "ITAK", .intITAK)
                            subParam(cmd, "TAXKUBN", .intTAXKUBN)
                            subParam(cmd, "KOSU", .decKOSU)
                            subParam(cmd, "DKIN", .decDKIN)
                            subParam(cmd, "DKINS", .decDKINS)
                            subParam(cmd, "UKIN", .decUKIN)
                            subParam(cmd, "UKINS", .decUKINS)
                            subParam(cmd, "DKEI", .decDKEI)
                            subParam(cmd, "DKEIS", .decDKEIS)
                            subParam(cmd, "UKEI", .decUKEI)
                            subParam(cmd, "UKEIS", .decUKEIS)
                            subParam(cmd, "SKUBN", .intSKUBN)
                            subParam(cmd, "HINBAN", If(.strHINBAN, ""))
                            subParam(cmd, "COLONO", .intCOLONO)
                            subParam(cmd, "SIZENO", .intSIZENO)
                            subParam(cmd, "KISETU", .intKISETU)
                            subParam(cmd, "COLONAME", If(.strCOLONAME, ""))
                            subParam(cmd, "SIZENAME", If(.strSIZENAME, ""))
                            subParam(cmd, "TNAERR", .intTNAERR)
                        End With
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                trn.Commit()
                Return True
            Catch ex As Exception
                trn.Rollback()
                Return False
            End Try
        End Function

        Private Sub subParam(ByVal cmd As NpgsqlCommand, ByVal strName As String, ByVal objValue As Object)
            If cmd.Parameters.Contains(strName) Then
                cmd.Parameters(strName).Value = objValue
            Else
                cmd.Parameters.AddWithValue(strName, objValue)
            End If
        End Sub
    End Class

End Namespace
