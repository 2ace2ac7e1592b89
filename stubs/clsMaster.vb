' 作業用の代替: スイート共通ライブラリのマスタークラス (clsTENPO, clsBUMON, clsMAKER, clsCLASS, clsSIIRE,
' clsHINBAN, clsTANTO, clsSNAME, システム, 商品, 税マスタ) は入手できないため、呼び出し側から作った動く代替。
Imports Npgsql

'マスタークラス共通部分
Public Class clsMasterBase
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.clsCommDB
    Public mintKAISYA As Integer

    'パラメータ (@P0, @P1, ...) 付きで SELECT し、結果を返す
    Public Shared Function fncSQL_Select(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataTable
        Dim dtb As New DataTable
        Using cmd As New NpgsqlCommand(strSQL, cnn)
            For i As Integer = 0 To objParam.Length - 1
                cmd.Parameters.AddWithValue("P" & i, objParam(i))
            Next
            Using rdr = cmd.ExecuteReader()
                dtb.Load(rdr)
            End Using
        End Using
        Return dtb
    End Function

    '１行目 (無ければ Nothing)
    Protected Function fncSQL_Row(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataRow
        Dim dtb As DataTable = fncSQL_Select(mcnnMate, strSQL, objParam)
        If dtb.Rows.Count = 0 Then Return Nothing
        Return dtb.Rows(0)
    End Function

    'フォームが作ったキー列へ会社のコードを読み込む (SELECT の列順はキー列の順)
    Protected Function fncSQL_Index(ByVal dtbIndex As DataTable, ByVal strSQL As String) As Boolean
        For Each objRow As DataRow In fncSQL_Select(mcnnMate, strSQL, mintKAISYA).Rows
            dtbIndex.Rows.Add(objRow.ItemArray)
        Next
        Return True
    End Function
End Class

Namespace clsTENPO
    Public Class clsTENPO
        Inherits clsMasterBase
        Public mintCD As Integer
        Public mstrTENPO_Name As String

        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT CD FROM TENPO WHERE KAISYA = @P0")
        End Function

        Public Function fncTENPO_Check() As Boolean
            Dim objRow As DataRow = fncSQL_Row("SELECT NAME FROM TENPO WHERE KAISYA = @P0 AND CD = @P1", mintKAISYA, mintCD)
            mstrTENPO_Name = ""
            If objRow Is Nothing Then Return False
            mstrTENPO_Name = objRow("NAME")
            Return True
        End Function
    End Class
End Namespace

Namespace clsBUMON
    Public Structure udtBUMON
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mintSIRTAX As Integer
        Dim mintTAXNO As Integer
    End Structure

    Public Class clsBUMON
        Inherits clsMasterBase
        Public mudtBUMON(0) As udtBUMON

        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT CD FROM BUMON WHERE KAISYA = @P0")
        End Function

        Public Sub sub部門_Clear_All()
            mudtBUMON(0) = New udtBUMON
        End Sub

        Public Function fnc部門_get() As Boolean
            Dim objRow As DataRow = fncSQL_Row("SELECT SIRTAX, TAXNO FROM BUMON WHERE KAISYA = @P0 AND CD = @P1", _
                                               mudtBUMON(0).mintKAISYA, mudtBUMON(0).mintCD)
            If objRow Is Nothing Then Return False
            mudtBUMON(0).mintSIRTAX = objRow("SIRTAX")
            mudtBUMON(0).mintTAXNO = objRow("TAXNO")
            Return True
        End Function
    End Class
End Namespace

Namespace clsMAKER
    Public Class clsMAKER
        Inherits clsMasterBase
        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT CD FROM MAKER WHERE KAISYA = @P0")
        End Function
    End Class
End Namespace

Namespace clsCLASS
    Public Class clsCLASS
        Inherits clsMasterBase
        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT CD FROM CLASSMF WHERE KAISYA = @P0")
        End Function
    End Class
End Namespace

Namespace clsSIIRE
    Public Structure udtSIIRE
        Dim mintSOUGAKU As Integer
    End Structure

    Public Class clsSIIRE
        Inherits clsMasterBase
        Public mudtSIIRE(0) As udtSIIRE

        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT CD FROM SIIRE WHERE KAISYA = @P0")
        End Function
    End Class
End Namespace

Namespace clsHINBAN
    Public Class clsHINBAN
        Inherits clsMasterBase
        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT MAKER, HINBAN FROM HINBAN WHERE KAISYA = @P0")
        End Function
    End Class
End Namespace

Namespace clsTANTO
    Public Class clsTANTO
        Inherits clsMasterBase
        Public mlngCD As Long
        Public mstrTANTO_Name As String
        Public mintPassWord As Integer
        Public mintLevel As Integer

        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT CD FROM TANTO WHERE KAISYA = @P0")
        End Function

        Public Function fncTANTO_Check() As Boolean
            Dim objRow As DataRow = fncSQL_Row("SELECT NAME, PASSWORD, LEVEL FROM TANTO WHERE KAISYA = @P0 AND CD = @P1", mintKAISYA, mlngCD)
            If objRow Is Nothing Then Return False
            mstrTANTO_Name = objRow("NAME")
            mintPassWord = objRow("PASSWORD")
            mintLevel = objRow("LEVEL")
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class clsSNAME
        Inherits clsMasterBase
        Public Function fncSQL_DataTable_Index_Get(ByVal dtbIndex As DataTable) As Boolean
            Return fncSQL_Index(dtbIndex, "SELECT MAIN, SUB FROM SNAME WHERE KAISYA = @P0")
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mintHASU As Integer
        Dim mintTADENGYO As Integer
    End Structure

    Public Class clsSYSTM
        Inherits clsMasterBase
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New udtSYSTM
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim objRow As DataRow = fncSQL_Row("SELECT HASU, TADENGYO FROM SYSTM WHERE KAISYA = @P0", mudtSYSTM(0).mintKAISYA)
            If objRow Is Nothing Then Return False
            mudtSYSTM(0).mintHASU = objRow("HASU")
            mudtSYSTM(0).mintTADENGYO = objRow("TADENGYO")
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    Public Structure udtSYOHN
        Dim mintKAISYA As Integer
        Dim mintTENPO As Integer
        Dim mlngCD As Long
        Dim mintSIIRE As Integer
        Dim mlngTANTO As Long
        Dim mintMAKER As Integer
        Dim mintBUMON As Integer
        Dim mintITAK As Integer
        Dim mstrHINBAN As String
        Dim mintCOLONO As Integer
        Dim mintSIZENO As Integer
        Dim mintKISETU As Integer
        Dim mstrCOLOR As String
        Dim mstrSSIZE As String
        Dim mintURITAX As Integer
        Dim mdecDKIN As Decimal
        Dim mdecDKINS As Decimal
        Dim mdecUKIN As Decimal
        Dim mdecUKINS As Decimal
    End Structure

    Public Class clsSYOHN
        Inherits clsMasterBase
        Public mintTenpo As Integer
        Public mlngCd As Long
        Public mbln有効(80) As Boolean
        Public mudtSYOHN(0) As udtSYOHN

        '店舗か共通店舗 (0) に商品があるか
        Public Function fncSyohn_Check() As Boolean
            Return fncSQL_Row("SELECT CD FROM SYOHN WHERE KAISYA = @P0 AND TENPO IN (@P1, 0) AND CD = @P2", _
                              mintKAISYA, mintTenpo, mlngCd) IsNot Nothing
        End Function

        Public Sub sub商品_Clear_All()
            mudtSYOHN(0) = New udtSYOHN
        End Sub

        '指定店舗の商品を mudtSYOHN(0) へ
        Public Function fnc商品_get() As Boolean
            Dim objRow As DataRow = fncSQL_Row("SELECT * FROM SYOHN WHERE KAISYA = @P0 AND TENPO = @P1 AND CD = @P2", _
                                               mudtSYOHN(0).mintKAISYA, mudtSYOHN(0).mintTENPO, mudtSYOHN(0).mlngCD)
            If objRow Is Nothing Then Return False
            With mudtSYOHN(0)
                .mintSIIRE = objRow("SIIRE")
                .mlngTANTO = objRow("TANTO")
                .mintMAKER = objRow("MAKER")
                .mintBUMON = objRow("BUMON")
                .mintITAK = objRow("ITAK")
                .mstrHINBAN = objRow("HINBAN")
                .mintCOLONO = objRow("COLONO")
                .mintSIZENO = objRow("SIZENO")
                .mintKISETU = objRow("KISETU")
                .mstrCOLOR = objRow("COLOR")
                .mstrSSIZE = objRow("SSIZE")
                .mintURITAX = objRow("URITAX")
                .mdecDKIN = objRow("DKIN")
                .mdecDKINS = objRow("DKINS")
                .mdecUKIN = objRow("UKIN")
                .mdecUKINS = objRow("UKINS")
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsTAXMF
    Public Class clsTAXMF
        Inherits clsMasterBase
        Public mintCD As Integer
        Public mintZDATE As Integer
        Public mdecRITU1 As Decimal
        Public mdecRITU2 As Decimal

        Public Function fncTAXMF_Check() As Boolean
            Dim objRow As DataRow = fncSQL_Row("SELECT ZDATE, RITU1, RITU2 FROM TAXMF WHERE KAISYA = @P0 AND CD = @P1", mintKAISYA, mintCD)
            If objRow Is Nothing Then Return False
            mintZDATE = objRow("ZDATE")
            mdecRITU1 = objRow("RITU1")
            mdecRITU2 = objRow("RITU2")
            Return True
        End Function
    End Class
End Namespace
