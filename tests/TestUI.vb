' テスト用の補助: 画面を１本の UI スレッドで動かし、開いたメッセージ・ファイル選択などのダイアログにテストから答える。
' プログラムの起動は、モジュールの共通変数を初期状態へ戻してから既定インスタンスの画面を開く (起動し直しと同じ)。
Imports System.Reflection
Imports System.Threading

Public Module TestUI
    ''' <summary>
    ''' Actions queued by Run from the test thread and executed in order by subLoop on the single UI
    ''' thread.
    ''' </summary>
    Private ReadOnly mobjJobs As New Concurrent.BlockingCollection(Of Action)
    Private mthdUI As Thread
    ''' <summary>
    ''' Once a job has timed out, every later Run throws immediately, because the UI thread may
    ''' still be blocked in that job.
    ''' </summary>
    Private mblnStuck As Boolean
    ''' <summary>
    ''' Handlers tried in registration order. Each one is removed after it answers once.
    ''' </summary>
    Private ReadOnly mobjAnswers As New List(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' Modal forms already answered, so the timer does not answer them twice. A form is pruned once
    ''' it is disposed or hidden.
    ''' </summary>
    Private ReadOnly mobjSeen As New HashSet(Of Form)
    ''' <summary>
    ''' When each modal form was first seen; used for the 5-second limit on unanswered dialogs.
    ''' </summary>
    Private ReadOnly mdicSince As New Dictionary(Of Form, Date)
    Public ReadOnly Messages As New List(Of String)    '出たメッセージボックスの文
    Public ReadOnly Property BinPath As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)

    '---- UI スレッド ----
    Public Sub Run(ByVal act As Action)
        ' The thread is created on the first call only. STA is required for Windows Forms dialogs,
        ' and marking it as a background thread keeps it from holding the process open.
        If mthdUI Is Nothing Then
            mthdUI = New Thread(AddressOf subLoop) With {.IsBackground = True}
            mthdUI.SetApartmentState(ApartmentState.STA)
            mthdUI.Start()
        End If
        Dim objErr As Exception = Nothing
        Dim evtDone As New ManualResetEventSlim
        ' The job captures any exception and signals completion. The caller rethrows it wrapped,
        ' with the same message, on the test thread.
        mobjJobs.Add(Sub()
                         Try
                             act()
                         Catch ex As Exception
                             objErr = ex
                         End Try
                         evtDone.Set()
                     End Sub)
        If mblnStuck OrElse Not evtDone.Wait(TimeSpan.FromSeconds(120)) Then
            mblnStuck = True
            Throw New TimeoutException("UI の処理が終わらない")
        End If
        If objErr IsNot Nothing Then Throw New Exception(objErr.Message, objErr)
    End Sub

    Private Sub subLoop()
        ' The timer is created on this thread, so its Tick runs here. This includes while a job
        ' sits inside a modal dialog's own message loop, which is how subAnswer can answer dialogs
        ' opened by a job.
        Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tmr.Tick, AddressOf subAnswer
        tmr.Start()
        Do
            Application.DoEvents()
            Dim act As Action = Nothing
            If mobjJobs.TryTake(act, 10) Then act()
        Loop
    End Sub

    'UI スレッドでイベントを回す
    Public Sub Pump(Optional ByVal intMs As Integer = 300)
        ' Processes only the calling thread's messages, so it is meant to be called inside a Run
        ' job.
        Dim dtmEnd As Date = Now.AddMilliseconds(intMs)
        Do While Now < dtmEnd
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    '---- ダイアログへの応答 ----
    '開いたダイアログ (メインの画面以外) へ答える。答えたら True を返す関数を登録する (合うものの最初が使われる)
    Public Sub Answer(ByVal fnc As Func(Of Form, Boolean))
        ' Locked because handlers are added from the test thread while the UI timer reads them.
        SyncLock mobjAnswers
            mobjAnswers.Add(fnc)
        End SyncLock
    End Sub

    Public Sub ClearAnswers()
        SyncLock mobjAnswers
            mobjAnswers.Clear()
        End SyncLock
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' Runs every 50 ms over visible modal forms not yet handled. FirstOrDefault calls each handler
    ''' until one returns True; that handler has already acted and is removed. With no match, a
    ''' message box gets OK at once. Any other dialog gets Cancel once 5 seconds have passed since
    ''' it was first seen, and "未応答:" plus its title is recorded.
    ''' </summary>
    Private Sub subAnswer(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Visible OrElse Not frm.Modal OrElse mobjSeen.Contains(frm) Then Continue For
            If Not mdicSince.ContainsKey(frm) Then mdicSince(frm) = Now
            ' The text is recorded only once, even if the same message appears again.
            If frm.GetType().Name = "MessageBoxForm" AndAlso Not Messages.Contains(fncText(frm)) Then Messages.Add(fncText(frm))
            Dim fnc As Func(Of Form, Boolean)
            SyncLock mobjAnswers
                fnc = mobjAnswers.FirstOrDefault(Function(f) f(frm))
                mobjAnswers.Remove(fnc)
            End SyncLock
            If fnc IsNot Nothing Then
                mobjSeen.Add(frm)
            ElseIf frm.GetType().Name = "MessageBoxForm" OrElse Now > mdicSince(frm).AddSeconds(5) Then
                '答えの無いメッセージは OK、答えの無いダイアログは閉じる
                mobjSeen.Add(frm)
                If frm.GetType().Name <> "MessageBoxForm" Then Messages.Add("未応答:" & frm.Text)
                fncClick(frm, If(frm.GetType().Name = "MessageBoxForm", DialogResult.OK, DialogResult.Cancel))
            End If
        Next
        mobjSeen.RemoveWhere(Function(f) f.IsDisposed OrElse Not f.Visible)
    End Sub

    Private Function fncText(ByVal frm As Form) As String
        ' Reads the non-public field msgbox_text through fncField.
        Return CStr(fncField(frm, "msgbox_text"))
    End Function

    Private Sub fncClick(ByVal frm As Form, ByVal intResult As DialogResult)
        ' Searches nested buttons and clicks the first whose text equals the enum name (such as
        ' "OK") or whose DialogResult matches. If none matches, setting the form's DialogResult
        ' ends the modal dialog.
        For Each btn As Button In fncAll(frm).OfType(Of Button)()
            If btn.Text = intResult.ToString() OrElse btn.DialogResult = intResult Then btn.PerformClick() : Exit Sub
        Next
        frm.DialogResult = intResult
    End Sub

    'メッセージボックスへ答える (文に strPart を含むもの)
    Public Function MsgAnswer(ByVal strPart As String, ByVal intResult As DialogResult) As Func(Of Form, Boolean)
        Return Function(frm As Form)
                   ' Matches by substring, so the first registered handler whose part occurs in
                   ' the text wins.
                   If frm.GetType().Name <> "MessageBoxForm" OrElse Not fncText(frm).Contains(strPart) Then Return False
                   fncClick(frm, intResult)
                   Return True
               End Function
    End Function

    'ファイル選択ダイアログへ答える (Nothing ならキャンセル)
    Public Function FileAnswer(ByVal strFile As String) As Func(Of Form, Boolean)
        Return Function(frm As Form)
                   ' The form is handled only when its owner member is a FileDialog. The path is
                   ' typed into the file name box and the open/save button is clicked, or cancel
                   ' is clicked when strFile is Nothing.
                   Dim dlg As Object = fncField(frm, "owner")
                   If Not TypeOf dlg Is FileDialog Then Return False
                   If strFile Is Nothing Then
                       CType(fncField(dlg, "cancelButton"), Button).PerformClick()
                   Else
                       CType(fncField(dlg, "fileNameComboBox"), ComboBox).Text = strFile
                       CType(fncField(dlg, "openSaveButton"), Button).PerformClick()
                   End If
                   Return True
               End Function
    End Function

    '型名が strType の画面を act で操作する
    Public Function FormAnswer(ByVal strType As String, ByVal act As Action(Of Form)) As Func(Of Form, Boolean)
        Return Function(frm As Form)
                   If frm.GetType().Name <> strType Then Return False
                   act(frm)
                   Return True
               End Function
    End Function

    '---- リフレクション ----
    Public Function fncField(ByVal obj As Object, ByVal strName As String) As Object
        ' Walks up the base types, because a non-public lookup does not return private members
        ' declared in base classes. At each level a field is checked before a property; if nothing
        ' is found, MissingMemberException names the runtime type.
        Dim t As Type = obj.GetType()
        Do While t IsNot Nothing
            Dim fld = t.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fld IsNot Nothing Then Return fld.GetValue(obj)
            Dim prp = t.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If prp IsNot Nothing Then Return prp.GetValue(obj)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(obj.GetType().Name, strName)
    End Function

    Public Function fncAll(ByVal ctl As Control) As IEnumerable(Of Control)
        ' Lazy depth-first, pre-order listing of every descendant control, excluding ctl itself.
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(fncAll(c)))
    End Function

    '---- プログラムの起動 ----
    Private ReadOnly Property mtypModule As Type = GetType(MT0742.mFrmMT0742).Assembly.GetType("MT0742.ModMT0742_Main")

    'モジュール変数の値 (読み書き)
    Public Function G(ByVal strName As String) As Object
        ' GetField without binding flags finds only public members.
        Return mtypModule.GetField(strName).GetValue(Nothing)
    End Function
    Public Sub SetG(ByVal strName As String, ByVal objValue As Object)
        mtypModule.GetField(strName).SetValue(Nothing, objValue)
    End Sub

    ''' <summary>
    ''' Snapshot of the module's writable static fields, taken on the first StartProgram call.
    ''' </summary>
    Private mdicInitial As Dictionary(Of FieldInfo, Object)

    '共通変数を起動時の状態へ戻し (最初の起動前の値を覚えておく)、既定インスタンスの画面を開く
    Public Function StartProgram() As MT0742.mFrmMT0742
        Dim frm As MT0742.mFrmMT0742 = Nothing
        Run(Sub()
                ' Every non-readonly, non-constant static field is reset from the snapshot. An
                ' array becomes a new array of the same length, for example a 10-element snapshot
                ' gives a fresh 10-element array. Any other non-string reference gets a new
                ' instance of its runtime type; strings and value types are reused as they are.
                Dim objFields = mtypModule.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Where(Function(f) Not f.IsInitOnly AndAlso Not f.IsLiteral)
                If mdicInitial Is Nothing Then mdicInitial = objFields.ToDictionary(Function(f) f, Function(f) f.GetValue(Nothing))
                For Each fld As FieldInfo In objFields
                    Dim objInit As Object = mdicInitial(fld)
                    If TypeOf objInit Is Array Then
                        objInit = Array.CreateInstance(fld.FieldType.GetElementType(), CType(objInit, Array).Length)
                    ElseIf objInit IsNot Nothing AndAlso Not fld.FieldType.IsValueType AndAlso Not TypeOf objInit Is String Then
                        objInit = Activator.CreateInstance(objInit.GetType())
                    End If
                    fld.SetValue(Nothing, objInit)
                Next
                Dim objForms As Object = GetType(MT0742.mFrmMT0742).Assembly.GetType("MT0742.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                ' Clearing the cached default-instance field makes the property getter below build
                ' a new form instead of returning the old one.
                objForms.GetType().GetField("m_mFrmMT0742", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(objForms, Nothing)
                frm = objForms.GetType().GetProperty("mFrmMT0742").GetValue(objForms)
                frm.Show()
                Pump(500)
            End Sub)
        Return frm
    End Function

End Module

'画面の部品とファンクションキー
Public Module TestKeys
    Public Function FP(ByVal frm As Form) As cntFkeyPanel.cntFkeyPanel
        Return fncField(frm, "CntFP")
    End Function
    Public Function HP(ByVal frm As Form) As cntHaedPanel.cntHeadPanel
        Return fncField(frm, "CntHP")
    End Function
    Public Function Lbl(ByVal frm As Form, ByVal strName As String) As String
        Return CType(fncField(frm, strName), Control).Text
    End Function

    'ファンクションキー (1～12) を押す
    Public Sub Key(ByVal frm As Form, ByVal intKey As Integer)
        ' Run waits for this job. If the key opens a modal dialog, the call blocks until subAnswer
        ' closes it, so answers must be registered before pressing.
        Run(Sub()
                FP(frm).cntFkey_Down_Chk(intKey)
                Pump(100)
            End Sub)
    End Sub

    'Shift の段 (13～24) のキーをクリックする
    Public Sub ShiftKey(ByVal frm As Form, ByVal intKey As Integer)
        Run(Sub()
                FP(frm).cntsubFP_Disp(2)
                ' The Shift row reuses the base buttons, for example key 15 clicks btnF3. First
                ' throws if no such button exists.
                CType(fncAll(FP(frm)).First(Function(c) c.Name = "btnF" & (intKey - 12)), Button).PerformClick()
                Pump(100)
            End Sub)
    End Sub

    '開いている画面を全て閉じる (各テストの後)
    Public Sub CloseAll()
        Run(Sub()
                ' ToList snapshots the open forms, because closing a form changes OpenForms during
                ' the loop.
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                    frm.Close()
                Next
                Pump(100)
            End Sub)
    End Sub
End Module

'取込の操作
Public Module TestImport
    'F11 でファイルを選ぶ
    Public Sub SelectFile(ByVal frm As Form, ByVal strFile As String)
        ' The answer is registered before F11, because Key blocks until the dialog closes. Without
        ' an answer the file dialog would be cancelled after 5 seconds.
        Answer(FileAnswer(strFile))
        Key(frm, 11)
    End Sub

    'F11 でファイルを選び F10 で読む
    Public Sub ReadFile(ByVal frm As Form, ByVal strFile As String)
        SelectFile(frm, strFile)
        Key(frm, 10)
    End Sub

    '読込んだ行 (1 から)
    Public Function Row(ByVal intLine As Integer) As Object
        ' intLine is used directly as the array index, so element 0 is never returned as a data
        ' row.
        Return CType(G("gudtTNATZ"), Array).GetValue(intLine)
    End Function

    '画面定義の項目を書き換えて起動する (項目と値の組)
    Public Function StartWithDefinition(ByVal ParamArray strItems() As String) As MT0742.mFrmMT0742
        ' Arguments are taken as item/value pairs. An odd count makes the last strItems(i + 1)
        ' index out of range.
        For i As Integer = 0 To strItems.Length - 1 Step 2
            SetDefinition(strItems(i), strItems(i + 1))
        Next
        Return StartProgram()
    End Function
End Module
