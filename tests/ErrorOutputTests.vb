'エラー行の一覧を F5 画面、F6 印刷、F7 PDF、F8 CSV に出す
Public Class ErrorOutputTests
    Inherits ProgramTest

    '正常 1 行とエラー intErr 行を読んだ画面
    Private Function fncRead(ByVal intErr As Integer) As MT0742.mFrmMT0742
        Dim frm = StartProgram()
        ' One valid line is followed by intErr copies of the JAN_誤り line, so fncRead(2) gives
        ' three data rows, with rows 2 and 3 in error.
        ReadFile(frm, WriteCsv("a.csv", 1, 5, {"1,5," & JAN_本店 & ",3"}.Concat(Enumerable.Repeat("1,5," & JAN_誤り & ",1", intErr)).ToArray()))
        Return frm
    End Function

    <Fact>
    Public Sub F8のCSVは見出しとエラー行だけ()
        Dim frm = fncRead(2)
        ' Writing into a new subfolder shows that the folder of the saved file, not WorkPath,
        ' becomes gstrIniCSV_WRITE_PATHLast.
        Dim strFile = Path.Combine(WorkPath, "out", "err.csv")
        Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        Answer(FileAnswer(strFile))
        Key(frm, 8)
        ' Blank lines are dropped before counting. The title, the column heading and one line per
        ' error row give 4 for two errors; the first field is the data row number.
        Dim strLines = File.ReadAllLines(strFile).Where(Function(l) l <> "").ToArray()
        Assert.Equal(4, strLines.Length)
        Assert.Equal("棚卸ストックＣＳＶ取込処理(MT0742)", strLines(0))
        Assert.Equal("ライン,処理日,店舗,仕入先,伝票番号,行,商品,エラータイプ,", strLines(1))
        Assert.Equal("2,0,1,0,0,0," & JAN_誤り & ",処理エラー,,商品(" & JAN_誤り & "),", strLines(2))
        Assert.StartsWith("3,", strLines(3))
        '書いたフォルダーが次の既定
        Assert.Equal(Path.GetDirectoryName(strFile), G("gstrIniCSV_WRITE_PATHLast"))
    End Sub

    <Theory>
    <InlineData("err.txt")>
    <InlineData(Nothing)>
    Public Sub F8で拡張子違いや取消なら書かない(ByVal strName As String)
        Dim frm = fncRead(1)
        ' Nothing answers the save dialog with a cancel. In both cases no err file is written and
        ' the last path stays WorkPath.
        Answer(FileAnswer(If(strName Is Nothing, Nothing, Path.Combine(WorkPath, strName))))
        Key(frm, 8)
        Assert.Empty(Directory.GetFiles(WorkPath, "err*"))
        Assert.Equal(WorkPath, G("gstrIniCSV_WRITE_PATHLast"))
    End Sub

    <Fact>
    Public Sub F7のPDFは一覧のページ数()
        Dim frm = fncRead(60)
        Dim strFile = Path.Combine(WorkPath, "err.pdf")
        Answer(FileAnswer(strFile))
        Key(frm, 7)
        Dim strPdf = Text.Encoding.ASCII.GetString(File.ReadAllBytes(strFile))
        Assert.StartsWith("%PDF", strPdf)
        ' \b keeps /Pages, the page tree entry, from matching, so only page objects are counted.
        ' 60 error rows are expected to fill two pages.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(strPdf, "/Type\s*/Page\b").Count)
    End Sub

    <Fact>
    Public Sub F5で一覧のプレビューが開く()
        Dim frm = fncRead(3)
        Dim blnShown As Boolean
        Answer(FormAnswer("mFrmRptPrint", Sub(f As Object)
                                              blnShown = f.mpvwPrint.Document Is f.mdocPrint
                                              f.Close()
                                          End Sub))
        Key(frm, 5)
        Assert.True(blnShown)
    End Sub

    <Fact>
    Public Sub F6で一覧がプリンターへ出る()
        Dim frm = fncRead(3)
        Dim dtmStart = Now
        Key(frm, 6)
        Assert.Empty(Messages)
        '既定の cups-pdf プリンターが PDF を作る
        Dim strOut = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim blnDone = False
        For i = 1 To 60
            ' Polls up to 60 times at 500 ms, about 30 seconds, for a file in the PDF folder
            ' written no earlier than one second before the key press.
            blnDone = Directory.Exists(strOut) AndAlso Directory.GetFiles(strOut).Any(Function(f) File.GetLastWriteTime(f) >= dtmStart.AddSeconds(-1))
            If blnDone Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(blnDone)
    End Sub
End Class
