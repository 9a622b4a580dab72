Imports CommDB
Imports Frmプリント範囲
Imports Frmプリント範囲.mFrmプリント範囲
Imports Frm集計明細
Imports cntFkeyPanel86
''' <summary>
''' MT2108 部門売上一覧表(５年分) の共通定義: 画面・帳票・共通オブジェクトが使うグローバル変数、列挙、名称取得。
''' </summary>
Public Module modMT2108

    '---プログラム情報-----------------------------------
    Public Const gstrPGMID As String = "MT2108"                          'プログラムID
    ''' <summary>
    ''' Filled by subGetSnameNM, which also pushes it into the print-range header.
    ''' </summary>
    Public gstrName As String = ""                                       'ヘッダー名称(その他名 999/0)
    Public gstrVER As String                                             'バージョン
    Public gstrAPL_PATH As String                                        'アプリケーションパス
    Public gHeaderTitle As String = ""                                   'ヘッダータイトル
    Public gint処理タイプ As Integer                                     'コマンドライン 第1項目
    Public gstrPrinterNm As String = ""                                  'プリンター名(画面定義)
    ''' <summary>
    ''' Read by mFrmRptPrint when it is shown; any value other than 2 or 3 displays the report.
    ''' </summary>
    Public gintPrintType As Integer                                      '1:表示 2:即印字 3:ＰＤＦ
    Public DB_Category As Integer

    '---共通オブジェクト---------------------------------
    Public mcnnMate As New Npgsql.NpgsqlConnection
    ''' <summary>
    ''' Besides database work, mFrmRptPrint raises its mintPrintSEQ_999 counter per report and takes
    ''' the PDF file name from its mstrCSV_Write_File_Name.
    ''' </summary>
    Public gobjCommDB As New clsCommDB
    ''' <summary>
    ''' gobjTenpo and gobjBumon are shared lookup objects; the name functions below set their
    ''' company code before every lookup.
    ''' </summary>
    Public gobjTenpo As New clsTenpo
    Public gobjBumon As New clsBumon
    Public gobjTanto As New clsTanto
    Public gobjSystm As New clsSystm
    Public gobjSyohn As New clsSyohn
    Public gobjKyaku As New clsKyaku
    ''' <summary>
    ''' Used by subGetSnameNM, which fills element 0 of its request array.
    ''' </summary>
    Public gobjSNAME As New clsSNAME
    Public gobjEOSCD As New clsEOSCD
    Public gobj日付管理 As New cls日付管理
    Public gFrmMs_Get As New mFrmMs_Get
    Public gFrm集計明細 As New mFrm集計明細
    ''' <summary>
    ''' Created with the module, so its CntFP and CntHP exist before the print form and
    ''' subGetSnameNM use them.
    ''' </summary>
    Public gFrmプリント範囲 As New mFrmプリント範囲
    ''' <summary>
    ''' Nothing until mFrmRptPrint copies gFrmプリント範囲.CntFP into it on Shown.
    ''' </summary>
    Public gcntFP As cntFkeyPanel                                        '帳票のプログレス表示先

    '---初期設定(Xml初期設定)----------------------------
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    '---システム・その他名-------------------------------
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gstrSysADDR As String
    Public gstrSysNM As String
    Public gstrSysTel As String
    Public gintIniCYOUAI As Integer
    Public gint数量少数桁 As Integer
    Public gintSyohnTenpoLock As Integer
    Public gintInITanaErrPrint As Integer
    Public gintEOSCD As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    '---画面定義-----------------------------------------
    Public gudt項目Data(28) As udt項目Data
    ''' <summary>
    ''' Bounds are upper indices, not counts: gudtCommandData(5) has six elements, 0 to 5, and
    ''' gudt項目Data above has 29, 0 to 28, matching テンダー = 28, the highest 項目 value.
    ''' </summary>
    Public gudtCommandData(5) As udtCommandData
    ''' <summary>
    ''' Three elements, 0 to 2; チェック1 and チェック2 address 1 and 2.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    ''' <summary>
    ''' Four elements, 0 to 3, addressed by ラジオ1 to ラジオ3 as 1 to 3.
    ''' </summary>
    Public gudtラジオボックス項目Data(3) As udtボックス項目Data
    ''' <summary>
    ''' Five elements, 0 to 4; enmMT2108_帳票ヘッダー項目 A to D give 1 to 4.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

    '---ファンクションキー色-----------------------------
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black

    '---集計データ---------------------------------------
    Public gdtbMain As New DataTable                                     '店舗・部門別 ５年分
    Public gItemData As udtItemData                                      '集計１行分
    Public gblnItemTenpo As Boolean                                      '個別店舗
    Public gblnAllTenpo As Boolean                                       '店舗合計(99999)
    ''' <summary>
    ''' Five periods, so index k holds the year k years before the base year at index 0.
    ''' </summary>
    Public gDateHani(4) As udtDateHani                                   '0:基準年 ～ 4:４年前

    ''' <summary>
    ''' Quantity and sales are Decimal, so totals summed over stores and five years carry no binary
    ''' rounding error.
    ''' </summary>
    Public Structure udtItemData
        Public intTENPO As Integer
        Public intBUMON As Integer
        Public decKOSU As Decimal
        Public decURKEI As Decimal
    End Structure

    ''' <summary>
    ''' Start and end are yyyyMMdd integers, so plain integer comparison orders them as calendar
    ''' dates; strYYYYMM is the period's yyyy/MM label.
    ''' </summary>
    Public Structure udtDateHani
        Public strYYYYMM As String                                       'yyyy/MM
        Public intDate_S As Integer                                      '売上期間 開始 yyyyMMdd
        Public intDate_E As Integer                                      '売上期間 終了 yyyyMMdd
    End Structure

    ''' <summary>
    ''' Thirty-one header name strings, mstrHeaderNm0 to mstrHeaderNm30, one structure per
    ''' gudt帳票ヘッダー項目Data element.
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm0 As String
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    '---画面項目(gudt項目Data の添字)--------------------
    Public Enum enmMT2108_項目
        ''' <summary>
        ''' Values 0 to 28 index gudt項目Data, Null = -1 means no item, and 25 and 26 have no member.
        ''' The チェック and ラジオ members reuse 1 to 3 for the checkbox and radio arrays. They therefore
        ''' share values with 店舗, 年月 and 日付, and turning such a value back into a name cannot tell
        ''' them apart.
        ''' </summary>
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
        年月日５ = 24
        店舗１ = 27
        テンダー = 28
        チェック1 = 1
        チェック2 = 2
        ラジオ1 = 1
        ラジオ2 = 2
        ラジオ3 = 3
    End Enum

    Public Enum enmMT2108_帳票ヘッダー項目
        A = 1
        B = 2
        C = 3
        D = 4
    End Enum

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：店舗名称の取得(店舗マスタ、無ければ "")
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function FncTenpo_Nm_Get(ByVal intTenpo As Integer) As String
        ' gobjTenpo is shared, so the company code from the XML settings is set on every call
        ' before the lookup.
        gobjTenpo.mintKaisya = gintIni会社
        Return gobjTenpo.FncTenpo_Nm_Get(intTenpo)
    End Function

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：部門名称の取得(部門マスタ、無ければ "")
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function fncBUMON_Nm_Get(ByVal intBumon As Integer) As String
        ' Same pattern as FncTenpo_Nm_Get, applied to the shared gobjBumon.
        gobjBumon.mintKaisya = gintIni会社
        Return gobjBumon.FncBUMON_Nm_Get(intBumon)
    End Function

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    '+　機能：その他名(999/0)をヘッダー名称に取得
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub subGetSnameNM()
        ' Element 0 of mudtSNAME serves as the request: the company, main code 999 and sub code 0
        ' select the header name.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 0
            ' On a failed lookup nothing changes: gstrName keeps its earlier value ("" at start)
            ' and the header is not redrawn.
            If .fncその他名_get() = True Then
                gstrName = .mudtSNAME(0).mstrNAME.Trim
                ' Slot 1 of the print-range header receives the name, and mcntHP_Disp redraws the
                ' header with it.
                gFrmプリント範囲.CntHP.mcntHP_NAME(1) = gstrName
                gFrmプリント範囲.CntHP.mcntHP_Disp()
            End If
        End With
    End Sub

End Module
