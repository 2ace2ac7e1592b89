' 作業用の代替: スイート共通ライブラリ clsCommDB (共通DBクラス) は入手できないため、呼び出し側から作った動く代替。
' データベースはオラクルの代わりに PostgreSQL (Npgsql) を使う。
Imports System.IO
Imports System.Xml.Serialization
Imports Npgsql

Namespace clsCommDB

    '初期設定 (INI\初期設定.xml)
    Public Class Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public Xml下代表示 As String
        Public XmlTotalPage As String
    End Class

    Public Class clsCommDB

        Public mstrPATH As String
        Public Xml初期設定 As New Xml初期設定Data
        Public mcnnMate As New NpgsqlConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String

        '読込ファイル選択
        Public mstrCSV_Read_Title As String
        Public mstrCSV_Read_Path As String
        Public mstrCSV_Read_File_Name As String
        Public mstrCSV_Raed_Name As String
        Public mintCSV_Read_Status As Integer

        '書出ファイル選択
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        Private mserializer As New XmlSerializer(GetType(Xml初期設定Data))

        Private ReadOnly Property mstrIniFile() As String
            Get
                Return mstrPATH & "\INI\初期設定.xml"
            End Get
        End Property

        '共通開始: 初期設定の読込
        Public Function pfc共通開始(ByVal objDummy As Object) As Boolean
            Try
                Using sr As New StreamReader(mstrIniFile)
                    Xml初期設定 = CType(mserializer.Deserialize(sr), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '共通終了: 初期設定の書き戻し
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrIniFile, False)
                mserializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        'データベースの日付・時刻
        Public Function pfcGetSysdate() As Boolean
            Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
                Using rdr = cmd.ExecuteReader()
                    rdr.Read()
                    mintSYSDATE = CInt(rdr.GetString(0))
                    mintSYSDATE_Time = CInt(rdr.GetString(1))
                End Using
            End Using
            Return True
        End Function

        'メッセージ取得 (intMsgNo1 のメッセージを mstrMsg_1 へ)
        Public Function FncGET_MSG(ByVal intMsgNo1 As Integer, ByVal intMsgNo2 As Integer) As Boolean
            Using cmd As New NpgsqlCommand("SELECT MSG FROM MSG WHERE MSGNO = @MSGNO", mcnnMate)
                cmd.Parameters.AddWithValue("MSGNO", intMsgNo1)
                Dim objMsg As Object = cmd.ExecuteScalar()
                If objMsg Is Nothing Then Return False
                mstrMsg_1 = CStr(objMsg)
            End Using
            Return True
        End Function

        'ログ出力 (ログフォルダーのログファイルへ追記)
        Public Sub psbログ出力(ByVal strMsg As String)
            Directory.CreateDirectory(Xml初期設定.XmlLOG_PATH)
            File.AppendAllText(Path.Combine(Xml初期設定.XmlLOG_PATH, Xml初期設定.XmlLOG), _
                               Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strMsg & vbCrLf)
        End Sub

        '読込ファイル選択 0:選択 1:ファイルなし 2:対象名でない 3:キャンセル
        Public Function pfcCSV_READ_Main() As Boolean
            Using dlg As New OpenFileDialog
                dlg.Title = mstrCSV_Read_Title
                dlg.Filter = "すべてのファイル(*.*)|*.*"
                dlg.CheckFileExists = False
                If File.Exists(mstrCSV_Read_Path) Then
                    dlg.InitialDirectory = Path.GetDirectoryName(mstrCSV_Read_Path)
                    dlg.FileName = Path.GetFileName(mstrCSV_Read_Path)
                ElseIf Directory.Exists(mstrCSV_Read_Path) Then
                    dlg.InitialDirectory = mstrCSV_Read_Path
                End If
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Read_Status = 3
                ElseIf Not File.Exists(dlg.FileName) Then
                    mintCSV_Read_Status = 1
                ElseIf Not UCase(Path.GetFileName(dlg.FileName)) Like UCase(mstrCSV_Raed_Name) Then
                    mintCSV_Read_Status = 2
                Else
                    mintCSV_Read_Status = 0
                    mstrCSV_Read_File_Name = dlg.FileName
                End If
            End Using
            Return mintCSV_Read_Status = 0
        End Function

        '書出ファイル選択 0:選択 1:拡張子違い 2:キャンセル
        Public Function pfcCSV_Write_Main() As Boolean
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 2
                ElseIf UCase(Path.GetExtension(dlg.FileName)) <> UCase(mstrCSV_Write_Filter_Chk) Then
                    mintCSV_Write_Status = 1
                Else
                    mintCSV_Write_Status = 0
                    mstrCSV_Write_File_Name = dlg.FileName
                    mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                End If
            End Using
            Return mintCSV_Write_Status = 0
        End Function

        '書出ファイルへ１行出力 (blnAppend False で新規作成)
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, System.Text.Encoding.Default)
                    sw.WriteLine(strData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
