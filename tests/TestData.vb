' テスト用の補助: テスト用データベース (mt0742_test) の内容、設定ファイル、取込ファイルを作る。
Imports Npgsql

Public Module TestData
    ''' <summary>
    ''' These codes are stored in SYSTEM-independent SYOHN rows by Prepare: JAN_本店 under store 1,
    ''' JAN_共通 and JAN_8 under store 0. JAN_誤り is stored nowhere and differs from JAN_本店 only in its
    ''' last digit.
    ''' </summary>
    Public Const JAN_本店 As Long = 4901234567894      '本店 (1) の商品
    Public Const JAN_共通 As Long = 4900000000016      '共通店舗 (0) の商品
    Public Const JAN_8 As Long = 49000016              'EAN-8 の商品 (共通)
    Public Const JAN_誤り As Long = 4901234567890      'チェックデジット誤り

    ''' <summary>
    ''' Prepare deletes and recreates this folder before every test, so any file left here by a test
    ''' is lost.
    ''' </summary>
    Public ReadOnly Property WorkPath As String = Path.Combine(Path.GetTempPath(), "mt0742_test")
    Public ReadOnly Property DefinitionFile As String = BinPath & "/INI/MT0742_棚卸ｽﾄｯｸCSV取込.xml"
    Public ReadOnly Property IniFile As String = BinPath & "/INI/初期設定.xml"

    Public Function Sql(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataTable
        Using cnn As New NpgsqlConnection("Host=localhost;Database=mt0742_test;Username=mt0742;Password=mt0742")
            cnn.Open()
            Return clsMasterBase.fncSQL_Select(cnn, strSQL, objParam)
        End Using
    End Function

    '各テストの前: 空のデータベースへ標準のマスタ、設定ファイル、作業フォルダー空、画面定義は既定値で
    '読込・処理済みのフォルダーだけ作業フォルダーにしたもの (ファイル選択が画像のあるフォルダーで開かないように)
    Public Sub Prepare()
        ' All tables are truncated in one statement, so each test starts from only the rows
        ' inserted below.
        Sql("TRUNCATE SYSTM, TENPO, BUMON, MAKER, CLASSMF, SIIRE, HINBAN, TANTO, SNAME, TAXMF, SYOHN, TNATZ")
        Sql("INSERT INTO SYSTM VALUES (1, 1, 0)")
        Sql("INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店')")
        Sql("INSERT INTO TANTO VALUES (1, 1, '山田太郎', 0, 1), (1, 2, '佐藤花子', 1234, 2)")
        Sql("INSERT INTO BUMON VALUES (1, 10, '食品', 0, 1), (1, 20, '非課税', 2, 1)")
        Sql("INSERT INTO TAXMF VALUES (1, 1, 0, 10, 10)")
        Sql("INSERT INTO SIIRE VALUES (1, 100, '仕入先Ａ', 0), (1, 200, '仕入先Ｂ', 0)")
        Sql("INSERT INTO SYOHN (KAISYA, TENPO, CD, NAME, SIIRE, BUMON, DKIN, DKINS, UKIN, UKINS) VALUES" &
            " (1, 1, @P0, '本店の商品', 100, 10, 100, 110, 200, 220), (1, 0, @P1, '共通の商品', 100, 10, 50, 55, 80, 88)," &
            " (1, 0, @P2, '短縮の商品', 100, 10, 30, 33, 40, 44)", JAN_本店, JAN_共通, JAN_8)
        ' The initial settings file is rebuilt from the INI.src copy, pointing the database at the
        ' test database and the /tmp paths at WorkPath. It is a lambda so it can be rewritten
        ' again after the program has run in the branch below.
        Dim subIni = Sub() File.WriteAllText(IniFile, File.ReadAllText(BinPath & "/INI.src/初期設定.xml") _
                                 .Replace("Database=mt0742;", "Database=mt0742_test;") _
                                 .Replace(">/tmp<", ">" & WorkPath & "<") _
                                 .Replace("/tmp/MT0742_LOG", WorkPath & "/LOG"))
        subIni()
        ' A recursive delete followed by a create leaves the work folder empty.
        If Directory.Exists(WorkPath) Then Directory.Delete(WorkPath, True)
        Directory.CreateDirectory(WorkPath)
        ' Dialog handlers and recorded messages left over from the previous test are dropped.
        ClearAnswers()
        Dim strDefault As String = BinPath & "/INI.src/画面定義.xml"
        ' The default screen definition is built only once. The definition file is removed, the
        ' program is started and closed, then two items are set and the result is cached in
        ' INI.src. Later runs skip this branch.
        If Not File.Exists(strDefault) Then
            File.Delete(DefinitionFile)
            StartProgram()
            CloseAll()
            SetDefinition("Xml読込ファイル", WorkPath & ",,0000,000,00000,000,0000,0000,0000,")
            SetDefinition("Xml正常ファイル", Path.Combine(WorkPath, "OK") & ",OK_棚卸File,0030,000,00000,000,0000,0000,0000,")
            File.Copy(DefinitionFile, strDefault)
            subIni()
        End If
        ' The cached default is copied over the definition file every time, so SetDefinition
        ' changes made by an earlier test do not carry over.
        File.Copy(strDefault, DefinitionFile, True)
    End Sub

    '取込ファイル: 3行目がヘッダー、5行目から明細 (店舗,棚番,JAN,数量)
    Public Function WriteCsv(ByVal strName As String, ByVal intTenpo As Integer, ByVal intTana As Integer,
                             ByVal ParamArray strRows() As String) As String
        Dim strFile As String = Path.Combine(WorkPath, strName)
        File.WriteAllLines(strFile, {"棚卸ストックデータ", "", "棚卸ストック,店舗," & intTenpo & ",棚番," & intTana &
                                     ",コメント,テスト棚,件数," & strRows.Length, "店舗,棚番,JAN,数量"}.Concat(strRows))
        Return strFile
    End Function

    '定義ファイルの項目 (例: Xml正常ファイル) を書き換える
    Public Sub SetDefinition(ByVal strItem As String, ByVal strValue As String)
        Dim doc As New Xml.XmlDocument
        doc.Load(DefinitionFile)
        ' The indexer returns the first child of the root with that name. If there is none it
        ' returns Nothing, and setting InnerText then throws.
        doc.DocumentElement(strItem).InnerText = strValue
        doc.Save(DefinitionFile)
    End Sub
End Module

'各テストの前に Prepare、後に開いている画面を閉じる
Public MustInherit Class ProgramTest
    Implements IDisposable

    ''' <summary>
    ''' Each test instance runs Prepare on construction and closes all forms on Dispose.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub
End Class
