'起動 (設定、データベース、画面定義、ヘッダー、担当者、処理済みファイルの削除)
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub 起動すると名称と担当者がヘッダーに出て画面定義が既定値で作られる()
        ' The definition file is removed, so start-up must write it again with defaults, including
        ' the line for the OK folder.
        File.Delete(DefinitionFile)
        Dim frm = StartProgram()
        Assert.True(frm.Visible)
        Assert.Equal("本部", HP(frm).mcntHP_NAME(1))
        Assert.Equal("1", HP(frm).mcntHP_NAME(8))
        Assert.Equal("山田太郎", HP(frm).mcntHP_NAME(9))
        Assert.Equal("MT0742(棚卸ストックＣＳＶ取込処理)", frm.Text)
        Assert.True(File.Exists(DefinitionFile))
        Assert.Contains("c:\Mate\READ_OK_FILE,OK_棚卸File,0030", File.ReadAllText(DefinitionFile, Text.Encoding.GetEncoding("Shift_JIS")))
        '読込前は F11 検索と F1 終了だけが使える
        Assert.True(FP(frm).mcntFPintF_FUNC(11))
        Assert.False(FP(frm).mcntFPintF_FUNC(10))
        Assert.False(FP(frm).mcntFPintF_FUNC(12))
    End Sub

    <Fact>
    Public Sub 未登録の担当者なら担当者一覧が開き選んだ担当者になる()
        ' Code 00099 has no TANTO row, so the list opens during start. Two rows are expected, the
        ' first is code 1, and no password answer is needed.
        File.WriteAllText(IniFile, File.ReadAllText(IniFile).Replace("<Xml担当者>00001<", "<Xml担当者>00099<"))
        Answer(FormAnswer("mfrmMASTER_GET", Sub(f)
                                                Dim lvw = fncAll(f).OfType(Of ListView).First()
                                                Assert.Equal(2, lvw.Items.Count)
                                                lvw.Items(0).Selected = True
                                                CType(f.AcceptButton, Button).PerformClick()
                                            End Sub))
        Dim frm = StartProgram()
        Assert.Equal("1", HP(frm).mcntHP_NAME(8))
        Assert.Equal("山田太郎", HP(frm).mcntHP_NAME(9))
        Assert.Equal(1L, G("glngIni担当者"))
    End Sub

    <Fact>
    Public Sub 保存日数を過ぎた処理済みファイルだけが起動時に消える()
        Dim strOK As String = Path.Combine(WorkPath, "OK")
        Directory.CreateDirectory(strOK)
        For Each strName In {"OK_棚卸File_古い.csv", "OK_棚卸File_新しい.csv", "別の古い.csv"}
            File.WriteAllText(Path.Combine(strOK, strName), "x")
        Next
        ' Only the OK_棚卸File file past the keep period is deleted: the one 31 days old is removed,
        ' the one 29 days old stays, and an old file with another name is left.
        File.SetLastWriteTime(Path.Combine(strOK, "OK_棚卸File_古い.csv"), Now.AddDays(-31))
        File.SetLastWriteTime(Path.Combine(strOK, "別の古い.csv"), Now.AddDays(-31))
        File.SetLastWriteTime(Path.Combine(strOK, "OK_棚卸File_新しい.csv"), Now.AddDays(-29))

        StartProgram()
        ' Names are sorted so the check does not depend on the order GetFiles returns.
        Assert.Equal({"OK_棚卸File_新しい.csv", "別の古い.csv"}, Directory.GetFiles(strOK).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
    End Sub
End Class
