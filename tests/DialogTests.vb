'F3 中止、Shift+F1 担当者、登録日付のカレンダー、Shift+F5 設定、F1 終了
Public Class DialogTests
    Inherits ProgramTest

    '担当者一覧で lngCD を選ぶ (Nothing なら取消)
    Private Function fncPick(ByVal lngCD As Long?) As Func(Of Form, Boolean)
        ' With Nothing the list is closed through its CancelButton; otherwise the item whose text
        ' converts to lngCD is selected and AcceptButton is clicked. First throws when no item has
        ' that code, so an absent code fails the test instead of picking another row.
        Return FormAnswer("mfrmMASTER_GET", Sub(f)
                                                If lngCD Is Nothing Then CType(f.CancelButton, Button).PerformClick() : Exit Sub
                                                Dim lvw = fncAll(f).OfType(Of ListView).First()
                                                lvw.Items.Cast(Of ListViewItem).First(Function(i) CLng(i.Text) = lngCD).Selected = True
                                                CType(f.AcceptButton, Button).PerformClick()
                                            End Sub)
    End Function

    Private Function fncPassWord(ByVal strPassWord As String) As Func(Of Form, Boolean)
        ' The password is given as text, so a wrong, non-numeric or empty entry can be tried with
        ' the same helper.
        Return FormAnswer("frmPassWord", Sub(f)
                                             fncAll(f).OfType(Of TextBox).First().Text = strPassWord
                                             CType(f.AcceptButton, Button).PerformClick()
                                         End Sub)
    End Function

    <Fact>
    Public Sub 担当者はパスワードが合えば替わり違えば替わらない()
        Dim frm = StartProgram()
        ' The answers are queued before the key that opens the list, and they are used in this
        ' order: pick 2, refuse its password, acknowledge the message, then cancel the list that
        ' opens again.
        Answer(fncPick(2))
        Answer(fncPassWord("1111"))
        Answer(MsgAnswer("パスワードが違います", DialogResult.OK))
        Answer(fncPick(Nothing))
        ShiftKey(frm, 13)
        Assert.Contains(Messages, Function(m) m.StartsWith("パスワードが違います"))
        ' The refused change leaves the earlier staff both in the header and in glngIni担当者.
        Assert.Equal("山田太郎", HP(frm).mcntHP_NAME(9))
        Assert.Equal(1L, G("glngIni担当者"))

        Answer(fncPick(2))
        Answer(fncPassWord("1234"))
        ShiftKey(frm, 13)
        ' After a change, slot 8 holds the code zero-padded to five digits. At start-up the same
        ' slot shows it unpadded, as "1".
        Assert.Equal("00002", HP(frm).mcntHP_NAME(8))
        Assert.Equal("佐藤花子", HP(frm).mcntHP_NAME(9))
        Assert.Equal(2L, G("glngIni担当者"))
        Assert.Equal(2, G("gintIni担当Level"))
    End Sub

    <Fact>
    Public Sub 担当者が無ければ受け付けるまで一覧が開き取消で起動を終える()
        ' The staff code in the ini is set to 00000 before start, so the list opens during
        ' StartProgram. That is why every answer is queued ahead of it.
        File.WriteAllText(IniFile, File.ReadAllText(IniFile).Replace("<Xml担当者>00001<", "<Xml担当者>00000<"))
        'パスワードで断られた担当者は残らず、二度目の後も一覧が開く
        For i = 1 To 2
            Answer(fncPick(2))
            Answer(fncPassWord("1111"))
            Answer(MsgAnswer("パスワードが違います", DialogResult.OK))
            Answer(fncPick(Nothing))
        Next
        Answer(fncPick(1))
        Dim frm = StartProgram()
        Assert.Equal("1", HP(frm).mcntHP_NAME(8))
        Assert.Equal(1L, G("glngIni担当者"))
        CloseAll()

        File.WriteAllText(IniFile, File.ReadAllText(IniFile).Replace("<Xml担当者>00001<", "<Xml担当者>00000<"))
        Answer(fncPick(Nothing))
        Answer(fncPick(Nothing))
        frm = StartProgram()
        ' Here two cancels in a row, with no refused password between them, are expected to end
        ' start-up with the form disposed or hidden.
        Assert.True(frm.IsDisposed OrElse Not frm.Visible)
    End Sub

    <Fact>
    Public Sub カレンダーで選んだ日が登録日付になり伝票に書かれる()
        Dim frm = StartProgram()
        ' Control.OnDoubleClick is protected, so it is reached by reflection with the Instance and
        ' NonPublic flags to raise DoubleClick on txtSDATE.
        Dim subDoubleClick = Sub() Run(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.txtSDATE, {EventArgs.Empty}))
        '登録日付に数字でない字があっても開き、今日を選んでいる
        Dim blnOpen As Boolean
        Run(Sub() frm.txtSDATE.Text = "2026122a")
        Answer(FormAnswer("mFrmMCalender", Sub(f As Object)
                                               blnOpen = f.mclMCalender1.SelectionStart = Today
                                               f.Close()
                                           End Sub))
        subDoubleClick()
        Assert.True(blnOpen)
        ' With today's date in the box, the calendar is expected to open on today with weeks
        ' starting on Sunday. 2026-12-24 picked there comes back as "2026/12/24" and is stored as
        ' the integer 20261224 in TNATZ.SDATE.
        Answer(FormAnswer("mFrmMCalender", Sub(f As Object)
                                               Assert.Equal(Today, f.mclMCalender1.SelectionStart)
                                               Assert.Equal(Day.Sunday, f.mclMCalender1.FirstDayOfWeek)
                                               f.mclMCalender1.SetDate(#12/24/2026#)
                                               f.btn決定.PerformClick()
                                           End Sub))
        Run(Sub() frm.txtSDATE.Text = Format(Today, "yyyy/MM/dd"))
        subDoubleClick()
        Assert.Equal("2026/12/24", frm.txtSDATE.Text)
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",3"))
        Answer(MsgAnswer("実行処理を終了しました。", DialogResult.OK))
        Key(frm, 12)
        Assert.Equal(20261224, Sql("SELECT SDATE FROM TNATZ").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub 設定で変えた定義が保存され次の読込に効く()
        Dim frm = StartProgram()
        Answer(FormAnswer("FrmMT0742_設定", Sub(f As Object)
                                               Dim dgv As DataGridView = f.dgv設定
                                               Dim objRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "Xml数量")
                                               '数量のゼロを許す
                                               objRow.Cells(1).Value = "Dummy,数量,0001,004,00000,001,0000,0010,1,"
                                               f.btn登録.PerformClick()
                                           End Sub))
        ShiftKey(frm, 17)
        ' The definition file is read as Shift_JIS. The next read with quantity 0 then counts as
        ' one OK row.
        Assert.Contains("Dummy,数量,0001,004,00000,001,0000,0010,1,", File.ReadAllText(DefinitionFile, Text.Encoding.GetEncoding("Shift_JIS")))
        ReadFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",0"))
        Assert.Equal("1", Lbl(frm, "lblOK_Co"))
    End Sub

    <Fact>
    Public Sub F3で選んだファイルと件数が消える()
        Dim frm = StartProgram()
        SelectFile(frm, WriteCsv("a.csv", 1, 5, "1,5," & JAN_本店 & ",3"))
        ' Before the key the flag at index 3 is on. After it, the file name and read count are
        ' blank and the flags return to the pre-read state: 10 off and 11 on.
        Assert.True(FP(frm).mcntFPintF_FUNC(3))
        Key(frm, 3)
        Assert.Equal("", Lbl(frm, "txtRead_File"))
        Assert.Equal("", Lbl(frm, "lblRead_Co"))
        Assert.False(FP(frm).mcntFPintF_FUNC(10))
        Assert.True(FP(frm).mcntFPintF_FUNC(11))
    End Sub

    <Fact>
    Public Sub F1で担当者が初期設定に保存され終わる()
        ' Staff code 3 is added to TANTO and picked with no password answer. On closing, its code
        ' goes into the ini padded to 00003, with level 3.
        Sql("INSERT INTO TANTO VALUES (1, 3, '鈴木一郎', 0, 3)")
        Dim frm = StartProgram()
        Answer(fncPick(3))
        ShiftKey(frm, 13)
        Key(frm, 1)
        Assert.True(frm.IsDisposed OrElse Not frm.Visible)
        Dim strIni = File.ReadAllText(IniFile)
        Assert.Contains("<Xml担当者>00003</Xml担当者>", strIni)
        Assert.Contains("<Xml担当Level>3</Xml担当Level>", strIni)
    End Sub
End Class
