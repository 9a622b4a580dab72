''' <summary>
''' Drives the input screen through Harness and checks its defaults, the F3 reset, the staff change
''' and input validation. Each test resets the ini file. Most also delete the screen definition file
''' so the screen starts from its defaults. Each test then passes Harness.Run a sequence of
''' Boolean-returning steps that read or change Harness.Screen and send keys with Harness.Key.
''' </summary>
Public Class InputScreenTests
    <Fact>
    Public Sub 既定の画面定義で項目と初期値とヘッダーが出る()
        Harness.ResetIni()
        File.Delete(Harness.DefFile)
        Dim h As New Harness
        h.Run(Function()
                  With Harness.Screen
                      ' Every range shows both ends except year-month, which shows only its From
                      ' box.
                      For Each t In {.txt店舗From, .txt店舗To, .txt年月From, .txt大分類From, .txt大分類To, .txt分類From, .txt分類To, .txt部門From, .txt部門To}
                          Assert.True(t.Visible, t.Name)
                      Next
                      Assert.False(.txt年月To.Visible)
                      Assert.False(.txt仕入先From.Visible)
                      Assert.Equal("基準年月*:", .lbl年月.Text)
                      ' The defaults are store 1 to 1, the current month as yyyy/MM in the
                      ' invariant culture, and 0 to 9999 for each of the three classification
                      ' ranges.
                      Assert.Equal({"1", "1", Today.ToString("yyyy/MM", Globalization.CultureInfo.InvariantCulture), "0", "9999", "0", "9999", "0", "9999"},
                                   {.txt店舗From.Text, .txt店舗To.Text, .txt年月From.Text, .txt大分類From.Text, .txt大分類To.Text, .txt分類From.Text, .txt分類To.Text, .txt部門From.Text, .txt部門To.Text})
                      Assert.True(.chk1_1.Checked And .chk1_2.Checked)
                      ' Header slot 8 holds the staff code, padded to five digits.
                      Assert.Equal("00001", .CntHP.mcntHP_NAME(8))
                      Assert.False(.mblnERR_On)
                  End With
                  Return True
              End Function)
    End Sub

    <Fact>
    Public Sub F3中止で変えた値が初期値に戻る()
        Harness.ResetIni()
        File.Delete(Harness.DefFile)
        Dim h As New Harness
        Dim strYM As String = Today.ToString("yyyy/MM", Globalization.CultureInfo.InvariantCulture)
        h.Run(Function()
                  With Harness.Screen
                      .txt店舗From.Text = "5"
                      .txt年月From.Text = "2001/02"
                      .txt部門To.Text = "100"
                      .chk1_2.Checked = False
                      ' Focus is moved off the first field so the later check proves F3 puts focus
                      ' back on txt店舗From.
                      .txt部門To.Focus()
                  End With
                  Return True
              End Function,
              Function() Harness.Key(3),
              Function()
                  With Harness.Screen
                      Assert.Equal({"1", "1", strYM, "0", "9999"}, {.txt店舗From.Text, .txt店舗To.Text, .txt年月From.Text, .txt部門From.Text, .txt部門To.Text})
                      Assert.True(.chk1_1.Checked And .chk1_2.Checked)
                      Assert.False(.mblnERR_On)
                      Assert.Same(.txt店舗From, .ActiveControl)
                  End With
                  Return True
              End Function)
    End Sub

    <Fact>
    Public Sub ShiftF1で担当者を変えるとヘッダーと終了時の初期設定に入る()
        Harness.ResetIni()
        Dim h As New Harness
        h.Run(Function()
                  'モーダル中は Harness の手順が進まないので、自前のタイマーで担当者ダイアログに答える
                  Dim tmr As New Timer With {.Interval = 100, .Enabled = True}
                  AddHandler tmr.Tick, Sub()
                                           Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "frm担当者")
                                           If frm Is Nothing Then Exit Sub
                                           ' The timer is disposed before the dialog is answered,
                                           ' so later ticks cannot act a second time.
                                           tmr.Dispose()
                                           frm.Controls.OfType(Of NnsTextBox.NnsTextBox).First.Text = "42"
                                           CType(frm.AcceptButton, Button).PerformClick()
                                       End Sub
                  Return Harness.Key(13)
              End Function,
              Function()
                  Assert.Equal("00042", Harness.Screen.CntHP.mcntHP_NAME(8))
                  Return True
              End Function)
        ' This is read after Run returns, so the code must have been written to the ini when the
        ' screen closed.
        Assert.Contains("<Xml担当者>00042</Xml担当者>", Harness.ReadIni())
    End Sub

    <Fact>
    Public Sub 入力エラーは案内を出しF8をメッセージ17で止める()
        Harness.ResetIni()
        File.Delete(Harness.DefFile)
        Dim h As New Harness With {.DialogFile = Path.Combine(Path.GetTempPath(), "mt2108_err.csv")}
        ' The dialog file is deleted up front so the final check shows that no F8 press wrote it.
        File.Delete(h.DialogFile)
        Dim lst As New List(Of Func(Of Boolean))
        ' Each case holds a field, a bad value and the label expected in the guidance: an empty
        ' major class, the non-numeric 1a, store From 2 above the default To of 1, and a
        ' hyphenated year-month.
        For Each c In {Tuple.Create("txt大分類From", "", "大分類"), Tuple.Create("txt分類To", "1a", "分類"),
                       Tuple.Create("txt店舗From", "2", "店舗"), Tuple.Create("txt年月From", "2024-01", "年月")}
            ' This is declared inside the loop, so each case keeps its own saved value between its
            ' two steps.
            Dim strOld As String = Nothing
            ' The control is looked up by name when called, so it is read from whatever
            ' Harness.Screen is current.
            Dim txt As Func(Of TextBox) = Function() CType(CallByName(Harness.Screen, c.Item1, CallType.Get), TextBox)
            lst.Add(Function()
                        strOld = txt().Text
                        txt().Text = c.Item2
                        Assert.True(Harness.Screen.mblnERR_On, c.Item3)
                        Assert.StartsWith(c.Item3 & "を設定してください", Harness.Screen.CntFP.mcntFPstrMsg)
                        Return Harness.Key(8)
                    End Function)
            ' F8 must stop with message 17, and putting the old value back must clear the error
            ' before the next case runs.
            lst.Add(Function()
                        Assert.Equal(Harness.Msg(17), Harness.Screen.CntFP.mcntFPstrMsg)
                        txt().Text = strOld
                        Assert.False(Harness.Screen.mblnERR_On, c.Item3)
                        Return True
                    End Function)
        Next
        h.Run(lst.ToArray)
        Assert.Empty(h.Messages)
        Assert.False(File.Exists(h.DialogFile))
    End Sub
End Class
