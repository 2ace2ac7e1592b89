Option Strict Off
Option Explicit On

Imports System.IO

Module ModMT0742_Main

#Region " 定数 "
    ''' <summary>
    ''' Prefixes the 取込定義設定 form title and is the program key passed to pfcCSV_Write_Item when CSV
    ''' lines are written.
    ''' </summary>
    Public Const gstrPGMID As String = "MT0742"

    'ファンクションキー色
    Public ReadOnly gcolBフリー As Color = Color.LightYellow
    Public ReadOnly gcolFフリー As Color = Color.Black
    Public ReadOnly gcolB新規 As Color = Color.LightGreen
    Public ReadOnly gcolF新規 As Color = Color.Black
    Public ReadOnly gcolB変更 As Color = Color.LightSkyBlue
    Public ReadOnly gcolF変更 As Color = Color.Black
    Public ReadOnly gcolB削除 As Color = Color.LightPink
    Public ReadOnly gcolF削除 As Color = Color.Red
    Public ReadOnly gcolB印字 As Color = Color.Wheat
    Public ReadOnly gcolF印字 As Color = Color.Black
#End Region

#Region " 構造体 "
    '画面定義の項目
    Public Structure udt項目Data
        Dim strDummy As String
        ''' <summary>
        ''' Trimmed and used as the item name in row error messages, followed by (Nu), (N), (Z) or
        ''' (B).
        ''' </summary>
        Dim strName As String
        ''' <summary>
        ''' Only definitions with intFlag 1 are matched to CSV columns, and only those at indexes 2
        ''' to 150.
        ''' </summary>
        Dim intFlag As Integer
        ''' <summary>
        ''' This is a 1-based CSV column number, so intColam 3 takes arrWork(2).
        ''' </summary>
        Dim intColam As Integer
        Dim intCheck As Integer
        ''' <summary>
        ''' A value of 1 requires IsNumeric, and 0 treats the value as text limited by its Shift_JIS
        ''' byte count; an empty field becomes a space when this is 0 and "0" otherwise.
        ''' </summary>
        Dim intNumeric As Integer
        ''' <summary>
        ''' A value of 1 rejects any value that CLng turns into 0, and this is checked only when
        ''' intNumeric is 1.
        ''' </summary>
        Dim intZero As Integer
        ''' <summary>
        ''' This is the byte limit for text, or the digit count for numbers, so 3 allows up to 999.
        ''' </summary>
        Dim intByte As Integer
        ''' <summary>
        ''' A value of 0 accepts an empty field and fills it in; any other value rejects the row
        ''' with the (Nu) message.
        ''' </summary>
        Dim intNull As Integer
    End Structure

    '帳票ヘッダー項目
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' fncCSV_Write_Title writes only mstrHeaderNm1 to mstrHeaderNm8 of entry 0, each followed
        ''' by a comma.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    'コマンドライン
    Public Structure udtCommandData
        Dim mstrCommand As String
    End Structure

    '取込データ（１行）
    Public Structure udtTNATZ
        Dim mintTENPO As Integer
        Dim mintHTNO As Integer
        Dim mintDENP As Integer
        Dim mintKUBN As Integer
        Dim mintGYO As Integer
        Dim mintSDATE As Integer
        Dim mintSTIME As Integer
        Dim mintTANA As Integer
        Dim mlngTANTO As Long
        ''' <summary>
        ''' Set from gintKoteiSiire for each row with enough fields, before its columns are checked.
        ''' </summary>
        Dim mintSIIRE As Integer
        Dim mintMaker As Integer
        Dim mintBUMON As Integer
        Dim mlngJAN As Long
        Dim mintITAK As Integer
        ''' <summary>
        ''' A value of 9 makes the row also read department data.
        ''' </summary>
        Dim mintTAXKUBN As Integer
        Dim mdecKOSU As Decimal
        Dim mdecDKIN As Decimal
        Dim mdecDKINS As Decimal
        Dim mdecUKIN As Decimal
        Dim mdecUKINS As Decimal
        Dim mdecDKEI As Decimal
        Dim mdecDKEIS As Decimal
        Dim mdecUKEI As Decimal
        Dim mdecUKEIS As Decimal
        Dim mstrHINBAN As String
        Dim mintCOLONO As Integer
        Dim mintSIZENO As Integer
        Dim mintKISETU As Integer
        Dim mstrCOLOR As String
        Dim mstrSSIZE As String
        ''' <summary>
        ''' A value of 0 counts the row as normal and runs the item and ledger steps, 1 counts it as
        ''' a processing error, and any other value counts it as an unprocessed error; every nonzero
        ''' row goes to the error CSV, labelled 未処理エラー only for 9.
        ''' </summary>
        Dim mintERR As Integer
        Dim mstrErr As String
        Dim mintSyoriDate As Integer
        Dim mintSyoriTime As Integer
    End Structure
#End Region

#Region " 共通オブジェクト "
    Public mcnnMate As New Npgsql.NpgsqlConnection
    ''' <summary>
    ''' Shared helper used for CSV output, for message lookup (FncGET_MSG, then mstrMsg_1) and for
    ''' log lines through psbログ出力.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.clsCommDB
    Public gobjTenpo As New clsTENPO.clsTENPO
    Public gobjBumon As New clsBUMON.clsBUMON
    Public gobjTanto As New clsTANTO.clsTANTO
    Public gobjSiire As New clsSIIRE.clsSIIRE
    Public gobjSystm As New clsSYSTM.clsSYSTM
    Public gobjMaker As New clsMAKER.clsMAKER
    Public gobjClass As New clsCLASS.clsCLASS
    Public gobjHinban As New clsHINBAN.clsHINBAN
    Public gobjSname As New clsSNAME.clsSNAME
    Public gobjSyohn As New clsSYOHN.clsSYOHN
    Public gobjTaxMF As New clsTAXMF.clsTAXMF
    Public gobjJan As New clsJAN.clsJAN
    Public gobj共通TAX As New cls共通TAX.cls共通TAX
    Public gobjPassWord As New frmPassWord.frmPassWord
    Public gFrm店舗選択 As New frm店舗選択.frm店舗選択
    Public gobjTNATZ As New clsTNAT.clsTNATZ

    'マスター参照用データテーブル
    Public gdtbTenpo As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbClass As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbHinban As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSname As New DataTable
#End Region

#Region " 初期設定 "
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
    Public gintTADENGYO As Integer
#End Region

#Region " 画面定義 "
    ''' <summary>
    ''' Holds indexes 0 to 203, but the CSV check loop reads definitions 2 to 150 only, so entries
    ''' outside that range are never matched to a column.
    ''' </summary>
    Public gudt項目Data(203) As udt項目Data
    Public gudt帳票ヘッダー項目Data(1) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gstrMT0742Title As String
    Public gHeaderTitle As String
    Public gstr種別 As String
    Public gint1LineFlag As Integer
    Public gint2LineFlag As Integer
    ''' <summary>
    ''' This is the minimum field count per CSV row and also the number of columns scanned; with a
    ''' value of 10, a 9-field row is rejected and an 11th field is ignored.
    ''' </summary>
    Public gintMax_SITZMcolam As Integer
    Public gstrPrinterNm As String
    Public gblnAutoRun As Boolean
#End Region

#Region " 取込・実行 "
    Public gstrReadFile As String
    Public gstrCSV_File_Name As String
    ''' <summary>
    ''' gblnRead_File_Lock records whether this stream holds the read file, and the failure path of
    ''' FncCSV読込処理 closes the stream only when that flag is True.
    ''' </summary>
    Public Fs_READ As FileStream
    Public gblnRead_File_Lock As Boolean
    Public gstrFile_ID As String
    Public gintTENPO_CD As Integer
    Public gintTANA_CD As Integer
    Public gstrKOMENNTO As String
    Public gintSYOHN_KOSU As Integer
    ''' <summary>
    ''' Set to 9 when rbnERROff is checked at the start of a read, otherwise to 1.
    ''' </summary>
    Public gintERRType As Integer
    Public gintKoteiSiire As Integer
    ''' <summary>
    ''' The three counters are reset at each read and split rows by mintERR into 0, 1 and anything
    ''' else, with each data row adding to exactly one of them.
    ''' </summary>
    Public gintOK_Co As Integer
    Public gintOKNG_Co As Integer
    Public gintNG_Co As Integer
    ''' <summary>
    ''' Reset to one empty entry per read and grown by one per data row, so index n is data row n
    ''' and Length - 1 is the row count; four header lines plus 3 rows give Length 4.
    ''' </summary>
    Public gudtTNATZ() As udtTNATZ
    Public gintPrintType As Integer

    Public gintTenpo() As Integer
    Public gintTenpo_max As Integer
    Public gintWrite_Co As Integer
    Public gintTouroku_Co As Integer
    Public gintWriteLine As Integer
    Public gintGYO As Integer
    Public gintData_TENPO As Integer
    Public gintData_KUBN As Integer
    Public gintData_DENP As Integer
    Public gintBack_TENPO As Integer
    Public gintBack_KUBN As Integer
    Public gintBack_DENP As Integer
    Public gudtM() As clsTNAT.udtTNATZ_M
    Public gudtKEY As clsTNAT.udtTNATZ_KEY
#End Region

End Module
