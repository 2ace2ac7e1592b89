' Windows Forms class holding form-wide state (DB-open, cancel, error and function-key flags) and
' screen-definition XML settings, with a constructor that builds the designer controls.
Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Data.OracleClient
Imports ActiveReports
Imports ActiveReports.Parser
Imports ARDialogControl


Partial Public Class mFrmMT0742
    Inherits System.Windows.Forms.Form

#Region "クラス変数 "
    'クラス内共通使用可能変数宣言
    Dim mblnDBOpen As Boolean                               'DB Open Flg
    Dim mstrCommand As String                               'コマンドライン

    'ファンクションキー制御用
    Dim Fkey(24) As Boolean

    'キャンセルボタンフラグ
    Dim mblnChk_Cancel As Boolean
    'ERR時の処理判定フラグ
    Dim mblnERR_On As Boolean

    '処理区分Fボタン選択きのFLG
    Dim mblnFButton_On As Boolean

    Dim mconCONTROL As New System.Windows.Forms.Control
    Dim mlbl処理区分 As New System.Windows.Forms.Label
    ''BUMON用
    Dim mintBumon As Integer        ''部門コード
    Dim mintHasu As Integer         ''端数

    '画面定義用
    Public mXml画面定義 As New XmlData
    Public mstr画面定義_File As String = "\INI\MT0742_棚卸ｽﾄｯｸCSV取込.xml"    '画面定義XMLptah
    Public mstrXml画面定義_File As String                                       '画面定義XMLファイル
    ''' <summary>
    ''' Encoding.GetEncoding throws if Shift_JIS is unavailable, which would abort form
    ''' construction.
    ''' </summary>
    Public Shift_JIS As System.Text.Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Bound to XmlData, the type of mXml画面定義.
    ''' </summary>
    Public serializer As New XmlSerializer(GetType(XmlData))
#End Region

    ''' <summary>
    ''' Field initializers above run before InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
