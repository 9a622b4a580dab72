Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports DataDynamics.ActiveReports.Document

Public Class ReportTests
    ''' <summary>
    ''' This is captured once so the inserted sales dates and the expected year-month headings use
    ''' the same moment.
    ''' </summary>
    Private Shared ReadOnly mdtm As Date = Now

    '店舗 1・2、部門 10・20 の当月・１年前・４年前の売上と範囲外(前月)の売上
    Private Shared Sub 準備()
        Harness.ResetIni()
        File.Delete(Harness.DefFile)
        Db.Clear()
        Db.Scalar("INSERT INTO tenpo VALUES (1, 1, '本店'), (1, 2, '駅前店'); INSERT INTO bumon VALUES (1, 10, '食品', 1, 1), (1, 20, '衣料', 2, 2)")
        ' Each row is store, years back, department, quantity and amount. A years-back value of -1
        ' dates the row in the previous month, outside the five same-month columns, so its 100 and
        ' 99,999 stay out of every total.
        For Each r As Integer() In {({1, 0, 10, 3, 1200}), ({1, 0, 10, 2, 800}), ({1, 0, 20, 1, 500}), ({1, 1, 10, 4, 1500}), ({1, 4, 20, 7, 7000}), ({2, 0, 10, 9, 9000}), ({1, -1, 10, 100, 99999})}
            Dim dtm As Date = If(r(1) < 0, mdtm.AddMonths(-1), mdtm.AddYears(-r(1)))
            ' uri_date is that moment's yyyyMM followed by 15, stored as an integer.
            Db.Scalar("INSERT INTO uriage (tenpo, uri_date, bumon, kosu, urkei) VALUES (@p0, @p1, @p2, @p3, @p4)", r(0), CInt(dtm.ToString("yyyyMM") & "15"), r(2), r(3), r(4))
        Next
    End Sub

    'プレビューの帳票ができたら行(同じ高さの文字を左から空白区切り)を取り、閉じる
    Private Shared Function プレビュー(ByVal lst As List(Of String)) As Func(Of Boolean)
        Return Function()
                   Dim f As Form = Application.OpenForms.OfType(Of mFrmRptPrint).FirstOrDefault
                   Dim doc As Document = f?.Controls.OfType(Of DataDynamics.ActiveReports.Viewer.Viewer).First.Document
                   ' Returns False until the preview form is open and its viewer holds a document.
                   If doc Is Nothing Then Return False
                   ' Text items are grouped by their Y position, rounded to three decimals. Each
                   ' group is joined in X order into one space-separated string, giving one string
                   ' per printed row.
                   lst.AddRange(doc.Pages.SelectMany(Function(p) p.Items.Where(Function(x) x.Kind = ItemKind.Text).GroupBy(Function(x) Math.Round(x.Y, 3)).OrderBy(Function(g) g.Key).Select(Function(g) String.Join(" ", g.OrderBy(Function(x) x.X).Select(Function(x) x.Text)))))
                   f.Close()
                   Return True
               End Function
    End Function

    'キーを押し、その処理中(モーダル表示中)に steps を実行する
    Friend Shared Function 押す(ByVal intKey As Integer, ByVal ParamArray steps() As Func(Of Boolean)) As Func(Of Boolean)()
        ' The key step comes first, followed by each given step wrapped by Harness.Modal.
        Return New Func(Of Boolean)() {Function() Harness.Key(intKey)}.Concat(steps.Select(AddressOf Harness.Modal)).ToArray
    End Function

    Private Shared ReadOnly Property 年月見出し As String
        Get
            ' Five yyyy/MM values, for the current month and the same month one to four years
            ' back, matching the report's column headings.
            Return String.Join(" ", Enumerable.Range(0, 5).Select(Function(i) mdtm.AddYears(-i).ToString("yyyy/MM")))
        End Get
    End Property

    <Fact>
    Public Sub F5で店舗ごとの部門行と店舗合計をプレビューし店舗計とプログレスが合う()
        準備()
        Dim lst As New List(Of String)
        Dim intPbar(1) As Integer
        Dim h As New Harness
        Dim 範囲 As Func(Of Boolean) = Function()
                                         ' Raising store To from its default of 1 to 2 brings the
                                         ' second store into the report.
                                         Harness.Screen.txt店舗To.Text = "2"
                                         Return True
                                     End Function
        Dim 進捗 As Func(Of Boolean) = Function()
                                         intPbar = {Harness.Screen.CntFP.mcntFPintPbar(1), gdtbMain.Rows.Count}
                                         Return True
                                     End Function
        h.Run({範囲}.Concat(押す(5, プレビュー(lst))).Concat({進捗}).ToArray)
        Assert.Contains("部門売上一覧表(５年分)", String.Join(vbLf, lst))
        ' Worked from 準備: store 1 department 10 is 3+2=5 items and 1,200+800=2,000, with 4 and
        ' 1,500 a year back. Adding store 2's 9 and 9,000 gives 14 and 11,000 in the all-store
        ' block. Store 1's total is 6 and 2,500, with 7 and 7,000 four years back, and the grand
        ' total is 15 and 11,500.
        For Each s As String In {年月見出し, "店舗: 1 本店", "店舗: 2 駅前店", "店舗: 99999 店舗合計",
                                 "10 食品 5 2,000 4 1,500 0 0 0 0 0 0", "10 食品 14 11,000 4 1,500 0 0 0 0 0 0",
                                 "6 2,500 4 1,500 0 0 0 0 7 7,000", "9 9,000 0 0 0 0 0 0 0 0", "15 11,500 4 1,500 0 0 0 0 7 7,000"}
            Assert.Contains(s, lst)
        Next
        ' The progress value at index 1 must equal the row count of gdtbMain, 6 for this data.
        Assert.Equal({6, 6}, intPbar)
    End Sub

    <Fact>
    Public Sub F6で即印字するとspoolに帳票が書かれ完了メッセージが出る()
        準備()
        Dim strDir As String = Harness.Dir & "/spool"
        Directory.CreateDirectory(strDir)
        ' Files already in spool are remembered so the single new file can be picked out
        ' afterwards.
        Dim arrOld As String() = Directory.GetFiles(strDir)
        Dim strMsg As String = Nothing
        Dim h As New Harness
        h.Run(Function() Harness.Key(6),
              Function()
                  strMsg = Harness.Screen.CntFP.mcntFPstrMsg
                  Return True
              End Function)
        Dim s As String = File.ReadAllText(Assert.Single(Directory.GetFiles(strDir).Except(arrOld)))
        For Each strText As String In {"部門売上一覧表(５年分)", "本店", "店舗合計", "食品", "2,000", "7,000"}
            Assert.Contains(strText, s)
        Next
        ' The store range keeps its default of 1 to 1, so the second store must be absent.
        Assert.DoesNotContain("駅前店", s)
        Assert.EndsWith(Harness.Msg(25), strMsg)
    End Sub

    <Fact>
    Public Sub F7でＰＤＦを書き出し取消では書かずにメッセージ22()
        準備()
        Dim strPdf As String = Path.Combine(Path.GetTempPath, "MT2108_test.pdf")
        File.Delete(strPdf)
        Dim lst As New List(Of String)
        Dim strMsg As String = Nothing
        Dim h As New Harness With {.DialogFile = strPdf}
        Dim 読む As Func(Of Boolean) = Function()
                                         ' pdftotext -layout writes the text to standard output.
                                         ' Each line is trimmed and its whitespace runs are
                                         ' collapsed so the rows compare like the preview rows.
                                         Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
                                         Using p As Process = Process.Start(psi)
                                             lst.AddRange(p.StandardOutput.ReadToEnd.Split(vbLf).Select(Function(x) Regex.Replace(x.Trim, "\s+", " ")))
                                         End Using
                                         File.Delete(strPdf)
                                         ' Clearing DialogFile before the second F7 turns that
                                         ' press into the cancelled save, which is checked through
                                         ' message 22 and the absent file.
                                         h.DialogFile = Nothing
                                         Return True
                                     End Function
        Dim 取消 As Func(Of Boolean) = Function()
                                         strMsg = Harness.Screen.CntFP.mcntFPstrMsg
                                         Return True
                                     End Function
        ' The preview's own text is thrown away here, and only the PDF text is checked.
        h.Run(押す(7, プレビュー(New List(Of String))).Concat({読む}).Concat(押す(7)).Concat({取消}).ToArray)
        Assert.Contains("部門売上一覧表(５年分)", String.Join(vbLf, lst))
        For Each s As String In {年月見出し, "店舗: 1 本店", "店舗: 99999 店舗合計", "10 食品 5 2,000 4 1,500 0 0 0 0 0 0", "20 衣料 1 500 0 0 0 0 0 0 7 7,000"}
            Assert.Contains(s, lst)
        Next
        Assert.Equal(Harness.Msg(22), strMsg)
        Assert.False(File.Exists(strPdf))
    End Sub
End Class
