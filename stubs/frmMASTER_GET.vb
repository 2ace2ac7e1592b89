' 作業用の代替: スイート共通ライブラリ frmMASTER_GET（マスタ一覧選択画面）が入手できないための置き換え
Imports Npgsql

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form

        '--- 呼出し側が設定 ---
        Public mobjCmn As clsCommDB.clsCommDB
        Public mcnnMate As NpgsqlConnection
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        '--- 結果 ---
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long

        Private lvwList As ListView
        Private btnOK As Button
        Private btnCancel As Button

        Public Sub New()
            Me.Text = "マスタ一覧"
            Me.Font = New Font("MS UI Gothic", 12.0!)
            Me.ClientSize = New Size(480, 420)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False

            lvwList = New ListView With {.Name = "lvwList", .View = View.Details, .FullRowSelect = True,
                .MultiSelect = False, .HideSelection = False, .GridLines = True,
                .Location = New Point(8, 8), .Size = New Size(464, 356),
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
            lvwList.Columns.Add("コード", 100, HorizontalAlignment.Right)
            lvwList.Columns.Add("名称", 340, HorizontalAlignment.Left)
            AddHandler lvwList.DoubleClick, AddressOf subOK_Click
            Me.Controls.Add(lvwList)

            btnOK = New Button With {.Name = "btnOK", .Text = "決定", .Size = New Size(100, 36),
                .Location = New Point(256, 374), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            AddHandler btnOK.Click, AddressOf subOK_Click
            btnCancel = New Button With {.Name = "btnCancel", .Text = "取消", .Size = New Size(100, 36),
                .Location = New Point(372, 374), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right,
                .DialogResult = DialogResult.Cancel}
            Me.Controls.Add(btnOK)
            Me.Controls.Add(btnCancel)
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            mblnOutFlag = False
            mlngOutCD = 0
            subList_Set()
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            lvwList.Focus()
        End Sub

        '一覧の読込 (14:担当者)
        Private Sub subList_Set()
            lvwList.Items.Clear()
            If mintInMaster <> 14 Then Exit Sub
            Me.Text = "担当者一覧"
            For Each objRow As DataRow In clsMasterBase.fncSQL_Select(mcnnMate, "SELECT CD, NAME FROM TANTO WHERE KAISYA = @P0 ORDER BY CD", mintInKaisya).Rows
                lvwList.Items.Add(New ListViewItem(New String() {CStr(objRow("CD")), CStr(objRow("NAME"))}))
            Next
            If lvwList.Items.Count > 0 Then
                lvwList.Items(0).Selected = True
                lvwList.Items(0).Focused = True
            End If
        End Sub

        '決定
        Private Sub subOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            If lvwList.SelectedItems.Count = 0 Then Exit Sub
            mlngOutCD = CLng(lvwList.SelectedItems(0).Text)
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
