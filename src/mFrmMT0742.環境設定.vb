' On form load, the code records the version and startup path, starts the shared common-DB object,
' and opens or reuses one database connection. That same connection and common-DB object are then
' handed to every lookup object and to the store-select form. Next it copies the current date and
' time and the XML initial settings into globals. Finally it loads the system record for the
' configured company. Any startup or connection failure ends the whole program with a message.
Imports System.Data.OracleClient

Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

#Region " 変数定義 "
#End Region

#Region " Windows フォーム デザイナで生成されたコード "

  Private Sub mFrmMT0742_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    '****************************************************
    '*　環境設定                                        *
    '*                                                  *
    '*　環境設定を行う、以下の変数宣言を行う            *
    '*　重複起動はプロジェクトのプロパテイで禁止する    *
    '****************************************************
    gstrVER = "Ver " & Me.ProductVersion

    ' The path is stored in gobjCommDB before pfc共通開始 runs, so that call already has it.
    gstrAPL_PATH = Application.StartupPath

    gobjCommDB.mstrPATH = gstrAPL_PATH

    'clsHOUSEｨﾍﾞﾝﾄ発生
    If Not gobjCommDB.pfc共通開始(Nothing) Then
      ' End stops the process at once, without the normal form closing events.
      MsgBox("プログラム開始できませんでした。強制終了いたします。")
      End
    End If

    'データベースオープン
    If mcnnMate.State = ConnectionState.Closed Then
      ' A new connection is opened only when this form's connection is closed; mblnDBOpen then
      ' records True, meaning this form opened it.
      If Not gobjCommDB.pfcDBOpen() Then
        MsgBox("データベースに接続できませんでした。強制終了いたします。")
        End
      End If
      mcnnMate = gobjCommDB.mcnnMate
      mblnDBOpen = True
    Else
      ' Otherwise the form's existing connection is pushed into gobjCommDB, so every assignment
      ' below shares it, and mblnDBOpen is False.
      gobjCommDB.mcnnMate = mcnnMate
      mblnDBOpen = False
    End If

    'データベースハンドル渡し
    gobjTenpo.mcnnMate = gobjCommDB.mcnnMate

    gobjBumon.mcnnMate = gobjCommDB.mcnnMate

    gobjTanto.mcnnMate = gobjCommDB.mcnnMate

    gobjSiire.mcnnMate = gobjCommDB.mcnnMate

    gobjSystm.mcnnMate = gobjCommDB.mcnnMate

    gobjMaker.mcnnMate = gobjCommDB.mcnnMate

    gobjClass.mcnnMate = gobjCommDB.mcnnMate

    gobjHinban.mcnnMate = gobjCommDB.mcnnMate

    gobjSname.mcnnMate = gobjCommDB.mcnnMate

    gobjSyohn.mcnnMate = gobjCommDB.mcnnMate

    gobjTaxMF.mcnnMate = gobjCommDB.mcnnMate

    gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate

    gobjTNATZ.mcnnMate = gobjCommDB.mcnnMate

    'クラスへのDBオブジェクト渡し
    gobjTenpo.mobjcommDB = gobjCommDB

    gobjBumon.mobjcommDB = gobjCommDB

    gobjTanto.mobjcommDB = gobjCommDB

    gobjSiire.mobjcommDB = gobjCommDB

    gobjSystm.mobjcommDB = gobjCommDB

    gobjMaker.mobjcommDB = gobjCommDB

    gobjClass.mobjcommDB = gobjCommDB

    gobjHinban.mobjcommDB = gobjCommDB

    gobjSname.mobjcommDB = gobjCommDB

    gobjSyohn.mobjcommDB = gobjCommDB

    gobjTaxMF.mobjcommDB = gobjCommDB

    ' The store-select form takes the common-DB object through a field named gobjcommDB, unlike
    ' the mobjcommDB fields above.
    gFrm店舗選択.gobjcommDB = gobjCommDB

    gobjTNATZ.mobjcommDB = gobjCommDB

    'コントロール共通設定
    gobjCommDB.pfcGetSysdate()
    ' These read the values that pfcGetSysdate has just filled, so the call must come first.
    gintSTART_Date = gobjCommDB.mintSYSDATE
    gintSTART_Time = gobjCommDB.mintSYSDATE_Time

    ' CInt, CLng and CBool throw if a setting text cannot be converted, and this handler does not
    ' catch that.
    gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
    gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
    gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
    gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
    gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
    glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
    gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
    gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
    gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
    gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
    gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
    gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
    gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
    gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
    gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
    gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
    gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
    gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
    gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
    gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
    gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
    gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
    gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
    gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
    gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
    gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
    gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
    gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
    gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
    gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

    ' Reset first so mintHasu stays 0 when no system record is found.
    mintHasu = 0
    With gobjSystm
      .subシステム_Clear_All()
      ' The lookup key is set in element 0 after the clear, so no earlier record's values remain.
      .mudtSYSTM(0).mintKAISYA = gintIni会社
      If .fncシステム_get() = True Then
        mintHasu = .mudtSYSTM(0).mintHASU
        gintTADENGYO = .mudtSYSTM(0).mintTADENGYO
        ' A stored 0 becomes 100; a stored 80 stays 80. If the record is not found, gintTADENGYO
        ' is left unchanged.
        If gintTADENGYO = 0 Then
          gintTADENGYO = 100
        Else
          gintTADENGYO = gintTADENGYO
        End If
      End If

    End With
  End Sub

  ''' <summary>
  ''' Declared WithEvents so other parts of this class can handle its events with Handles.
  ''' </summary>
  Public WithEvents txtSDATE As NnsTextBox.NnsTextBox
#End Region

End Class
