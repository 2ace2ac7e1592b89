' Runs the form's import step and its after-work. The rows already loaded into gudtTNATZ are
' grouped into slips in the gudtM buffer, and each slip is inserted through gobjTNATZ whenever the
' store or slip key changes, a row carries line number 999, or the slip is full. After a fully
' successful run, the read file is copied into the processed folder named by definition 202 and
' then deleted. Helper routines fill row fields from the product and department masters and
' convert amounts through the tax master. The buffer state in gintWriteLine, gudtM, gudtKEY and
' the gintBack_ fields carries across calls, and SubData_New must reset it before each new slip.
Option Strict Off
Option Explicit On

Imports System.IO
Imports MT0742.ModMT0742_Main

Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the department in the row's mintBUMON. If it is found, both branches set the row's
    ''' tax class to the department's SIRTAX, so the old value is replaced whether or not it was 9.
    ''' If the department is not found, the row is left unchanged.
    ''' </summary>
    Private Sub subBUMON_Data_GET(ByVal intline As Integer)
        '部門データ取得
        With gobjBumon
            .sub部門_Clear_All()
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = gudtTNATZ(intline).mintBUMON
            If .fnc部門_get() = True Then
                If gudtTNATZ(intline).mintTAXKUBN = 9 Then
                    gudtTNATZ(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                Else
                    gudtTNATZ(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Looks up the product by company, the row's store and its JAN code. If that fails, it retries
    ''' with the shared store 0. If neither lookup finds the product, the row keeps its current
    ''' values.
    ''' </summary>
    Private Sub subSyohn_Data_GET(ByVal intLine As Integer)
        With gobjSyohn
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = gudtTNATZ(intLine).mintTENPO
            .mudtSYOHN(0).mlngCD = gudtTNATZ(intLine).mlngJAN

            If .fnc商品_get = True Then '店コードを指定しているのなら、その店の商品マスタのデータ有
                subSyohn_Data_Set(intLine)
            Else
                ' Store 0 holds the product master rows shared by all stores, so it serves as the
                ' fallback when no row exists for the store itself.
                .mudtSYOHN(0).mintTENPO = 0
                If .fnc商品_get = False Then          '共通の店コード（０店）の商品マスタのデータ無
                    Exit Sub
                Else                                  '共通の店コード（０店）の商品マスタのデータ有
                    subSyohn_Data_Set(intLine)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Copies each master value into the row only when the matching gudt項目Data entry has flag 0. A
    ''' nonzero flag keeps the value the row already has.
    ''' </summary>
    Private Sub subSyohn_Data_Set(ByVal intline As Integer)

        ' The supplier has two conditions: the fixed-supplier setting gintKoteiSiire must also be
        ' 0.
        If gintKoteiSiire = 0 AndAlso gudt項目Data(14).intFlag = 0 Then
            gudtTNATZ(intline).mintSIIRE = gobjSyohn.mudtSYOHN(0).mintSIIRE
        End If

        If gudt項目Data(13).intFlag = 0 Then
            gudtTNATZ(intline).mlngTANTO = gobjSyohn.mudtSYOHN(0).mlngTANTO
        End If

        If gudt項目Data(15).intFlag = 0 Then
            gudtTNATZ(intline).mintMaker = gobjSyohn.mudtSYOHN(0).mintMAKER
        End If

        If gudt項目Data(16).intFlag = 0 Then
            gudtTNATZ(intline).mintBUMON = gobjSyohn.mudtSYOHN(0).mintBUMON
        End If

        If gudt項目Data(18).intFlag = 0 Then
            gudtTNATZ(intline).mintITAK = gobjSyohn.mudtSYOHN(0).mintITAK
        End If

        If gudt項目Data(38).intFlag = 0 Then
            gudtTNATZ(intline).mstrHINBAN = gobjSyohn.mudtSYOHN(0).mstrHINBAN
        End If

        If gudt項目Data(39).intFlag = 0 Then
            gudtTNATZ(intline).mintCOLONO = gobjSyohn.mudtSYOHN(0).mintCOLONO
        End If

        If gudt項目Data(40).intFlag = 0 Then
            gudtTNATZ(intline).mintSIZENO = gobjSyohn.mudtSYOHN(0).mintSIZENO
        End If

        If gudt項目Data(41).intFlag = 0 Then
            gudtTNATZ(intline).mintKISETU = gobjSyohn.mudtSYOHN(0).mintKISETU
        End If

        If gudt項目Data(42).intFlag = 0 Then
            gudtTNATZ(intline).mstrCOLOR = gobjSyohn.mudtSYOHN(0).mstrCOLOR
        End If

        If gudt項目Data(43).intFlag = 0 Then
            gudtTNATZ(intline).mstrSSIZE = gobjSyohn.mudtSYOHN(0).mstrSSIZE
        End If

        '税区分
        If gudt項目Data(19).intFlag = 0 Then
            ' The row's tax class comes from the product's URITAX and overwrites any value set
            ' earlier.
            gudtTNATZ(intline).mintTAXKUBN = gobjSyohn.mudtSYOHN(0).mintURITAX
        End If

    End Sub

    ''' <summary>
    ''' Returns True for 0, which means no date was given. Any other value is formatted as digits in
    ''' the pattern 0000/00/00 and must pass IsDate. For example, an eight-digit value whose middle
    ''' two digits are 13 gives month 13 and fails.
    ''' </summary>
    Private Function FncDate_Check(ByVal intdate As Integer) As Boolean
        Dim strDate As String
        Dim blnReturn As Boolean

        blnReturn = True

        If intdate <> 0 Then
            strDate = Format(intdate, "0000/00/00")
            If IsDate(strDate) = False Then
                blnReturn = False
                GoTo FncDate_Check_Err
            End If
        End If

FncDate_Check_Exit:
        FncDate_Check = blnReturn
        Exit Function

FncDate_Check_Err:
        GoTo FncDate_Check_Exit

    End Function

    ''' <summary>
    ''' Takes the tax number and, for tax class 9, the SIRTAX from the department record. When the
    ''' department is missing, it uses tax number 1 and the tax class stays as given. The conversion
    ''' itself is left to FncTaxSyori with the form's rounding setting mintHasu.
    ''' </summary>
    Private Function FncTAX_Comp(ByVal decSou As Decimal, _
                                    ByVal blnTAX As Boolean, _
                                    ByVal intBUMON As Integer, _
                                    ByVal intTAXKUBN As Integer, _
                                    ByVal intDATE As Integer) As Decimal
        Dim intTAXNO As Integer

        FncTAX_Comp = 0

        gobj共通TAX.mintInKeta = 2

        '部門データから税番号を取得
        With gobjBumon
            .sub部門_Clear_All()
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intBUMON
            If .fnc部門_get() = True Then
                intTAXNO = .mudtBUMON(0).mintTAXNO
                If intTAXKUBN = 9 Then
                    intTAXKUBN = .mudtBUMON(0).mintSIRTAX
                End If
            Else
                ' With no department record, intTAXKUBN is not changed, so a 9 is passed on as it
                ' is.
                intTAXNO = 1
            End If
        End With

        If blnTAX = True Then
            FncTAX_Comp = FncTaxSyori(intDATE, intTAXNO, intTAXKUBN, mintHasu, True, decSou)
        Else
            FncTAX_Comp = FncTaxSyori(intDATE, intTAXNO, intTAXKUBN, mintHasu, False, decSou)
        End If

    End Function


    ''' <summary>
    ''' Returns the amount unchanged when the tax class is 2 or the tax master has no entry for the
    ''' tax number. Otherwise it converts the amount through the shared gobj共通TAX object.
    ''' </summary>
    Private Function FncTaxSyori(ByVal intDate As Integer, _
                       ByVal intTaxNo As Integer, _
                       ByVal intTaxKubn As Integer, _
                       ByVal intHasu As Integer, _
                       ByVal blnIN As Boolean, _
                       ByVal decSouData As Decimal) As Decimal

        'TAX計算処理
        Dim decTaxRate As Decimal      'ＴＡＸ率

        '８％・１０％対応 20131001
        'TAX率算出処理
        'マスター検索
        FncTaxSyori = decSouData
        If intTaxKubn = 2 Then Exit Function
        With gobjTaxMF
            .mintKAISYA = gintIni会社
            .mintCD = intTaxNo
            If .fncTAXMF_Check Then
                ' RITU1 applies when no switch date is set or the switch date is after intDate.
                ' From the switch date onward, RITU2 applies.
                If .mintZDATE = 0 _
                      Or .mintZDATE > intDate Then
                    decTaxRate = .mdecRITU1
                Else
                    decTaxRate = .mdecRITU2
                End If
                'TAX計算
                If blnIN Then
                    ' With blnIN, the amount goes in as the out value and the in value is read
                    ' back after subTAXIN. The Else branch does the reverse with subTAXOut.
                    With gobj共通TAX
                        .mdecTAXOutData = decSouData
                        .mintInType = intHasu
                        ' The rate is handed to the tax object as a whole Integer.
                        .mintTAX = CType(decTaxRate, Integer)
                        .subTAXIN()
                    End With
                    FncTaxSyori = gobj共通TAX.mdecTAXInData
                Else
                    With gobj共通TAX
                        .mdecTAXInData = decSouData
                        .mintInType = intHasu
                        .mintTAX = CType(decTaxRate, Integer)
                        .subTAXOut()
                    End With
                    FncTaxSyori = gobj共通TAX.mdecTAXOutData
                End If
            End If
        End With
        Exit Function

    End Function

    '******************************************************************************
    '*　処理概要   : テキストボックスでクリック時の処理
    '*　パラメータ : なし
    '*******************************************************************************
    Private Sub subTextBox_MouseClick(sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'テキスト全選択
        CType(sender, TextBox).SelectAll()

    End Sub

    '******************************************************************************
    '*　処理概要   : 処理済みファイルの削除 (定義202のフォルダ、先頭名、保存日数。0 日は全て残す)
    '*　パラメータ : なし
    '*******************************************************************************
    Private Sub SubOK_FIle_Delete()
        ' Definition 202 gives the folder in strDummy, the file name prefix in strName and the
        ' keep period in days in intFlag. With 0 days, or with a folder that does not exist,
        ' nothing is deleted.
        With gudt項目Data(202)
            If .intFlag = 0 OrElse Not Directory.Exists(.strDummy) Then Exit Sub
            For Each strFile As String In Directory.GetFiles(.strDummy, .strName.Trim & "*")
                ' A file is deleted only when its last write time is older than now minus intFlag
                ' days. For example, with 30, a file last written 31 days ago goes. The search
                ' covers only the top folder, for names that start with the prefix.
                If File.GetLastWriteTime(strFile) < Now.AddDays(-.intFlag) Then
                    File.Delete(strFile)
                End If
            Next
        End With
    End Sub

    Private Function Fnc実行後処理() As Boolean
        Dim blnReturn As Boolean
        blnReturn = True

        '読込ファイル　クローズ
        If gblnRead_File_Lock = True Then
            ' The read stream is closed first so that its handle is released before Fnc実行後処理_Go
            ' reopens the file and deletes it.
            Fs_READ.Close()
            gblnRead_File_Lock = False
        End If

        If Fnc実行後処理_Go() = False Then
            blnReturn = False
            GoTo Fnc実行後処理_Err
        End If

Fnc実行後処理_Exit:
        Fnc実行後処理 = blnReturn
        Exit Function

Fnc実行後処理_Err:
        GoTo Fnc実行後処理_Exit

    End Function

    Private Function Fnc実行後処理_Go() As Boolean
        Dim blnReturn As Boolean
        Dim streadf As StreamReader
        Dim stwritef As StreamWriter
        Dim strLineBuffer As String
        Dim intLoop_Co As Integer

        blnReturn = True

        intLoop_Co = 0
        ' The read file is copied line by line in the system default encoding and written back in
        ' the same encoding.
        streadf = New StreamReader(gstrReadFile, System.Text.Encoding.Default)
        '処理済みファイル (定義202のフォルダ、先頭名＋日時) へ書き出す
        Directory.CreateDirectory(gudt項目Data(202).strDummy)
        ' The copy is named prefix + yyyyMMddHHmmss + the read file's extension. Because overwrite
        ' is False-append, a second run in the same second replaces the earlier copy.
        stwritef = New StreamWriter(Path.Combine(gudt項目Data(202).strDummy, gudt項目Data(202).strName.Trim & _
                                    Format(Now, "yyyyMMddHHmmss") & Path.GetExtension(gstrReadFile)), False, System.Text.Encoding.Default)

        '処理中メッセｰジ表示
        CntFP.mcntFPstrMsg = "後処理中です。"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' The progress bar maximum is the read count shown on screen, not the file's line count.
        CntFP.mcntFPintPbar(0) = lblRead_Co.Text.Trim
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
        CntFP.Refresh()
        ' The count starts at -4, so the first four lines never move the bar. For example, a file
        ' of 104 lines brings the bar to 100.
        intLoop_Co = -4
        Do While streadf.Peek <> -1
            strLineBuffer = streadf.ReadLine()
            stwritef.WriteLine(strLineBuffer)
            intLoop_Co = intLoop_Co + 1
            If intLoop_Co > 0 Then
                CntFP.mcntFPintPbar(1) = intLoop_Co
                CntFP.cntsubFP_Disp(6)
            End If
        Loop
        streadf.Close()
        stwritef.Close()
        ' The original is deleted only after both streams are closed, so if the copy throws, the
        ' source file still exists.
        File.Delete(gstrReadFile)

        '処理中メッセｰジ消去
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

Fnc実行後処理_Go_Exit:
        Fnc実行後処理_Go = blnReturn
        Exit Function

Fnc実行後処理_Go_Err:
        GoTo Fnc実行後処理_Go_Exit

    End Function

    ''' <summary>
    ''' With definition 2 flag 1, all stores are processed. Otherwise the codes of the stores ticked
    ''' in the store selection form are collected into gintTenpo first.
    ''' </summary>
    Private Function Fnc実行処理() As Boolean
        Dim blnReturn As Boolean
        Dim intcounter As Integer
        Dim intTenpo As Integer

        blnReturn = True

        If gudt項目Data(2).intFlag = 1 Then '全店
            blnReturn = Fnc実行処理_Main()

        Else
            If gFrm店舗選択.mintTenpo_Max = 0 Then
                MsgBox("対象店舗が設定されていません。")
                ' With no stores set up, a message is shown and the function returns True without
                ' running anything.
                GoTo Fnc実行処理_Exit
            End If

            With gFrm店舗選択
                gintTenpo_max = 0
                For intcounter = 0 To .mintTenpo_Max - 1
                    If .mudtTENPO_SET(intcounter).blnTSEL = True Then
                        intTenpo = .mudtTENPO_SET(intcounter).intCd
                        gintTenpo_max = gintTenpo_max + 1
                        ' gintTenpo is filled from index 1, so index 0 stays unused and
                        ' gintTenpo_max equals the number of stores selected.
                        ReDim Preserve gintTenpo(gintTenpo_max)
                        gintTenpo(gintTenpo_max) = intTenpo
                    End If
                Next
            End With

            blnReturn = Fnc実行処理_Main()

        End If

Fnc実行処理_Exit:
        Fnc実行処理 = blnReturn
        Exit Function

Fnc実行処理_Err:
        GoTo Fnc実行処理_Exit

    End Function

    ''' <summary>
    ''' Walks rows 1 to the read count, stamps each one with the entry date, and hands the non-error
    ''' rows to FncWrite_Item_main, which groups them into slips. The slip still buffered at the end
    ''' is flushed, and post-processing runs only if everything succeeded.
    ''' </summary>
    Private Function Fnc実行処理_Main() As Boolean
        Dim blnReturn As Boolean
        Dim intLoop As Integer
        Dim intMax As Integer

        blnReturn = True

        intMax = CType(lblRead_Co.Text, Integer)

        gintWrite_Co = 0
        gintTouroku_Co = 0
        gobjCommDB.psbログ出力("実行処理開始しました。")

        '処理中メッセｰジ表示
        CntFP.mcntFPstrMsg = "実行処理中です。"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        CntFP.mcntFPintPbar(0) = intMax
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)

        SubData_New()

        gobjTNATZ.mintKaisya = gintIni会社
        gobjTNATZ.mlngTANTO = CntHP.mcntHP_NAME(8)
        gobjTNATZ.mstrPGMID = gstrPGMID
        gobjTNATZ.mintTNMTNO = gintIni端末
        ' This value does not last: the SubData_New call on the next line sets gintWriteLine back
        ' to 0.
        gintWriteLine = 1

        SubData_New()

        'ヘダー、明細データ出力
        For intLoop = 1 To intMax
            ' The slashes are removed from the entry date text, which turns it into an eight-digit
            ' number before it is stored in the integer field.
            gudtTNATZ(intLoop).mintSDATE = Replace(txtSDATE.Text, "/", "")
            gudtTNATZ(intLoop).mintSTIME = 0
            ' Every row gets terminal 9999 and class 1 here, so in this flow the class never
            ' differs between rows and only a store or slip number change splits slips.
            gudtTNATZ(intLoop).mintHTNO = 9999
            gudtTNATZ(intLoop).mintKUBN = 1
            ' Rows with an error level of 9 or higher are neither counted nor written, but they
            ' still move the progress bar.
            If gudtTNATZ(intLoop).mintERR < 9 Then

                gintWrite_Co = gintWrite_Co + 1

                ' The processed date and time are stamped only after a successful call. On a
                ' failure the loop stops, and the half-built slip is left unwritten.
                If FncWrite_Item_main(intLoop) = True Then
                    'Write処理
                    gudtTNATZ(intLoop).mintSyoriDate = CType(Format(Now, "yyyyMMdd"), Integer)
                    gudtTNATZ(intLoop).mintSyoriTime = CType(Format(Now, "HHmmss"), Integer)
                Else
                    blnReturn = False
                    Exit For
                End If
            End If

            ' The counters on screen are refreshed only at multiples of 100. The exact totals are
            ' set after the loop.
            If gintWrite_Co Mod 100 = 0 Then
                lblSyori_Co.Text = Format(gintWrite_Co, "#,##0")
                lblSyori_Co.Refresh()
            End If

            If gintTouroku_Co Mod 100 = 0 Then
                lblTouroku_Co.Text = Format(gintTouroku_Co, "#,##0")
                lblTouroku_Co.Refresh()
            End If

            CntFP.mcntFPintPbar(1) = intLoop
            CntFP.cntsubFP_Disp(6)
        Next

        ' The slip still buffered after the loop has not been written yet. After a failed write it
        ' is not written, and the failure stands.
        If blnReturn = True And gintWriteLine > 0 Then
            blnReturn = FncTNAT_Write()
            SubData_New()
        End If

        lblSyori_Co.Text = Format(gintWrite_Co, "#,##0")
        lblTouroku_Co.Text = Format(gintTouroku_Co, "#,##0")

        '処理中メッセｰジ消去
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' After a failure, post-processing is skipped, so the read file stays in place and is not
        ' moved.
        If blnReturn = True Then
            blnReturn = Fnc実行後処理()
        End If

        If blnReturn = True Then
            ' In auto-run mode the result is only logged and the form closes instead of showing a
            ' message box.
            If gblnAutoRun = False Then
                MsgBox("実行処理を終了しました。")
                gobjCommDB.psbログ出力("実行処理を終了しました。")
            Else
                gobjCommDB.psbログ出力("実行処理を終了しました。")
                Me.Close()
            End If
        Else
            If gblnAutoRun = False Then
                MsgBox("実行中にエラーが発生しました。")
                gobjCommDB.psbログ出力("実行中にエラーが発生しました。")
            Else
                gobjCommDB.psbログ出力("実行中にエラーが発生しました。")
                Me.Close()
            End If
        End If

        ' F12 is disabled after every run, whatever the outcome.
        Fkey(12) = False
        Call subFkey_Function()

Fnc実行処理_Main_Exit:
        Fnc実行処理_Main = blnReturn
        Exit Function

Fnc実行処理_Main_Err:
        GoTo Fnc実行処理_Main_Exit

    End Function

    ''' <summary>
    ''' Decides whether the buffered slip must be written before this row is added. The row itself
    ''' is always added afterwards, even when the write fails; the caller then stops.
    ''' </summary>
    Private Function FncWrite_Item_main(ByVal intLine As Integer) As Boolean
        Dim blnReturn As Boolean

        blnReturn = True

        gintGYO = gudtTNATZ(intLine).mintGYO
        gintData_TENPO = gudtTNATZ(intLine).mintTENPO
        gintData_KUBN = gudtTNATZ(intLine).mintKUBN
        gintData_DENP = gudtTNATZ(intLine).mintDENP

        ' A slip is also closed when it is full. For example, with gintTADENGYO at 10, the
        ' eleventh row finds 10 lines buffered, so the slip is written first and each slip holds
        ' at most 10 lines.
        If gudtTNATZ(intLine).mintGYO = 999 Or gintWriteLine > gintTADENGYO - 1 Then
            blnReturn = FncTNAT_Write()
            SubData_New()
            SubTNAT_Syori(intLine)

            'TNATZに書込
        ElseIf intLine > 1 Then
            ' The comparison is made against the key of the last row added. Skipped error rows do
            ' not update that key.
            If gintData_TENPO <> gintBack_TENPO Or _
               gintData_KUBN <> gintBack_KUBN Or _
               gintData_DENP <> gintBack_DENP Then
                blnReturn = FncTNAT_Write()
                SubData_New()
                SubTNAT_Syori(intLine)
            Else
                SubTNAT_Syori(intLine)
            End If
        Else
            SubTNAT_Syori(intLine)

        End If

FncWrite_Item_main_Exit:
        FncWrite_Item_main = blnReturn
        Exit Function

FncWrite_Item_main_Err:
        GoTo FncWrite_Item_main_Exit

    End Function

    ''' <summary>
    ''' The line count is raised before storing, so lines fill gudtM from index 1. The row's key is
    ''' then kept for the next break comparison.
    ''' </summary>
    Private Sub SubTNAT_Syori(ByVal intLine As Integer)

        gintWriteLine = gintWriteLine + 1
        subTNAT_Set(intLine)
        gintBack_TENPO = gintData_TENPO
        gintBack_KUBN = gintData_KUBN
        gintBack_DENP = gintData_DENP
    End Sub

    Private Sub SubData_New()

        gintWriteLine = 0
        ' This leaves an empty array, and every key part except the company is cleared.
        ReDim gudtM(-1)

        gudtKEY.intKAISYA = gintIni会社
        gudtKEY.intTENPO = 0
        gudtKEY.intHTNO = 0
        gudtKEY.intDENP = 0
        gudtKEY.intSEQ = 0
        gudtKEY.intKUBN = 0

    End Sub

    Private Sub subTNAT_Set(ByVal intLine As Integer)

        ' The array grows by one element for each line. Element 0 is never filled.
        ReDim Preserve gudtM(gintWriteLine)

        gudtM(gintWriteLine).intLine = gudtTNATZ(intLine).mintGYO
        gudtM(gintWriteLine).intSDATE = gudtTNATZ(intLine).mintSDATE
        gudtM(gintWriteLine).intSTIME = gudtTNATZ(intLine).mintSTIME

        gudtM(gintWriteLine).intTANA = gudtTNATZ(intLine).mintTANA
        gudtM(gintWriteLine).lngTANTO = gudtTNATZ(intLine).mlngTANTO

        gudtM(gintWriteLine).intSIIRE = gudtTNATZ(intLine).mintSIIRE
        gudtM(gintWriteLine).intMAKER = gudtTNATZ(intLine).mintMaker
        gudtM(gintWriteLine).intBUMON = gudtTNATZ(intLine).mintBUMON
        gudtM(gintWriteLine).lngJAN = gudtTNATZ(intLine).mlngJAN
        gudtM(gintWriteLine).intITAK = gudtTNATZ(intLine).mintITAK
        gudtM(gintWriteLine).intTAXKUBN = gudtTNATZ(intLine).mintTAXKUBN

        '数量・金額
        gudtM(gintWriteLine).decKOSU = gudtTNATZ(intLine).mdecKOSU
        gudtM(gintWriteLine).decDKIN = gudtTNATZ(intLine).mdecDKIN
        gudtM(gintWriteLine).decDKINS = gudtTNATZ(intLine).mdecDKINS
        gudtM(gintWriteLine).decUKIN = gudtTNATZ(intLine).mdecUKIN
        gudtM(gintWriteLine).decUKINS = gudtTNATZ(intLine).mdecUKINS

        gudtM(gintWriteLine).decDKEI = gudtTNATZ(intLine).mdecDKEI
        gudtM(gintWriteLine).decDKEIS = gudtTNATZ(intLine).mdecDKEIS
        gudtM(gintWriteLine).decUKEI = gudtTNATZ(intLine).mdecUKEI
        gudtM(gintWriteLine).decUKEIS = gudtTNATZ(intLine).mdecUKEIS

        ' The status is always 4 for lines written here.
        gudtM(gintWriteLine).intSKUBN = 4

        gudtM(gintWriteLine).strHINBAN = gudtTNATZ(intLine).mstrHINBAN
        gudtM(gintWriteLine).intCOLONO = gudtTNATZ(intLine).mintCOLONO
        gudtM(gintWriteLine).intSIZENO = gudtTNATZ(intLine).mintSIZENO
        gudtM(gintWriteLine).intKISETU = gudtTNATZ(intLine).mintKISETU
        gudtM(gintWriteLine).strCOLONAME = gudtTNATZ(intLine).mstrCOLOR
        gudtM(gintWriteLine).strSIZENAME = gudtTNATZ(intLine).mstrSSIZE
        ' Error level 1 marks the line with stock-take error 3. Other levels leave the field at
        ' its default.
        If gudtTNATZ(intLine).mintERR = 1 Then
            gudtM(gintWriteLine).intTNAERR = 3
        End If

        gudtKEY.intKAISYA = gintIni会社
        gudtKEY.intTENPO = gudtTNATZ(intLine).mintTENPO
        gudtKEY.intHTNO = gudtTNATZ(intLine).mintHTNO
        gudtKEY.intDENP = gudtTNATZ(intLine).mintDENP
        gudtKEY.intKUBN = gudtTNATZ(intLine).mintKUBN

        ' The registered count goes up when a line is buffered, even if its slip is later not
        ' written.
        gintTouroku_Co = gintTouroku_Co + 1

    End Sub

    Private Function FncTNAT_Write() As Boolean
        Dim blnReturn As Boolean
        Dim intMax As Integer

        blnReturn = True
        ' Because element 0 is empty, Length - 1 is the number of real lines. For example, 3 lines
        ' give Length 4 and a maximum of 3.
        intMax = gudtM.Length - 1
        ReDim gobjTNATZ.mudtM(gudtM.Length)
        gobjTNATZ.mudtM = gudtM
        gobjTNATZ.mintM_udt_Max = intMax
        gobjTNATZ.mudtKey = gudtKEY

        blnReturn = gobjTNATZ.FncTNATZ_Insert_Syori()

        FncTNAT_Write = blnReturn

    End Function

    '************************************************************************************************
    '*　処理概要     : 画面初期化
    '*　パラメータ : なし
    '************************************************************************************************
    Public Sub sub画面初期化()

        ' Clears the file, counters and store labels, sets the entry date to today, removes all
        ' store selections and resets which function keys can be used.
        txtRead_File.Text = "" '読込ファイル名
        lblRead_Co.Text = ""

        lblOK_Co.Text = ""
        lblOKNG_Co.Text = ""
        lblNG_CO.Text = ""
        lblSyori_Co.Text = ""

        rbnERROn.Checked = True

        txtSDATE.Text = Format(Now, "yyyy/MM/dd")

        lblTENPO_CD.Text = ""
        lblTENPO_NM.Text = ""
        lblTANA_CD.Text = ""
        lblSYOHN_KOSU.Text = ""
        lblKOMENNTO.Text = ""

        lblTouroku_Co.Text = ""

        gFrm店舗選択.mstr名称 = "対象店舗自由"
        gFrm店舗選択.subProc_Ｇ全解除()

        ' The enabled flags take effect only through the subFkey_Function call below.
        Fkey(1) = True  'ファンクションキー１　使用可
        Fkey(3) = False 'ファンクションキー３　使用不可
        Fkey(5) = False 'ファンクションキー5　使用不可
        Fkey(6) = False
        Fkey(7) = False
        Fkey(8) = False
        Fkey(10) = False
        Fkey(9) = False
        Fkey(11) = True
        Fkey(12) = False 'ファンクションキー12　使用不可
        Fkey(13) = True
        Fkey(17) = True
        Fkey(21) = False
        Call subFkey_Function()

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.mcntFPintPbar(0) = 0
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)

    End Sub

    '******************************************************************************
    '*　処理概要   : ＰＤＦファイル出力先指定
    '*　パラメータ : なし
    '*******************************************************************************
    Private Function subPDFFile_Out() As Integer
        '（汎用部品を使用した）ファイル出力処理
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        ' The title and file name are built from the header title with both full-width and
        ' half-width spaces removed. The file name ends in _ plus the program id and .PDF.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()

        Dim intRetc As Integer

        ' The status from the write routine is 0 on success, 1 on failure, 2 on cancel, and
        ' anything else goes to the generic message. It is returned to the caller unchanged.
        intRetc = gobjCommDB.mintCSV_Write_Status
        If intRetc = 0 Then        '成功
            With gobjCommDB
                ' The message is replaced only when FncGET_MSG succeeds. Otherwise the previous
                ' message is shown again.
                If .FncGET_MSG(29, 29) Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5)
        ElseIf intRetc = 1 Then          '失敗（ファイルの重複・入出力エラー・その他エラー）
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intRetc = 2 Then          'キャンセルされた
            With gobjCommDB
                If .FncGET_MSG(23, 23) Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
            End With
        End If

        Return intRetc

    End Function

    '**********************************************
    ' ＸＭＬデータ定義（帳票用）
    '**********************************************

    Structure XmlData
        'ヘッダー
        Dim Xml名称 As String '名称
        Dim Xmlタイトル As String 'タイトル
        Dim Xml種別 As String '種別
        ''' <summary>
        ''' Inside a Structure, Dim declares Public members, so every field here is as public as
        ''' Xmlヘダー.
        ''' </summary>
        Public Xmlヘダー As String

        Dim Xml店舗 As String
        Dim Xml端末 As String
        Dim Xml伝票番号 As String
        Dim Xml区分 As String
        Dim Xml行番号 As String
        Dim Xml棚卸日付 As String
        Dim Xml棚卸時間 As String

        Dim Xml棚番号 As String
        Dim Xml担当者 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml部門 As String

        Dim Xml商品 As String
        Dim Xml委託 As String
        Dim Xml税区分 As String
        Dim Xml数量 As String
        Dim Xml原価 As String
        Dim Xml原価S As String
        Dim Xml売価 As String
        Dim Xml売価S As String

        Dim Xml原価合計 As String
        Dim Xml原価合計S As String
        Dim Xml売価合計 As String
        Dim Xml売価合計S As String
        Dim Xmlデータ作成 As String
        Dim Xmlデータエラー As String

        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xmlカラー名称 As String
        Dim Xmlサイズ名称 As String

        Dim Xml読込ファイル As String

        Dim Xml正常ファイル As String
        Dim Xmlエラーファイル As String

        Dim Xml帳票ヘッダーA As String

        Dim Xmlプリンター As String

    End Structure

End Class
