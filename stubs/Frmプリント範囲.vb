' 代替: 外部ライブラリ Frmプリント範囲 (印刷範囲入力画面) の代わり。呼び出し側が使うメンバーだけを持つ。
Namespace Frmプリント範囲
    ''' <summary>
    ''' 入力画面。gudt項目Data とチェック/ラジオ定義から自分を組み立て、ファンクションキーで Frmプリント範囲_Out を上げる。
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gudt項目Data() As udt項目Data
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public gobjCommDB As CommDB.clsCommDB
        Public mcnnMate As Npgsql.NpgsqlConnection
        Public gblnSNAME_Home_get As Boolean

        Public CntHP As New cntHaedPanel86.cntHaedPanel
        Public CntFP As New cntFkeyPanel86.cntFkeyPanel
        Public lbl年月 As New Label
        Public WithEvents chk1_1 As New CheckBox
        Public WithEvents chk1_2 As New CheckBox
        Public WithEvents txt店舗From As New NnsTextBox.NnsTextBox
        Public WithEvents txt店舗To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月To As New NnsTextBox.NnsTextBox
        Public WithEvents txt日付From As New NnsTextBox.NnsTextBox
        Public WithEvents txt日付To As New NnsTextBox.NnsTextBox
        Public WithEvents txt大分類From As New NnsTextBox.NnsTextBox
        Public WithEvents txt大分類To As New NnsTextBox.NnsTextBox
        Public WithEvents txt分類From As New NnsTextBox.NnsTextBox
        Public WithEvents txt分類To As New NnsTextBox.NnsTextBox
        Public WithEvents txt部門From As New NnsTextBox.NnsTextBox
        Public WithEvents txt部門To As New NnsTextBox.NnsTextBox
        Public WithEvents txt仕入先From As New NnsTextBox.NnsTextBox
        Public WithEvents txt仕入先To As New NnsTextBox.NnsTextBox
        Public WithEvents txtメーカーFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtメーカーTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt商品From As New NnsTextBox.NnsTextBox
        Public WithEvents txt商品To As New NnsTextBox.NnsTextBox
        Public WithEvents txt得意先From As New NnsTextBox.NnsTextBox
        Public WithEvents txt得意先To As New NnsTextBox.NnsTextBox
        Public WithEvents txt担当者From As New NnsTextBox.NnsTextBox
        Public WithEvents txt担当者To As New NnsTextBox.NnsTextBox
        Public WithEvents txtクラスFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtクラスTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt委託From As New NnsTextBox.NnsTextBox
        Public WithEvents txt委託To As New NnsTextBox.NnsTextBox
        Public WithEvents txtレポートFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtレポートTo As New NnsTextBox.NnsTextBox
        Public WithEvents txtレジFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtレジTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt品番From As New NnsTextBox.NnsTextBox
        Public WithEvents txt品番To As New NnsTextBox.NnsTextBox
        Public WithEvents txtカラーFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtカラーTo As New NnsTextBox.NnsTextBox
        Public WithEvents txtサイズFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtサイズTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt季節From As New NnsTextBox.NnsTextBox
        Public WithEvents txt季節To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日２From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日２To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日３From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日３To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日４From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日４To As New NnsTextBox.NnsTextBox
        Public WithEvents txt店舗１From As New NnsTextBox.NnsTextBox
        Public WithEvents txt店舗１To As New NnsTextBox.NnsTextBox

        Private mtxt(27, 1) As NnsTextBox.NnsTextBox                     '項目の From/To (添字 = enmMT2100_項目)
        Private mlbl(27, 1) As Label                                     '項目名・「～」
        Private mint項目 As New List(Of Integer)
        Private mbtn As New List(Of ButtonBase)                          'チェック・ラジオ (Tag = {グループ, 番号})
        Private mbln作成中 As Boolean

        Public Sub New()
            Dim t() As NnsTextBox.NnsTextBox = {txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To,
                txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To,
                txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo, txt委託From, txt委託To, txtレポートFrom, txtレポートTo,
                txtレジFrom, txtレジTo, txt品番From, txt品番To, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To,
                txt年月日From, txt年月日To, txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To, txt店舗１From, txt店舗１To}
            ClientSize = New Size(1024, 700)
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            Font = New Font(Font.FontFamily, 11)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            For k = 0 To t.Length \ 2 - 1
                Dim i As Integer = If(k < 23, k + 1, enmMT2100_項目.店舗１)
                mint項目.Add(i)
                For j = 0 To 1
                    mtxt(i, j) = t(k * 2 + j)
                    mtxt(i, j).Tag = i
                    mlbl(i, j) = If(i = enmMT2100_項目.年月 And j = 0, lbl年月, New Label)
                    mlbl(i, j).AutoSize = j = 1
                    mlbl(i, j).TextAlign = ContentAlignment.MiddleRight
                    If j = 1 Then mlbl(i, j).Text = "～"
                    AddHandler mtxt(i, j).Enter, Sub(s, e) RaiseEvent Frmプリント範囲_Got(s.Tag)
                    AddHandler mtxt(i, j).Leave, Sub(s, e) RaiseEvent Frmプリント範囲_Lost(s.Tag)
                    AddHandler mtxt(i, j).TextChanged, AddressOf subTxt_Changed
                    AddHandler mtxt(i, j).KeyDown, AddressOf subTxt_KeyDown
                    Controls.AddRange({mlbl(i, j), mtxt(i, j)})
                Next
            Next
            chk1_1.Tag = New Integer() {1, 1}
            chk1_2.Tag = New Integer() {1, 2}
            mbtn.AddRange({chk1_1, chk1_2})
            AddHandler CntFP.cntFP_Click, AddressOf subFkey_Push
        End Sub

        '+++ 機能：gudt項目Data・チェック/ラジオ定義から画面を組み立て、初期値を表示
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            mbln作成中 = True
            glngIni担当者 = CLng(Val(CntHP.mcntHP_NAME(8)))
            For Each i In mint項目
                With gudt項目Data(i)
                    Dim w As Integer = Math.Max(.mintNnsMaxByte, 4) * 9 + 16
                    mlbl(i, 0).Text = Trim(.mstrName)
                    mlbl(i, 0).SetBounds(.mintPosX - 156, .mintPosY, 150, 24)
                    mlbl(i, 1).Location = New Point(.mintPosX + w + 4, .mintPosY + 3)
                    For j = 0 To 1
                        Dim bln表示 As Boolean = .mintFlag = 1 And (j = 0 Or .mintToTxtFlag = 1)
                        mtxt(i, j).SetBounds(.mintPosX + j * (w + 28), .mintPosY, w, 24)
                        mtxt(i, j).MaxLength = .mintNnsMaxByte
                        mtxt(i, j).TabIndex = .mintIndex * 2 + j
                        mtxt(i, j).Visible = bln表示
                        mlbl(i, j).Visible = bln表示
                    Next
                End With
            Next
            For g = 1 To 5
                subGroup作成(g)
            Next
            sub初期値()
            mbln作成中 = False
            subERR_Chk()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        '+++ 機能：グループ g (1,2:チェック1,2  3～5:ラジオ1～3) を mintFlag = 1 のとき作成
        Private Sub subGroup作成(ByVal g As Integer)
            Dim u As Object = fncGrp(g), b As Object
            If u.mintFlag <> 1 Then Exit Sub
            Dim gbx As New GroupBox With {.Text = Trim(u.mstrGbxNm), .Bounds = New Rectangle(u.mintLocationX, u.mintLocationY, u.mintSizeWidth, u.mintSizeHeight)}
            Controls.Add(gbx)
            For n = 1 To 8
                If Not fncBox(u, "mblnchkNm{0}Flag", n) Then Continue For
                If g = 1 And n <= 2 Then
                    b = mbtn(n - 1)
                ElseIf g <= 2 Then
                    Dim c As New CheckBox
                    AddHandler c.CheckedChanged, AddressOf subBox_Changed
                    b = c
                Else
                    Dim r As New RadioButton
                    AddHandler r.CheckedChanged, AddressOf subBox_Changed
                    b = r
                End If
                If Not mbtn.Contains(b) Then mbtn.Add(b)
                b.Tag = New Integer() {g, n}
                b.Text = Trim(fncBox(u, "mstrchkNm{0}", n))
                b.Location = New Point(fncBox(u, "mintchkNm{0}_X", n), fncBox(u, "mintchkNm{0}_Y", n))
                b.AutoSize = True
                gbx.Controls.Add(b)
            Next
        End Sub

        Private Function fncGrp(ByVal g As Integer) As Object
            If g <= 2 Then Return gudtチェックボックス項目Data(g)
            Return gudtラジオボックス項目Data(g - 2)
        End Function

        '+++ 機能：ボックス定義の n 番目の項目 (例 "mstrchkNm{0}")
        Private Function fncBox(ByVal u As Object, ByVal strFmt As String, ByVal n As Integer) As Object
            Return u.GetType.GetField(String.Format(strFmt, n)).GetValue(u)
        End Function

        '+++ 機能：全項目・チェック/ラジオを初期値に戻す
        Private Sub sub初期値()
            For Each i In mint項目
                For j = 0 To 1
                    mtxt(i, j).Text = fnc初期値(i, j)
                Next
            Next
            For Each b As Object In mbtn
                b.Checked = fncBox(fncGrp(b.Tag(0)), "mblnchkNm{0}_Chk", b.Tag(1))
            Next
        End Sub

        Private Function fnc初期値(ByVal i As Integer, ByVal j As Integer) As String
            If fnc書式(i) IsNot Nothing Then Return Today.ToString(fnc書式(i), Globalization.CultureInfo.InvariantCulture)
            With gudt項目Data(i)
                Return If(If(j = 0, .mstrInitFrom, .mstrInitTo), CStr(If(j = 0, .mlngInitFrom, .mlngInitTo)))
            End With
        End Function

        '+++ 機能：日付項目の書式 (年月 yyyy/MM、日付・年月日* yyyy/MM/dd、他は Nothing)
        Private Function fnc書式(ByVal i As Integer) As String
            If i = enmMT2100_項目.年月 Then Return "yyyy/MM"
            If i = enmMT2100_項目.日付 Or (i >= 20 And i <= 23) Then Return "yyyy/MM/dd"
            Return Nothing
        End Function

        '+++ 機能：入力チェック。表示中の項目に受けられない値があれば mblnERR_On、その案内 (mstrMemo1) を表示
        Private Sub subERR_Chk()
            Dim strMsg As String = Nothing
            For Each i In mint項目
                If gudt項目Data(i).mintFlag = 1 AndAlso Not fnc項目Chk(i) Then
                    strMsg = Trim(gudt項目Data(i).mstrMemo1)
                    Exit For
                End If
            Next
            If strMsg IsNot Nothing Or mblnERR_On Then
                CntFP.mcntFPstrMsg = If(strMsg, "")
                CntFP.cntsubFP_Disp(cntFkeyPanel86.cntFkeyPanel.enmMT2100_FP.MSG_INFO)
            End If
            mblnERR_On = strMsg IsNot Nothing
        End Sub

        '+++ 機能：１項目のチェック (数値・年月 yyyy/MM・日付 yyyy/MM/dd、From <= To)。品番は文字なので対象外
        Private Function fnc項目Chk(ByVal i As Integer) As Boolean
            Dim lng(1) As Long, dtm As Date, strFmt As String = fnc書式(i)
            If i = enmMT2100_項目.品番 Then Return True
            For j = 0 To If(gudt項目Data(i).mintToTxtFlag = 1, 1, 0)
                Dim s As String = mtxt(i, j).Text.Trim
                If strFmt Is Nothing Then
                    If Not Long.TryParse(s, Globalization.NumberStyles.None, Nothing, lng(j)) Then Return False
                ElseIf s.Length = strFmt.Length AndAlso Date.TryParseExact(s, strFmt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm) Then
                    lng(j) = dtm.Ticks
                Else
                    Return False
                End If
                If j = 1 And lng(0) > lng(1) Then Return False
            Next
            Return True
        End Function

        Private Sub subTxt_Changed(ByVal sender As Object, ByVal e As EventArgs)
            If mbln作成中 Then Exit Sub
            subERR_Chk()
            RaiseEvent Frmプリント範囲_Txtchg(sender.Tag)
        End Sub

        '+++ 機能：Enter で TxtIn を上げ、次の項目へ
        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(sender.Tag)
            SelectNextControl(sender, True, True, True, True)
        End Sub

        Private Sub subBox_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles chk1_1.CheckedChanged, chk1_2.CheckedChanged
            If mbln作成中 OrElse (TypeOf sender Is RadioButton AndAlso Not sender.Checked) Then Exit Sub
            Dim n As Integer = sender.Tag(1)
            Select Case sender.Tag(0)
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(n)
                Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(n)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn1Chg(n)
                Case 4 : RaiseEvent Frmプリント範囲_Rbn2Chg(n)
                Case 5 : RaiseEvent Frmプリント範囲_Rbn3Chg(n)
            End Select
        End Sub

        '+++ 機能：F1～F12、Shift+F1～F12 (13～24)
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                e.SuppressKeyPress = True
                subFkey_Push(e.KeyCode - Keys.F1 + If(e.Shift, 13, 1))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        '+++ 機能：Fkey() をパネルのキーに反映
        Public Sub subFkey_Function()
            For i = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(enmMT2100_Fkey.F01)
        End Sub

        '+++ 機能：キー n を押す (キーボード・パネル共通)。Fkey(n) が True のときだけ。F3 中止、F13 担当者、他は Frmプリント範囲_Out(n)
        Public Sub subFkey_Push(ByVal e As Integer)
            If e < 1 Or e > 24 OrElse Not Fkey(e) Then Exit Sub
            Select Case e
                Case enmMT2100_Fkey.F03
                    mblnChk_Cancel = True
                    sub初期値()
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case enmMT2100_Fkey.F13
                    sub担当者入力()
                Case Else
                    RaiseEvent Frmプリント範囲_Out(e)
            End Select
        End Sub

        '+++ 機能：担当者コード入力 (数字)。OK で glngIni担当者 とヘッダーに反映
        Private Sub sub担当者入力()
            Dim lng As Long
            Dim frm As New Form With {.Name = "frm担当者", .Text = "担当者入力", .FormBorderStyle = FormBorderStyle.FixedDialog, .ClientSize = New Size(260, 90),
                .StartPosition = FormStartPosition.CenterParent, .ShowInTaskbar = False, .MinimizeBox = False, .MaximizeBox = False}
            Dim txt As New NnsTextBox.NnsTextBox With {.MaxLength = 5, .Location = New Point(90, 14), .Width = 80, .Text = Format(glngIni担当者, "00000")}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(50, 52)}
            Dim btnNG As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel, .Location = New Point(140, 52)}
            frm.Controls.AddRange({New Label With {.Text = "担当者:", .Location = New Point(16, 17), .AutoSize = True}, txt, btnOK, btnNG})
            frm.AcceptButton = btnOK
            frm.CancelButton = btnNG
            If frm.ShowDialog(Me) = DialogResult.OK AndAlso Long.TryParse(txt.Text.Trim, Globalization.NumberStyles.None, Nothing, lng) Then
                glngIni担当者 = lng
                CntHP.mcntHP_NAME(8) = Format(lng, "00000")
                CntHP.mcntHP_Disp()
            End If
            frm.Dispose()
        End Sub

        Public Enum enmMT2100_Fkey
            F01 = 1
            F02 = 2
            F03 = 3
            F04 = 4
            F05 = 5
            F06 = 6
            F07 = 7
            F08 = 8
            F09 = 9
            F10 = 10
            F11 = 11
            F12 = 12
            F13 = 13
            F14 = 14
            F15 = 15
            F16 = 16
            F17 = 17
            F18 = 18
            F19 = 19
            F20 = 20
            F21 = 21
            F22 = 22
            F23 = 23
            F24 = 24
        End Enum

        Public Enum enmMT2100_項目
            Null = -1
            タイトル = 0
            店舗 = 1
            年月 = 2
            日付 = 3
            大分類 = 4
            分類 = 5
            部門 = 6
            仕入先 = 7
            メーカー = 8
            商品 = 9
            得意先 = 10
            担当者 = 11
            クラス = 12
            棚番号 = 13
            端末番号 = 14
            委託 = 15
            品番 = 16
            会社 = 17
            船名 = 18
            部署 = 19
            年月日 = 20
            年月日２ = 21
            年月日３ = 22
            年月日４ = 23
            店舗１ = 27
        End Enum

        '画面項目定義(画面定義ファイルの１行)
        Public Structure udt項目Data
            Public mstrName As String
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom As String
            Public mstrInitTo As String
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        'コマンドライン(カンマ区切りの１項目)
        Public Structure udtCommandData
            Public mstrConnand As String
        End Structure

        'チェックボックス・ラジオボタンのグループ定義
        Public Structure udtボックス項目Data
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag As Boolean
            Public mintchkNm1_X As Integer
            Public mintchkNm1_Y As Integer
            Public mstrchkNm1 As String
            Public mblnchkNm1_Chk As Boolean
            Public mblnchkNm2Flag As Boolean
            Public mintchkNm2_X As Integer
            Public mintchkNm2_Y As Integer
            Public mstrchkNm2 As String
            Public mblnchkNm2_Chk As Boolean
            Public mblnchkNm3Flag As Boolean
            Public mintchkNm3_X As Integer
            Public mintchkNm3_Y As Integer
            Public mstrchkNm3 As String
            Public mblnchkNm3_Chk As Boolean
            Public mblnchkNm4Flag As Boolean
            Public mintchkNm4_X As Integer
            Public mintchkNm4_Y As Integer
            Public mstrchkNm4 As String
            Public mblnchkNm4_Chk As Boolean
            Public mblnchkNm5Flag As Boolean
            Public mintchkNm5_X As Integer
            Public mintchkNm5_Y As Integer
            Public mstrchkNm5 As String
            Public mblnchkNm5_Chk As Boolean
            Public mblnchkNm6Flag As Boolean
            Public mintchkNm6_X As Integer
            Public mintchkNm6_Y As Integer
            Public mstrchkNm6 As String
            Public mblnchkNm6_Chk As Boolean
            Public mblnchkNm7Flag As Boolean
            Public mintchkNm7_X As Integer
            Public mintchkNm7_Y As Integer
            Public mstrchkNm7 As String
            Public mblnchkNm7_Chk As Boolean
            Public mblnchkNm8Flag As Boolean
            Public mintchkNm8_X As Integer
            Public mintchkNm8_Y As Integer
            Public mstrchkNm8 As String
            Public mblnchkNm8_Chk As Boolean
        End Structure

    End Class
End Namespace
