' 代替: 外部ライブラリ CommDB (共通DB・マスタ・日付管理) の代わり。PostgreSQL (Npgsql) で実際に動く。
Imports System.IO
Imports System.Xml.Serialization
Imports Npgsql

Namespace CommDB

    ''' <summary>
    ''' 初期設定ファイル (INI\初期設定.xml, Shift_JIS) の内容。
    ''' </summary>
    Public Structure udt初期設定
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String                 'DB 接続文字列
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public Xml下代表示 As String
        Public XmlTotalPage As String
    End Structure

    ''' <summary>
    ''' 共通処理: 初期設定・多重起動・DB接続・メッセージ・CSV/PDF ファイル指定と書き出し。
    ''' </summary>
    Public Class clsCommDB
        Private Const cINI_File As String = "\INI\初期設定.xml"
        Private Const cLOCK_File As String = "\INI\起動中.lock"
        Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly serializer As New XmlSerializer(GetType(udt初期設定))
        Private mblnLock As Boolean

        Public mstrPATH As String
        Public Xml初期設定 As udt初期設定
        Public mcnnMate As New NpgsqlConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：初期設定の読込と多重起動チェック(複数起動 0 で他に起動中なら False)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Using r As New StreamReader(mstrPATH & cINI_File, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(r), udt初期設定)
            End Using
            If Val(Xml初期設定.Xml複数起動) <> 0 Then Return True

            Dim strLock As String = mstrPATH & cLOCK_File
            If File.Exists(strLock) Then
                Dim intPid As Integer = CInt(Val(File.ReadAllText(strLock)))
                Try
                    If Not Process.GetProcessById(intPid).HasExited Then Return False
                Catch ex As ArgumentException
                    '記録されたプロセスは終了済み
                End Try
            End If
            File.WriteAllText(strLock, CStr(Process.GetCurrentProcess().Id))
            mblnLock = True
            Return True
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：DB接続(接続文字列は初期設定の Xmlオラクル)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：サーバー日時の取得(yyyyMMdd / HHmmss)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Sub pfcGetSysdate()
            Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
                Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                    dr.Read()
                    mintSYSDATE = CInt(dr.GetString(0))
                    mintSYSDATE_Time = CInt(dr.GetString(1))
                End Using
            End Using
        End Sub

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：メッセージ取得(最初の１件を mstrMsg_1 に)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            mstrMsg_1 = ""
            Using cmd As New NpgsqlCommand("SELECT msg FROM msg WHERE msg_no BETWEEN @f AND @t ORDER BY msg_no", mcnnMate)
                cmd.Parameters.AddWithValue("f", intFrom)
                cmd.Parameters.AddWithValue("t", intTo)
                Dim obj As Object = cmd.ExecuteScalar()
                If obj Is Nothing Then Return False
                mstrMsg_1 = CStr(obj)
            End Using
            Return True
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：書出しファイルの指定
        '+　備考：状態 0:指定 1:取消 2:書込不可・拡張子違い 9:その他
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    If mstrCSV_Write_Path <> "" AndAlso Directory.Exists(mstrCSV_Write_Path) Then
                        dlg.InitialDirectory = mstrCSV_Write_Path
                    End If
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlg.FileName
                End Using
                mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                If Path.GetExtension(mstrCSV_Write_File_Name).ToUpper <> mstrCSV_Write_Filter_Chk.ToUpper Then
                    mintCSV_Write_Status = 2
                    Exit Sub
                End If
                Dim blnNew As Boolean = Not File.Exists(mstrCSV_Write_File_Name)
                Try
                    Using fs As New FileStream(mstrCSV_Write_File_Name, FileMode.Append, FileAccess.Write)
                    End Using
                    If blnNew Then File.Delete(mstrCSV_Write_File_Name)
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                    mintCSV_Write_Status = 2
                    Exit Sub
                End Try
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：書出しファイルへ１行(Shift_JIS)。blnAppend False で新規
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using w As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    w.NewLine = vbCrLf
                    w.WriteLine(strData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：終了処理(初期設定の書き戻し、起動記録の削除、DB切断)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Sub psb共通終了()
            Using w As New StreamWriter(mstrPATH & cINI_File, False, Shift_JIS)
                serializer.Serialize(w, Xml初期設定)
            End Using
            If mblnLock Then
                File.Delete(mstrPATH & cLOCK_File)
                mblnLock = False
            End If
            mcnnMate.Close()
        End Sub

    End Class

    ''' <summary>
    ''' マスタ共通: 共有接続と共通オブジェクト。
    ''' </summary>
    Public MustInherit Class clsMaster
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB

        'パラメータ @p0, @p1 … の SQL を実行(値ひとつ、または表)
        Protected Function pfcScalar(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Object
            Using cmd As NpgsqlCommand = pfcCommand(strSQL, objPara)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Protected Function pfcTable(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As DataTable
            Dim dtb As New DataTable
            Using da As New NpgsqlDataAdapter(pfcCommand(strSQL, objPara))
                da.Fill(dtb)
            End Using
            Return dtb
        End Function

        Private Function pfcCommand(ByVal strSQL As String, ByVal objPara() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(strSQL, mcnnMate)
            For i As Integer = 0 To objPara.Length - 1
                cmd.Parameters.AddWithValue("p" & i, objPara(i))
            Next
            Return cmd
        End Function
    End Class

    '店舗マスタ
    Public Class clsTenpo
        Inherits clsMaster
        Public mintKaisya As Integer

        Public Function FncTenpo_Nm_Get(ByVal intTenpo As Integer) As String
            Dim obj As Object = pfcScalar("SELECT tenpo_nm FROM tenpo WHERE kaisya = @p0 AND tenpo = @p1", mintKaisya, intTenpo)
            Return If(obj Is Nothing, "", CStr(obj))
        End Function
    End Class

    '部門マスタ
    Public Class clsBumon
        Inherits clsMaster
        Public mintKaisya As Integer

        Public Function FncBUMON_Nm_Get(ByVal intBumon As Integer) As String
            Dim obj As Object = pfcScalar("SELECT bumon_nm FROM bumon WHERE kaisya = @p0 AND bumon = @p1", mintKaisya, intBumon)
            Return If(obj Is Nothing, "", CStr(obj))
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：店舗範囲の店舗×全部門の０行を追加(個別店舗・店舗合計 99999)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function FncBUMON_DataTable_Get(ByVal dtbMain As DataTable, ByVal blnItem As Boolean, ByVal blnAll As Boolean,
                                               ByVal strFrom As String, ByVal strTo As String) As Boolean
            Return FncBUMON_DataTable_Get_A(dtbMain, blnItem, blnAll, strFrom, strTo, "0", "9999")
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：同上、部門範囲つき。既にあるキーは追加しない
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function FncBUMON_DataTable_Get_A(ByVal dtbMain As DataTable, ByVal blnItem As Boolean, ByVal blnAll As Boolean,
                                                 ByVal strFrom As String, ByVal strTo As String,
                                                 ByVal strBumonFrom As String, ByVal strBumonTo As String) As Boolean
            Dim dtbTenpo As DataTable = pfcTable("SELECT tenpo FROM tenpo WHERE kaisya = @p0 AND tenpo BETWEEN @p1 AND @p2 ORDER BY tenpo",
                                                 mintKaisya, CInt(Val(strFrom)), CInt(Val(strTo)))
            Dim dtbBumon As DataTable = pfcTable("SELECT bumon FROM bumon WHERE kaisya = @p0 AND bumon BETWEEN @p1 AND @p2 ORDER BY bumon",
                                                 mintKaisya, CInt(Val(strBumonFrom)), CInt(Val(strBumonTo)))

            Dim lstTenpo As New List(Of Integer)
            If blnItem Then
                For Each r As DataRow In dtbTenpo.Rows
                    lstTenpo.Add(CInt(r("tenpo")))
                Next
            End If
            If blnAll AndAlso dtbTenpo.Rows.Count > 0 Then lstTenpo.Add(99999)

            For Each intTenpo As Integer In lstTenpo
                For Each r As DataRow In dtbBumon.Rows
                    If dtbMain.Rows.Find(New Object() {intTenpo, CInt(r("bumon"))}) Is Nothing Then
                        Dim drow As DataRow = dtbMain.NewRow
                        drow("TENPO") = intTenpo
                        drow("BUMON") = CInt(r("bumon"))
                        dtbMain.Rows.Add(drow)
                    End If
                Next
            Next
            Return True
        End Function
    End Class

    '担当者マスタ
    Public Class clsTanto
        Inherits clsMaster
    End Class

    '得意先マスタ
    Public Class clsKyaku
        Inherits clsMaster
    End Class

    'EOSコード
    Public Class clsEOSCD
        Inherits clsMaster
    End Class

    '商品マスタ
    Public Class clsSyohn
        Inherits clsMaster
        Public mintSyohnTenpoLock As Integer
    End Class

    ''' <summary>
    ''' システムマスタ(会社ごとの期首・締日・名称・住所)。
    ''' </summary>
    Public Class clsSystm
        Inherits clsMaster

        Public Structure udtSYSTM
            Public mintKAISYA As Integer
            Public mstrNM As String
            Public mstrADDR1 As String
            Public mstrADDR2 As String
            Public mstrTEL As String
            Public mintHAJIME As Integer             '期首月
            Public mintSIME As Integer               '締日(0・31:月末)
        End Structure

        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New udtSYSTM With {.mstrNM = "", .mstrADDR1 = "", .mstrADDR2 = "", .mstrTEL = ""}
        End Sub

        Public Function fncシステム_get() As Boolean
            Using cmd As New NpgsqlCommand("SELECT nm, addr1, addr2, tel, hajime, sime FROM systm WHERE kaisya = @k", mcnnMate)
                cmd.Parameters.AddWithValue("k", mudtSYSTM(0).mintKAISYA)
                Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                    If Not dr.Read() Then Return False
                    mudtSYSTM(0).mstrNM = dr.GetString(0)
                    mudtSYSTM(0).mstrADDR1 = dr.GetString(1)
                    mudtSYSTM(0).mstrADDR2 = dr.GetString(2)
                    mudtSYSTM(0).mstrTEL = dr.GetString(3)
                    mudtSYSTM(0).mintHAJIME = dr.GetInt32(4)
                    mudtSYSTM(0).mintSIME = dr.GetInt32(5)
                End Using
            End Using
            Return True
        End Function
    End Class

    ''' <summary>
    ''' その他名マスタ(会社・MAIN・SUB をキーに名称と値)。
    ''' </summary>
    Public Class clsSNAME
        Inherits clsMaster

        Public Structure udtSNAME
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNAME As String
            Public mdecVALUE1 As Decimal
        End Structure

        Public mudtSNAME(0) As udtSNAME

        Public Function fncその他名_get() As Boolean
            Using cmd As New NpgsqlCommand("SELECT name, value1 FROM sname WHERE kaisya = @k AND main = @m AND sub = @s", mcnnMate)
                cmd.Parameters.AddWithValue("k", mudtSNAME(0).mintKAISYA)
                cmd.Parameters.AddWithValue("m", mudtSNAME(0).mintMAIN)
                cmd.Parameters.AddWithValue("s", mudtSNAME(0).mlngSUB)
                Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                    If Not dr.Read() Then Return False
                    mudtSNAME(0).mstrNAME = dr.GetString(0)
                    mudtSNAME(0).mdecVALUE1 = dr.GetDecimal(1)
                End Using
            End Using
            Return True
        End Function
    End Class

    ''' <summary>
    ''' 日付管理: 締日から売上期間(yyyyMMdd)を求める。締日 0・31 は月末締め。
    ''' </summary>
    Public Class cls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart日付 As Integer
        Public mintEnd日付 As Integer

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：mintStartDate の月の売上期間 → mintStart月日付～mintEnd月日付
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtm As Date = fnc日付(mintStartDate)
            mintStart月日付 = fnc期間開始(dtm.Year, dtm.Month)
            mintEnd月日付 = fnc期間終了(dtm.Year, dtm.Month)
            Return True
        End Function

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+　機能：mintStartDate～mintEndDate を含む売上期間 → mintStart日付～mintEnd日付
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtmS As Date = fnc売上月(fnc日付(mintStartDate))
            Dim dtmE As Date = fnc売上月(fnc日付(mintEndDate))
            mintStart日付 = fnc期間開始(dtmS.Year, dtmS.Month)
            mintEnd日付 = fnc期間終了(dtmE.Year, dtmE.Month)
            Return True
        End Function

        '日付の属する売上月(締日の翌日からは翌月)
        Private Function fnc売上月(ByVal dtm As Date) As Date
            Dim dtmMonth As New Date(dtm.Year, dtm.Month, 1)
            If dtm.Day > fnc締日(dtm.Year, dtm.Month) Then Return dtmMonth.AddMonths(1)
            Return dtmMonth
        End Function

        Private Function fnc締日(ByVal intYear As Integer, ByVal intMonth As Integer) As Integer
            Dim intLast As Integer = Date.DaysInMonth(intYear, intMonth)
            If mint締日 <= 0 OrElse mint締日 >= intLast Then Return intLast
            Return mint締日
        End Function

        Private Function fnc期間終了(ByVal intYear As Integer, ByVal intMonth As Integer) As Integer
            Return CInt(Format(New Date(intYear, intMonth, fnc締日(intYear, intMonth)), "yyyyMMdd"))
        End Function

        Private Function fnc期間開始(ByVal intYear As Integer, ByVal intMonth As Integer) As Integer
            Dim dtm As Date = New Date(intYear, intMonth, 1).AddMonths(-1)
            Return CInt(Format(New Date(dtm.Year, dtm.Month, fnc締日(dtm.Year, dtm.Month)).AddDays(1), "yyyyMMdd"))
        End Function

        Private Function fnc日付(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function
    End Class

    ''' <summary>
    ''' マスタ検索画面(このプログラムは接続を渡すだけで開かない)。
    ''' </summary>
    Public Class mFrmMs_Get
        Inherits System.Windows.Forms.Form
        Public mcnnMate As NpgsqlConnection
    End Class

End Namespace
