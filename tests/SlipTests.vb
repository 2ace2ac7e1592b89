'伝票へ書く値: ファイルの仕入先は商品マスタで上書きされず、非課税の行には税が付かない
Public Class SlipTests
    Inherits ProgramTest

    Private Sub subF12(ByVal frm As Form)
        ' The completion message is answered before the key, since it appears after the run.
        Answer(MsgAnswer("実行処理を終了しました。", DialogResult.OK))
        Key(frm, 12)
    End Sub

    <Fact>
    Public Sub ファイルから読んだ仕入先は商品マスタで上書きされない()
        Dim frm = StartWithDefinition("Xml仕入先", "Dummy,仕入先,0001,005,00001,001,0000,0006,0,")
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",1,200"))
        ' The supplier 200 from the file stays in the row, and in TNATZ.SIIRE after the run.
        Assert.Equal(200, Row(1).mintSIIRE)
        subF12(frm)
        Assert.Equal(200, Sql("SELECT SIIRE FROM TNATZ").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub 非課税の行はファイルの単価に税を足し引きしない()
        Sql("INSERT INTO SYOHN (KAISYA, TENPO, CD, NAME, BUMON, URITAX) VALUES (1, 0, 4900000000030, '非課税の商品', 10, 2)")
        Dim frm = StartWithDefinition("Xml原価", "Dummy,原価税抜,0001,005,00000,001,0000,0010,0,",
                                      "Xml売価S", "Dummy,売価税込,0001,006,00000,001,0000,0010,0,")
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5,4900000000030,3,100,150"))
        Assert.Equal(2, Row(1).mintTAXKUBN)
        Assert.Equal(100D, CDec(Row(1).mdecDKINS))
        Assert.Equal(150D, CDec(Row(1).mdecUKIN))
        subF12(frm)
        Dim objRow = Sql("SELECT DKIN, DKINS, UKIN, UKINS, DKEIS, TAXKUBN FROM TNATZ").Rows(0)
        ' Item 4900000000030 with URITAX 2 gets TAXKUBN 2. Its tax-excluded and tax-included
        ' prices both match the file, 100 and 150, and DKEIS is 100×3=300.
        Assert.Equal({100D, 100D, 150D, 150D, 300D, 2D}, objRow.ItemArray.Select(Function(o) CDec(o)).ToArray())
    End Sub
End Class
