Public Class StartTests
    <Fact>
    Public Sub 起動すると入力画面が開き画面定義ファイルが既定値で作られる()
        Harness.ResetIni()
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
End Class
