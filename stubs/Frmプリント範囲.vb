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

        Public Sub subFkey_Function()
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
