' Loads this form's screen-definition settings from an XML file in the application folder, writing
' a default file first when none exists, and copies each comma-separated definition into the
' shared arrays gudt項目Data, gudt帳票ヘッダー項目Data and gudtCommandData. It also reads the
' comma-separated command string, which can switch on automatic running. The second half builds
' in-memory master tables for shop, department, maker, class, supplier, item number, staff and
' sub-account, each keyed by its code, and the Fnc*_Check functions test an entered code against
' those tables. Call subXml_画面定義_Read before any code reads the arrays. Set gintIni会社 before
' SubDataTable_set, because every loader copies it into its master object. SubDataTable_set must
' also finish before any check runs, since Rows.Find needs the primary keys those loaders set.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
Imports ActiveReports
Imports ActiveReports.Export.Pdf
Imports System.Drawing.Printing
Imports System.Data.OracleClient

Imports cntFkeyPanel
Imports cntHaedPanel
Imports clsCommDB
Imports clsTENPO
Imports clsBUMON
Imports clsMAKER
Imports clsCLASS
Imports clsHINBAN
Imports clsSIIRE
Imports clsSNAME
Imports clsTANTO
Imports clsTNAT

Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

#Region "  INIファイル関連   "

#End Region

#Region "  Xml関係処理  "
    '**************************************************************************
    '**  機能      : Xmlファイル読み込み
    '**  戻り値    :
    '**************************************************************************
    Private Sub subXml_画面定義_Read()

        ' The reader is declared outside the Try so the Catch block can close it after a failure.
        Dim sr As StreamReader

        ' The settings path is the application path joined directly to the file name, so
        ' gstrAPL_PATH needs its own trailing separator.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' Whether the file exists picks between reading it and writing the defaults. Both branches
        ' end in the same conversion into the arrays.
        If File.Exists(mstrXml画面定義_File) Then
            ' Shift_JIS and serializer must be set before this call. The file written in subXML_NoFile
            ' uses the same encoding, so a created file reads back the same way.
            sr = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            ' This Try also covers subXml_to_項目Data, so a malformed entry in an existing file
            ' shows message 90/90 and closes the form. The same fault in the newly created
            ' defaults (the Else branch below) is not caught here.
            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()

                ' Runs only after the stream is closed, so the file is no longer held open while
                ' the definitions are parsed.
                Call subXml_to_項目Data()       'XmlData → 配列へ転記

            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                ' Closing a second time is harmless when the failure came after the close above.
                sr.Close()
                ' Closing the form ends the screen when the settings cannot be used, rather than
                ' running on with arrays that are only partly filled.
                Me.Close()
            End Try

        Else
            ' The defaults are saved to disk first, so the next start takes the read branch and
            ' loads the same values.
            Call subXML_NoFile()        '設定ファイル無しの場合は作成
            ' Converts the defaults that subXML_NoFile has just placed in mXml画面定義, not a copy
            ' read back from disk.
            Call subXml_to_項目Data()       'XmlData → 配列へ転記

        End If
    End Sub

    '**************************************************************************
    '**  機能      : Xmlファイル作成
    '**  戻り値    :
    '**************************************************************************
    Private Sub subXML_NoFile()
        'Xmlファイルがない場合は作成

        '←------１０--------２０--------３０--------４０--------５０--------６０--------７０--------８０
        mXml画面定義.Xml名称 = "Dummy,                           ,Flag,col,Check,Num,Zero,Byte,NULL,"
        ' Every definition follows the column layout set out in Xml名称: a leading filler, a display
        ' name, then Flag, col, Check, Num, Zero, Byte and NULL. The trailing comma adds one empty
        ' element, so each default splits into 10 parts, and sub各項目定義変換処理 needs at least the first
        ' 9.
        mXml画面定義.Xmlタイトル = "Dummy,棚卸ストックＣＳＶ取込処理,0000,014,00000,000,0000,0000,0,"
        mXml画面定義.Xml種別 = "Dummy,                 棚卸データ,0000,000,00000,000,0000,0000,0,"

        mXml画面定義.Xmlヘダー = "Dummy,                         ,0001,000,00000,000,0000,0000,0,"

        ' For example, the shop entry parses to Flag 1, col 1, Check 1, Num 1, Zero 1, Byte 5 and
        ' NULL 1. Because its flag is set, its column 1 is one of the values compared for
        ' gintMax_SITZMcolam.
        mXml画面定義.Xml店舗 = "Dummy,              　　　　 店舗,0001,001,00001,001,0001,0005,1,"
        mXml画面定義.Xml端末 = "Dummy,              　   端末番号,0000,000,00000,001,0000,0004,0,"
        mXml画面定義.Xml伝票番号 = "Dummy,               伝票番号,0000,000,00000,001,0000,0008,0,"
        mXml画面定義.Xml区分 = "Dummy,              　　　　 区分,0000,000,00000,001,0000,0002,0,"
        mXml画面定義.Xml行番号 = "Dummy,              　　 行番号,0000,000,00000,001,0000,0003,0,"
        mXml画面定義.Xml棚卸日付 = "Dummy,            　 棚卸日付,0000,000,00001,001,0001,0008,1,"
        mXml画面定義.Xml棚卸時間 = "Dummy,            　 棚卸時間,0000,000,00000,001,0000,0008,0,"
        mXml画面定義.Xml棚番号 = "Dummy,            　     棚番号,0001,002,00000,001,0000,0008,0,"
        mXml画面定義.Xml担当者 = "Dummy,              　　 担当者,0000,000,00000,001,0001,0013,1,"
        mXml画面定義.Xml仕入先 = "Dummy,                   仕入先,0000,000,00000,001,0001,0006,1,"
        mXml画面定義.Xmlメーカー = "Dummy,               メーカー,0000,000,00000,001,0001,0009,1,"
        mXml画面定義.Xml部門 = "Dummy,              　　　　 部門,0000,000,00001,001,0001,0004,1,"
        ' Only four detail entries have a nonzero Flag: shop, shelf number, item and quantity.
        ' Their col values 001 to 004 give each one its own position.
        mXml画面定義.Xml商品 = "Dummy,              　　　　 商品,0001,003,00001,001,0000,0013,0,"
        mXml画面定義.Xml委託 = "Dummy,              　　　　 委託,0000,000,00000,001,0000,0001,0,"
        mXml画面定義.Xml税区分 = "Dummy,          　　　　 税区分,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xml数量 = "Dummy,              　　　　 数量,0001,004,00000,001,0001,0010,1,"
        mXml画面定義.Xml原価 = "Dummy,              　　 原価税抜,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml原価S = "Dummy,              　  原価税込,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml売価 = "Dummy,              　　 売価税抜,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml売価S = "Dummy,              　  売価税込,0000,000,00000,001,0000,0010,0,"

        mXml画面定義.Xml原価合計 = "Dummy,           原価合計税抜,0000,000,00001,001,0000,0009,0,"
        mXml画面定義.Xml原価合計S = "Dummy,          原価合計税込,0000,000,00001,001,0000,0009,0,"
        mXml画面定義.Xml売価合計 = "Dummy,           売価合計税抜,0000,000,00001,001,0000,0009,0,"
        mXml画面定義.Xml売価合計S = "Dummy,          売価合計税込,0000,000,00001,001,0000,0009,0,"

        mXml画面定義.Xml品番 = "Dummy,              　　　　 品番,0000,000,00000,000,0000,0015,0,"
        mXml画面定義.Xmlカラー = "Dummy,              　　 カラー,0000,000,00000,001,0001,0004,1,"
        mXml画面定義.Xmlサイズ = "Dummy,               　　サイズ,0000,000,00000,001,0001,0004,1,"
        mXml画面定義.Xml季節 = "Dummy,              　　　　 季節,0000,000,00000,001,0001,0004,1,"

        mXml画面定義.Xmlカラー名称 = "Dummy,           カラー名称,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlサイズ名称 = "Dummy,           サイズ名称,0000,000,00000,000,0000,0010,0,"


        ' The three file entries use the same 9-field layout, with a folder in place of the filler
        ' and, for the processed-file entries, a rename prefix in the name slot. They are stored
        ' at indexes above 200, so they never count toward the column maximum.
        mXml画面定義.Xml読込ファイル = "c:\Mate\Stock,,0000,000,00000,000,0000,0000,0000,"                             'Standard設定用ファイル名称
        ' After processing, files are renamed with the prefix in the second field, which differs
        ' for the success entry and the error entry.
        mXml画面定義.Xml正常ファイル = "c:\Mate\READ_OK_FILE,OK_棚卸File,0030,000,00000,000,0000,0000,0000,"     '処理済み時、リネームする
        mXml画面定義.Xmlエラーファイル = "c:\Mate\READ_NG_FILE,NG_棚卸File,0000,000,00000,000,0000,0000,0000,"     '処理済み時、リネームする

        '                           ・１・･・２・・・・３・・・４・・・５・・・６・・・７・・・８・・・９・・・１・２・・３・・・４・・・５・・・６・・・７・・・８・・・９・・・２・・・１・・・２・・・３・・・４・・・５・・・６・・・７・・・８・・・９・・・３
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ライン,処理日,店舗,仕入先,伝票番号,行,商品,エラータイプ,エラー内容" & _
                                          " (Nu)=NULL(N)=Numeric(Z)=Zero(B)=Byte(??)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,,"

        mXml画面定義.Xmlプリンター = ""

        ' False overwrites any existing file. A write failure propagates out of this method
        ' and skips the conversion in subXml_画面定義_Read.
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' Writes the whole mXml画面定義 object in the same encoding the reader uses.
        serializer.Serialize(sw, mXml画面定義)

        sw.Close()

    End Sub


    '**************************************************************************
    '**  機能      : Xml→項目Data変換処理
    '**  戻り値    : なし
    '**************************************************************************
    Public Sub subXml_to_項目Data()

        ' This single array is reused for every Split below. Each call to a conversion routine
        ' consumes it before the next Split replaces it.
        Dim strData() As String

        ' This is overwritten below by the col field of Xmlタイトル, which is 014 in the default
        ' file, so the value in the settings file wins.
        gudt項目Data(0).intColam = 14

        '１行目
        strData = Split(mXml画面定義.Xml名称, ",")                      '項目データーの取得
        ' Trim removes the padding before the title is stored, including the full-width spaces
        ' used to align the default names.
        gstrMT0742Title = strData(1).Trim     'プログラムタイトル
        strData = Split(mXml画面定義.Xmlタイトル, ",")                      '項目データーの取得
        ' Xmlタイトル is split twice: field 1 here sets gHeaderTitle, and the full split at the
        ' item-heading step fills slot 0 of gudt項目Data.
        gHeaderTitle = strData(1).Trim     'プログラムタイトル
        strData = Split(mXml画面定義.Xml種別, ",")                      '項目データーの取得
        ' CInt throws if field 2 is not numeric. The defaults give 0 here and 1 for the header
        ' flag below.
        gint1LineFlag = CInt(strData(2))
        gstr種別 = strData(1).Trim     '種別

        strData = Split(mXml画面定義.Xmlヘダー, ",")                      '項目データーの取得
        gint2LineFlag = CInt(strData(2))

        '項目見出し
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Slot 0 holds the heading definition, and its col field replaces the 14 assigned at the
        ' top of this method.
        Call sub各項目定義変換処理(strData, 0)

        '明細項目定義
        gintMax_SITZMcolam = 0                              '各項目最大長
        ' The detail column maximum is reset to 0 just above, so it covers only the definitions
        ' converted from this point. Detail slots are 2, 3, 4, 6, 8, 10 to 28 and 38 to 43. The
        ' indexes between them are not written here and keep whatever they already held.
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml端末, ",")
        Call sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.Xml区分, ",")
        Call sub各項目定義変換処理(strData, 6)
        strData = Split(mXml画面定義.Xml行番号, ",")
        Call sub各項目定義変換処理(strData, 8)
        strData = Split(mXml画面定義.Xml棚卸日付, ",")
        Call sub各項目定義変換処理(strData, 10)
        strData = Split(mXml画面定義.Xml棚卸時間, ",")
        Call sub各項目定義変換処理(strData, 11)
        strData = Split(mXml画面定義.Xml棚番号, ",")
        Call sub各項目定義変換処理(strData, 12)
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 13)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, 14)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 15)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 16)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 17)
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 18)
        strData = Split(mXml画面定義.Xml税区分, ",")
        Call sub各項目定義変換処理(strData, 19)
        strData = Split(mXml画面定義.Xml数量, ",")
        Call sub各項目定義変換処理(strData, 20)
        strData = Split(mXml画面定義.Xml原価, ",")
        Call sub各項目定義変換処理(strData, 21)
        strData = Split(mXml画面定義.Xml原価S, ",")
        Call sub各項目定義変換処理(strData, 22)
        strData = Split(mXml画面定義.Xml売価, ",")
        Call sub各項目定義変換処理(strData, 23)
        strData = Split(mXml画面定義.Xml売価S, ",")
        Call sub各項目定義変換処理(strData, 24)

        strData = Split(mXml画面定義.Xml原価合計, ",")
        Call sub各項目定義変換処理(strData, 25)
        strData = Split(mXml画面定義.Xml原価合計S, ",")
        Call sub各項目定義変換処理(strData, 26)
        strData = Split(mXml画面定義.Xml売価合計, ",")
        Call sub各項目定義変換処理(strData, 27)
        strData = Split(mXml画面定義.Xml売価合計S, ",")
        Call sub各項目定義変換処理(strData, 28)

        strData = Split(mXml画面定義.Xml品番, ",")
        ' The item-number, color, size and season entries fill slots 38 to 43, separate from the 2
        ' to 28 band. Each slot index is fixed by these calls, not by the order in the XML.
        Call sub各項目定義変換処理(strData, 38)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 39)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 40)
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, 41)
        strData = Split(mXml画面定義.Xmlカラー名称, ",")
        Call sub各項目定義変換処理(strData, 42)
        strData = Split(mXml画面定義.Xmlサイズ名称, ",")
        Call sub各項目定義変換処理(strData, 43)

        '固定項目定義
        strData = Split(mXml画面定義.Xml読込ファイル, ",")
        ' Indexes 201 to 203 keep the file definitions away from the detail band below 100.
        Call sub各項目定義変換処理(strData, 201)
        strData = Split(mXml画面定義.Xml正常ファイル, ",")
        Call sub各項目定義変換処理(strData, 202)
        strData = Split(mXml画面定義.Xmlエラーファイル, ",")
        Call sub各項目定義変換処理(strData, 203)

        '帳票ヘッダー項目定義
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The report header string must split into at least 31 parts, since indexes 1 to 30 are
        ' read. The default pads the name list with empty entries so the later indexes exist.
        Call sub帳票ヘッダー項目定義変換処理(strData, 0)


        gstrPrinterNm = mXml画面定義.Xmlプリンター
        'Command Line から呼び出した場合
        strData = Split(mstrCommand, ",")
        ' The command string is split on commas into at most five values, stored in
        ' gudtCommandData slots 1 to 5.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

        ' Only the exact text "1" in the first command value turns on automatic running. Any other
        ' value leaves gblnAutoRun as it was, without resetting it to False.
        If gudtCommandData(1).mstrCommand = "1" Then
            gblnAutoRun = True
        End If

    End Sub

    ''' <summary>
    ''' Copies one split definition into the slot at intI, converting fields 2 to 8 with CInt. A
    ''' non-numeric field or fewer than 9 elements throws, and the exception reaches the caller.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            ' strName keeps its padding here, unlike the titles above, which are trimmed.
            .strDummy = strData(0)
            .strName = strData(1)
            .intFlag = CInt(strData(2))
            .intColam = CInt(strData(3))
            .intCheck = CInt(strData(4))
            .intNumeric = CInt(strData(5))
            .intZero = CInt(strData(6))
            .intByte = CInt(strData(7))
            .intNull = CInt(strData(8))

            ' Only slots below 100 with a nonzero Flag can raise gintMax_SITZMcolam. Running
            ' through the defaults, the values 1, 2, 3 and 4 come in ascending order, so the
            ' maximum steps up each time.
            If intI < 100 Then
                If .intFlag > 0 Then
                    If .intColam > gintMax_SITZMcolam Then gintMax_SITZMcolam = .intColam
                End If
            End If

            ' Like the test above, this leaves out the fixed-file entries from 201 upward. With the
            ' defaults, gintMax_SITZMcolam ends at 4, from the 数量 column 004.
            If intI < 100 And .intFlag > 0 Then If .intColam > gintMax_SITZMcolam Then gintMax_SITZMcolam = .intColam
        End With

    End Sub

    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim intI As Integer
        ' Walking up to the array's upper bound means a short command string fills only the first
        ' slots and leaves the rest unchanged. Values past the fifth match no Case and are
        ' ignored.
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case Is = 0
                    ' Slot numbers are one above the split index, so gudtCommandData(0) is never
                    ' set here.
                    gudtCommandData(1).mstrCommand = strData(0)
                Case Is = 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case Is = 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case Is = 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case Is = 4
                    gudtCommandData(5).mstrCommand = strData(4)

            End Select
        Next

    End Sub


    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Field 0, the filler, is skipped. Fields 1 to 30 map one-to-one onto mstrHeaderNm1 to
        ' mstrHeaderNm30, and any fields past 30 are ignored.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With

    End Sub

    '**********************************************************************************
    'マスタデーターテーブル設定
    '   機能：マスター参照用のデータテーブル作成
    '   引数：なし
    '   戻値：なし
    '**********************************************************************************
    Private Sub SubDataTable_set()

        ' Each loader adds its key columns and sets a primary key before filling its table.
        ' Calling this a second time throws, because the columns already exist.
        Call SubDataTable_Tenpo()
        Call SubDataTable_bumon()
        Call SubDataTable_maker()
        Call SubDataTable_Class()
        Call SubDataTable_Siire()
        Call SubDataTable_Hinban()
        Call SubDataTable_Tanto()
        Call SubDataTable_Sname()

    End Sub
#End Region

#Region "  店舗マスタークラス関連  "
    '**************************************************************
    'マスタデーターテーブル設定　店舗
    '   機能：マスター参照用の店舗データテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_Tenpo()
        'フィールド作成
        Dim objKeys(0) As DataColumn

        ' The key column is declared as Int32, matching the Integer codes that FncTenpo_Check
        ' passes to Rows.Find.
        objKeys(0) = gdtbTenpo.Columns.Add("CD", GetType(System.Int32))
        ' The primary key must be in place before fncSQL_DataTable_Index_Get runs and before any
        ' Rows.Find call. Without it, Find throws a MissingPrimaryKeyException.
        gdtbTenpo.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjTenpo
            .mintKAISYA = gintIni会社                 ''会社

            ' The master object is given the company code first, then asked to fill gdtbTenpo. The
            ' table is passed in, so the rows land in the shared table that the check functions
            ' search.
            .fncSQL_DataTable_Index_Get(gdtbTenpo)
        End With
    End Sub

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定
    '   機能：導出項目の補正
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncTenpo_Check(ByVal intCD As Integer) As Boolean
        FncTenpo_Check = True

        Dim fndKEY(0) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        ' A code of 0 counts as not entered and passes without a lookup. Any other code passes
        ' only if a row with that key is in the loaded table, so 5 passes only when shop 5 was
        ' loaded.
        If intCD = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = intCD
            ' Find uses the primary key set in SubDataTable_Tenpo, so this works only after
            ' SubDataTable_set has run.
            objRow = gdtbTenpo.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定
    '   機能：店舗の名称をセット
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncTenpo_NM_Get(ByVal intCD As Integer) As String
        ' Unlike FncTenpo_Check, this asks gobjTenpo directly rather than the loaded table. It
        ' leaves the company and code set on that shared object.
        FncTenpo_NM_Get = ""

        With gobjTenpo
            .mintKAISYA = gintIni会社                 ''会社
            .mintCD = intCD

            ' Returns the shop name only when fncTENPO_Check reports True, otherwise an empty
            ' string. A failed lookup and a shop with a blank name therefore look the same.
            If .fncTENPO_Check = True Then
                FncTenpo_NM_Get = .mstrTENPO_Name
            End If
        End With
    End Function
#End Region

#Region "  部門マスタークラス関連  "

    '**************************************************************
    'マスタデーターテーブル設定　部門
    '   機能：マスター参照用の部門データテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_bumon()
        'フィールド作成
        Dim objKeys(0) As DataColumn

        ' The department table uses the same single Int32 key pattern as the shop table, and
        ' FncBumon_Check depends on it.
        objKeys(0) = gdtbBumon.Columns.Add("CD", GetType(System.Int32))
        gdtbBumon.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjBumon
            .mintKaisya = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbBumon)
        End With
    End Sub

    '-- 2011.08.12 CSVインポート処理対応
    ''/''**************************************************************
    ''/''テーブル読み込み後に導出する項目をテーブルに設定
    ''/''   機能：導出項目の補正
    ''/''   引数：なし
    ''/''   戻値：なし
    ''/''**************************************************************

    Private Function FncBumon_Check(ByVal intCD As Integer) As Boolean
        FncBumon_Check = True

        Dim fndKEY(0) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        ' The same rule as the shop check applies: 0 means not entered and passes, and any other
        ' department code must be found in gdtbBumon.
        If intCD = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = intCD
            objRow = gdtbBumon.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function
    '-- 2011.08.12 CSVインポート処理対応

#End Region

#Region "  メーカーマスタークラス関連  "
    '**************************************************************
    'マスタデーターテーブル設定　メーカー
    '   機能：マスター参照用のメーカーデータテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_maker()

        'フィールド作成
        Dim objKeys(0) As DataColumn

        ' The maker code key must hold the same values as the MAKER part of the item-number key,
        ' since both come from the maker codes the checks are given.
        objKeys(0) = gdtbMaker.Columns.Add("CD", GetType(System.Int32))
        gdtbMaker.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjMaker
            .mintKaisya = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbMaker)
        End With
    End Sub

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定　メーカー
    '   機能：導出項目の補正
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncMaker_Check(ByVal intCD As Integer) As Boolean
        FncMaker_Check = True

        Dim fndKEY(0) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        If intCD = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = intCD
            objRow = gdtbMaker.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#Region "  階層クラスマスタークラス関連   "
    '**************************************************************
    'マスタデーターテーブル設定　階層クラス
    '   機能：マスター参照用の階層クラスデータテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_Class()
        'フィールド作成
        Dim objKeys(0) As DataColumn

        ' The class table is loaded and keyed like the others, and FncClass_Check searches it with
        ' a single code.
        objKeys(0) = gdtbClass.Columns.Add("CD", GetType(System.Int32))
        gdtbClass.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjClass
            .mintKaisya = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbClass)
        End With
    End Sub

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定　階層クラス
    '   機能：導出項目の補正
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncClass_Check(ByVal intCD As Integer) As Boolean
        FncClass_Check = True

        Dim fndKEY(0) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        If intCD = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = intCD
            objRow = gdtbClass.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function

#End Region

#Region "  仕入先マスタークラス関連  "
    '**************************************************************
    'マスタデーターテーブル設定　仕入先
    '   機能：マスター参照用の仕入先データテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_Siire()
        'フィールド作成
        Dim objKeys(0) As DataColumn

        ' FncSiire_Check finds supplier codes through this key, with 0 again treated as not
        ' entered.
        objKeys(0) = gdtbSiire.Columns.Add("CD", GetType(System.Int32))
        gdtbSiire.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjSiire
            .mintKAISYA = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbSiire)
        End With
    End Sub

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定　仕入先
    '   機能：導出項目の補正
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncSiire_Check(ByVal intCD As Integer) As Boolean
        FncSiire_Check = True

        Dim fndKEY(0) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        If intCD = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = intCD
            objRow = gdtbSiire.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function

#End Region

#Region "  品番マスタークラス関連      "
    '**************************************************************
    'マスタデーターテーブル設定　品番
    '   機能：マスター参照用の品番データテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_Hinban()
        'フィールド作成
        Dim objKeys(1) As DataColumn

        ' The item-number table has a two-part key, maker then item number, in that order. Values
        ' passed to Find must follow the same order and types.
        objKeys(0) = gdtbHinban.Columns.Add("MAKER", GetType(System.Int32))
        objKeys(1) = gdtbHinban.Columns.Add("HINBAN", GetType(System.String))
        gdtbHinban.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjHinban
            .mintKAISYA = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbHinban)
        End With
    End Sub

    '-- 2011.08.12 CSVインポート処理対応
    ''/''**************************************************************
    ''/''テーブル読み込み後に導出する項目をテーブルに設定
    ''/''   機能：導出項目の補正
    ''/''   引数：なし
    ''/''   戻値：なし
    ''/''**************************************************************

    Private Function FncHinban_Check(ByVal intMaker As Integer, _
                                         ByVal strHinban As String) As Boolean
        Dim fndKEY(1) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow


        FncHinban_Check = True

        ' A blank or all-space item number passes whatever the maker code is. Otherwise maker and
        ' item number must match together, so one item number under two makers is two separate
        ' rows.
        If strHinban.Trim = "" Then         '未入力はＯＫ
        Else
            fndKEY(0) = intMaker
            ' The item number is trimmed before the search, so " AB1 " with maker 12 looks up (12,
            ' "AB1"). Stored item numbers must be in trimmed form to match.
            fndKEY(1) = strHinban.Trim
            objRow = gdtbHinban.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function
    '-- 2011.08.12 CSVインポート処理対応

#End Region

#Region "  担当者マスタークラス関連  "
    '**************************************************************
    'マスタデーターテーブル設定　担当者
    '   機能：マスター参照用の担当者データテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_Tanto()

        'フィールド作成
        Dim objKeys(0) As DataColumn

        ' The staff key is Int64 because the default staff definition allows 13 digits, which is
        ' more than Int32 can hold. FncTanto_Check takes a Long to match it.
        objKeys(0) = gdtbTanto.Columns.Add("CD", GetType(System.Int64))
        gdtbTanto.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjTanto
            .mintKAISYA = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbTanto)
        End With
    End Sub

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定　担当者
    '   機能：導出項目の補正
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncTanto_Check(ByVal lngCD As Long) As Boolean
        FncTanto_Check = True

        Dim fndKEY(0) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        ' A staff code of 0 passes as not entered. Any other value must match a loaded Int64 key.
        If lngCD = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = lngCD
            objRow = gdtbTanto.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function

#End Region

#Region "補助科目項目クラス関連（支払先）"
    '**************************************************************
    'マスタデーターテーブル設定　補助科目（支払先）
    '   機能：マスター参照用の補助科目データテーブル作成
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Sub SubDataTable_Sname()
        'フィールド作成
        Dim objKeys(1) As DataColumn

        ' The sub-account table is keyed by general-ledger code and sub code together, in that
        ' order, matching the order of the Find key in FncSName_Check.
        objKeys(0) = gdtbSname.Columns.Add("Main", GetType(System.Int32))       '総勘定
        objKeys(1) = gdtbSname.Columns.Add("Sub", GetType(System.Int32))        '補助科目（支払先）
        gdtbSname.PrimaryKey = objKeys                                 'PrimaryKeyの設定

        With gobjSname
            .mintKaisya = gintIni会社                 ''会社

            .fncSQL_DataTable_Index_Get(gdtbSname)
        End With
    End Sub

    '**************************************************************
    'テーブル読み込み後に導出する項目をテーブルに設定　補助科目（支払先）
    '   機能：導出項目の補正
    '   引数：なし
    '   戻値：なし
    '**************************************************************
    Private Function FncSName_Check(ByVal intMain As Integer _
                                   , ByVal intSub As Integer) As Boolean
        FncSName_Check = True

        Dim fndKEY(1) As Object                                         '検索キーエリアのクリア
        Dim objRow As DataRow

        ' Only the sub code decides the not-entered case. A nonzero main code paired with sub code
        ' 0 passes without a lookup, and any nonzero sub code needs an exact (main, sub) match.
        If intSub = 0 Then                   '未入力はＯＫ
        Else
            fndKEY(0) = intMain
            fndKEY(1) = intSub
            objRow = gdtbSname.Rows.Find(fndKEY)
            If objRow Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function

#End Region


End Class
