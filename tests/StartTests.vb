''' <summary>
''' 起動 (Load/Shown) と終了 (F1 → FormClosed)。
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub 起動すると入力画面が開き画面定義ファイルが既定値で作られる()
        Harness.ResetIni()
        ' With no definition file present, the start must create one containing the title, read
        ' back as Shift-JIS.
        File.Delete(Harness.DefFile)
        Dim h As New Harness
        Dim strTitle As String = Nothing
        h.Run(Function()
                  strTitle = Harness.Screen.Text
                  Return True
              End Function)
        Assert.Equal("MT2108部門売上一覧表(５年分)", strTitle)
        Assert.Contains("部門売上一覧表(５年分)", File.ReadAllText(Harness.DefFile, Harness.SJIS))
    End Sub

    <Fact>
    Public Sub 起動で初期設定とシステムとその他名を読む()
        ' Replaces the ini's Xml店舗 value of 1 with 2, so both the loaded setting and the store
        ' From box must read 2.
        Harness.ResetIni("<Xml店舗>1<", "<Xml店舗>2<")
        Db.Clear()
        ' systm supplies 3 and 20 for the period start and closing day, and the new sname row
        ' supplies 2 for the quantity decimal places.
        Db.Scalar("UPDATE systm SET hajime = 3, sime = 20; INSERT INTO sname VALUES (1, 999, 34, '数量少数桁', 2)")
        Dim obj() As Object = Nothing
        Dim h As New Harness
        h.Run(Function()
                  obj = {gintIni店舗, Harness.Screen.txt店舗From.Text, gint期首, gint締日, gint数量少数桁, gintIniCYOUAI, Harness.Screen.CntHP.mcntHP_NAME(1)}
                  Return True
              End Function)
        Assert.Equal({2, "2", 3, 20, 2, 0, "売上管理"}, obj)
    End Sub

    <Fact>
    Public Sub F1で担当者と担当レベルを初期設定に書き戻す()
        Harness.ResetIni("<Xml担当Level>0<", "<Xml担当Level>3<")
        Dim h As New Harness
        h.Run(Function()
                  ' Only the staff code is changed. Closing must write it padded to 00042 and keep
                  ' the level 3 set by ResetIni.
                  Harness.Screen.glngIni担当者 = 42
                  Return True
              End Function)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", Harness.ReadIni())
        Assert.Contains("<Xml担当Level>3</Xml担当Level>", Harness.ReadIni())
    End Sub

    '別プロセスで起動し、メッセージ (ウィンドウ名 MT2108) に Enter を押すと終わるか
    Private Shared Function 別起動() As Boolean
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", "MT2108.exe") With {.WorkingDirectory = Harness.Dir, .UseShellExecute = False})
        ' xdotool waits up to 30 seconds for a window named exactly MT2108 and presses Enter in
        ' it. The process then has 15 seconds to exit, or it is killed and False is returned.
        Process.Start(New ProcessStartInfo("xdotool", "search --sync --name ^MT2108$ windowfocus --sync key Return") With {.UseShellExecute = False}).WaitForExit(30000)
        If p.WaitForExit(15000) Then Return True
        p.Kill()
        Return False
    End Function

    <Fact>
    Public Sub 起動できないときはメッセージを出して終わる()
        '画面定義ファイルが読めない: メッセージ 90 で閉じる
        Harness.ResetIni()
        ' A truncated XML file makes loading the definition fail, so only message 90 may appear
        ' and the screen must not be visible.
        File.WriteAllText(Harness.DefFile, "<XmlData>")
        Dim blnShown As Boolean = True
        Dim h As New Harness With {.Opens = False}
        Try
            h.Run(Function()
                      blnShown = Harness.Screen IsNot Nothing AndAlso Harness.Screen.Visible
                      Return True
                  End Function)
        Finally
            File.Delete(Harness.DefFile)
        End Try
        Assert.Equal({Harness.Msg(90)}, h.Messages)
        Assert.False(blnShown)
        'データベースに接続できない
        Harness.ResetIni("Port=", "Port=1")
        Try
            Assert.True(別起動())
            Assert.False(File.Exists(Harness.DefFile))
        Finally
            Harness.ResetIni()
        End Try
        '複数起動 0 で２つ目は起動しない
        Dim blnEnd As Boolean
        h = New Harness
        ' A second process started while this screen is open must show its message and exit on
        ' Enter.
        h.Run(Function()
                  blnEnd = 別起動()
                  Return True
              End Function)
        Assert.True(blnEnd)
    End Sub
End Class
