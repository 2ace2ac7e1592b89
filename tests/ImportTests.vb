'F11 検索、F10 読込とチェック、F12 実行
Public Class ImportTests
    Inherits ProgramTest

    <Fact>
    Public Sub F11で選んだファイルが取込ファイルに出てF10が使える()
        Dim frm = StartProgram()
        ' WriteCsv returns the path it wrote, which the file box is expected to show unchanged.
        Dim strFile = WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",3")
        SelectFile(frm, strFile)
        Assert.Equal(strFile, Lbl(frm, "txtRead_File"))
        Assert.True(FP(frm).mcntFPintF_FUNC(10))
        Assert.False(FP(frm).mcntFPintF_FUNC(11))
    End Sub

    <Fact>
    Public Sub F11で対象名でないファイルなら画面はそのままでメッセージが出る()
        Dim frm = StartProgram()
        ' A .txt name is refused: the file box stays empty, flag 10 stays off and flag 11 on.
        SelectFile(frm, WriteCsv("a.txt", 1, 5, "1,5," & JAN_本店 & ",3"))
        Assert.Equal("", Lbl(frm, "txtRead_File"))
        Assert.False(FP(frm).mcntFPintF_FUNC(10))
        Assert.True(FP(frm).mcntFPintF_FUNC(11))
        '取消も同じく初期化
        SelectFile(frm, Nothing)
        Assert.Equal("", Lbl(frm, "txtRead_File"))
        Assert.True(FP(frm).mcntFPintF_FUNC(11))
    End Sub

    <Fact>
    Public Sub F10で正常行とエラー行が数えられ行ごとのエラーが残る()
        Dim frm = StartProgram()
        ' Five lines: an item for shop 1, an item registered only under shop 0, a JAN that fails
        ' its check, a non-numeric JAN, and a line of only two fields.
        ReadFile(frm, WriteCsv("a.csv", 1, 5,
                               "1,5," & JAN_本店 & ",3",
                               "1,5," & JAN_共通 & ",2",
                               "1,5," & JAN_誤り & ",1",
                               "1,5,ABC,1",
                               "1,5"))
        Assert.Equal("5", Lbl(frm, "lblRead_Co"))
        Assert.Equal("2", Lbl(frm, "lblOK_Co"))
        Assert.Equal("2", Lbl(frm, "lblOKNG_Co"))
        ' Rows 3 and 4, with item errors, fall in lblOKNG_Co. Row 5, cut short, gets mintERR 9 and
        ' is the single NG row.
        Assert.Equal("1", Lbl(frm, "lblNG_CO"))
        Assert.Equal("本店", Lbl(frm, "lblTENPO_NM"))
        Assert.Equal(",商品(" & JAN_誤り & ")", Row(3).mstrErr)
        Assert.Equal(",商品(N)", Row(4).mstrErr)
        Assert.Equal(9, Row(5).mintERR)
        ' The whole-length error gives the field count of "1,5", which is 2. A non-numeric value
        ' is shown as N instead of its text.
        Assert.Equal(",全体長(2)", Row(5).mstrErr)
        '共通店舗 (0) の商品から単価
        Assert.Equal(100D, CDec(Row(1).mdecDKIN))
        Assert.Equal(50D, CDec(Row(2).mdecDKIN))
        'エラー行があるので F5～F8 と F12
        Assert.True(FP(frm).mcntFPintF_FUNC(5))
        Assert.True(FP(frm).mcntFPintF_FUNC(8))
        Assert.True(FP(frm).mcntFPintF_FUNC(12))
        Assert.False(FP(frm).mcntFPintF_FUNC(10))
    End Sub

    <Fact>
    Public Sub エラー行棚卸処理しないならエラー行は未処理エラー()
        Dim frm = StartProgram()
        ' With error rows set not to be processed, the item error row gets mintERR 9 like a short
        ' line and counts as NG instead of OKNG.
        Run(Sub() CType(fncField(frm, "rbnERROff"), RadioButton).Checked = True)
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",3", "1,5," & JAN_誤り & ",1"))
        Assert.Equal("1", Lbl(frm, "lblOK_Co"))
        Assert.Equal("0", Lbl(frm, "lblOKNG_Co"))
        Assert.Equal("1", Lbl(frm, "lblNG_CO"))
        Assert.Equal(9, Row(2).mintERR)
    End Sub

    <Fact>
    Public Sub F12で伝票が書かれ処理済みファイルへ移る()
        ' The short last line is NG and is not written, which leaves the four rows counted in
        ' lblSyori_Co and lblTouroku_Co.
        Sql("UPDATE SYSTM SET TADENGYO = 2")
        Dim frm = StartProgram()
        Run(Sub() frm.txtSDATE.Text = "2026/11/30")
        Dim strFile = WriteCsv("a.csv", 1, 5,
                               "1,5," & JAN_本店 & ",3",
                               "1,5," & JAN_共通 & ",2",
                               "1,5," & JAN_誤り & ",7",
                               "2,5," & JAN_共通 & ",4",
                               "1,5")
        ReadFile(frm, strFile)
        Answer(MsgAnswer("実行処理を終了しました。", DialogResult.OK))
        Key(frm, 12)
        Assert.Contains("実行処理を終了しました。", Messages)
        Assert.Equal("4", Lbl(frm, "lblSyori_Co"))
        Assert.Equal("4", Lbl(frm, "lblTouroku_Co"))
        Dim dtb = Sql("SELECT TENPO, SEQ, LINENO, SDATE, JAN, KOSU, DKIN, DKEI, TNAERR, HTNO, KUBN, INTANTO, PGMID, TANA FROM TNATZ ORDER BY TENPO, SEQ, LINENO")
        Assert.Equal(4, dtb.Rows.Count)
        '伝票の行数 2 で改伝票、店舗が変わって改伝票
        Assert.Equal({"1-1-1", "1-1-2", "1-2-1", "2-1-1"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & "-" & r("SEQ") & "-" & r("LINENO")).ToArray())
        Assert.True(dtb.Rows.Cast(Of DataRow).All(Function(r) r("SDATE") = 20261130 AndAlso r("HTNO") = 9999 AndAlso r("KUBN") = 1 AndAlso
                                                     r("INTANTO") = 1 AndAlso r("PGMID") = "MT0742" AndAlso r("TANA") = 5))
        Assert.Equal({3D, 2D, 7D, 4D}, dtb.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("KOSU"))).ToArray())
        ' DKEI is unit cost times quantity: 100×3=300, 50×2=100 and 50×4=200. The error row's
        ' total is 0.
        Assert.Equal({300D, 100D, 0D, 200D}, dtb.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("DKEI"))).ToArray())
        '処理エラー行は TNAERR 3
        Assert.Equal({0, 0, 3, 0}, dtb.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("TNAERR"))).ToArray())
        Assert.False(File.Exists(strFile))
        ' Single fails unless exactly one OK_棚卸File copy exists under the OK folder.
        Dim strOK = Directory.GetFiles(Path.Combine(WorkPath, "OK"), "OK_棚卸File*.csv").Single()
        Assert.Equal(9, File.ReadAllLines(strOK).Length)
        Assert.False(FP(frm).mcntFPintF_FUNC(12))
    End Sub

    <Fact>
    Public Sub F12で書けない伝票があればエラーで終わり読込ファイルは残る()
        Dim frm = StartProgram()
        '店舗 1 の伝票は売価合計 (200×9999999999) が列に入らず書けない。店舗 2 の伝票はその後に残る
        Dim strFile = WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",9999999999", "2,5," & JAN_共通 & ",1")
        ReadFile(frm, strFile)
        Answer(MsgAnswer("実行中にエラーが発生しました。", DialogResult.OK))
        Key(frm, 12)
        Assert.Contains("実行中にエラーが発生しました。", Messages)
        ' TNATZ holds no row at all, so no slip of this run is kept, shop 2's included.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TNATZ").Rows(0)(0))
        Assert.True(File.Exists(strFile))
    End Sub
End Class
