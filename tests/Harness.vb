Imports System.Reflection
Imports System.Threading
Imports Npgsql
''' <summary>
''' テスト用: プログラムを利用者と同じ入口 (mFrmMT2108) で起動し、WinForms Timer から手順を順に実行する。
''' 手順は準備ができるまで False を返す。MsgBox は文言を記録して閉じ、保存ダイアログには DialogFile を答える。
''' </summary>
Public Class Harness
    Public Shared ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Public Shared ReadOnly IniFile As String = Dir & "/INI/初期設定.xml"
    Public Shared ReadOnly DefFile As String = Dir & "/INI/MT2108_部門売上一覧５年.xml"
    Public Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
    Private Shared ReadOnly mbytIni As Byte() = File.ReadAllBytes(IniFile)

    Public ReadOnly Messages As New List(Of String)
    Public LastMsg As String                                   '終了直前のメッセージ行
    Public DialogFile As String
    Public Opens As Boolean = True                             '入力画面が開くまで待つ
    Private ReadOnly mSteps As New List(Of Func(Of Boolean))
    Private mIndex As Integer
    Friend mError As Exception

    Public Shared ReadOnly Property Screen As Frmプリント範囲.mFrmプリント範囲
        Get
            Return gFrmプリント範囲
        End Get
    End Property

    '初期設定を元に戻す(起動ごと)。strFrom → strTo の置換つき
    Public Shared Sub ResetIni(Optional ByVal strFrom As String = Nothing, Optional ByVal strTo As String = Nothing)
        Dim s As String = SJIS.GetString(mbytIni)
        If strFrom IsNot Nothing Then s = s.Replace(strFrom, strTo)
        File.WriteAllText(IniFile, s, SJIS)
    End Sub

    Public Shared Function ReadIni() As String
        Return File.ReadAllText(IniFile, SJIS)
    End Function

    '起動してから手順を実行し、最後に F1 で終了する
    Public Sub Run(ByVal ParamArray steps() As Func(Of Boolean))
        If Opens Then mSteps.Add(Function() Screen IsNot Nothing AndAlso Screen.Visible)
        mSteps.AddRange(steps)
        mSteps.Add(Function()
                       If Screen Is Nothing OrElse Not Screen.Visible Then Return True
                       LastMsg = Screen.CntFP.mcntFPstrMsg
                       Return Key(1)
                   End Function)
        GetType(modMT2108).TypeInitializer.Invoke(Nothing, Nothing)
        mCurrent = Me
        Dim done As New ManualResetEvent(False)
        UI.BeginInvoke(Sub() Session(done))
        done.WaitOne()
        If mError IsNot Nothing Then Throw New Exception("session failed: " & mError.Message, mError)
    End Sub

    'UI スレッド(全テスト共通、メッセージループは回り続ける)
    Private Shared mUI As Control
    Private Shared ReadOnly Property UI As Control
        Get
            If mUI Is Nothing Then
                Dim ready As New ManualResetEvent(False)
                Dim t As New Thread(Sub()
                                        mUI = New Control
                                        mUI.CreateControl()
                                        ready.Set()
                                        Application.Run()
                                    End Sub) With {.IsBackground = True}
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
                ready.WaitOne()
            End If
            Return mUI
        End Get
    End Property

    'My.MyApplication.OnCreateMainForm と同じくメインフォームを有効にして表示する
    Private Sub Session(ByVal done As ManualResetEvent)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Try
                                     If mIndex >= mSteps.Count AndAlso Application.OpenForms.Cast(Of Form).All(Function(f) f.IsDisposed) Then
                                         tmr.Dispose()
                                         done.Set()
                                         Exit Sub
                                     End If
                                     If sw.Elapsed.TotalSeconds > 90 Then Throw New TimeoutException("step " & mIndex)
                                     If HandleDialogs() OrElse mIndex >= mSteps.Count Then Exit Sub
                                     If mintBusy > 0 AndAlso Not mModal.Contains(mSteps(mIndex)) Then Exit Sub
                                     Dim i As Integer = mIndex
                                     mIndex += 1
                                     If Not mSteps(i)() Then mIndex = i
                                 Catch ex As Exception
                                     If mError Is Nothing Then mError = ex
                                     mIndex = mSteps.Count
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                                         f.Close()
                                     Next
                                 End Try
                             End Sub
        tmr.Start()
        Try
            Dim frm As New mFrmMT2108 With {.Enabled = True}
            frm.Show()
        Catch ex As Exception
            mError = ex
            mIndex = mSteps.Count
        End Try
    End Sub

    'MsgBox・保存ダイアログに答える
    Private Function HandleDialogs() As Boolean
        Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            Select Case f.GetType.Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(f.GetType.GetField("msgbox_text", BF).GetValue(f)))
                    f.Close()
                    Return True
                Case "DialogForm"
                    Dim dlg As Object = f.GetType.GetField("owner", BF).GetValue(f)
                    If DialogFile Is Nothing Then
                        CType(GetType(FileDialog).GetField("cancelButton", BF).GetValue(dlg), Button).PerformClick()
                    Else
                        CType(GetType(FileDialog).GetField("fileNameComboBox", BF).GetValue(dlg), ComboBox).Text = DialogFile
                        CType(GetType(FileDialog).GetField("openSaveButton", BF).GetValue(dlg), Button).PerformClick()
                    End If
                    Return True
            End Select
        Next
        Return False
    End Function

    'ファンクションキー (1～12、Shift は 13～24) を入力画面に押す。処理が終わるまで次の手順は待つ(Modal の手順を除く)
    Private Shared mintBusy As Integer
    Private Shared mCurrent As Harness
    Public Shared Function Key(ByVal intKey As Integer) As Boolean
        Dim k As Keys = CType(Keys.F1 + (intKey - 1) Mod 12, Keys) Or If(intKey > 12, Keys.Shift, Keys.None)
        mintBusy += 1
        Screen.BeginInvoke(Sub()
                               Try
                                   GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Screen, {New KeyEventArgs(k)})
                               Catch ex As Exception
                                   If mCurrent.mError Is Nothing Then mCurrent.mError = ex
                               Finally
                                   mintBusy -= 1
                               End Try
                           End Sub)
        Return True
    End Function

    'キーの処理中(モーダル表示中)に実行する手順
    Private Shared ReadOnly mModal As New HashSet(Of Func(Of Boolean))
    Public Shared Function Modal(ByVal f As Func(Of Boolean)) As Func(Of Boolean)
        mModal.Add(f)
        Return f
    End Function

    Public Shared Function Msg(ByVal intNo As Integer) As String
        Return CStr(Db.Scalar("SELECT msg FROM msg WHERE msg_no = @p0", intNo))
    End Function
End Class

''' <summary>
''' テスト用: 初期設定の接続文字列でテストデータを出し入れする。
''' </summary>
Public Class Db
    Public Shared ReadOnly Conn As String = Text.RegularExpressions.Regex.Match(Harness.ReadIni(), "<Xmlオラクル>(.*)</Xmlオラクル>").Groups(1).Value

    Public Shared Function Scalar(ByVal strSQL As String, ByVal ParamArray obj() As Object) As Object
        Using cnn As New NpgsqlConnection(Conn)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For i As Integer = 0 To obj.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, obj(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    'マスタ・売上を空にし、店舗・部門マスタを入れる
    Public Shared Sub Clear()
        Scalar("TRUNCATE uriage, tenpo, bumon; DELETE FROM sname WHERE sub <> 0; UPDATE systm SET hajime = 4, sime = 0")
    End Sub
End Class
