Imports System.IO
Imports System.Reflection

'**************************************************************************
'**  機能      : 取込定義設定
'**  起動中の mFrmMT0742（既定インスタンス）の mXml画面定義 を項目ごとに一覧で編集する。
'**  登録で定義を書き戻し、同じ serializer で Shift_JIS 保存して subXml_to_項目Data を呼ぶ。
'**************************************************************************
Public Class FrmMT0742_設定
    Inherits Form

    Public WithEvents dgv設定 As DataGridView
    Public WithEvents btn登録 As Button
    Public WithEvents btn取消 As Button

    ''' <summary>
    ''' Row i of dgv設定 shows field mfldXml(i), and btn登録_Click writes row i back into that same
    ''' field, so the array order and the grid row order must stay the same.
    ''' </summary>
    Private mfldXml() As FieldInfo                  'XmlData の各項目（宣言順）

    Public Sub New()
        Me.Text = gstrPGMID & " 取込定義設定"
        Me.Font = New Font("MS UI Gothic", 12.0!)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(960, 640)
        Me.MinimumSize = New Size(480, 320)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False

        ' Adding, deleting and sorting rows are all turned off, which keeps that row-to-field
        ' pairing and keeps Rows.Count equal to mfldXml.Length.
        dgv設定 = New DataGridView With {.Name = "dgv設定", .Dock = DockStyle.Fill,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False,
            .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.CellSelect,
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2, .MultiSelect = False}
        dgv設定.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "項目", .HeaderText = "項目",
            .ReadOnly = True, .Width = 200, .SortMode = DataGridViewColumnSortMode.NotSortable})
        dgv設定.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "定義", .HeaderText = "定義",
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .SortMode = DataGridViewColumnSortMode.NotSortable})
        dgv設定.Columns("項目").DefaultCellStyle.BackColor = SystemColors.Control

        Dim pnlBtn As New Panel With {.Size = New Size(Me.ClientSize.Width, 56), .Dock = DockStyle.Bottom}
        ' At the 960-pixel starting width, 登録 sits at x 736 and 取消 at x 848, leaving 12 pixels
        ' between them and 12 at the right edge; the right anchors keep this spacing when the form
        ' is resized.
        btn登録 = New Button With {.Name = "btn登録", .Text = "登録", .Size = New Size(100, 36),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Location = New Point(Me.ClientSize.Width - 224, 10)}
        btn取消 = New Button With {.Name = "btn取消", .Text = "取消", .Size = New Size(100, 36),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Location = New Point(Me.ClientSize.Width - 112, 10),
            .DialogResult = DialogResult.Cancel}
        pnlBtn.Controls.AddRange(New Control() {btn登録, btn取消})
        ' The grid is added before the panel because docking runs from the last-added control
        ' backwards, so the panel claims its bottom strip first and the grid fills what is left.
        Me.Controls.Add(dgv設定)
        Me.Controls.Add(pnlBtn)
        Me.CancelButton = btn取消

        Call subData_Set()
    End Sub

    '**************************************************************************
    '**  機能      : 起動中画面の定義 → 一覧
    '**************************************************************************
    Private Sub subData_Set()
        Dim objXml As Object = My.Forms.mFrmMT0742.mXml画面定義    'ボックス化した写し

        ' GetFields gives no guaranteed order, hence the sort below; only public instance fields
        ' become rows.
        mfldXml = GetType(mFrmMT0742.XmlData).GetFields(BindingFlags.Public Or BindingFlags.Instance)
        Array.Sort(mfldXml, Function(a, b) a.MetadataToken.CompareTo(b.MetadataToken))   '宣言順
        dgv設定.Rows.Clear()
        For Each fld As FieldInfo In mfldXml
            ' A field holding Nothing is shown as an empty cell.
            dgv設定.Rows.Add(fld.Name, If(CStr(fld.GetValue(objXml)), ""))
        Next
    End Sub

    Private Sub FrmMT0742_設定_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If dgv設定.Rows.Count > 0 Then dgv設定.CurrentCell = dgv設定.Rows(0).Cells("定義")
        dgv設定.Select()
    End Sub

    '**************************************************************************
    '**  機能      : 登録（一覧 → 定義、保存、項目Data 再変換）
    '**************************************************************************
    Private Sub btn登録_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn登録.Click
        Dim frm As mFrmMT0742 = My.Forms.mFrmMT0742
        ' Object 型の変数だと VB が引数渡しのたびにボックスを複製するため ValueType で持つ
        Dim objXml As ValueType = frm.mXml画面定義
        Dim intI As Integer

        ' Commits the cell being edited; otherwise its typed text is not yet in Cells.Value and
        ' would be lost.
        dgv設定.EndEdit()
        For intI = 0 To mfldXml.Length - 1
            ' A cleared cell is stored as an empty string; SetValue is given a String, so each
            ' public field of XmlData must accept one.
            mfldXml(intI).SetValue(objXml, If(CStr(dgv設定.Rows(intI).Cells("定義").Value), ""))
        Next

        ' Only the boxed copy was changed, so it is unboxed and assigned back before it is saved.
        frm.mXml画面定義 = CType(objXml, mFrmMT0742.XmlData)
        ' The file is overwritten, not appended; memory is already updated at this point, so if
        ' the write throws, neither subXml_to_項目Data nor the close below runs.
        Using sw As New StreamWriter(frm.mstrXml画面定義_File, False, frm.Shift_JIS)
            frm.serializer.Serialize(sw, frm.mXml画面定義)
        End Using
        Call frm.subXml_to_項目Data()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btn取消_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn取消.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
