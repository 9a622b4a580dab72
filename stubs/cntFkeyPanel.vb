' 代替: 外部ライブラリ cntFkeyPanel86 (ファンクションキーパネル) の代わり。
Namespace cntFkeyPanel86
    ''' <summary>
    ''' 画面下部: メッセージ行、プログレスバー、F1～F12 と Shift+F1～F12 (13～24) のキー。キーを押すと cntFP_Click(番号)。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

        Public Enum enmMT2100_FP
            MSG_INFO = 5
            PROGRESS = 6
        End Enum

        Public Event cntFP_Click(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Private mbtn(24) As Button
        Private mlblMsg As New Label With {.Location = New Point(6, 4), .Size = New Size(700, 20), .ForeColor = Color.Blue}
        Private mpbr As New ProgressBar With {.Location = New Point(716, 4), .Size = New Size(300, 18)}

        Public Sub New()
            Dock = DockStyle.Bottom
            Height = 120
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            For i = 1 To 24
                mbtn(i) = New Button With {.Tag = i, .TabStop = False, .Size = New Size(83, 44), .Font = New Font(Font.FontFamily, 9),
                    .Location = New Point(4 + ((i - 1) Mod 12) * 85, 26 + ((i - 1) \ 12) * 46)}
                AddHandler mbtn(i).Click, Sub(s, e) RaiseEvent cntFP_Click(CInt(s.Tag))
                Controls.Add(mbtn(i))
            Next
            mcntFP_Init()
        End Sub

        '+++ 機能：キー・メッセージ・プログレスを初期化
        Public Sub mcntFP_Init()
            For i = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = Color.Empty
                mcntFPcolFColor(i) = Color.Empty
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
        End Sub

        '+++ 機能：表示 (5:メッセージ 6:プログレス 他:キーを含め全部)
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Dim bln全 As Boolean = intMode <> enmMT2100_FP.MSG_INFO And intMode <> enmMT2100_FP.PROGRESS
            If bln全 Then
                For i = 1 To 24
                    mbtn(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                    mbtn(i).BackColor = mcntFPcolBColor(i)
                    mbtn(i).ForeColor = mcntFPcolFColor(i)
                    mbtn(i).Enabled = mcntFPintF_FUNC(i)
                Next
            End If
            If bln全 Or intMode = enmMT2100_FP.MSG_INFO Then mlblMsg.Text = mcntFPstrMsg
            If bln全 Or intMode = enmMT2100_FP.PROGRESS Then
                mpbr.Maximum = Math.Max(mcntFPintPbar(0), 0)
                mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbr.Maximum)
            End If
            Refresh()
        End Sub
    End Class
End Namespace
