' Runs a form that picks a CSV file, reads it, shows three record counts, then runs the data or
' shows, prints, saves as PDF or writes to CSV the records counted as errors, all driven by
' function keys. The Shown handler builds the header and key panel and stores each key's enabled
' state for indexes 1 to 24 in Fkey. Later handlers change Fkey and push it back to the panel
' through subFkey_Function. The staff lookup, the master list window and the password dialog call
' one another and share the mblnChk_Cancel and mblnERR_On flags. On close, the staff code, level
' and last CSV paths go back to the settings object and the shared objects are released.
Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

    Private Sub FrmMT0742_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim i As Integer
        '配列初期化
        For i = 0 To 80
            ' Indexes 0 to 80 are all cleared, so gobjSyohn.mbln有効 must hold at least 81 entries.
            gobjSyohn.mbln有効(i) = False
        Next
        mstrCommand = Command()        'コマンドライン
        ' The screen definition is read first because entry 201 of gudt項目Data becomes
        ' gstrReadFile, the folder that the F11 search starts from.
        Call subXml_画面定義_Read()
        gstrReadFile = gudt項目Data(201).strDummy
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        Text = gstrPGMID & "(" & gHeaderTitle & ")"
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        CntHP.mcntHP_NAME(1) = gstrIni名称
        CntHP.mcntHP_NAME(2) = gstrVER
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        ' "####0" prints at least one digit with no leading zeros, so store 7 shows as "7" and 0
        ' shows as "0".
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        CntHP.mcntHP_Disp()
        'CntFPファンクションキー定義 (1:...)Default
        '                            (2:Shift...)
        '    , (3:Ctrl...)           , (4:Alt...)
        '                            (5:Shift+Ctrl...)
        '    , (6:Ctrl+Alt...)       , (7:Shift+Alt...)
        '                            (8 :Shift+Ctrl+Alt...)
        CntFP.mcntFPintF_FUNC(0) = True
        ' Indexes 1 to 12 are plain F1 to F12. Indexes 13, 17 and 21 carry the labels "F1 ", "F5 "
        ' and "F9 ", so the entries above 12 follow 12 + key number and make up the Shift row.
        CntFP.mcntFPintF_FUNC(1) = True
        CntFP.mcntFPstrL_NAME(1) = "F1"
        CntFP.mcntFPstrB_NAME(1) = "終了"
        CntFP.mcntFPcolBColor(1) = Color.LightCoral
        CntFP.mcntFPcolFColor(1) = Color.Black

        CntFP.mcntFPintF_FUNC(3) = True
        CntFP.mcntFPstrL_NAME(3) = "F3"
        CntFP.mcntFPstrB_NAME(3) = "中止"
        CntFP.mcntFPcolBColor(3) = Color.LightPink
        CntFP.mcntFPcolFColor(3) = Color.Red

        CntFP.mcntFPintF_FUNC(5) = True
        CntFP.mcntFPstrL_NAME(5) = "F5"
        CntFP.mcntFPstrB_NAME(5) = "ｴﾗｰ表示"
        CntFP.mcntFPcolBColor(5) = gcolBフリー
        CntFP.mcntFPcolFColor(5) = gcolFフリー

        CntFP.mcntFPintF_FUNC(6) = True
        CntFP.mcntFPstrL_NAME(6) = "F6"
        CntFP.mcntFPstrB_NAME(6) = "ｴﾗｰ印字"
        CntFP.mcntFPcolBColor(6) = gcolB新規
        CntFP.mcntFPcolFColor(6) = gcolF新規

        CntFP.mcntFPintF_FUNC(7) = True
        CntFP.mcntFPstrL_NAME(7) = "F7"
        CntFP.mcntFPstrB_NAME(7) = "ｴﾗｰＰＤＦ"
        CntFP.mcntFPcolBColor(7) = gcolB変更
        CntFP.mcntFPcolFColor(7) = gcolF変更

        CntFP.mcntFPintF_FUNC(8) = True
        CntFP.mcntFPstrL_NAME(8) = "F8"
        CntFP.mcntFPstrB_NAME(8) = "ｴﾗｰＣＳＶ"
        CntFP.mcntFPcolBColor(8) = gcolB削除
        CntFP.mcntFPcolFColor(8) = gcolF削除

        CntFP.mcntFPintF_FUNC(9) = True
        CntFP.mcntFPstrL_NAME(9) = "F9"
        CntFP.mcntFPstrB_NAME(9) = "定義確認"
        CntFP.mcntFPcolBColor(9) = gcolB印字
        CntFP.mcntFPcolFColor(9) = gcolF印字

        CntFP.mcntFPintF_FUNC(10) = True
        CntFP.mcntFPstrL_NAME(10) = "F10"
        CntFP.mcntFPstrB_NAME(10) = "読込"
        CntFP.mcntFPcolBColor(10) = Color.LightGray
        CntFP.mcntFPcolFColor(10) = Color.Black

        ' F11 is fully set up but starts disabled here.
        CntFP.mcntFPintF_FUNC(11) = False
        CntFP.mcntFPstrL_NAME(11) = "F11"
        CntFP.mcntFPstrB_NAME(11) = "検索"
        CntFP.mcntFPcolBColor(11) = Color.LightGray
        CntFP.mcntFPcolFColor(11) = Color.Black

        CntFP.mcntFPintF_FUNC(12) = True
        CntFP.mcntFPstrL_NAME(12) = "F12"
        CntFP.mcntFPstrB_NAME(12) = "実行"
        CntFP.mcntFPcolBColor(12) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(12) = Color.DarkGreen

        CntFP.mcntFPintF_FUNC(13) = True
        CntFP.mcntFPstrL_NAME(13) = "F1 "
        CntFP.mcntFPstrB_NAME(13) = "担当者"
        CntFP.mcntFPcolBColor(13) = Color.LightGray
        CntFP.mcntFPcolFColor(13) = Color.Black


        CntFP.mcntFPintF_FUNC(21) = True
        CntFP.mcntFPstrL_NAME(21) = "F9 "
        CntFP.mcntFPstrB_NAME(21) = "定義変更"
        CntFP.mcntFPcolBColor(21) = Color.LightPink
        CntFP.mcntFPcolFColor(21) = Color.Red

        CntFP.mcntFPintF_FUNC(17) = True
        CntFP.mcntFPstrL_NAME(17) = "F5 "
        CntFP.mcntFPstrB_NAME(17) = "設定"
        CntFP.mcntFPcolBColor(17) = Color.LightGray
        CntFP.mcntFPcolFColor(17) = Color.Black
        ' Fkey keeps a copy of the enabled states for 1 to 24, and later handlers edit this copy.
        ' subFkey_Function then writes the copy back to the panel.
        For i = 1 To 24
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next

        ' Mode 1 is the default row with no modifier held.
        CntFP.cntsubFP_Disp(1)
        Call sub画面初期化()
        SubOK_FIle_Delete()
        mblnChk_Cancel = False
        ' mblnChk_Cancel is False, so the header's staff code is really checked here.
        Call subTANTO_Get(False)
        ' On success subTANTO_OK has set glngIni担当者, and it is shown again in "####0" form. A code
        ' of 12 shows as "12", not the "00012" that subTANTO_OK wrote.
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        ' Startup repeats the staff check until a staff is accepted. blnCheck is False, so no
        ' password is asked at this point. A code refused by the password is discarded each round,
        ' and a list cancelled without a pick ends the program.
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            Call subTANTO_Get(False)
            If CLng(CntHP.mcntHP_NAME(8)) <= 0 Then Me.Close() : Exit Sub
            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        Loop

        CntHP.mcntHP_Disp()
        ' This is reached only once a staff code above zero is in the header. A cancelled list has
        ' already closed the form and returned.
        SubDataTable_set()
    End Sub

    ''' <summary>
    ''' Copies the Fkey snapshot into the panel and redraws the default row. Callers set Fkey first,
    ''' then call this.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim i As Integer
        For i = 1 To 24
            CntFP.mcntFPintF_FUNC(i) = Fkey(i)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub
    Private Sub subTextBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mconCONTROL = ActiveControl
    End Sub

    Private Sub FrmMT0742_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '===============FunctionKey番号設定===============
        If e.KeyCode = Keys.ShiftKey Then
            ' The Shift row shows only while Shift is held. The KeyUp handler goes back to row 1.
            CntFP.cntsubFP_Disp(2)
        ElseIf (e.KeyCode >= System.Windows.Forms.Keys.F1 And _
                e.KeyCode <= System.Windows.Forms.Keys.F24) Then
            ' Keys.F1 to Keys.F24 are consecutive enum values, so F1 becomes 1, F12 becomes 12 and
            ' F24 becomes 24.
            CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        ElseIf e.KeyCode = Keys.Home Then
        End If
    End Sub

    Private Sub subForcus実行(ByVal intTabIndex As Integer)
    End Sub

    Private Sub FrmMT0742_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        '===============MODEのFUNCTIONKEYを変更する===============
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If

        ' Every key release is marked handled, not only Shift.
        e.Handled = True
    End Sub

    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        '===============Mouseファンクションキー押下処理===============

        '------------------------------------------------------------------------------------
        'ファンクションキー押下処理
        '------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Receives the key index. 13 and 17 come from the Shift row, as set up in the Shown handler.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        '===============FunctionKey処理===============

        '------------------------------------------------------------------------------------
        'ファンクションキー押下処理
        '------------------------------------------------------------------------------------
        Select Case e
            Case 1
                ' Closing raises FormClosed, which saves the staff and path settings.
                Me.Close()

            Case 3
                ' A file held since F10 is let go, so the same file can be read again.
                If gblnRead_File_Lock Then
                    Fs_READ.Close()
                    gblnRead_File_Lock = False
                End If
                ' Resetting the screen also ends any half-finished read or search state.
                Call sub画面初期化()

            Case 5 'エラー表示
                Dim frmP As New mFrmRptPrint
                ' gintPrintType is shared and must be set before the dialog opens: 1 for F5, 2 for
                ' F6 and 3 for F7.
                gintPrintType = 1
                frmP.ShowDialog()
                frmP = Nothing

            Case 6 'エラー印刷
                Dim frmP As New mFrmRptPrint

                gintPrintType = 2
                With gobjCommDB
                    ' Message 24 is shown before the dialog and message 25 after it closes.
                    If .FncGET_MSG(24, 24) Then CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                CntFP.cntsubFP_Disp(5)
                ' The panel is refreshed so message 24 paints before the modal dialog blocks the
                ' form.
                CntFP.Refresh()

                frmP.ShowDialog()
                frmP = Nothing
                With gobjCommDB
                    If .FncGET_MSG(25, 25) Then CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                CntFP.cntsubFP_Disp(5)

            Case 7 'エラーPDF
                Dim frmP As New mFrmRptPrint
                Dim intResult As Integer
                With gobjCommDB
                    If .FncGET_MSG(28, 28) Then CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                CntFP.cntsubFP_Disp(5)
                intResult = subPDFFile_Out()
                If intResult = 0 Then
                    gintPrintType = 3
                    frmP.ShowDialog()
                    frmP = Nothing
                End If

            Case 8 'ETRR_CSV
                ' The message is cleared first, and the CSV routine then sets its own messages.
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                Call subＣＳＶ書出処理()

            Case 10 '読込
                ' A failed read resets the screen. A successful read shows the three counts and
                ' rebuilds the keys from them.
                If FncCSV読込処理() = False Then
                    Call sub画面初期化()
                Else
                    lblOK_Co.Text = Format(gintOK_Co, "#0")
                    lblOKNG_Co.Text = Format(gintOKNG_Co, "#0")
                    lblNG_CO.Text = Format(gintNG_Co, "#0")

                    Fkey(1) = True
                    Fkey(3) = True
                    ' Example: OK 5, OKNG 0 and NG 0 turns F5 to F8 off and F12 on. OK 0, OKNG 0
                    ' and NG 3 turns F5 to F8 on and F12 off.
                    If gintOKNG_Co + gintNG_Co = 0 Then
                        Fkey(5) = False
                        Fkey(6) = False
                        Fkey(7) = False
                        Fkey(8) = False
                    Else
                        Fkey(5) = True
                        Fkey(6) = True
                        Fkey(7) = True
                        Fkey(8) = True
                    End If
                    ' F9, F10 and F11 are turned off after a read, so reading again needs F3,
                    ' which stays on.
                    Fkey(10) = False
                    Fkey(9) = False
                    Fkey(11) = False
                    If gintOK_Co + gintOKNG_Co = 0 Then
                        Fkey(12) = False
                    Else
                        Fkey(12) = True
                    End If
                    Fkey(13) = False
                    Fkey(21) = False
                    Fkey(17) = False
                    Call subFkey_Function()
                    ' Focus moves to F12 so the next step is to run the data.
                    CntFP.cntsubFP_Focus(12)
                End If
            Case 11 '検索
                If FncCSV検索処理() = False Then
                    Call sub画面初期化()
                Else
                    ' The chosen file is shown and also becomes gstrReadFile, so the next search
                    ' opens in that file's place. F1 is turned off and F10 on until the file is
                    ' read.
                    txtRead_File.Text = gstrCSV_File_Name
                    gstrReadFile = gstrCSV_File_Name
                    Fkey(1) = False
                    Fkey(3) = True
                    Fkey(10) = True
                    Fkey(11) = False
                    Call subFkey_Function()
                End If

            Case 12 '実行
                Call Fnc実行処理()

            Case 13
                ' Shift+F1 opens the list for entry 0 of gudt項目Data. The flag stops subTANTO_Get
                ' from checking while the list is handled.
                mblnChk_Cancel = True
                Call subHome_Key_Down(0)

            Case 17
                Dim frmS As New FrmMT0742_設定
                frmS.ShowDialog()
                frmS = Nothing
                ' The default row is redrawn after the settings dialog closes.
                CntFP.cntsubFP_Disp(1)

        End Select
        e = 0
    End Sub

    Private Sub sub処理区分画面設定()
    End Sub

    '----------------------------------------------------------------------
    '入力域のタグを選択し、直前に一覧窓を開く場合の処理
    '----------------------------------------------------------------------
    Private Sub subHome_Key_Down(ByVal intTag As Integer)

        Dim intMST_NO As Integer

        ' The list's master number comes from the intColam of the item entry at intTag.
        intMST_NO = gudt項目Data(intTag).intColam

        Dim frmKai_Mst_Update As New frmMASTER_GET.mfrmMASTER_GET
        With frmKai_Mst_Update
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate
            ' Both filter conditions are switched off, so the height block below never changes
            ' Height. Case Else is the only branch.
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            .mintInMaster = intMST_NO
            .mintInKaisya = gintIni会社

            ' This stays True while the list is open. Case 14 sets it back to False just before it
            ' checks the staff code.
            mblnChk_Cancel = True
            Select Case .mintInMaster
                Case Else
                    If .mblnInCond1_Flag = True Then
                        .Height = 500
                        If .mblnInCond2_Flag = True Then
                            .Height = 525
                        End If
                    End If
            End Select
            .ShowDialog()

            If .mblnOutFlag = True Then
                Select Case .mintInMaster
                    Case 14    '担当者コード入力
                        ' "0000" pads the picked code, so 12 becomes "0012". subTANTO_Get(True)
                        ' then checks it, asking for a password when one is set.
                        CntHP.mcntHP_NAME(8) = Format(.mlngOutCD, "0000")
                        mblnChk_Cancel = False
                        Call subTANTO_Get(True)

                        '入力域カーソル行き制御
                        SelectNextControl(Me.ActiveControl, True, True, True, True)
                        ' The key states are restored from Fkey after a staff pick.
                        Call subFkey_Function()
                    Case 25
                End Select
            Else
                ' A cancelled list leaves the header code unchanged. For entry 0 it only restores
                ' the keys.
                If intTag = 0 Then
                    Call subFkey_Function()
                End If
            End If

            frmKai_Mst_Update = Nothing
        End With

    End Sub

    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim lngTanto As Long
        Dim blnCheck_Flag As Boolean
        ' mblnERR_On starts as True, and only subTANTO_OK clears it.
        mblnERR_On = True
        ' When mblnChk_Cancel is True, nothing is checked. The header is only redrawn and the flag
        ' is reset.
        If mblnChk_Cancel = False Then
            ' The header text is read as a number, so "00012" and "12" both give 12.
            lngTanto = CLng(CntHP.mcntHP_NAME(8))
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTanto
            blnCheck_Flag = gobjTanto.fncTANTO_Check()
            If blnCheck_Flag = True Then
                ' With blnCheck False, a known code is accepted without a password. This is the
                ' path taken at startup.
                If blnCheck = False Then
                    Call subTANTO_OK(lngTanto)
                Else
                    If gobjTanto.mintPassWord = 0 Then
                        '０以外は、パスを入力
                        Call subTANTO_OK(lngTanto)
                    Else
                        gobjPassWord.ShowDialog()
                        ' The password stored for the staff and the one typed in the dialog are
                        ' compared as numbers.
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            '入力パスと、一致したら、OKとする
                            Call subTANTO_OK(lngTanto)
                        Else
                            MsgBox("パスワードが違います。担当者入力できません")
                            mblnERR_On = True
                            ' A wrong password opens the list again. A pick there calls
                            ' subTANTO_Get(True) again, nesting the calls until a code passes or
                            ' the list is cancelled.
                            Call subHome_Key_Down(0)
                        End If
                    End If
                End If
            Else
                ' For an unknown code, "担当者未登録" goes into header slot 9 and the list opens so the
                ' user can pick a code.
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call subHome_Key_Down(0)
            End If
        End If
        CntHP.mcntHP_Disp()
        ' The reset here means a True set by F13 or by the list lasts for only one call.
        mblnChk_Cancel = False
    End Sub
    ''' <summary>
    ''' The only place that accepts a staff code. It pads the code to five digits (12 becomes
    ''' "00012"), sets the shared code and level, and clears mblnERR_On.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False
    End Sub
    Private Sub mFrmMT0742_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The staff code, level and last CSV paths are copied back into the settings object before
        ' the shared shutdown runs.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast = gstrIniCSV_READ_PATHLast
        ' The shared shutdown runs before the database connection closes. The connection is closed
        ' only if mblnDBOpen shows it was opened.
        Call gobjCommDB.psb共通終了()
        '共通クラスの終了処理を行う
        If mblnDBOpen = True Then                 'ORACLE切り離し
            gobjCommDB.mcnnMate.Close()
        End If
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjSystm = Nothing
        gobjMaker = Nothing
        gobjClass = Nothing
        gobjHinban = Nothing
        gobjSname = Nothing
        gobjSyohn = Nothing
        gobjTaxMF = Nothing
        gobjPassWord = Nothing
        gobjJan = Nothing
        gFrm店舗選択 = Nothing
        gobjTNATZ = Nothing
    End Sub

    ''' <summary>
    ''' Sets up the shared CSV read dialog and turns its status into True or False. Status 0 gives
    ''' True, 1 and 2 give False with messages 21 and 22, 3 (cancel) gives False silently, and any
    ''' other status keeps the starting True.
    ''' </summary>
    Private Function FncCSV検索処理() As Boolean
        Dim blnFncCSV検索処理_Flag As Boolean
        blnFncCSV検索処理_Flag = True
        With gobjCommDB
            .mstrCSV_Read_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
            .mstrCSV_Read_Path = gstrReadFile
            .mstrCSV_Read_File_Name = "*.CSV"
            .mstrCSV_Raed_Name = "*.CSV"
            .mstrCSV_Read_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
            .pfcCSV_READ_Main()
            Select Case .mintCSV_Read_Status
                Case 0            ' 正常終了
                    blnFncCSV検索処理_Flag = True
                    ' The chosen name is read back from the same property that held the "*.CSV"
                    ' pattern before the call.
                    gstrCSV_File_Name = .mstrCSV_Read_File_Name
                Case 1            ' 読み込みファイルが選択されなかった
                    With gobjCommDB
                        If .FncGET_MSG(21, 21) Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                        CntFP.cntsubFP_Disp(5)
                    End With
                    blnFncCSV検索処理_Flag = False
                Case 2            '読み込み対象名でない
                    With gobjCommDB
                        If .FncGET_MSG(22, 22) Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                        CntFP.cntsubFP_Disp(5)
                    End With
                    blnFncCSV検索処理_Flag = False
                Case 3            ' Cancelだった場合
                    blnFncCSV検索処理_Flag = False
            End Select
        End With
        Return blnFncCSV検索処理_Flag
    End Function

    Private Sub txtSDATE_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDATE.DoubleClick
        Call SubSDATE_Select_Syori()
    End Sub

    Private Sub txtSDATE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSDATE.KeyDown
        If e.KeyCode = Keys.Home Then
            Call SubSDATE_Select_Syori()
        End If
    End Sub

    Private Sub SubSDATE_Select_Syori()
        Dim frmS As New mFrmMCalender
        With frmS
            ' The values 1 to 7 map to Sunday through Saturday. Any other value leaves the
            ' calendar's own first day.
            Select Case gintIni週開始曜日
                Case 1
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Sunday
                Case 2
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
                Case 3
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Tuesday
                Case 4
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Wednesday
                Case 5
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Thursday
                Case 6
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Friday
                Case 7
                    .mclMCalender1.FirstDayOfWeek = System.Windows.Forms.Day.Saturday
            End Select

            ' Slashes are removed and the text becomes an 8-digit number, which "0000/00/00"
            ' slashes again. Val gives 0 for empty or non-numeric text, which is no date.
            If IsDate(Format(Val(Replace(txtSDATE.Text, "/", "")), "0000/00/00")) Then
                .mclMCalender1.SelectionEnd = CDate(Format(Format(Val(Replace(txtSDATE.Text, "/", "")), "0000/00/00"), ""))
            Else
                ' Text that is not a valid date falls back to gintSTART_Date, formatted in the
                ' same "0000/00/00" way.
                .mclMCalender1.SelectionEnd = CDate(Format(gintSTART_Date, "0000/00/00"))
            End If
            .Text = "年月日の選択"
            .ShowDialog()
            ' Only a confirmed pick writes back to the field, as "yyyy/MM/dd". Focus then moves to
            ' the next control.
            If frmS.mblnOutFlag Then
                txtSDATE.Text = Format(frmS.mdtmOutDate, "yyyy/MM/dd")
                txtSDATE.Focus()
                '入力域カーソル行き制御
                SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End With
        frmS = Nothing
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Shows message 26, opens the shared save dialog, then writes the header and the items. On
    ''' success it shows message 27 and remembers the folder for the next run.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intRtn As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        CntFP.cntsubFP_Disp(5)

        With gobjCommDB
            .mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
            ' When gintIniCSV_WRITE_Last is 1, the dialog opens in the folder used last time.
            ' Otherwise it opens in the configured default.
            If gintIniCSV_WRITE_Last = 1 Then
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
            Else
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
            End If

            .mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
            .mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
            .mstrCSV_Write_Filter_Chk = ".CSV"

            .pfcCSV_Write_Main()
        End With
        ' Status 0 means a file was chosen. Statuses 1 and 2 show messages 21 and 22, and any
        ' other status shows message 20.
        intRtn = gobjCommDB.mintCSV_Write_Status
        Select Case intRtn
            Case 0
                ' If the header or the items fail, no message is shown here. The header routine
                ' shows its own box.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then   'CSVファイルにデータを書き込む。レコード区切りの改行はこの中でする
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)
                        ' This path is saved to the settings on close, so the next run can start
                        ' in it.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
        End Select
    End Sub


    ''' <summary>
    ''' The result is True only when the title line and fncCSV_Write_Title both succeed. The first
    ''' line is the spaceless header title plus the program id in brackets, ended by CR+LF.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strName As String
        strName = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strName) Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    ' A failed first write shows message 20 in a box and stops before the title
                    ' rows.
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function


End Class
