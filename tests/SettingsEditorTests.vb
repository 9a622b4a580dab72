''' <summary>
''' Changes the default department range through the Shift+F5 settings form and checks that the next
''' start of the screen uses it. 部門範囲 records the From～To text on each start, giving the defaults
''' 0～9999 on the first run and 20～30 on the second. The Finally block deletes the definition file
''' so the saved change does not reach other tests.
''' </summary>
Public Class SettingsEditorTests
    <Fact>
    Public Sub ShiftF5の設定で部門の初期範囲を変えると次の起動で反映される()
        Harness.ResetIni()
        File.Delete(Harness.DefFile)
        Dim lst As New List(Of String)
        Dim 部門範囲 As Func(Of Boolean) = Function()
                                          lst.Add(Harness.Screen.txt部門From.Text & "～" & Harness.Screen.txt部門To.Text)
                                          Return True
                                      End Function
        Try
            Dim h As New Harness
            h.Run({部門範囲}.Concat(ReportTests.押す(17, Function()
                      Dim f As Form = Application.OpenForms.OfType(Of FrmMT2108_設定).FirstOrDefault
                      If f Is Nothing OrElse Not f.Visible Then Return False
                      Dim row As DataGridViewRow = CType(f.Controls("dgv項目"), DataGridView).Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "Xml部門")
                      ' Fields 13 and 14 of the comma-separated Xml部門 value are replaced with 20
                      ' and 30, zero-padded to 13 digits.
                      Dim str() As String = Split(CStr(row.Cells(1).Value), ",")
                      str(13) = "0000000000020"
                      str(14) = "0000000000030"
                      row.Cells(1).Value = Join(str, ",")
                      CType(f.Controls("btn保存"), Button).PerformClick()
                      Return True
                  End Function)).ToArray)
            h = New Harness
            h.Run(部門範囲)
            Assert.Equal({"0～9999", "20～30"}, lst)
        Finally
            File.Delete(Harness.DefFile)
        End Try
    End Sub
End Class
