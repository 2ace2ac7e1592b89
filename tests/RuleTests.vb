'読込と実行が拠るルール: ヘッダーのチェック、既存の棚卸、項目のチェック、マスタのチェック、税の計算と端数
Public Class RuleTests
    Inherits ProgramTest

    <Theory>
    <InlineData("売上データ,店舗,1,棚番,5,コメント,x,件数,1", "棚卸ストックのファイルではありません。")>
    <InlineData("棚卸ストック,店舗,9,棚番,5,コメント,x,件数,1", "店舗が登録されていません。")>
    <InlineData("棚卸ストック,店舗,1,棚番,5,コメント,x,件数,2", "登録商品数が合致しません。")>
    Public Sub ヘッダーが合わないファイルは読まず画面を戻す(ByVal strHeader As String, ByVal strMsg As String)
        Dim frm = StartProgram()
        Dim strFile = Path.Combine(WorkPath, "a.csv")
        ' The file is written by hand so the header can be set: two blank lines, the header on the
        ' third line, a blank line, then one data line. That single line is why the count 2 in the
        ' third case does not match.
        File.WriteAllLines(strFile, {"", "", strHeader, "", "1,5," & JAN_本店 & ",3"})
        ReadFile(frm, strFile)
        ' Messages are compared after Trim, so spacing around the text does not matter.
        Assert.Contains(Messages, Function(m) m.Trim = strMsg)
        Assert.Equal("", Lbl(frm, "txtRead_File"))
        Assert.True(FP(frm).mcntFPintF_FUNC(11))
        Assert.False(FP(frm).mcntFPintF_FUNC(12))
    End Sub

    <Theory>
    <InlineData(DialogResult.No, "")>
    <InlineData(DialogResult.Yes, "1")>
    Public Sub 既に棚卸があれば追加するか聞く(ByVal intAnswer As DialogResult, ByVal strOK As String)
        ' An existing TNATZ row for shop 1 triggers the question. No leaves lblOK_Co empty, and
        ' Yes reads the line.
        Sql("INSERT INTO TNATZ (KAISYA, TENPO, HTNO, DENP, KUBN, SEQ, LINENO, TANA) VALUES (1, 1, 9999, 0, 1, 1, 1, 5)")
        Dim frm = StartProgram()
        Answer(MsgAnswer("すでに棚卸データーがあります。追加しますか", intAnswer))
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",3"))
        Assert.Contains(Messages, Function(m) m.Contains("追加しますか"))
        Assert.Equal(strOK, Lbl(frm, "lblOK_Co"))
    End Sub

    <Fact>
    Public Sub 項目ごとに数値_ゼロ_桁とバイト数_空をチェックする()
        Dim frm = StartWithDefinition("Xml品番", "Dummy,品番,0001,005,00000,000,0000,0004,0,")
        Dim strJAN As String = "1,5," & JAN_本店 & ","
        ReadFile(frm, WriteCsv("a.csv", 1, 5, strJAN & "x,AB", strJAN & "0,AB", strJAN & "12345678901,AB", strJAN & ",AB",
                               strJAN & "1,ＡＢＣ", strJAN & "1,ＡＢ"))
        ' The codes are N for not numeric, Z for zero, B for too long and Nu for empty. ＡＢＣ is six
        ' Shift_JIS bytes and fails, while ＡＢ, four bytes, is kept as it stands.
        Assert.Equal({",数量(N)", ",数量(Z)", ",数量(B)", ",数量(Nu)", ",品番(B)", Nothing},
                     Enumerable.Range(1, 6).Select(Function(i) CStr(Row(i).mstrErr)).ToArray())
        Assert.Equal("ＡＢ", Row(6).mstrHINBAN)
    End Sub

    <Fact>
    Public Sub 店舗_商品_仕入先をマスタで確かめJANはチェックデジットを見る()
        Dim frm = StartWithDefinition("Xml仕入先", "Dummy,仕入先,0001,005,00001,001,0000,0006,0,")
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "9,5," & JAN_共通 & ",1,100", "1,5,4900000000023,1,100", "1,5," & JAN_8 & ",1,100",
                               "1,5," & JAN_本店 & ",1,999", "1,5," & JAN_誤り & ",1,100"))
        ' Shop 9 and supplier 999 are not in the masters, and 4900000000023 is not a registered
        ' item. Only the JAN_8 line passes, so it is the single OK row.
        Assert.Equal({",店舗(9)", ",商品(4900000000023)", Nothing, ",仕入先(999)", ",商品(" & JAN_誤り & ")"},
                     Enumerable.Range(1, 5).Select(Function(i) CStr(Row(i).mstrErr)).ToArray())
        Assert.Equal("1", Lbl(frm, "lblOK_Co"))
    End Sub

    <Fact>
    Public Sub 数量がゼロなら合計から単価を出さずマスタの単価のまま()
        Dim frm = StartWithDefinition("Xml数量", "Dummy,数量,0001,004,00000,001,0000,0010,1,",
                                      "Xml原価合計", "Dummy,原価合計税抜,0001,005,00000,001,0000,0009,0,")
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",0,600", "1,5," & JAN_本店 & ",4,600"))
        Assert.Equal("2", Lbl(frm, "lblOK_Co"))
        ' Row 1 has quantity 0, so 600 is not divided: the master price 100 stays and DKEI keeps
        ' 600. Row 2 gives 600/4=150.
        Assert.Equal({100D, 150D}, {CDec(Row(1).mdecDKIN), CDec(Row(2).mdecDKIN)})
        Assert.Equal(600D, CDec(Row(1).mdecDKEI))
    End Sub

    <Theory>
    <InlineData(0, "110.05,110.01", "100.90,100.05")>
    <InlineData(1, "110.06,110.01", "100.91,100.05")>
    <InlineData(2, "110.06,110.02", "100.91,100.06")>
    Public Sub ファイルの単価から税込と税抜をシステムの端数処理で出す(ByVal intHasu As Integer, ByVal strDKINS As String, ByVal strUKIN As String)
        Sql("UPDATE SYSTM SET HASU = @P0", intHasu)
        Dim frm = StartWithDefinition("Xml原価", "Dummy,原価税抜,0001,005,00000,001,0000,0010,0,",
                                      "Xml売価S", "Dummy,売価税込,0001,006,00000,001,0000,0010,0,")
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",2,100.05,111", "1,5," & JAN_本店 & ",2,100.01,110.06"))
        ' The expected pairs fit a 10% rate that is cut (0), rounded (1) or raised (2) at the
        ' second decimal. For example, 100.05×1.1=110.055 gives 110.05 or 110.06, and
        ' 111/1.1=100.909… gives 100.90 or 100.91.
        Assert.Equal(strDKINS, CDec(Row(1).mdecDKINS).ToString("0.00") & "," & CDec(Row(2).mdecDKINS).ToString("0.00"))
        Assert.Equal(strUKIN, CDec(Row(1).mdecUKIN).ToString("0.00") & "," & CDec(Row(2).mdecUKIN).ToString("0.00"))
        '合計は単価×数量
        Assert.Equal(CDec(Row(1).mdecDKINS) * 2, CDec(Row(1).mdecDKEIS))
    End Sub
End Class
