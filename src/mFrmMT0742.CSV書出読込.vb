' Handles both directions of CSV traffic for this form. On import, FncCSV読込処理 releases the held
' file, and FncCSV読込処理_GO reads it line by line. FncCSV_Data_処理 splits each data row, and
' FncCSV_Data_Check_Main validates every mapped field through the numeric, zero and digit checks
' before storing it in gudtTNATZ. Rows left with mintERR 0 get product lookup and ledger
' deduction. On export, fncCSV_Write_Title and fncCSV_Write_Item turn the erroneous rows left in
' gudtTNATZ into lines, passed to gobjCommDB.pfcCSV_Write_Item. The OK, processing-error and
' unprocessed-error counters are shared with the form labels.
Option Strict Off
Option Explicit On

Imports ActiveReports
Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the title row from the eight header names in slot 0 of gudt帳票ヘッダー項目Data, each
    ''' followed by a comma, so the line ends with a trailing comma like the data rows written
    ''' later.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        '===============================================================================
        '   機能      : メインヘッダー部、ディテール項目の見出し部分を出力する
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : メインヘッダー部、ディテール項目の見出し部分を出力する
        '   備考      : 
        '===============================================================================

        '   変数宣言
        Dim strTemp As String

        strTemp = ""
        With gudt帳票ヘッダー項目Data(0)

            strTemp = strTemp & .mstrHeaderNm1 & ","
            strTemp = strTemp & .mstrHeaderNm2 & ","
            strTemp = strTemp & .mstrHeaderNm3 & ","
            strTemp = strTemp & .mstrHeaderNm4 & ","
            strTemp = strTemp & .mstrHeaderNm5 & ","
            strTemp = strTemp & .mstrHeaderNm6 & ","
            strTemp = strTemp & .mstrHeaderNm7 & ","
            strTemp = strTemp & .mstrHeaderNm8 & ","

        End With

        ' A failed write fetches message 20/20 and shows it only if that lookup succeeds, then
        ' returns False through the exit label.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTemp) Then
        Else

            If gobjCommDB.FncGET_MSG(20, 20) Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If

            GoTo fncCSV_Write_Title_Exit
        End If

        fncCSV_Write_Title = True

        Exit Function

        '---------------------------------------------------------------------------
        '   エラー処理
        '---------------------------------------------------------------------------
        'エラー処理1
fncCSV_Write_Title_Exit:
        fncCSV_Write_Title = False

    End Function

    ''' <summary>
    ''' Exports one line per row of gudtTNATZ whose mintERR is nonzero and advances the progress bar
    ''' after each written line. It stops and returns False at the first failed write, leaving any
    ''' lines already written in place.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        '===============================================================================
        '   機能      : ヘッダー部、ディテール項目出力
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : ヘッダー部、ディテール項目出力
        '   備考      : 
        '===============================================================================

        '   変数宣言
        Dim strTemp As String

        Dim intLine As Integer

        intLine = 0
        fncCSV_Write_Item = True

        ' The bar maximum counts all data rows, but the bar only advances on written rows, so it
        ' may not reach the maximum.
        CntFP.mcntFPintPbar(0) = gudtTNATZ.Length - 1
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)

        ' Starts at 1 because slot 0 is the empty entry left by ReDim gudtTNATZ(0); with only that
        ' slot the loop does not run.
        For intLine = 1 To gudtTNATZ.Length - 1
            With gudtTNATZ(intLine)
                strTemp = ""
                ' Under Option Strict Off the Integer is tested as a Boolean, so any nonzero error
                ' code exports the row and a clean row (0) is skipped.
                If gudtTNATZ(intLine).mintERR Then

                    ' The first field is the data row number, where row 1 is the fifth physical
                    ' line of the imported file.
                    strTemp = strTemp & Format(intLine, "#0") & ","
                    strTemp = strTemp & Format(gudtTNATZ(intLine).mintSDATE, "#0") & ","
                    strTemp = strTemp & Format(gudtTNATZ(intLine).mintTENPO, "#0") & ","
                    strTemp = strTemp & Format(gudtTNATZ(intLine).mintSIIRE, "#0") & ","
                    strTemp = strTemp & Format(gudtTNATZ(intLine).mintDENP, "#0") & ","
                    strTemp = strTemp & Format(gudtTNATZ(intLine).mintGYO, "#0") & ","
                    ' mlngJAN is a Long, so leading zeros are not written; a stored 0123 is
                    ' written as 123.
                    strTemp = strTemp & Format(gudtTNATZ(intLine).mlngJAN, "#0") & ","
                    ' Only code 9 is labelled as an unprocessed error; every other nonzero code,
                    ' such as 1, is labelled as a processing error.
                    If gudtTNATZ(intLine).mintERR = 9 Then
                        strTemp = strTemp & "未処理エラー" & ","
                    Else
                        strTemp = strTemp & "処理エラー" & ","
                    End If
                    strTemp = strTemp & gudtTNATZ(intLine).mstrErr & ","

                    If FncCSV_Write(strTemp) Then
                    Else
                        fncCSV_Write_Item = False
                        Exit Function
                    End If

                    CntFP.mcntFPintPbar(1) = intLine
                    CntFP.cntsubFP_Disp(6)
                End If

            End With

        Next

    End Function

    ''' <summary>
    ''' Writes one prepared data line, with the same failure handling as the title writer: show
    ''' message 20/20 if it can be fetched, then return False.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        '===============================================================================
        '   機能      : データ部を出力する
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : データ部を出力する
        '   備考      : 
        '===============================================================================

        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
        Else

            If gobjCommDB.FncGET_MSG(20, 20) Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If

            GoTo FncCSV_Write_Exit
        End If

        Exit Function

        '---------------------------------------------------------------------------
        '   エラー処理
        '---------------------------------------------------------------------------
        'エラー処理1
FncCSV_Write_Exit:
        FncCSV_Write = False

    End Function

    ''' <summary>
    ''' Drives the import. The error-type choice is stored in gintERRType, the data is read, the
    ''' three counters are shown on the labels and logged, and the import file is opened again
    ''' afterwards.
    ''' </summary>
    Private Function FncCSV読込処理() As Boolean

        '===============================================================================
        '   機能      : ＣＳＶファイル読込処理
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : ＣＳＶファイル読込処理
        '   備考      : 
        '===============================================================================

        '   変数宣言
        Dim blnRet As Boolean

        FncCSV読込処理 = True

        CntFP.mcntFPstrMsg = "ＣＳＶファイル読込処理中です。"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        gobjCommDB.psbログ出力("読込処理開始しました。")

        ' With rbnERROff checked, the error type is 9; otherwise it is 1.
        If rbnERROff.Checked Then
            gintERRType = 9
        Else
            gintERRType = 1
        End If

        If FncFile_Check() Then

            ' Fs_READ is closed before reading, so the StreamReader in FncCSV読込処理_GO can open the
            ' same path.
            Fs_READ.Close()
            blnRet = FncCSV読込処理_GO()

            lblOK_Co.Text = Format(gintOK_Co, "#0")
            lblOKNG_Co.Text = Format(gintOKNG_Co, "#0")
            lblNG_CO.Text = Format(gintNG_Co, "#0")
            gobjCommDB.psbログ出力("読込処理正常件数 ," & Format(gintOK_Co, "#0") & "件")
            gobjCommDB.psbログ出力("読込処理処理エラー件数 ," & Format(gintOKNG_Co, "#0") & "件")
            gobjCommDB.psbログ出力("読込処理未処理エラー件数 ," & Format(gintNG_Co, "#0") & "件")

            ' Reopening with File.Open and no share argument takes FileShare.None, holding an
            ' exclusive handle on the file until it is closed again; the flag records that a
            ' handle is held.
            Fs_READ = IO.File.Open(gstrReadFile, IO.FileMode.Open, IO.FileAccess.ReadWrite)
            gblnRead_File_Lock = True

        Else
            ' When the file check fails, the handle is closed only if the flag says one is open,
            ' which avoids closing a stream that was never reopened.
            If gblnRead_File_Lock Then
                Fs_READ.Close()
                gblnRead_File_Lock = False
            End If
            FncCSV読込処理 = False
        End If

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

    End Function

    ''' <summary>
    ''' Reads the import file and hands each data row to FncCSV_Data_処理 with a 1-based row number.
    ''' It resets the three counters and gudtTNATZ first, so a second import does not add to the
    ''' first.
    ''' </summary>
    Private Function FncCSV読込処理_GO() As Boolean

        '===============================================================================
        '   機能      : ＣＳＶファイル読込実行処理
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : ＣＳＶファイル読込実行処理
        '   備考      : 
        '===============================================================================

        '   変数宣言
        Dim strLineBuffer As String

        Dim intLine As Integer
        Dim intFileLine As Integer

        Dim SR As IO.StreamReader

        FncCSV読込処理_GO = True
        ' Encoding.Default decodes the file with the system ANSI code page, not UTF-8.
        SR = New IO.StreamReader(gstrReadFile, System.Text.Encoding.Default)

        intLine = 0
        intFileLine = 0
        gintOK_Co = 0
        gintOKNG_Co = 0
        gintNG_Co = 0

        ReDim gudtTNATZ(0)

        ' The bar maximum is the row count already shown in lblRead_Co, turned into a number by
        ' implicit conversion under Option Strict Off.
        CntFP.mcntFPintPbar(0) = lblRead_Co.Text.Trim
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
        CntFP.Refresh()

        Do Until SR.Peek() = -1

            strLineBuffer = SR.ReadLine()

            intFileLine = intFileLine + 1

            If intFileLine > 4 Then
                intLine = intLine + 1
                FncCSV_Data_処理(strLineBuffer, intLine)
            End If

            ' Because intLine stays 0 during the four skipped lines, this also fires on each of
            ' them; after that the counters repaint every 100 data rows (100, 200, ...).
            If intLine Mod 100 = 0 Then

                lblOK_Co.Text = Format(gintOK_Co, "#,##0")
                lblOKNG_Co.Text = Format(gintOKNG_Co, "#,##0")
                lblNG_CO.Text = Format(gintNG_Co, "#,##0")
                lblOK_Co.Refresh()
                lblOKNG_Co.Refresh()
                lblNG_CO.Refresh()

            End If

            ' The bar is moved on every physical line, including the skipped ones, where it stays
            ' at 0.
            CntFP.mcntFPintPbar(1) = intLine
            CntFP.cntsubFP_Disp(6)

        Loop


        SR.Close()

        lblOK_Co.Text = Format(gintOK_Co, "#,##0")
        lblOKNG_Co.Text = Format(gintOKNG_Co, "#,##0")
        lblNG_CO.Text = Format(gintNG_Co, "#,##0")
        lblOK_Co.Refresh()
        lblOKNG_Co.Refresh()
        lblNG_CO.Refresh()

    End Function

    ''' <summary>
    ''' Parses and validates one data row into gudtTNATZ(intLine), then classifies the row by its
    ''' mintERR code and bumps exactly one of the three counters.
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean

        '===============================================================================
        '   機能      : ＣＳＶデータ部を処理する
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : ＣＳＶデータ部を処理する
        '   備考      : 
        '===============================================================================

        '   変数宣言

        Dim intXml As Integer
        Dim intColam As Integer

        Dim arrWork() As String

        FncCSV_Data_処理 = True

        ' The array grows by one slot per row because intLine rises by 1 on each call, and the
        ' earlier rows are kept.
        ReDim Preserve gudtTNATZ(intLine)

        ' Fields are split on every comma; double quotes are removed per field only afterwards.
        arrWork = Split(strData, ",")

        ' Rows with fewer fields than gintMax_SITZMcolam are rejected whole, and extra fields
        ' beyond that count are ignored. For example, with a limit of 10, the row a,b,c records
        ' 全体長(3) in item 91 and 9 in item 92.
        If arrWork.Length < gintMax_SITZMcolam Then
            '項目数チェック
            Call FncCSV_Data_Set(intLine, 92, "9")
            Call FncCSV_Data_Set(intLine, 91, "全体長(" & arrWork.Length & ")")
            FncCSV_Data_処理 = False
        Else

            ' The supplier is set to the fixed value before the columns are checked.
            gudtTNATZ(intLine).mintSIIRE = gintKoteiSiire

            ' Columns are 0-based here but intColam is 1-based, so arrWork(0) goes to items whose
            ' intColam is 1. Only items 2 to 150 with intFlag 1 are considered, and several items
            ' may map to the same column.
            For intColam = 0 To gintMax_SITZMcolam - 1
                For intXml = 2 To 150
                    If gudt項目Data(intXml).intFlag = 1 Then
                        If gudt項目Data(intXml).intColam = intColam + 1 Then
                            '項目共通チェック
                            If FncCSV_Data_Check_Main(intLine, intXml, Replace(arrWork(intColam), """", "")) Then
                            Else
                                FncCSV_Data_処理 = False
                                ' Leaving both loops at the first failing field means only that
                                ' field's error text is recorded for the row.
                                Exit For
                            End If
                        End If
                    End If
                Next

                If FncCSV_Data_処理 = False Then
                    Exit For
                End If

            Next

        End If

        '処理エラー以外なし
        If gudtTNATZ(intLine).mintERR = 0 Then

            ' This classification also runs when the field-count check failed, so that row is
            ' counted according to the mintERR code it was left with.
            Call subSyohn_Data_GET(intLine)

            If gudtTNATZ(intLine).mintTAXKUBN = 9 Then
                Call subBUMON_Data_GET(intLine)
            End If
            '台帳引落処理
            Call subDKINUKIN_SYORI(intLine)
            gintOK_Co = gintOK_Co + 1

            '処理エラーあり
        ElseIf gudtTNATZ(intLine).mintERR = 1 Then
            gintOKNG_Co = gintOKNG_Co + 1
        Else
            '未処理エラーあり
            gintNG_Co = gintNG_Co + 1
        End If

    End Function

    ''' <summary>
    ''' Validates one field against item definition intXml and stores it through FncCSV_Data_Set. On
    ''' failure it stores 1 in item 90 and the item name plus a suffix in item 91 instead: Nu for
    ''' empty, N for numeric, Z for zero, B for length.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean

        '===============================================================================
        '   機能      : ＣＳＶ項目共通チェック処理
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : ＣＳＶ項目共通チェック処理
        '   備考      : 
        '===============================================================================

        '   変数宣言

        Dim strName As String
        Dim intZERO As Integer
        Dim intByte As Integer
        Dim intNull As Integer
        Dim intNumeric As Integer

        FncCSV_Data_Check_Main = True

        With gudt項目Data(intXml)

            strName = .strName.Trim
            intNumeric = .intNumeric
            intZERO = .intZero
            intByte = .intByte
            intNull = .intNull

            ' Split never yields Nothing, but VB string equality treats Nothing and an empty
            ' string alike, so this catches empty fields.
            If strData = Nothing Then
                If intNull = 0 Then

                    ' An allowed empty field is stored as a space for text items and as 0 for any
                    ' item with a nonzero numeric attribute.
                    If intNumeric = 0 Then
                        strData = " "
                    Else
                        strData = "0"
                    End If
                    Call FncCSV_Data_Set(intLine, intXml, strData)

                Else
                    Call FncCSV_Data_Set(intLine, 90, "1")
                    Call FncCSV_Data_Set(intLine, 91, strName & "(Nu)")
                    FncCSV_Data_Check_Main = False
                End If

            Else

                ' The checks run in a fixed order (numeric, zero, length), so a field failing
                ' several of them reports only the first failure.
                If FncNumeric_check(strData, intNumeric) Then
                    If FncZero_check(strData, intZERO, intNumeric) Then
                        If FncByte_check(strData, intByte, intNumeric) Then
                            Call FncCSV_Data_Set(intLine, intXml, strData)
                        Else
                            Call FncCSV_Data_Set(intLine, 90, "1")
                            Call FncCSV_Data_Set(intLine, 91, strName & "(B)")
                            FncCSV_Data_Check_Main = False
                        End If
                    Else
                        Call FncCSV_Data_Set(intLine, 90, "1")
                        Call FncCSV_Data_Set(intLine, 91, strName & "(Z)")
                        FncCSV_Data_Check_Main = False
                    End If
                Else
                    Call FncCSV_Data_Set(intLine, 90, "1")
                    Call FncCSV_Data_Set(intLine, 91, strName & "(N)")
                    FncCSV_Data_Check_Main = False
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Only attribute 1 is tested with IsNumeric; attributes 0 and 2 always pass.
    ''' </summary>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean

        '===============================================================================
        '   機能      : 数値チェック
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : 数値チェック
        '   引数      : strData  : ﾃﾞｰﾀ
        '             : intNumeric : 数値属性（0,1,2）
        '   備考      : 
        '===============================================================================

        FncNumeric_check = True

        If intNumeric = 1 Then
            If IsNumeric(strData) Then
            Else
                FncNumeric_check = False
            End If
        End If

    End Function

    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean

        '===============================================================================
        '   機能      : ゼロ許可チェック
        '   返り値    : True   　 ：　許可
        '             : False　 ：　不許可
        '   機能説明  : ゼロ許可チェック
        '   引数      : strData  : ﾃﾞｰﾀ
        '             : intZero : ゼロ許可(0:許可、１：不許可)
        '   備考      : 
        '===============================================================================

        FncZero_check = True

        If intNumeric = 1 Then
            If intZero = 1 Then
                ' CLng rounds, so with intZero 1 a value such as 0.4 becomes 0 and is rejected
                ' even though it is not written as zero.
                If CLng(strData) = 0 Then
                    FncZero_check = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Text items (attribute 0) are limited by their Shift_JIS byte count, and any other attribute
    ''' is limited by a digit-based maximum value.
    ''' </summary>
    Private Function FncByte_check(ByVal strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean

        '===============================================================================
        '   機能      : バイト数（桁数）チェック
        '   返り値    : True   　 ：　正常
        '             : False　 ：　異常
        '   機能説明  : バイト数（桁数）チェック
        '   引数      : strData  : ﾃﾞｰﾀ
        '             : intByte : 最大バイト数（桁数）
        '             : intnumeric : 数値チェック
        '   備考      : 
        '===============================================================================

        '   変数宣言
        Dim intCount As Integer
        Dim lng最大値 As Long

        FncByte_check = True

        If intnumeric = 0 Then

            ' In Shift_JIS, half-width katakana take 1 byte and full-width characters take 2. For
            ' example, ｱｲ counts 2 bytes and あい counts 4.
            intCount = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)

            If intCount > intByte Then
                FncByte_check = False
            End If
        Else
            ' The maximum is the largest number with intByte digits; with intByte 5 it is 99999,
            ' so 100000 fails. Negative values are only compared against this upper bound.
            lng最大値 = (10 ^ intByte) - 1
            If CLng(strData) > lng最大値 Then
                FncByte_check = False
            End If

        End If

    End Function
End Class
