' 代替: 外部ライブラリ Frm集計明細 (売上集計ダイアログ) の代わり。PostgreSQL の売上明細 (uriage) を実際に集計する。
Imports System.Threading.Tasks
Imports Npgsql

Namespace Frm集計明細
    ''' <summary>
    ''' モーダルで表示すると、ON の条件ごとに From～To (パラメータ) で売上明細を絞り、intGroup の順のキーで
    ''' 数量・金額を合計して gudtOutTable_1 に入れ、自分で閉じる。取消・失敗は gblnCancel = True。
    ''' </summary>
    Public Class mFrm集計明細
        Inherits System.Windows.Forms.Form

        Public Const cCON_BARA_TYPE_URIALL As Integer = 1           '売上ソース
        Public Const cCON_TANA_DATE_Non As Integer = 0              '棚卸日付なし

        '抽出条件(値は gPara基本 の添字)
        Public Enum enmMT2100_SQL_WHERE
            flgTenpo = 0
            flgDATE = 1
            flgDAI_BRUI = 2
            flgBUNRUI = 3
            flgBUMON = 4
            flgSIIRE_CD = 5
            flgMAKER = 6
            flgCLASS = 7
            flgSYOHIN = 8
            flgTANTO = 9
            flgKYAKU = 10
            flgTEN_INJI = 11
            flgREGI_NO = 12
            flgKanri = 13
        End Enum

        Public Enum enmMT2100_SELECT
            譲渡区分 = 0
        End Enum

        Public Enum enmMT2100_ITEM明細
            店別情報_1 = 0
            明細_3 = 1
        End Enum

        Public Structure udtPara基本
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            Public intGroup As Integer                                  '集計キーの順(-1:キーにしない)
        End Structure

        Public Structure udtPara取得
            Public blnGetFlag As Boolean
        End Structure

        '条件ごとの売上明細の列(集計キーの列名は "G" & 列名の大文字)
        Private ReadOnly mstrCol() As String = {"tenpo", "uri_date", "dai_brui", "bunrui", "bumon", "siire_cd", "maker",
                                                "class_cd", "syohin", "tanto", "kyaku", "ten_inji", "regi_no", "kanri"}

        Public gPara基本(13) As udtPara基本
        Public gPara取得(0) As udtPara取得
        Public gPara明細(1) As udtPara取得
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gcnnMate As NpgsqlConnection
        Public gudtOutTable_1 As New DataTable
        Public gblnCancel As Boolean

        Private WithEvents btnCancel As New Button With {.Text = "中止", .Location = New Point(110, 50), .Size = New Size(80, 28)}
        Private mcmd As NpgsqlCommand

        Public Sub New()
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(300, 90)
            Me.ShowInTaskbar = False
            Me.Text = "集計中"
            Me.Controls.Add(New Label With {.Text = "売上を集計しています…", .Location = New Point(20, 15), .AutoSize = True})
            Me.Controls.Add(btnCancel)
            subPara_new()
        End Sub

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：全パラメータの初期化
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Sub subPara_new()
            For i As Integer = 0 To gPara基本.Length - 1
                gPara基本(i) = New udtPara基本 With {.intGroup = -1}
            Next
            Array.Clear(gPara取得, 0, gPara取得.Length)
            Array.Clear(gPara明細, 0, gPara明細.Length)
            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
        End Sub

        '表示のたびに集計して閉じる(Shown は初回の表示にしか来ない)
        Private Sub mFrm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then Exit Sub
            Me.Opacity = If(gblnFrmDisp, 1.0, 0.0)
            Me.BeginInvoke(Sub()
                               Me.Refresh()
                               gblnCancel = Not Fnc集計()
                               Me.Close()
                           End Sub)
        End Sub

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：売上明細の集計 → gudtOutTable_1 (G+キー列, URIALL_KOSU, URIALL_URKEI)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Private Function Fnc集計() As Boolean
            Dim lstKey As New List(Of Integer)
            Dim strWhere As String = ""
            mcmd = New NpgsqlCommand With {.Connection = gcnnMate}
            For i As Integer = 0 To gPara基本.Length - 1
                If gPara基本(i).intGroup >= 0 Then lstKey.Add(i)
                If gPara基本(i).blnWhereFlag Then
                    strWhere &= String.Format(" AND {0} BETWEEN @f{1} AND @t{1}", mstrCol(i), i)
                    mcmd.Parameters.AddWithValue("f" & i, gPara基本(i).lngFrom)
                    mcmd.Parameters.AddWithValue("t" & i, gPara基本(i).lngTo)
                End If
            Next
            lstKey.Sort(Function(a, b) gPara基本(a).intGroup.CompareTo(gPara基本(b).intGroup))
            Dim strKey As String = String.Join(", ", lstKey.ConvertAll(Function(i) mstrCol(i) & " AS ""G" & mstrCol(i).ToUpper & """"))
            Dim strGroup As String = String.Join(", ", lstKey.ConvertAll(Function(i) mstrCol(i)))
            mcmd.CommandText = "SELECT " & If(strKey = "", "", strKey & ", ") &
                "SUM(kosu) AS ""URIALL_KOSU"", SUM(urkei) AS ""URIALL_URKEI"" FROM uriage WHERE 1 = 1" & strWhere &
                If(strGroup = "", "", " GROUP BY " & strGroup & " ORDER BY " & strGroup)

            gudtOutTable_1 = New DataTable
            Dim tsk As Task = Task.Run(Sub()
                                           Using da As New NpgsqlDataAdapter(mcmd)
                                               da.Fill(gudtOutTable_1)
                                           End Using
                                       End Sub)
            Do Until tsk.IsCompleted
                Application.DoEvents()
                tsk.Wait(20)
            Loop
            Return Not tsk.IsFaulted AndAlso Not tsk.IsCanceled
        End Function

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            If mcmd IsNot Nothing Then mcmd.Cancel()
        End Sub

    End Class
End Namespace
