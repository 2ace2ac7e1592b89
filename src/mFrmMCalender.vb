'**************************************************************************
'**  機能      : 年月日の選択（カレンダー）
'**  呼出側が mclMCalender1.FirstDayOfWeek / SelectionEnd と Text を設定して ShowDialog する。
'**  決定で mblnOutFlag = True、mdtmOutDate に選択日を返す。取消では mblnOutFlag = False。
'**************************************************************************
Public Class mFrmMCalender
    Inherits Form

    ''' <summary>
    ''' Reset to False in the Load handler, so a reused instance reports True only if 決定 was pressed
    ''' during this showing.
    ''' </summary>
    Public mblnOutFlag As Boolean                   '決定されたか
    ''' <summary>
    ''' Not cleared on Load, so read it only when mblnOutFlag is True.
    ''' </summary>
    Public mdtmOutDate As Date                      '選択された日付

    Public WithEvents mclMCalender1 As MonthCalendar
    Public WithEvents btn決定 As Button
    Public WithEvents btn取消 As Button

    Public Sub New()
        Me.Text = "年月日の選択"
        Me.Font = New Font("MS UI Gothic", 12.0!)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False

        ' A MaxSelectionCount of 1 keeps SelectionStart and SelectionEnd on the same day, so sub決定
        ' can read SelectionStart.
        mclMCalender1 = New MonthCalendar With {.Name = "mclMCalender1", .MaxSelectionCount = 1,
            .Location = New Point(12, 12), .ShowToday = True, .ShowTodayCircle = True}
        Me.Controls.Add(mclMCalender1)

        ' The width of 216 fits both 100-pixel buttons plus gaps, and the buttons end flush with
        ' this width; for example, intW 216 puts 決定 at x 20 and 取消 at x 128, ending at 228 inside
        ' a 240-wide client area.
        Dim intW As Integer = Math.Max(mclMCalender1.Width, 216)
        Dim intY As Integer = mclMCalender1.Bottom + 10
        btn決定 = New Button With {.Name = "btn決定", .Text = "決定", .Size = New Size(100, 36),
            .Location = New Point(12 + intW - 208, intY)}
        btn取消 = New Button With {.Name = "btn取消", .Text = "取消", .Size = New Size(100, 36),
            .Location = New Point(12 + intW - 100, intY), .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {btn決定, btn取消})
        ' Pressing Enter clicks 決定, and pressing Esc clicks 取消.
        Me.AcceptButton = btn決定
        Me.CancelButton = btn取消
        Me.ClientSize = New Size(intW + 24, btn決定.Bottom + 12)
    End Sub

    '呼出側が SelectionEnd だけを設定した場合も、その日を選択・表示させる
    Private Sub mFrmMCalender_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        mblnOutFlag = False
        mclMCalender1.SetDate(mclMCalender1.SelectionEnd.Date)
        mclMCalender1.Select()
    End Sub

    Private Sub btn決定_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn決定.Click
        Call sub決定()
    End Sub

    Private Sub btn取消_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn取消.Click
        mblnOutFlag = False
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub sub決定()
        mblnOutFlag = True
        mdtmOutDate = mclMCalender1.SelectionStart.Date
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
