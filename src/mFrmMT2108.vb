' Runs a five-year department sales report. Load opens or adopts the shared database connection
' and hands it to the global master objects and helper forms. It copies the initial settings into
' globals, loads the screen-definition XML into the item, check box, radio box and header arrays
' (writing a default file when none exists), and builds the empty gdtbMain table. Shown sets up
' the print-range dialog, subscribes to its events, shows it modally and then closes this form.
' Function keys in that dialog call Fncデータ取得実行, which fills gdtbMain per store and department over
' five yearly ranges before preview, print, PDF or CSV output.
Imports NnsTextBox
Imports cntFkeyPanel86
Imports cntHaedPanel86
Imports Frmプリント範囲.mFrmプリント範囲
Imports System.IO
Imports System.Xml.Serialization
Public Class mFrmMT2108
    '---TYPE定義-----------------------------------------

    Private mblnDBOpen As Boolean                                       'データベースオープンフラグ
    ''' <summary>
    ''' The path is relative to the start-up folder: subXml_画面定義_Read puts gstrAPL_PATH in front of
    ''' it, and Shown passes the same relative name on to the print-range dialog.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT2108_部門売上一覧５年.xml"
    Private mstrXml画面定義_File As String                              'MT2108画面定義XMLファイル名
    ''' <summary>
    ''' Both the read and the default write of the definition file use this encoding, so a file
    ''' edited by hand must be saved as Shift_JIS to be read back unchanged.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS") '文字コード指定
    ''' <summary>
    ''' Holds one comma-separated definition row per screen element. Deserialization replaces it as
    ''' a whole, or subXML_NoFile fills it, and then subXml_to_項目Data splits each row into the
    ''' arrays.
    ''' </summary>
    Public mXml画面定義 As New mFrmMT2108.XmlData                       'MT2108画面定義データ
    ''' <summary>
    ''' One serializer serves both the read in subXml_画面定義_Read and the default write in
    ''' subXML_NoFile, so both use the element names taken from XmlData's public fields.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(mFrmMT2108.XmlData))
    '---内部変数定義-------------------------------------
    Private mdecRec_Cnt As Decimal                   ''レコードカウンタ
    ''' <summary>
    ''' Set to the final gdtbMain row count at the end of Fncデータ取得実行. Zero makes that function show
    ''' the no-data message and return False.
    ''' </summary>
    Private mdecRec_Cnt_M As Decimal                 ''レコードカウンタ
    Private mdecRec_Cnt_T As Decimal                 ''レコードカウンタ

    Private mTxtBox As NnsTextBox.NnsTextBox

    Private mintTag As Integer
    Private mstrCommand As String
    ''' <summary>
    ''' Holds the last item index passed to gFrmプリント範囲_Got; a repeat of the same index returns
    ''' early. The field starts at 0, so a first Got event for index 0 is skipped as well.
    ''' </summary>
    Private mintBakGot_e As Integer

    Private mblnBumonFree_Get As Boolean
    Private mblnMakerFree_Get As Boolean
    Private mblnkisetFree_Get As Boolean

    ''' <summary>
    ''' Writes three values back into the shared initial-settings object ahead of the common
    ''' shutdown call: the operator number as five digits (42 becomes "00042"), the operator level
    ''' and the last CSV write folder. It then sets each global object and helper form reference to
    ''' Nothing.
    ''' </summary>
    Private Sub mFrmMT2108_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        Call gobjCommDB.psb共通終了() 'DBのクローズもこの中で行っています
        ' The connection is closed here only when this form opened it in Load; an adopted
        ' connection stays open for its owner.
        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If
        '---オブジェクトを閉じる---------
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjKyaku = Nothing
        gobjSNAME = Nothing                               '##2010

        gobjEOSCD = Nothing                               '##EOS'

        gFrmMs_Get = Nothing                              '##51
        gFrm集計明細 = Nothing                            '##49
        gFrmプリント範囲 = Nothing                        '##42

    End Sub
    ''' <summary>
    ''' The order here matters. The process check and the connection come first, because the master
    ''' objects, the system and other-name lookups all work through gobjCommDB and its connection.
    ''' The store defaults are written into the item data only after the definition has filled it,
    ''' and gdtbMain's columns are built last.
    ''' </summary>
    Private Sub mFrmMT2108_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' gstrVER fills slot 2 of the dialog header panel in Shown.
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath

        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' End stops execution at once, before any of the shared objects below are wired up.
        If gobjCommDB.pfc共通開始(Nothing) = False Then '----プロセス起動チェック
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        '###########CommDB:DB接続処理###############
        If mcnnMate.State = ConnectionState.Closed Then
            'DB接続されていない場合
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            ' Adopts the connection that gobjCommDB has just opened and records that this form
            ' owns it, so FormClosed will close it.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True

        Else
            'すでに接続ずみの場合
            gobjCommDB.mcnnMate = mcnnMate
            ' Another caller already holds an open connection; it is reused, and closing it is
            ' left to that caller.
            mblnDBOpen = False
        End If

        ' Points each master object and helper form at the same connection, so their queries run
        ' on the one connection opened or adopted above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKyaku.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate            '##2010
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate           '##51
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate           '##49
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate       '##42

        gobjEOSCD.mcnnMate = gobjCommDB.mcnnMate           '##EOS

        ' The master objects listed here and the print-range dialog also receive gobjCommDB
        ' itself. gobjSystm and the two other helper forms receive only the connection set above.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKyaku.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB                   '##2010

        gobjEOSCD.mobjcommDB = gobjCommDB                   '##EOS

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' Start date and time are first taken from the database clock. Both are overwritten from
        ' the local clock near the end of Load, so the later values are the ones left in the
        ' globals.
        Call gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE                  ''プロセス起動日付
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time             ''プロセス起動時刻

        '###########初期設定定義XMLファイルのRead ###############
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' The initial-settings XML values are copied into globals, and the rest of this form reads
        ' the globals. FormClosed writes back only the operator, the operator level and the last
        ' CSV write folder.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        ' Updated after a fully successful CSV export and written back to the initial settings in
        ' FormClosed.
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        ' When this is 1, the CSV save starts in the last folder used rather than the configured
        ' CSV folder.
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH

        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level

        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック

        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        ' 99999 means a store range can be entered. Any other value narrows the work to one store:
        ' this number in the WHERE conditions, and the store From box in the department fetch.
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗

        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' Command() returns the raw argument string. It is split on commas later, inside
        ' subXml_to_項目Data, so it must be set before the definition is read.
        mstrCommand = Command()
        ' On a definition error this call closes the form from inside Load. The IsDisposed check
        ' that follows keeps the rest of Load from running on a released form.
        Call subXml_画面定義_Read()
        ' A definition error has already closed and released this form (message 90).
        If Me.IsDisposed Then Exit Sub
        ' Store From/To defaults come from the terminal's store number, formatted "#0", so store 3
        ' gives "3" for both and store 0 gives "0".
        gudt項目Data(enmMT2108_項目.店舗).mstrInitFrom = Format(gintIni店舗, "#0")
        gudt項目Data(enmMT2108_項目.店舗).mstrInitTo = Format(gintIni店舗, "#0")

        ' The system object is cleared, keyed by company and fetched. Record 0 then supplies the
        ' fiscal start, the closing day, the address, the name and the phone number.
        Call gobjSystm.subシステム_Clear_All() 'システムオブジェクトの初期化
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call gobjSystm.fncシステム_get()            'システムデータ取得
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        With gobjSystm
            ' Both address lines are trimmed before they are joined, so padding at the end of the
            ' first line does not end up in the middle.
            gstrSysADDR = .mudtSYSTM(0).mstrADDR1.Trim & .mudtSYSTM(0).mstrADDR2.Trim
            gstrSysNM = .mudtSYSTM(0).mstrNM
            gstrSysTel = .mudtSYSTM(0).mstrTEL
        End With

        ' Each other-name lookup here and below uses main key 999 with a different sub key and
        ' copies VALUE1 into a global. The zero preset means a failed lookup leaves 0. The sub-34
        ' value has no such preset and keeps whatever it held before.
        gintIniCYOUAI = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 28
            If .fncその他名_get() = True Then
                gintIniCYOUAI = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 34
            If .fncその他名_get() = True Then
                gint数量少数桁 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintSyohnTenpoLock = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() = True Then
                gintSyohnTenpoLock = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' The product object keeps its own copy of the lock value, so it is assigned only after
        ' the lookup has set the global.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        gintInITanaErrPrint = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 30
            If .fncその他名_get() = True Then
                gintInITanaErrPrint = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintEOSCD = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 73
            If .fncその他名_get() = True Then
                gintEOSCD = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        ' The date manager gets the week start, fiscal start and closing day here, and again in
        ' Fncデータ取得実行 before each run.
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' The local clock is formatted as yyyyMMdd and HHmmss and stored as integers. These values
        ' replace the database start date and time read earlier.
        gintSTART_Date = Format(Now(), "yyyyMMdd")         'プロセス開始日付の取得
        gintSTART_Time = Format(Now(), "HHmmss")           'プロセス開始時刻の取得

        ' Builds gdtbMain's columns once. Fncデータ取得実行 clears only the rows, so the column layout
        ' set here is kept for every run.
        Call subMainDataTable_Set()

    End Sub
    ''' <summary>
    ''' Hands the definition arrays, header panel and function-key setup to the print-range dialog,
    ''' subscribes this form to its events and shows it modally. The handler does not return until
    ''' the dialog closes, and then it closes this form as well.
    ''' </summary>
    Private Sub FrmMT2108_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Const INT_SUM As Integer = 24              ''
        Dim intI As Integer
        ' Mono still raises Shown for a form that Load has closed.
        If Me.IsDisposed Then Exit Sub
        ' All dialog setup happens inside this With block. Load has already given gFrmプリント範囲 the
        ' connection and gobjCommDB.
        With gFrmプリント範囲

            ' Every user action in the dialog comes back through these events. Function keys
            ' arrive at gFrmプリント範囲_Out; focus, text, radio and check changes go to the small
            ' handlers further down.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            ' The dialog receives the same relative definition file name and this form's command,
            ' check box, radio box and item arrays.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data
            ' The header title is Memo1 of item 0 with trailing blanks removed. It is reused in
            ' the window caption, the header panel, the CSV and PDF file names and the first CSV
            ' line.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd() ''ヘッダータイトル
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") 'ヘッダータイトル
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Slot 11 shows the printer only when the definition names one; an empty Xmlプリンター
            ' leaves the slot as mcntHP_Init set it.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()
            .CntFP.mcntFP_Init()
            ' Each key is set up by index with an enable flag, a key label, a button caption and
            ' two colours. Indexes 13 and 17 carry the labels "F1 " and "F5 ", and gFrmプリント範囲_Out
            ' handles F17 as the settings key.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black


            .CntFP.mcntFPintF_FUNC(3) = False           '##49
            .CntFP.mcntFPstrL_NAME(3) = "F3"            '##49
            .CntFP.mcntFPstrB_NAME(3) = "中止"           '##49
            .CntFP.mcntFPcolBColor(3) = Color.LightPink '##49
            .CntFP.mcntFPcolFColor(3) = Color.Red       '##49

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示             '
            .CntFP.mcntFPcolFColor(5) = gcolF表示             '

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字             '
            .CntFP.mcntFPcolFColor(6) = gcolF即印字             '

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ             '
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ             '

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ             '
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ             '

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ             ''再分析
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ             ''再分析

            .CntFP.mcntFPintF_FUNC(12) = False         '##49
            .CntFP.mcntFPstrL_NAME(12) = "F12"          '##49
            .CntFP.mcntFPstrB_NAME(12) = "実行"          '##49
            .CntFP.mcntFPcolBColor(12) = Color.White     '##49
            .CntFP.mcntFPcolFColor(12) = Color.Black     '##49

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies each key's enable flag from the panel into the dialog's Fkey array for F01 to
            ' F24. The explicit assignments further down then override several of them.
            For intI = enmMT2100_Fkey.F01 To enmMT2100_Fkey.F24  'ファンクションキー設定
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next

            ' The key panel is drawn from F01, and any pending cancel flag is cleared before the
            ' dialog opens.
            Call .CntFP.cntsubFP_Disp(enmMT2100_Fkey.F01)
            .mblnChk_Cancel = False

            '担当者の表示
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' These overrides decide the final key state: F1, F3, F5 to F8 and indexes 13 and 17
            ' are on, F12 is off, and F9 keeps the False copied from its panel setting.
            .Fkey(1) = True
            .Fkey(3) = True
            '############################################
            '#######　メニュー起動用  #####################
            '############################################
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False   'F12は実行なので不可
            .Fkey(13) = True
            .Fkey(17) = True
            ' Called only after every Fkey flag above is final.
            .subFkey_Function()
            ' Turns the first command-line field, split while the definition was read in Load,
            ' into gint処理タイプ.
            Call subCommand_処理() '----コマンドラインの処理
            ' Preselects the first choice of radio group 1 before the dialog opens.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            .gblnSNAME_Home_get = True   ''##1

            Call subGetSnameNM()
            ' With a free store range (99999) both choices of check group 1 start checked; with a
            ' fixed store only the first choice does.
            If gintIni処理店舗 = 99999 Then

                .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True

            Else

                .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = False

            End If
            ' Blocks here until the dialog closes. All report work happens in the event handlers
            ' while it is open.
            .ShowDialog()

            ' Closing this form once the dialog is gone runs FormClosed, which saves the settings
            ' and releases the globals.
            Call Me.Close()                           ''MT2000終了

        End With
    End Sub
    ''' <summary>
    ''' The first command-line field picks the processing type. An empty field gives 0; otherwise
    ''' Val takes the leading number, so "2" gives 2 and "abc" gives 0.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If


    End Sub
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：画面定義のXmlデータをRead
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subXml_画面定義_Read()
        ' Reads the definition file when it exists, and otherwise writes the defaults first.
        ' Either way the rows are then converted into the item, check box, radio box and header
        ' arrays.
        Dim r As StreamReader
        Dim ex As Exception

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        '---ファイルの存在チェック-------------------------
        If IO.File.Exists(mstrXml画面定義_File) = True Then
            ' Any exception from deserializing, or from the conversion call inside the Try, shows
            ' message 90, closes the reader and closes the form. Load checks IsDisposed right
            ' after this call.
            r = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' After a good read the reader is closed before the conversion runs, so a
                ' conversion error closes it a second time in the Catch; closing a StreamReader
                ' twice does not throw.
                mXml画面定義 = CType(serializer.Deserialize(r), XmlData)
                r.Close()
                Call subXml_to_項目Data() 'XmlファイルのDataを項目Dataに変換
            Catch ex
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                r.Close()
                Call Me.Close() 'システム終了
            End Try
        Else
            ' With no file, the defaults are placed in mXml画面定義 and written out first, so the next
            ' start reads the created file instead.
            Call subXML_NoFile()
            Call subXml_to_項目Data() 'XmlファイルのDataを項目Dataに変換
        End If
    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：XmlファイルがないときにDefault値でファイル作成
    '+　備考：
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subXML_NoFile()

        ' Xml名称 is only the column legend and is never converted. Every item row below follows it:
        ' field 0 "Dummy", then Name, Flag, Key, PosX, PosY, Index, TabStop, Home, Order, Note,
        ' NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1 and Memo2.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Memo1 of this row holds the report title. Flag is 0, so ToTxtFlag is not read for it.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,部門売上一覧表(５年分)                                         ,                  ,"
        ' A live row, read by field: Flag 1, key 3, position (220,110), allowed range 0 to 99999,
        ' 5 bytes of input and CopyFlag 1.
        mXml画面定義.Xml店舗 = "Dummy,    店舗*:     ,0001,003,0220,0110,0001,0001,0003,00000,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        ' The base-month row is live (Flag 1). Fncデータ取得実行 appends "/01" to the text entered for it
        ' to get the base date.
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0220,0190,0002,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0000,001,0220,0190,0000,0000,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0001,004,0220,0220,0003,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0001,005,0220,0270,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0001,006,0220,0320,0005,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0260,0000,0000,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0310,0000,0000,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0360,0000,0000,0101,00000,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,顧客*:       ,0000,012,0220,0210,0000,0000,0022,00000,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0300,0000,0000,0014,00000,0000,担当者　　            ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0410,0000,0000,0023,00000,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,  棚番号 :     ,0000,019,0220,0350,0000,0000,0999,00000,0000,棚番号                ,000000001,0000000000000,0000099999999,0000000008,00000000,棚番号を設定してください。　０－９９９９９９９９       　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,端末番号 : ,0000,015,0220,0380,0000,0000,0999,00000,0000,端末番号              ,000000001,0000000000000,0000000009999,0000000004,00000000,端末番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,委託 :         ,0000,020,0220,0410,0000,0000,0999,00000,0001,0：通常　1:委託       ,000000001,0000000000000,0000000000001,0000000001,00000001,委託区分を設定してください。　０ｏｒ１　　　 　　      　　 ,                  ,"
        ' Blank or letter values in InitFrom/InitTo convert only for the 品番 row;
        ' in any other row CType to Long throws.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00000,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        ' The Xmlカラー, Xmlサイズ and Xml季節 rows carry the 会社, 船名 and 部署 definitions, and
        ' subXml_to_項目Data writes them to those items.
        mXml画面定義.Xmlカラー = "Dummy,会社*:   　　,0000,021,0220,0220,0000,0000,1391,00000,0000,会社　　　            ,000000001,0000000000000,0000000009999,0000000003,00000001,会社番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,船名*:   　　,0000,021,0220,0270,0000,0000,1392,00000,0000,船名　                ,000000001,0000000000000,0000000009999,0000000003,00000001,船名番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,部署*:     　　,0000,021,0220,0320,0000,0000,1393,00000,0000,部署　　              ,000000001,0000000000000,0000000009999,0000000001,00000001,部署番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  伝票日付*: ,0000,001,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,伝票日付を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml店舗１ = "Dummy,移動先店舗*: ,0000,003,0220,0210,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,移動先店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"

        '##########################################################################
        '  Dummy,チェック1,プリント単位,店舗,220,480,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,400,024,取消済み,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6
        '##########################################################################
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント店舗,220,480,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,400,024,取消済み,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        ' Group flag 0 with only the first box enabled.
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        '###########################################################################################################################################################################################
        '  Dummy,ラジオ1,集計単位,3,180,500,700,062,1,100,024,処理店舗,1,250,024,ジャーナル番号,1,400,024,ジャーナル種別,1,550,024,端末番号,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,
        '###########################################################################################################################################################################################
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,集計単位  　,180,500,700,062,1,100,024,棚番号　,1,250,024,部門　　,1,400,024,メーカー,1,550,024,端末番号,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        ' Six of the eight choices are enabled here, and the last two are off.
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        ' All eight choices are enabled in this group.
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"


        ' Header A supplies the CSV title line. Fields 1 to 4 are the store and department
        ' captions, and fields 5 and 6 are the quantity and amount captions repeated for each
        ' year.
        mXml画面定義.Xml帳票ヘッダーA = ",店舗,店舗名称,部門,部門名称,数量,金額,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "CSV  ,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' An empty printer name leaves header slot 11 untouched in Shown.
        mXml画面定義.Xmlプリンター = ""

        ' The defaults are written so later starts read them from disk. The INI folder under the
        ' start-up path must already exist for the writer to open the file.
        Dim w As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(w, mXml画面定義)
        w.Close()

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：XmlファイルのDataを項目Dataに変換
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subXml_to_項目Data()
        '############################
        '  数値項目を各型に変換
        '############################
        Dim strData() As String
        gudt項目Data(enmMT2108_項目.タイトル).mintHome = 14
        '+++++タイトル項目+++++++++++++++++++++++++

        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Each row is split on commas and written to the item slot named by the enum. Field
        ' positions are fixed, so an extra comma inside a caption shifts every later field.
        Call sub各項目定義変換処理(strData, enmMT2108_項目.タイトル)
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.店舗)
        '++++++++++++++++++++++++++++++
        '--021 全共通項目
        '++++++++++++++++++++++++++++++
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.年月)
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.日付)


        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.大分類)
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.分類)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.部門)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.仕入先)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.メーカー)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.商品)
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.得意先)
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.担当者)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.クラス)

        strData = Split(mXml画面定義.Xml委託, ",")
        ' Some rows fill items with other names: Xml委託 fills 棚番号, Xmlレポート fills 端末番号 and Xmlレジ
        ' fills 委託.
        Call sub各項目定義変換処理(strData, enmMT2108_項目.棚番号)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.端末番号)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.委託)
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.品番)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.会社)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.船名)
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.部署)
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.年月日)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.年月日２)
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.年月日３)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, enmMT2108_項目.年月日４)
        ' These three rows are converted only when present. A definition file without their
        ' elements leaves the fields Nothing, and the items keep their existing values.
        If mXml画面定義.Xml年月日５ = Nothing Then

        Else
            strData = Split(mXml画面定義.Xml年月日５, ",")
            Call sub各項目定義変換処理(strData, enmMT2108_項目.年月日５)
        End If

        If mXml画面定義.Xml店舗１ = Nothing Then

        Else
            strData = Split(mXml画面定義.Xml店舗１, ",")
            Call sub各項目定義変換処理(strData, enmMT2108_項目.店舗１)
        End If

        If mXml画面定義.Xmlテンダー = Nothing Then

        Else
            strData = Split(mXml画面定義.Xmlテンダー, ",")
            Call sub各項目定義変換処理(strData, enmMT2108_項目.テンダー)
        End If
        '############################
        '  数値項目を各型に変換
        '############################

        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check and radio rows go to their own arrays, indexed by the same enmMT2108_項目 values.
        Call subチェックボックス定義変換処理(strData, enmMT2108_項目.チェック1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, enmMT2108_項目.チェック2)

        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, enmMT2108_項目.ラジオ1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, enmMT2108_項目.ラジオ2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, enmMT2108_項目.ラジオ3)

        ' Report header rows A to D fill gudt帳票ヘッダー項目Data; only header A is read by the CSV title
        ' code in this form.
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, enmMT2108_帳票ヘッダー項目.A)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, enmMT2108_帳票ヘッダー項目.B)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, enmMT2108_帳票ヘッダー項目.C)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, enmMT2108_帳票ヘッダー項目.D)

        ' The printer name is copied as it is, without trimming.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' An empty command line splits into a single empty field. gudtCommandData(1) is then
        ' empty, and subCommand_処理 later sets processing type 0.
        strData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：チェックボックス項目Dataに変換処理
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Needs at least 39 fields (indexes 0 to 38); a shorter row throws, which ends in message
        ' 90 when the row came from disk. Flags go through CType, so "1" becomes True and "0"
        ' False. Positions and sizes rely on implicit conversion from string to Integer.
        Dim i As Integer = intI
        gudtチェックボックス項目Data(i).mintFlag = CType(strData(1), Integer)
        gudtチェックボックス項目Data(i).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(i).mintLocationX = strData(3)
        gudtチェックボックス項目Data(i).mintLocationY = strData(4)
        gudtチェックボックス項目Data(i).mintSizeWidth = strData(5)
        gudtチェックボックス項目Data(i).mintSizeHeight = strData(6)
        gudtチェックボックス項目Data(i).mblnchkNm1Flag = CType(strData(7), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm1_X = strData(8)
        gudtチェックボックス項目Data(i).mintchkNm1_Y = strData(9)
        ' Captions are trimmed, so the padding that aligns the definition rows is dropped.
        gudtチェックボックス項目Data(i).mstrchkNm1 = strData(10).Trim

        gudtチェックボックス項目Data(i).mblnchkNm2Flag = CType(strData(11), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm2_X = strData(12)
        gudtチェックボックス項目Data(i).mintchkNm2_Y = strData(13)
        gudtチェックボックス項目Data(i).mstrchkNm2 = strData(14).Trim

        gudtチェックボックス項目Data(i).mblnchkNm3Flag = CType(strData(15), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm3_X = strData(16)
        gudtチェックボックス項目Data(i).mintchkNm3_Y = strData(17)
        gudtチェックボックス項目Data(i).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(i).mblnchkNm4Flag = CType(strData(19), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm4_X = strData(20)
        gudtチェックボックス項目Data(i).mintchkNm4_Y = strData(21)
        gudtチェックボックス項目Data(i).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(i).mblnchkNm5Flag = CType(strData(23), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm5_X = strData(24)
        gudtチェックボックス項目Data(i).mintchkNm5_Y = strData(25)
        gudtチェックボックス項目Data(i).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(i).mblnchkNm6Flag = CType(strData(27), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm6_X = strData(28)
        gudtチェックボックス項目Data(i).mintchkNm6_Y = strData(29)
        gudtチェックボックス項目Data(i).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(i).mblnchkNm7Flag = CType(strData(31), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm7_X = strData(32)
        gudtチェックボックス項目Data(i).mintchkNm7_Y = strData(33)
        gudtチェックボックス項目Data(i).mstrchkNm7 = strData(34).Trim

        gudtチェックボックス項目Data(i).mblnchkNm8Flag = CType(strData(35), Boolean)
        gudtチェックボックス項目Data(i).mintchkNm8_X = strData(36)
        gudtチェックボックス項目Data(i).mintchkNm8_Y = strData(37)
        gudtチェックボックス項目Data(i).mstrchkNm8 = strData(38).Trim
    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：ラジオボックス項目Dataに変換処理
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Uses the same 39-field layout and conversions as the check box rows, written to
        ' gudtラジオボックス項目Data.
        Dim i As Integer = intI
        gudtラジオボックス項目Data(i).mintFlag = CType(strData(1), Integer)
        gudtラジオボックス項目Data(i).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(i).mintLocationX = strData(3)
        gudtラジオボックス項目Data(i).mintLocationY = strData(4)
        gudtラジオボックス項目Data(i).mintSizeWidth = strData(5)
        gudtラジオボックス項目Data(i).mintSizeHeight = strData(6)
        gudtラジオボックス項目Data(i).mblnchkNm1Flag = CType(strData(7), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm1_X = strData(8)
        gudtラジオボックス項目Data(i).mintchkNm1_Y = strData(9)
        gudtラジオボックス項目Data(i).mstrchkNm1 = strData(10).Trim

        gudtラジオボックス項目Data(i).mblnchkNm2Flag = CType(strData(11), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm2_X = strData(12)
        gudtラジオボックス項目Data(i).mintchkNm2_Y = strData(13)
        gudtラジオボックス項目Data(i).mstrchkNm2 = strData(14).Trim

        gudtラジオボックス項目Data(i).mblnchkNm3Flag = CType(strData(15), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm3_X = strData(16)
        gudtラジオボックス項目Data(i).mintchkNm3_Y = strData(17)
        gudtラジオボックス項目Data(i).mstrchkNm3 = strData(18).Trim

        gudtラジオボックス項目Data(i).mblnchkNm4Flag = CType(strData(19), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm4_X = strData(20)
        gudtラジオボックス項目Data(i).mintchkNm4_Y = strData(21)
        gudtラジオボックス項目Data(i).mstrchkNm4 = strData(22).Trim

        gudtラジオボックス項目Data(i).mblnchkNm5Flag = CType(strData(23), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm5_X = strData(24)
        gudtラジオボックス項目Data(i).mintchkNm5_Y = strData(25)
        gudtラジオボックス項目Data(i).mstrchkNm5 = strData(26).Trim

        gudtラジオボックス項目Data(i).mblnchkNm6Flag = CType(strData(27), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm6_X = strData(28)
        gudtラジオボックス項目Data(i).mintchkNm6_Y = strData(29)
        gudtラジオボックス項目Data(i).mstrchkNm6 = strData(30).Trim

        gudtラジオボックス項目Data(i).mblnchkNm7Flag = CType(strData(31), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm7_X = strData(32)
        gudtラジオボックス項目Data(i).mintchkNm7_Y = strData(33)
        gudtラジオボックス項目Data(i).mstrchkNm7 = strData(34).Trim

        gudtラジオボックス項目Data(i).mblnchkNm8Flag = CType(strData(35), Boolean)
        gudtラジオボックス項目Data(i).mintchkNm8_X = strData(36)
        gudtラジオボックス項目Data(i).mintchkNm8_Y = strData(37)
        gudtラジオボックス項目Data(i).mstrchkNm8 = strData(38).Trim

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：画面項目Dataに変換処理
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Maps fields 1 to 18 of one item row into gudt項目Data(intI). Numeric fields go through
        ' CType, so blank or text values throw, except InitFrom/InitTo of the 品番 row.
        Const INTHeder As Integer = 3       ''0～23件

        Dim i As Integer = intI

        ' The name is kept untrimmed, with its padding and asterisk.
        gudt項目Data(i).mstrName = strData(1)
        gudt項目Data(i).mintFlag = CType(strData(2), Integer)
        gudt項目Data(i).mintKey = CType(strData(3), Integer)
        gudt項目Data(i).mintPosX = CType(strData(4), Integer)
        gudt項目Data(i).mintPosY = CType(strData(5), Integer)

        gudt項目Data(i).mintIndex = CType(strData(6), Integer)
        gudt項目Data(i).mintTabStop = CType(strData(7), Integer)

        gudt項目Data(i).mintHome = CType(strData(8), Integer)
        gudt項目Data(i).mintOrder = CType(strData(9), Integer)
        gudt項目Data(i).mintNoteFlag = CType(strData(10), Integer)
        gudt項目Data(i).mstrNoteContents = strData(11)

        ' ToTxtFlag is read only for rows with Flag 1; every other row gets 0 whatever the file
        ' holds.
        If gudt項目Data(i).mintFlag = 1 Then
            gudt項目Data(i).mintToTxtFlag = CType(strData(12), Integer)
        Else
            gudt項目Data(i).mintToTxtFlag = False
        End If
        ' The 品番 row keeps From/To as text and trims only To. All other rows store them as Long.
        If intI = enmMT2108_項目.品番 Then
            gudt項目Data(i).mstrInitFrom = strData(13)
            gudt項目Data(i).mstrInitTo = strData(14).Trim
        Else
            ' For example, the 店舗 row gives 0 and 99999, and the 商品 row gives 0 and 9999999999999,
            ' a value that needs Long.
            gudt項目Data(i).mlngInitFrom = CType(strData(13), Long)
            gudt項目Data(i).mlngInitTo = CType(strData(14), Long)
        End If
        gudt項目Data(i).mintNnsMaxByte = CType(strData(15), Integer)
        gudt項目Data(i).mintCopyFlag = CType(strData(16), Integer)

        ' Memo1 keeps its trailing blanks; Shown trims the one it uses as the header title.
        gudt項目Data(i).mstrMemo1 = strData(17)
        gudt項目Data(i).mstrMemo2 = strData(18)

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：Commandラインコマンドを項目Dataに変換処理
    '+　備考：
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        ' Only the first five comma fields are stored, in gudtCommandData(1) to (5). Extra fields
        ' are ignored, and missing ones leave the earlier values in place.
        Const INTHeder As Integer = 2       ''0～23件

        Dim i As Integer
        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：帳票ヘッダー項目Dataに変換処理
    '+　備考：受け取ったデータをグループ項目Dataに代入
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Needs at least 31 fields. Field 0 is trimmed, so "CSV  " becomes "CSV"; the others are
        ' kept exactly, so any spaces in a caption appear in the CSV title.
        Dim i As Integer = intI

        gudt帳票ヘッダー項目Data(i).mstrHeaderNm0 = strData(0).Trim
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)
    End Sub
    Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

    End Sub
    ''' <summary>
    ''' Runs when the dialog is shown. It rewrites header slot 0 with the title and puts focus on
    ''' the first store box.
    ''' </summary>
    Sub gFrmプリント範囲_ShownGo()
        Const INT_Bikou As Integer = 7
        Const INT_ThePrice1 As Integer = 9


        With gFrmプリント範囲

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            '#########################################################################
            '   先頭のコントロールにフォーカスをセットする
            '#########################################################################
            .txt店舗From.Focus()

        End With
    End Sub
    ''' <summary>
    ''' Chooses where input starts again. With a free store range (99999) and a live store item
    ''' (Flag 1), focus goes to store From; in every other case it goes to date From. The text is
    ''' selected so that typing replaces it.
    ''' </summary>
    Sub gFrmプリント範囲_Disp_New_Go()

        With gFrmプリント範囲
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(enmMT2108_項目.店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                    .txt店舗From.SelectAll()
                Else
                    .txt日付From.Focus()
                    .txt日付From.SelectAll()
                End If
            Else
                .txt日付From.Focus()
                .txt日付From.SelectAll()

            End If
        End With


    End Sub
    ''' <summary>
    ''' Only 棚番号 is routed, and its branch is empty, so text changes trigger nothing here.
    ''' </summary>
    Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case enmMT2108_項目.棚番号
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Returns at once when the dialog reference is Nothing. Otherwise a pending cancel flag skips
    ''' the per-item checks, and the flag is cleared after every lost-focus event so it affects only
    ''' one of them.
    ''' </summary>
    Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then Exit Sub               ''INIの時アラートが出る

        With gFrmプリント範囲
            If .mblnChk_Cancel = True Then
            Else
                Select Case e
                    Case enmMT2108_項目.Null

                End Select
            End If

            .mblnChk_Cancel = False  ''Cancel_Chkを元に戻す

        End With
    End Sub

    ''' <summary>
    ''' The radio and check change handlers select on choices 1 to 5 with empty branches, so a
    ''' change there has no effect in this form.
    ''' </summary>
    Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e       ''
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e       ''
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e       ''
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e       ''
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e       ''
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    ''' <summary>
    ''' Repeated focus on the same item is dropped by comparing with mintBakGot_e, and the Select
    ''' that follows has no cases.
    ''' </summary>
    Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If mintBakGot_e = e Then Exit Sub
        mintBakGot_e = e

        With gFrmプリント範囲
            Select Case e

            End Select
        End With
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : メイン表ＣＳＶ書出処理
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subＣＳＶ書出処理()
        ' Shows message 26 and fills gobjCommDB with the title, folder, file name and filter. It
        ' then calls pfcCSV_Write_Main and branches on the returned status: 0 writes the file,
        ' while 1, 2 and any other value show messages 21, 22 and 20.
        Dim strFILE As String
        Dim intFileOut As Integer, blnChk As Boolean
        '########################
        '   共通　ＣＳＶ書き出し　####
        '########################
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' With CSV_WRITE_Last set to 1 the save starts in the last successful folder; otherwise it
        ' starts in the configured CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The file name is the title without spaces, an underscore, the program ID and ".csv"; for
        ' the default title it begins "部門売上一覧表(５年分)_".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        '------初期表示確認----------------
        gobjCommDB.pfcCSV_Write_Main()
        strFILE = gobjCommDB.mstrCSV_Write_File_Name
        intFileOut = gobjCommDB.mintCSV_Write_Status

        Select Case intFileOut
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(26, 26) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                ' Head also writes the title line, and the item rows follow only when both
                ' succeed. The folder is remembered only after every row has been written.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then

                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                        ' Becomes the starting folder for the next export when CSV_WRITE_Last is
                        ' 1, and FormClosed saves it to the initial settings.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                End With
            Case Else

                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                End With
        End Select

    End Sub
    '########################################################################################################
    ' 機能 : ＣＳＶ書出し（項目名）
    '########################################################################################################
    Private Function fncCSV_Write_Head() As Boolean

        ' The first line is the title without spaces, the program ID in brackets and a CR LF. This
        ' is the only write that passes False as the second argument; every later write passes
        ' True.
        Dim strPGMID As String = gstrPGMID
        Dim strTaitle As String = ""
        Dim strData As String
        '出力１行目
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(strPGMID, False, strData) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function
    '########################################################################################################
    ' 機能 : MT2108　ＣＳＶ書出しTITLE
    '########################################################################################################
    Private Function fncCSV_Write_Title() As Boolean
        ' Builds one CSV title line from header A: four captions, then a quantity and an amount
        ' caption for each year, each prefixed with that year's YYYY/MM label from gDateHani.
        ' Every field ends with a comma, the last one included.
        Dim strPGMID As String = gstrPGMID
        Dim strTaitle As String = ""
        Dim intI As Integer
        Dim srtData As String = ""

        Dim intC As Integer = enmMT2108_帳票ヘッダー項目.A
        srtData = srtData & gudt帳票ヘッダー項目Data(intC).mstrHeaderNm1 & ","
        srtData = srtData & gudt帳票ヘッダー項目Data(intC).mstrHeaderNm2 & ","
        srtData = srtData & gudt帳票ヘッダー項目Data(intC).mstrHeaderNm3 & ","
        srtData = srtData & gudt帳票ヘッダー項目Data(intC).mstrHeaderNm4 & ","

        ' The loop runs from 4 down to 0 because index 0 is the base year. With the default header
        ' the first pair reads "<label four years back>:数量" and "<label four years back>:金額",
        ' matching KOSU04 and URKEI04, which fncCSV_Write_Item writes first.
        For intI = 4 To 0 Step -1

            srtData = srtData & gDateHani(intI).strYYYYMM & ":" & gudt帳票ヘッダー項目Data(intC).mstrHeaderNm5 & ","
            srtData = srtData & gDateHani(intI).strYYYYMM & ":" & gudt帳票ヘッダー項目Data(intC).mstrHeaderNm6 & ","
        Next

        If gobjCommDB.pfcCSV_Write_Item(strPGMID, True, srtData) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If


    End Function
    '########################################################################################################
    ' 機能 : MT２1０８　ＣＳＶ書出し（明細）（縦出力）
    ' 備考 :
    '########################################################################################################
    Private Function fncCSV_Write_Item() As Boolean

        ' Writes one line per gdtbMain row in its sorted order, moving the progress bar against a
        ' maximum of the row count. It stops and returns False on the first failed write, after
        ' showing message 20.
        Dim strPGMID As String = gstrPGMID
        Dim strData As String

        Dim intI As Integer
        Dim intC As Integer 'レコードカウンタ

        intC = 0
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
            .CntFP.mcntFPintPbar(1) = intC
        End With

        fncCSV_Write_Item = True
        For Each objReader As DataRow In gdtbMain.Rows

            intC = intC + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intC
            gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)

            strData = ""
            '    出力：[店舗],[店舗名称],[部門],[部門名称],５年分の[数量],[金額]
            strData = strData & Format(CInt(objReader.Item("TENPO")), "#0") & ","
            strData = strData & FncTenpo_Nm_Get(CInt(objReader.Item("TENPO"))) & ","
            strData = strData & Format(CInt(objReader.Item("BUMON")), "#0") & ","
            strData = strData & fncBUMON_Nm_Get(CInt(objReader.Item("BUMON"))) & ","

            ' Year columns run from KOSU04/URKEI04 (four years back) to KOSU00/URKEI00 (base
            ' year), matching the title order. Format "#0" prints whole numbers, so 12.4 prints as
            ' 12 and zero as 0.
            strData = strData & Format(CDec(objReader.Item("KOSU04")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("URKEI04")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("KOSU03")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("URKEI03")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("KOSU02")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("URKEI02")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("KOSU01")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("URKEI01")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("KOSU00")), "#0") & ","
            strData = strData & Format(CDec(objReader.Item("URKEI00")), "#0") & ","

            If gobjCommDB.pfcCSV_Write_Item(strPGMID, True, strData) = True Then

            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Item = False
                Exit Function
            End If
        Next
    End Function
    '########################################################################################################
    ' 機能 : MT2108　ＣＳＶ書出し（先頭項目列追加処理）
    ' 備考 :
    '########################################################################################################
    Private Function FncCSV_Write(ByVal strData As String) As Boolean


        ' Writes one line that is already built, with the second argument True, and returns False
        ' after message 20 when the write fails.
        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            FncCSV_Write = False
        End If

    End Function
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : 部門売上一覧表　テーブルメイン処理
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subMainDataTable_Set()

        ' Defines gdtbMain keyed on (TENPO, BUMON), so Rows.Find takes an object array of store
        ' then department, with one quantity and one amount column per year suffix 00 to 04. It is
        ' called once from Load; adding the same column names a second time would throw.
        Dim udtPrimaryKey(1) As DataColumn

        gdtbMain.Clear()

        '   店舗を追加して、主キーに設定
        udtPrimaryKey(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        ' DefaultValue 0 on every column makes a NewRow start at 0, so subMain_UpDate can add to
        ' it with CDec instead of meeting DBNull.
        gdtbMain.Columns("TENPO").DefaultValue = 0

        '   部門を追加して、主キーに設定
        udtPrimaryKey(1) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0

        '   主キーを指定
        gdtbMain.PrimaryKey = udtPrimaryKey

        ' Suffix 00 is the base year and 01 to 04 are one to four years back; subMain_UpDate maps
        ' its type 0 to 4 to these suffixes.
        gdtbMain.Columns.Add("KOSU00", GetType(Decimal))          '基準年　売上個数
        gdtbMain.Columns("KOSU00").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI00", GetType(Decimal))          '基準年　売上金額
        gdtbMain.Columns("URKEI00").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU01", GetType(Decimal))          '１年前　売上個数
        gdtbMain.Columns("KOSU01").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI01", GetType(Decimal))          '１年前　売上金額
        gdtbMain.Columns("URKEI01").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU02", GetType(Decimal))          '２年前　売上個数
        gdtbMain.Columns("KOSU02").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI02", GetType(Decimal))          '２年前　売上金額
        gdtbMain.Columns("URKEI02").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU03", GetType(Decimal))          '３年前　売上個数
        gdtbMain.Columns("KOSU03").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI03", GetType(Decimal))          '３年前　売上金額
        gdtbMain.Columns("URKEI03").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU04", GetType(Decimal))          '４年前　売上個数
        gdtbMain.Columns("KOSU04").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI04", GetType(Decimal))          '４年前　売上金額
        gdtbMain.Columns("URKEI04").DefaultValue = 0


    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : 売上データ項目テーブル→項目データテーブル退避処理
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        ' Folds every row of gFrm集計明細's output table 1 into gdtbMain, using intType (0 to 4) as
        ' the year slot. It is called once per year, after the summary dialog returns without a
        ' cancel.
        Dim intJ As Integer
        Dim intMaxRow As Integer
        With gFrm集計明細
            intMaxRow = .gudtOutTable_1.Rows.Count
            For intJ = 0 To intMaxRow - 1
                Call subRowData_Syori(intType, .gudtOutTable_1.Rows(intJ))
            Next

        End With

    End Sub
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        ' Reads store, department, quantity and amount into gItemData. It adds them to the
        ' per-store row when per-store output is on, and to the store 99999 row when the all-store
        ' total is on. With both on, store 3, department 12, quantity 5 and amount 1000 add 5 and
        ' 1000 to row (3,12) and to row (99999,12).
        Dim objData(1) As Object
        Dim objFIND As DataRow

        gItemData.intTENPO = dROW.Item("GTENPO")
        gItemData.intBUMON = dROW.Item("GBUMON")
        gItemData.decKOSU = dROW.Item("URIALL_KOSU")
        gItemData.decURKEI = dROW.Item("URIALL_URKEI")

        If gblnItemTenpo = True Then
            objData(0) = gItemData.intTENPO
            objData(1) = gItemData.intBUMON

            objFIND = gdtbMain.Rows.Find(objData)
            If objFIND Is Nothing Then
                Call subMain_Insert(intTYpe)
            Else
                Call subMain_UpDate(intTYpe, objFIND)
            End If
        End If

        If gblnAllTenpo = True Then
            ' Replacing the store with 99999 has to come after the per-store step, which still
            ' needs the real store number.
            gItemData.intTENPO = 99999
            objData(0) = gItemData.intTENPO
            objData(1) = gItemData.intBUMON

            objFIND = gdtbMain.Rows.Find(objData)
            If objFIND Is Nothing Then
                Call subMain_Insert(intTYpe)
            Else
                Call subMain_UpDate(intTYpe, objFIND)
            End If
        End If


    End Sub
    Private Sub subMain_Insert(ByVal intType As Integer)
        Dim objFIND As DataRow

        ' The new row takes its key from gItemData and starts at the column defaults of 0. It is
        ' filled before Rows.Add, so its primary key is complete when it enters the table.
        objFIND = gdtbMain.NewRow
        objFIND.Item("TENPO") = gItemData.intTENPO
        objFIND.Item("BUMON") = gItemData.intBUMON
        Call subMain_UpDate(intType, objFIND)

        gdtbMain.Rows.Add(objFIND)
    End Sub
    Private Sub subMain_UpDate(ByVal intType As Integer, ByRef RowFind As DataRow)

        ' Adds gItemData's quantity and amount to the year pair chosen by intType. Any other type
        ' adds nothing, and subMain_Insert still adds the row with zeros.
        Select Case intType

        Case 0
            RowFind.Item("KOSU00") = CDec(RowFind.Item("KOSU00")) + gItemData.decKOSU
            RowFind.Item("URKEI00") = CDec(RowFind.Item("URKEI00")) + gItemData.decURKEI
        Case 1
            RowFind.Item("KOSU01") = CDec(RowFind.Item("KOSU01")) + gItemData.decKOSU
            RowFind.Item("URKEI01") = CDec(RowFind.Item("URKEI01")) + gItemData.decURKEI

        Case 2
            RowFind.Item("KOSU02") = CDec(RowFind.Item("KOSU02")) + gItemData.decKOSU
            RowFind.Item("URKEI02") = CDec(RowFind.Item("URKEI02")) + gItemData.decURKEI

        Case 3
            RowFind.Item("KOSU03") = CDec(RowFind.Item("KOSU03")) + gItemData.decKOSU
            RowFind.Item("URKEI03") = CDec(RowFind.Item("URKEI03")) + gItemData.decURKEI

        Case 4
            RowFind.Item("KOSU04") = CDec(RowFind.Item("KOSU04")) + gItemData.decKOSU
            RowFind.Item("URKEI04") = CDec(RowFind.Item("URKEI04")) + gItemData.decURKEI
        End Select

    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : ｆｒｍプリント範囲　プリント・パレビュー・ＣＳＶ書き出し処理分岐
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' A new preview form is created on every key press and disposed after each ShowDialog.
        ' gintPrintType is set just before it is shown: 1 for F05, 2 for F06 and 3 for F07.
        Dim gfrmプレビュー画面 As New mFrmRptPrint
        Dim mstrFilePath As String
        Dim intR As Integer
        Dim frm設定 As FrmMT2108_設定
        With gFrmプリント範囲

            ' Each action starts with the progress bar reset to 0 out of 20 and the message line
            ' cleared.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)

            Select Case e

                Case enmMT2100_Fkey.F17          ''項目データ設定
                    ' F17 opens the item settings form modally and redraws the key panel when it
                    ' closes.
                    frm設定 = New FrmMT2108_設定()
                    frm設定.ShowDialog()
                    frm設定.Dispose()
                    .CntFP.cntsubFP_Disp(enmMT2100_Fkey.F01)
                Case enmMT2100_Fkey.F01
                    ' F01 copies the operator number from the dialog so FormClosed saves it, then
                    ' closes the dialog and this form.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Call Me.Close() 'システム終了
                Case enmMT2100_Fkey.F05
                    ' F05 to F08 each check for input errors first and then fetch the data; output
                    ' happens only when both succeed.
                    If fnc実行条件チェック() = False Then
                    Else

                        If Fncデータ取得実行() = True Then

                            gintPrintType = 1

                            gfrmプレビュー画面.ShowDialog()
                            gfrmプレビュー画面.Dispose()

                        End If
                    End If
                Case enmMT2100_Fkey.F06
                    If fnc実行条件チェック() = False Then
                    Else
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 2
                            With gobjCommDB
                                ' Messages 24 and 25 come before and after the print. Refresh
                                ' makes the first message visible before the modal preview opens.
                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                            gFrmプリント範囲.CntFP.Refresh()

                            gfrmプレビュー画面.ShowDialog()

                            gfrmプレビュー画面.Dispose()

                            'プリント完了表示
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                        End If
                    End If
                Case enmMT2100_Fkey.F07
                    If fnc実行条件チェック() = False Then
                    Else
                        If Fncデータ取得実行() = True Then


                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)

                            ' Only status 0 shows the preview with type 3; any other status leaves
                            ' just the message that subPDFFile_Out has set.
                            intR = subPDFFile_Out()

                            If intR = 0 Then
                                gintPrintType = 3

                                gfrmプレビュー画面.ShowDialog()
                                gfrmプレビュー画面.Dispose()
                            End If

                        Else

                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With

                            .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)

                        End If

                    End If
                Case enmMT2100_Fkey.F08
                    ' AndAlso skips the fetch when the error check fails.
                    If fnc実行条件チェック() AndAlso Fncデータ取得実行() Then
                        Call subＣＳＶ書出処理()
                    End If
            End Select

        End With
        e = Nothing

    End Sub

    ''' <summary>
    ''' Fails with message 17 on the key panel when the dialog has flagged an input error, and
    ''' returns True otherwise.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        fnc実行条件チェック = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                fnc実行条件チェック = False
                Exit Function
            End If
        End With

    End Function

    ''' <summary>
    ''' Turns each live (Flag 1) range item into a WHERE condition for the summary form. A range
    ''' from 0 up to at least the item's maximum adds no condition; anything narrower sets the flag
    ''' and both bounds. For example, 部門 0 to 9999 adds nothing and 10 to 20 filters 10 through 20.
    ''' The boxes must hold numbers, since CType to Long is applied to them directly.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

        With gFrm集計明細

            If gudt項目Data(enmMT2100_項目.店舗).mintFlag = 1 Then
                ''ITEM抽出
                If gintIni処理店舗 = 99999 Then
                    ' For stores, a free range spanning 0 to 99999 clears the flag explicitly. A
                    ' fixed store sets both bounds to gintIni処理店舗 whatever the boxes hold.
                    If CType(gFrmプリント範囲.txt店舗From.Text, Long) = 0 And CType(gFrmプリント範囲.txt店舗To.Text, Long) >= 99999 Then
                        .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).blnWhereFlag = False
                    Else
                        .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).blnWhereFlag = True
                        .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).lngFrom = CType(gFrmプリント範囲.txt店舗From.Text, Long)
                        .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).lngTo = CType(gFrmプリント範囲.txt店舗To.Text, Long)
                    End If
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).blnWhereFlag = True                            ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).lngFrom = gintIni処理店舗                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).lngTo = gintIni処理店舗
                End If                        ''To
            End If

            If gudt項目Data(enmMT2100_項目.大分類).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt大分類From.Text, Long) = 0 And CType(gFrmプリント範囲.txt大分類To.Text, Long) >= 9999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgDAI_BRUI).blnWhereFlag = True                            ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgDAI_BRUI).lngFrom = CType(gFrmプリント範囲.txt大分類From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgDAI_BRUI).lngTo = CType(gFrmプリント範囲.txt大分類To.Text, Long)
                End If                                ''To
            End If
            If gudt項目Data(enmMT2100_項目.分類).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt分類From.Text, Long) = 0 And CType(gFrmプリント範囲.txt分類To.Text, Long) >= 9999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgBUNRUI).blnWhereFlag = True                            ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgBUNRUI).lngFrom = CType(gFrmプリント範囲.txt分類From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgBUNRUI).lngTo = CType(gFrmプリント範囲.txt分類To.Text, Long)
                End If                       ''To
            End If


            If gudt項目Data(enmMT2100_項目.部門).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt部門From.Text, Long) = 0 And CType(gFrmプリント範囲.txt部門To.Text, Long) >= 9999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgBUMON).blnWhereFlag = True                             ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgBUMON).lngFrom = CType(gFrmプリント範囲.txt部門From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgBUMON).lngTo = CType(gFrmプリント範囲.txt部門To.Text, Long)
                End If                      ''To
            End If

            If gudt項目Data(enmMT2100_項目.仕入先).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt仕入先From.Text, Long) = 0 And CType(gFrmプリント範囲.txt仕入先To.Text, Long) >= 999999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgSIIRE_CD).blnWhereFlag = True                           ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgSIIRE_CD).lngFrom = CType(gFrmプリント範囲.txt仕入先From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgSIIRE_CD).lngTo = CType(gFrmプリント範囲.txt仕入先To.Text, Long)
                End If                     ''To
            End If

            If gudt項目Data(enmMT2100_項目.メーカー).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txtメーカーFrom.Text, Long) = 0 And CType(gFrmプリント範囲.txtメーカーTo.Text, Long) >= 999999999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgMAKER).blnWhereFlag = True                           ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgMAKER).lngFrom = CType(gFrmプリント範囲.txtメーカーFrom.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgMAKER).lngTo = CType(gFrmプリント範囲.txtメーカーTo.Text, Long)
                End If                     ''To
            End If
            If gudt項目Data(enmMT2100_項目.クラス).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txtクラスFrom.Text, Long) = 0 And CType(gFrmプリント範囲.txtクラスTo.Text, Long) >= 9999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgCLASS).blnWhereFlag = True                           ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgCLASS).lngFrom = CType(gFrmプリント範囲.txtクラスFrom.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgCLASS).lngTo = CType(gFrmプリント範囲.txtクラスTo.Text, Long)
                End If                     ''To
            End If
            If gudt項目Data(enmMT2100_項目.商品).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt商品From.Text, Long) = 0 And CType(gFrmプリント範囲.txt商品To.Text, Long) >= 9999999999999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgSYOHIN).blnWhereFlag = True                          ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgSYOHIN).lngFrom = CType(gFrmプリント範囲.txt商品From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgSYOHIN).lngTo = CType(gFrmプリント範囲.txt商品To.Text, Long)
                End If                    ''To
            End If
            If gudt項目Data(enmMT2100_項目.担当者).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt担当者From.Text, Long) = 0 And CType(gFrmプリント範囲.txt担当者To.Text, Long) >= 9999999999999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgTANTO).blnWhereFlag = True                           ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgTANTO).lngFrom = CType(gFrmプリント範囲.txt担当者From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgTANTO).lngTo = CType(gFrmプリント範囲.txt担当者To.Text, Long)
                End If                     ''To
            End If
            If gudt項目Data(enmMT2100_項目.得意先).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt得意先From.Text, Long) = 0 And CType(gFrmプリント範囲.txt得意先To.Text, Long) >= 9999999999999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgKYAKU).blnWhereFlag = True                        ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgKYAKU).lngFrom = CType(gFrmプリント範囲.txt得意先From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgKYAKU).lngTo = CType(gFrmプリント範囲.txt得意先To.Text, Long)
                End If                 ''To
            End If
            If gudt項目Data(enmMT2100_項目.棚番号).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txt委託From.Text, Long) = 0 And CType(gFrmプリント範囲.txt委託To.Text, Long) = 999999999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgTEN_INJI).blnWhereFlag = True                         ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgTEN_INJI).lngFrom = CType(gFrmプリント範囲.txt委託From.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgTEN_INJI).lngTo = CType(gFrmプリント範囲.txt委託To.Text, Long)
                End If                     ''To
            End If

            If gudt項目Data(enmMT2100_項目.端末番号).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txtレポートFrom.Text, Long) = 0 And CType(gFrmプリント範囲.txtレポートTo.Text, Long) >= 9999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgREGI_NO).blnWhereFlag = True                         ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgREGI_NO).lngFrom = CType(gFrmプリント範囲.txtレポートFrom.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgREGI_NO).lngTo = CType(gFrmプリント範囲.txtレポートTo.Text, Long)
                End If                     ''To
            End If

            If gudt項目Data(enmMT2100_項目.委託).mintFlag = 1 Then
                ''ITEM抽出
                If CType(gFrmプリント範囲.txtレジFrom.Text, Long) = 0 And CType(gFrmプリント範囲.txtレジTo.Text, Long) >= 9999 Then
                Else
                    .gPara基本(enmMT2100_SQL_WHERE.flgKanri).blnWhereFlag = True                        ''Flg
                    .gPara基本(enmMT2100_SQL_WHERE.flgKanri).lngFrom = CType(gFrmプリント範囲.txtレジFrom.Text, Long)                      ''From
                    .gPara基本(enmMT2100_SQL_WHERE.flgKanri).lngTo = CType(gFrmプリント範囲.txtレジTo.Text, Long)
                End If                     ''To
            End If

        End With

    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : ＰＤＦ出力
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Function subPDFFile_Out() As Integer

        ' Uses the same gobjCommDB save-file fields and pfcCSV_Write_Main call as the CSV export,
        ' with the PDF folder and a ".PDF" name. It shows message 29, 22, 23 or 20 for status 0,
        ' 1, 2 or any other, and returns the status so the caller opens the PDF preview only for
        ' 0.
        Dim strFILE As String
        Dim intFileOut As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        '------初期表示確認----------------
        gobjCommDB.pfcCSV_Write_Main()
        strFILE = gobjCommDB.mstrCSV_Write_File_Name
        intFileOut = gobjCommDB.mintCSV_Write_Status

        Select Case intFileOut
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
                End With
        End Select

        Return intFileOut

    End Function
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : 集計売上ファイルからデータ取出し処理
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Function Fncデータ取得実行() As Boolean
        ' Runs the whole fetch. It resets gdtbMain, works out five yearly date ranges back from
        ' the base month, runs the summary dialog once per year and folds each result into that
        ' year's columns, then sorts by store and department. It returns False on a cancel or when
        ' no rows remain. The progress bar has a maximum of 8: step 1 after the department load, 2
        ' to 6 for the five years, 7 after sorting and 8 at the end.
        Const INT日数 As Integer = 7

        Const cCON_TIME_4 As Integer = 140000                  ''-04
        Const cCON_TIME_5 As Integer = 180000                  ''-05
        Const cCON_TIME_6 As Integer = 200000                  ''-06
        Const cCON_TIME_7 As Integer = 220000                  ''-07
        Const cCON_TIME_8 As Integer = 240000                  ''-08
        Const cCON_TIME_9 As Integer = 000000                  ''-09

        Dim wktime As Integer
        Dim intLoop As Integer
        Dim intAdd As Integer
        Dim dtm As Date

        Const strWhere As String = " TENPO , BUMON "
        Dim dtTable As DataTable
        Dim viewTable As DataView
        Dim dtbFilterdSortedTable As DataTable

        Fncデータ取得実行 = True
        DB_Category = 1

        With gFrmプリント範囲

            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then                 ''##108
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1       ''##108
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)
            End With


            .CntFP.mcntFPintPbar(0) = 8
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)
            .CntFP.Refresh()

            ' The per-store and all-store flags come from check boxes 1_1 and 1_2, and
            ' subRowData_Syori reads them for every result row.
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked   ''Itemに追加
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked     ''ALLに追加  ''

            ' Rows from the previous run are removed, and the column layout stays.
            gdtbMain.Clear()

            ' gobjBumon receives gdtbMain, both output flags and either the store range (Flag 1)
            ' or the store and department ranges (Flag 2). With a fixed store, the store From box
            ' is passed as both bounds.
            If gudt項目Data(enmMT2100_項目.店舗).mintFlag = 1 Then
                gobjBumon.mintKaisya = gintIni会社
                If gintIni処理店舗 = 99999 Then
                    Call gobjBumon.FncBUMON_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, .txt店舗From.Text, .txt店舗To.Text)
                Else
                    Call gobjBumon.FncBUMON_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, .txt店舗From.Text, .txt店舗From.Text)

                End If
            End If

            If gudt項目Data(enmMT2100_項目.店舗).mintFlag = 2 Then
                gobjBumon.mintKaisya = gintIni会社
                If gintIni処理店舗 = 99999 Then
                    Call gobjBumon.FncBUMON_DataTable_Get_A(gdtbMain, gblnItemTenpo, gblnAllTenpo, .txt店舗From.Text, .txt店舗To.Text, .txt部門From.Text, .txt部門To.Text)
                Else
                    Call gobjBumon.FncBUMON_DataTable_Get_A(gdtbMain, gblnItemTenpo, gblnAllTenpo, .txt店舗From.Text, .txt店舗From.Text, .txt部門From.Text, .txt部門To.Text)
                End If
            End If

            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)
            .CntFP.Refresh()

            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' The base date is the first day of the base month, so the entered text must parse as
            ' a date once "/01" is appended.
            dtm = CType(.txt年月From.Text & "/01", Date)

            ' Each loop index moves the base date back that many years. wktime is yyyyMMdd as an
            ' integer, and its label drops the day: wktime/100 truncated is a six-digit number
            ' formatted "0000/00". The same arithmetic on 12345601 would give "1234/56".
            For intLoop = 0 To 4
                intAdd = intLoop * -1
                wktime = CType(Format(dtm.AddYears(intAdd), "yyyyMMdd"), Integer)
                gDateHani(intLoop).strYYYYMM = Format(Int(wktime / 100), "0000/00")
                ' Start and end are both set to that date. The date manager then supplies the
                ' month range whose start and end days become this year's query bounds.
                gobj日付管理.mintStartDate = wktime
                gobj日付管理.mintEndDate = wktime

                gobj日付管理.Fnc日付範囲取得()
                gobj日付管理.Fnc年月範囲取得()

                gDateHani(intLoop).intDate_S = gobj日付管理.mintStart月日付
                gDateHani(intLoop).intDate_E = gobj日付管理.mintEnd月日付

            Next

            If Fncデータ取得実行 = True Then
                For intLoop = 0 To 4
                    .CntFP.mcntFPintPbar(1) = intLoop + 2
                    .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)
                    .CntFP.Refresh()

                    With gFrm集計明細
                        ' subPara_new runs first in every pass, ahead of the common ranges, the
                        ' store and department grouping and this year's date range set below.
                        .subPara_new()
                        .gintDataTableNo = 1                                    ''変更処理
                        .gintBaraType = cCON_BARA_TYPE_URIALL             ''売上ｿｰｽ
                        .gblnFrmDisp = True
                        .gintTanaDate = cCON_TANA_DATE_Non
                        Call sub集計明細_共通項目作成()

                        .gPara基本(enmMT2100_SQL_WHERE.flgTenpo).intGroup = 0                              ''##559
                        .gPara基本(enmMT2100_SQL_WHERE.flgBUMON).intGroup = 1                              ''##559

                        .gPara基本(enmMT2100_SQL_WHERE.flgDATE).blnWhereFlag = True           ''Flg
                        .gPara基本(enmMT2100_SQL_WHERE.flgDATE).lngFrom = gDateHani(intLoop).intDate_S     ''From
                        .gPara基本(enmMT2100_SQL_WHERE.flgDATE).lngTo = gDateHani(intLoop).intDate_E       ''To

                        .gPara取得(enmMT2100_SELECT.譲渡区分).blnGetFlag = True
                        .gPara明細(enmMT2100_ITEM明細.店別情報_1).blnGetFlag = True
                        .gPara明細(enmMT2100_ITEM明細.明細_3).blnGetFlag = True

                        ' The summary dialog runs modally and leaves its result in gudtOutTable_1.
                        ' A cancel stops the whole fetch, and no later years are run.
                        .ShowDialog()
                        If .gblnCancel = False Then
                            Call subdtbData_To_dtbMain_Syori(intLoop)
                        Else
                            Fncデータ取得実行 = False
                            Exit For
                        End If
                    End With
                Next
            End If

            If Fncデータ取得実行 = True Then
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 7
                gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)
                gFrmプリント範囲.CntFP.Refresh()
                ' Sorting copies the view's rows, in TENPO then BUMON order, into a clone of
                ' gdtbMain, which then becomes gdtbMain. Clone keeps the columns and the key, so
                ' later Find calls still work.
                viewTable = gdtbMain.DefaultView()
                dtTable = gdtbMain.Clone
                viewTable.Sort = strWhere
                For Each drv As DataRowView In viewTable
                    dtTable.ImportRow(drv.Row)
                Next
                gdtbMain.Clear()
                gdtbMain = dtTable

            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 8
                .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)
                .CntFP.Refresh()

                ' Zero rows shows the no-data message and sets the result to False, so no output
                ' is produced.
                mdecRec_Cnt_M = gdtbMain.Rows.Count

                If mdecRec_Cnt_M > 0 Then
                Else
                    Call SubNo_Data()                                  '該当なし
                    Fncデータ取得実行 = False                      ''##549
                End If
            End If
            ' The message line is cleared on every path, whether the fetch succeeded or not.
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.MSG_INFO)

            .CntFP.Refresh()

        End With

    End Function
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : 処理対象なし処理
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub SubNo_Data()

        ' Shows message 15 in a box, moves focus to store From if it is enabled or else to date
        ' From, and resets the progress bar. All of this happens only when the message lookup
        ' succeeds.
        With gobjCommDB
            If .FncGET_MSG(15, 15) = True Then    ''##108 条件に該当するデータがありませんでした。
                MsgBox(.mstrMsg_1)
                If gFrmプリント範囲.txt店舗From.Enabled = True Then
                    gFrmプリント範囲.txt店舗From.Focus()
                Else
                    gFrmプリント範囲.txt日付From.Focus()
                End If
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                gFrmプリント範囲.CntFP.cntsubFP_Disp(cntFkeyPanel.enmMT2100_FP.PROGRESS)
            End If
        End With

    End Sub

    '---画面定義XMLデータ-----------------------------------
    Public Structure XmlData
        ''' <summary>
        ''' Each public field becomes an XML element of the same name through XmlSerializer.
        ''' Renaming a field means existing files no longer fill it, and it stays Nothing.
        ''' </summary>
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        ''' <summary>
        ''' Header rows A to D: A drives the CSV title, while B, C and D are converted but not read
        ''' elsewhere in this form.
        ''' </summary>
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

End Class
