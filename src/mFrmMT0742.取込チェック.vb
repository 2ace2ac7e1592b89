' Imports a stocktake CSV file into per-row records and validates it for the form. FncFile_Check
' confirms that the file exists and can be opened. It reads the header from the third line into
' shared globals and labels, keeps the file held through Fs_READ, and passes the detail-line count
' to FncFile_Check_Sub. FncFile_Check_Sub checks the file ID, the store and the declared count,
' and uses fncTANA_IN_chk to see whether data already exists. FncCSV_Data_Set stores one column
' value into gudtTNATZ(intLine) and records any problem in the row's mintERR and mstrErr instead
' of failing. subDKINUKIN_SYORI then fills in the unit prices and totals the file left out, using
' master prices and FncTAX_Comp.
Imports System.IO
Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores one column of row intLine into gudtTNATZ and validates it; intXml is the column's
    ''' item index. It always returns True, so problems are reported only through the row's mintERR
    ''' and mstrErr. Each problem appends a comma, the item name and a tag; for example, a store
    ''' value 12 that fails its lookup adds ",&lt;name&gt;(12)".
    ''' </summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer _
                                        , ByVal intXml As Integer _
                                        , ByVal strData As String) As Boolean

        FncCSV_Data_Set = True

        Dim strItem As String = ""
        Dim intfKeyCheck As Integer = 0
        ' Indexes 90 and above are control codes, not columns, so they skip the item table; for
        ' them strItem stays empty and intfKeyCheck stays 0.
        If intXml < 90 Then
            strItem = gudt項目Data(intXml).strName.Trim
            intfKeyCheck = gudt項目Data(intXml).intCheck

        End If
        With gudtTNATZ(intLine)
            ' Indexes 5, 7 and 9 have empty branches, and indexes with no Case (for example 29 to
            ' 37) fall through with nothing stored.
            Select Case intXml

                '店舗
                Case 2
                    .mintTENPO = strData.Trim

                    ' The lookup runs only when the item's check flag is 1; otherwise the value is
                    ' stored unchecked.
                    If intfKeyCheck = 1 Then
                        If FncTenpo_Check(.mintTENPO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintTENPO & ")"
                        End If
                    End If

                '発注No
                Case 3
                    .mintHTNO = strData.Trim
                '伝票No
                Case 4
                    .mintDENP = strData.Trim
                '課税区分
                Case 5

                '取引区分
                Case 6
                    .mintKUBN = strData.Trim
                    ' Unlike the other checks, this one ignores the check flag and marks the row
                    ' with the fixed code 9 rather than gintERRType.
                    If .mintKUBN <> 1 Then
                        .mintERR = 9
                        .mstrErr = .mstrErr & "," & strItem & "(C)"
                    End If
                '行区分
                Case 7
                '行No
                Case 8
                    .mintGYO = strData.Trim
                '軽減税率対象フラグ
                Case 9

                '処理日付
                Case 10
                    .mintSDATE = strData.Trim
                    If intfKeyCheck = 1 Then
                        If FncDate_Check(.mintSDATE) = False Then
                            '警告
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(DATE)"
                        End If
                    End If

                '処理時間
                Case 11
                    .mintSTIME = strData.Trim
                    If intfKeyCheck = 1 Then
                        ' Only the upper bound is tested, so 240000 is flagged while 126000 passes
                        ' because it is below 235959; the tag reused is (DATE).
                        If .mintSTIME > 235959 Then
                            '警告
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(DATE)"
                        End If
                    End If

                '棚卸№
                Case 12
                    .mintTANA = strData.Trim
                '行責任者
                Case 13
                    .mlngTANTO = strData.Trim

                    If intfKeyCheck = 1 Then
                        If FncTanto_Check(.mlngTANTO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mlngTANTO & ")"
                        End If
                    End If


                '仕入先
                Case 14
                    .mintSIIRE = strData.Trim
                    If intfKeyCheck = 1 Then
                        If FncSiire_Check(.mintSIIRE) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintSIIRE & ")"
                        End If
                    End If
                '仕入先商品№
                Case 15
                    .mintMaker = strData.Trim
                    If intfKeyCheck = 1 Then
                        If FncMaker_Check(.mintMaker) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintMaker & ")"
                        End If
                    End If

                '部門No
                Case 16
                    .mintBUMON = strData.Trim
                    If intfKeyCheck = 1 Then
                        If FncBumon_Check(.mintBUMON) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintBUMON & ")"
                        End If
                    End If

                'JANコード
                Case 17
                    .mlngJAN = strData.Trim
                    ' A JAN of zero or less skips both the JAN check and the product lookup.
                    If .mlngJAN > 0 Then
                        gobjJan.mlngInJAN = .mlngJAN
                        If gobjJan.fncＪＡＮ_Chk() = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mlngJAN & ")"

                        Else
                            If intfKeyCheck = 1 Then

                                ' The product lookup uses this row's store, so the store column
                                ' (index 2) must be stored before the JAN column for the lookup to
                                ' see the right store.
                                With gobjSyohn
                                    .mintKaisya = gintIni会社
                                    .mintTenpo = gudtTNATZ(intLine).mintTENPO
                                    .mlngCd = gudtTNATZ(intLine).mlngJAN

                                    If .fncSyohn_Check() = False Then
                                        ' Inside the inner With the dot refers to gobjSyohn, so
                                        ' the row has to be named in full.
                                        gudtTNATZ(intLine).mintERR = gintERRType
                                        gudtTNATZ(intLine).mstrErr = gudtTNATZ(intLine).mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mlngJAN & ")"
                                    End If

                                End With
                            End If
                        End If
                    End If
                '委託区分
                Case 18
                    .mintITAK = strData.Trim
                    ' And does not short-circuit, so both comparisons are evaluated; any value
                    ' other than 0 or 1, such as 2, is flagged.
                    If .mintITAK <> 0 And .mintITAK <> 1 Then
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & strItem & "(C)"
                    End If
                '税区分
                Case 19
                    .mintTAXKUBN = strData.Trim
                    ' Only 0, 1, 2 and 9 are accepted.
                    If .mintTAXKUBN <> 0 And .mintTAXKUBN <> 1 And .mintTAXKUBN <> 2 And .mintTAXKUBN <> 9 Then
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & strItem & "(C)"
                    End If
                '個数
                Case 20
                    .mdecKOSU = strData.Trim
                '単価
                Case 21
                    .mdecDKIN = strData.Trim
                '単価
                Case 22
                    .mdecDKINS = strData.Trim
                '単価
                Case 23
                    .mdecUKIN = strData.Trim
                '単価
                Case 24
                    .mdecUKINS = strData.Trim
                '金額
                Case 25
                    .mdecDKEI = strData.Trim
                    If intfKeyCheck = 1 Then
                        ' The total must equal count times unit price exactly, so the count (20)
                        ' and the matching price (21 to 24) must be stored before the totals 25 to
                        ' 28. For example, 4 × 150 = 600 passes and 601 is flagged.
                        If (.mdecKOSU * .mdecDKIN) <> .mdecDKEI Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(C)"
                        End If
                    End If

                '金額
                Case 26
                    .mdecDKEIS = strData.Trim
                    If intfKeyCheck = 1 Then
                        If (.mdecKOSU * .mdecDKINS) <> .mdecDKEIS Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(C)"
                        End If
                    End If
                    '金額
                Case 27
                    .mdecUKEI = strData.Trim
                    If intfKeyCheck = 1 Then
                        If (.mdecKOSU * .mdecUKIN) <> .mdecUKEI Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(C)"
                        End If
                    End If

                '金額
                Case 28
                    .mdecUKEIS = strData.Trim
                    If intfKeyCheck = 1 Then
                        If (.mdecKOSU * .mdecUKINS) <> .mdecUKEIS Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(C)"
                        End If
                    End If

                '品番
                Case 38
                    .mstrHINBAN = strData.Trim
                'コロNo
                Case 39
                    .mintCOLONO = strData.Trim
                    If intfKeyCheck = 1 Then
                        ' The first argument selects what FncSName_Check checks against; this
                        ' column passes 8, and the next two pass 6 and 3.
                        If FncSName_Check(8, .mintCOLONO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintCOLONO & ")"
                        End If
                    End If

                'サイズNo
                Case 40
                    .mintSIZENO = strData.Trim
                    If intfKeyCheck = 1 Then
                        If FncSName_Check(6, .mintSIZENO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintSIZENO & ")"
                        End If
                    End If
                'カテゴリーNo
                Case 41
                    .mintKISETU = strData.Trim
                    If intfKeyCheck = 1 Then
                        If FncSName_Check(3, .mintKISETU) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & strItem & "(" & gudtTNATZ(intLine).mintKISETU & ")"
                        End If
                    End If

                'カラー
                Case 42
                    .mstrCOLOR = strData.Trim
                    ''ＳＳＩＺＥ
                Case 43
                    .mstrSSIZE = strData.Trim

                ' Indexes 90 to 92 are signals from the caller: 90 marks the row with gintERRType,
                ' 91 appends strData itself as message text, and 92 marks the row with 9.
                Case 90
                    '長さエラー
                    .mintERR = gintERRType
                Case 91
                    'フォーマットエラー
                    .mstrErr = .mstrErr & "," & strData
                Case 92
                    '残査設定。
                    .mintERR = 9
            End Select

        End With
    End Function

    ''' <summary>
    ''' Completes the four unit prices and four totals of one row after its columns are stored. A
    ''' gudt項目Data flag of 0 means the value is derived here. The flags are copied into locals and
    ''' raised to 1 only there, so the table is untouched and each row starts from the same flags.
    ''' </summary>
    Private Sub subDKINUKIN_SYORI(ByVal intline As Integer)
        Dim decDKIN As Decimal '単価
        Dim decDKINS As Decimal '単価
        Dim decUKIN As Decimal '単価
        Dim decUKINS As Decimal '単価
        Dim intDKIN_F As Integer
        Dim intDKINS_F As Integer
        Dim intUKIN_F As Integer
        Dim intUKINS_F As Integer
        Dim intDKEI_F As Integer
        Dim intDKEIS_F As Integer
        Dim intUKEI_F As Integer
        Dim intUKEIS_F As Integer

        intDKIN_F = gudt項目Data(21).intFlag
        intDKINS_F = gudt項目Data(22).intFlag
        intUKIN_F = gudt項目Data(23).intFlag

        intUKINS_F = gudt項目Data(24).intFlag

        intDKEI_F = gudt項目Data(25).intFlag
        intDKEIS_F = gudt項目Data(26).intFlag
        intUKEI_F = gudt項目Data(27).intFlag
        intUKEIS_F = gudt項目Data(28).intFlag


        ' Master prices are read from gobjSyohn slot 0 as it stands, so that object must already
        ' hold this row's product when this runs.
        With gobjSyohn.mudtSYOHN(0)
            decDKIN = .mdecDKIN
            decDKINS = .mdecDKINS
            decUKIN = .mdecUKIN
            decUKINS = .mdecUKINS
        End With
        With gudtTNATZ(intline)

            ' A price that was not supplied is derived from its supplied total when the count is
            ' non-zero; otherwise the master price is used.
            If intDKIN_F = 0 Then
                If intDKEI_F = 1 And .mdecKOSU <> 0 Then
                    ' A unit price is derived from a supplied total, e.g. total 600 / count 4 =
                    ' 150. With a count of zero the master price is kept.
                    .mdecDKIN = .mdecDKEI / .mdecKOSU
                    intDKIN_F = 1
                Else
                    .mdecDKIN = decDKIN
                End If
            End If

            If intDKINS_F = 0 Then
                If intDKEIS_F = 1 And .mdecKOSU <> 0 Then
                    .mdecDKINS = .mdecDKEIS / .mdecKOSU
                    intDKINS_F = 1
                Else
                    .mdecDKINS = decDKINS
                End If
            End If

            ' When only the S price was supplied or derived, the plain price comes from it. It
            ' goes through FncTAX_Comp with False when supplier slot 0 has mintSOUGAKU 0, and is
            ' copied unchanged otherwise. A master value set above is overwritten here, because
            ' intDKIN_F stays 0 when the master was used.
            If intDKIN_F = 0 And intDKINS_F = 1 Then
                '納品先の税率まではÑﾅいないよ。
                '税抜き
                If gobjSiire.mudtSIIRE(0).mintSOUGAKU = 0 Then
                    .mdecDKIN = FncTAX_Comp(.mdecDKINS, False, .mintBUMON, .mintTAXKUBN, .mintSDATE)
                Else
                    '税込み
                    .mdecDKIN = .mdecDKINS
                End If
            End If
            ' This direction always uses FncTAX_Comp with True and makes no supplier test.
            If intDKINS_F = 0 And intDKIN_F = 1 Then
                .mdecDKINS = FncTAX_Comp(.mdecDKIN, True, .mintBUMON, .mintTAXKUBN, .mintSDATE)
            End If
            ' Totals the file did not supply are recomputed from the final prices, so price 150
            ' and count 4 give 600. Supplied totals are kept as they are.
            If intDKEI_F = 0 Then .mdecDKEI = .mdecDKIN * .mdecKOSU
            If intDKEIS_F = 0 Then .mdecDKEIS = .mdecDKINS * .mdecKOSU


            ' The U prices and totals repeat the same four steps independently of the D group.
            If intUKIN_F = 0 Then
                If intUKEI_F = 1 And .mdecKOSU <> 0 Then
                    .mdecUKIN = .mdecUKEI / .mdecKOSU
                    intUKIN_F = 1
                Else
                    .mdecUKIN = decUKIN
                End If
            End If

            If intUKINS_F = 0 Then
                If intUKEIS_F = 1 And .mdecKOSU <> 0 Then
                    .mdecUKINS = .mdecUKEIS / .mdecKOSU
                    intUKINS_F = 1
                Else
                    .mdecUKINS = decUKINS
                End If
            End If


            If intUKIN_F = 0 And intUKINS_F = 1 Then
                '納品先の税率まではÑﾅいないよ。
                '税抜き
                If gobjSiire.mudtSIIRE(0).mintSOUGAKU = 0 Then
                    .mdecUKIN = FncTAX_Comp(.mdecUKINS, False, .mintBUMON, .mintTAXKUBN, .mintSDATE)
                Else
                    '税込み
                    .mdecUKIN = .mdecUKINS
                End If
            End If
            If intUKINS_F = 0 And intUKIN_F = 1 Then
                .mdecUKINS = FncTAX_Comp(.mdecUKIN, True, .mintBUMON, .mintTAXKUBN, .mintSDATE)
            End If
            If intUKEI_F = 0 Then .mdecUKEI = .mdecUKIN * .mdecKOSU
            If intUKEIS_F = 0 Then .mdecUKEIS = .mdecUKINS * .mdecKOSU

        End With

    End Sub
    ''' <summary>
    ''' Returns True only when the file exists, opens, its header parses and FncFile_Check_Sub
    ''' accepts it. Failures here show a message unless gblnAutoRun is set, and are always logged.
    ''' </summary>
    Private Function FncFile_Check() As Boolean
        Dim rtn As Boolean = True
        Dim txtFile As StreamReader = Nothing

        If File.Exists(gstrReadFile) = True Then
            Try

                Dim strDataBuff As String
                Dim Ary_Buff() As String

                ' File.Open with this overload uses FileShare.None, so it throws if another
                ' process has the file open, and control goes to the Catch block before any
                ' reading.
                Fs_READ = File.Open(gstrReadFile, FileMode.Open, FileAccess.ReadWrite)
                Fs_READ.Close()

                '読込ファイルディーブンオープン
                txtFile = New StreamReader(gstrReadFile, System.Text.Encoding.Default)
                Dim intMax As Integer = 0
                Do While txtFile.Peek() <> -1
                    intMax = intMax + 1
                    strDataBuff = txtFile.ReadLine()

                    '３行目データ。
                    Select Case intMax
                        Case 3
                            Ary_Buff = Split(strDataBuff, ",")
                            gstrFile_ID = Ary_Buff(0) '

                            '店舗
                            gintTENPO_CD = Ary_Buff(2)

                            '棚番
                            gintTANA_CD = Ary_Buff(4)

                            'コメント
                            gstrKOMENNTO = Ary_Buff(6)
                            '件数
                            gintSYOHN_KOSU = Ary_Buff(8)

                            lblTENPO_CD.Text = Format(gintTENPO_CD, "0")

                            lblTENPO_NM.Text = FncTenpo_NM_Get(gintTENPO_CD)
                            lblTANA_CD.Text = Format(gintTANA_CD, "0")

                            lblKOMENNTO.Text = gstrKOMENNTO
                            lblSYOHN_KOSU.Text = Format(gintSYOHN_KOSU, "0")
                    End Select
                Loop
                ' Four lines are excluded from the count, so a 104-line file gives 100; this is
                ' the figure FncFile_Check_Sub compares with the header count.
                intMax = intMax - 4
                '読込ファイルディーブンクローズ
                txtFile.Close()

                ' The file is reopened with no sharing and left open in Fs_READ, so other
                ' processes cannot open it during the import; gblnRead_File_Lock records that it
                ' is held.
                Fs_READ = File.Open(gstrReadFile, FileMode.Open, FileAccess.ReadWrite)
                gblnRead_File_Lock = True
                '総読込件数計算
                '読込件数のセット
                lblRead_Co.Text = Format(intMax, "#,##0")
                ' Refresh repaints the label at once, before the checks below take over the
                ' thread.
                lblRead_Co.Refresh()


                rtn = FncFile_Check_Sub(intMax)

            Catch exp As Exception
                ' The reader may still be open if parsing failed, so it is closed here as well.
                If txtFile IsNot Nothing Then txtFile.Close()
                If gblnAutoRun = False Then
                    MsgBox("読込ファイルは異常です。")
                    gobjCommDB.psbログ出力("読込ファイルは異常です。")
                Else
                    gobjCommDB.psbログ出力("読込ファイルは異常です。")
                End If

                rtn = False
            End Try
        Else
            If gblnAutoRun = False Then
                MsgBox("処理対象はありませんでした。")
                gobjCommDB.psbログ出力("処理対象はありませんでした。")
            Else
                gobjCommDB.psbログ出力("処理対象はありませんでした。")
            End If

            rtn = False

        End If
        FncFile_Check = rtn

    End Function
    ''' <summary>
    ''' Accepts the header only when the file ID equals 棚卸ストック, the store passes FncTenpo_Check and
    ''' intMax equals the header count. If existing data is reported, the user chooses whether to
    ''' add to it, and No is the default button. These message boxes appear regardless of
    ''' gblnAutoRun.
    ''' </summary>
    Private Function FncFile_Check_Sub(ByVal intMax As Integer) As Boolean
        FncFile_Check_Sub = True
        Dim Answer As DialogResult

        Dim strMsgData As String = ""
        If gstrFile_ID = "棚卸ストック" Then
            If FncTenpo_Check(gintTENPO_CD) = True Then


                If intMax = gintSYOHN_KOSU Then

                    ' Any non-zero result, including a negative one, is treated as existing data.
                    If fncTANA_IN_chk() <> 0 Then

                        strMsgData = ""

                        strMsgData = strMsgData & " 店舗 : " & Format(gintTENPO_CD, "0") & vbCrLf
                        strMsgData = strMsgData & " 棚番 : " & Format(gintTANA_CD, "0") & vbCrLf & vbCrLf
                        strMsgData = strMsgData & "すでに棚卸データーがあります。追加しますか？？？？"

                        Answer = MessageBox.Show(strMsgData, "確認", MessageBoxButtons.YesNo, _
                                                      MessageBoxIcon.Question, _
                                                      MessageBoxDefaultButton.Button2)

                        If Answer = DialogResult.No Then
                            FncFile_Check_Sub = False
                        Else
                            FncFile_Check_Sub = True
                        End If

                    End If
                Else
                    MsgBox("登録商品数が合致しません。")
                    FncFile_Check_Sub = False
                End If
            Else
                MsgBox("店舗が登録されていません。")

                FncFile_Check_Sub = False
            End If
        Else
            MsgBox("棚卸ストックのファイルではありません。 ")
            FncFile_Check_Sub = False
        End If
    End Function
    ''' <summary>
    ''' Sets company, store and shelf from the header globals as the From criteria of gobjTNATZ and
    ''' returns FncTNATZ_IN_Check's result, so the initial -1 is always replaced.
    ''' </summary>
    Private Function fncTANA_IN_chk() As Integer
        fncTANA_IN_chk = -1

        With gobjTNATZ

            .mintKaisya = gintIni会社

            .mintTenpoFrom = gintTENPO_CD
            .mintTANAFrom = gintTANA_CD

            fncTANA_IN_chk = .FncTNATZ_IN_Check()

        End With
    End Function

End Class
