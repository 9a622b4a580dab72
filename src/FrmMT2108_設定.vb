Imports System.IO
Imports System.Xml.Serialization
''' <summary>
''' 画面定義ファイル(MT2108_部門売上一覧５年.xml)の編集。1要素1行(要素名, 値)で表示し、保存で書き戻す。変更は次回起動時に反映。
''' </summary>
Public Class FrmMT2108_設定
    ''' <summary>
    ''' Loaded once in Load and overwritten by the save button, so the saved grid replaces the
    ''' file's earlier contents.
    ''' </summary>
    Private mstrXml画面定義_File As String = Application.StartupPath & "\INI\MT2108_部門売上一覧５年.xml" '画面定義XMLファイル名
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS") '文字コード指定
    Private serializer As New XmlSerializer(GetType(mFrmMT2108.XmlData))
    ''' <summary>
    ''' Typed as ValueType so the boxed XmlData structure is passed as the same box to GetValue and
    ''' SetValue; the save loop's writes land in this box, which Serialize then writes out.
    ''' </summary>
    Private mobjXml画面定義 As ValueType                                '画面定義データ(Objectだと引数渡しでコピーされる)

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：画面定義ファイルを読んで一覧に表示
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub FrmMT2108_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using r As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            mobjXml画面定義 = serializer.Deserialize(r)
        End Using
        ' One row per public field of XmlData: column 0 holds the exact field name, which the save
        ' loop uses to find the field again.
        For Each fi As System.Reflection.FieldInfo In GetType(mFrmMT2108.XmlData).GetFields()
            dgv項目.Rows.Add(fi.Name, fi.GetValue(mobjXml画面定義))
        Next
    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：一覧の値を画面定義ファイルに保存して閉じる
    '+　備考：値のチェックはしない
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub btn保存_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn保存.Click
        ' Commits a cell still being edited; without it, text typed into the current cell would
        ' not be saved.
        dgv項目.EndEdit()
        For Each row As DataGridViewRow In dgv項目.Rows
            ' Appending "" turns the cell value into a String, so an empty cell is stored as ""
            ' rather than Nothing.
            GetType(mFrmMT2108.XmlData).GetField(row.Cells(0).Value).SetValue(mobjXml画面定義, row.Cells(1).Value & "")
        Next
        Using w As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
            serializer.Serialize(w, mobjXml画面定義)
        End Using
        ' Reached only if writing succeeded; an exception leaves the form open.
        Me.Close()
    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：保存せずに閉じる
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub btn閉じる_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn閉じる.Click
        Me.Close()
    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：F12 保存、F1 閉じる
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Handled before the focused control, such as the grid, sees the key; True stops further
        ' processing.
        If keyData = Keys.F12 Then btn保存.PerformClick() : Return True
        If keyData = Keys.F1 Then btn閉じる.PerformClick() : Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
