Imports Frmプリント範囲
Imports Frm集計明細

''' <summary>
''' The program's shared objects, definitions and run values, used by mFrmSK2514 and the report.
''' </summary>
Public Module ModSK2514_Main

    ''' <summary>
    ''' Also used in window titles, such as the settings form's title.
    ''' </summary>
    Public Const gstrPGMID As String = "SK2514"
    Public Const gstrVER As String = "Ver 1.00"
    Public Const gstrName As String = "週間店舗分析"

    'ファンクションキーの色
    Public ReadOnly gcolB表示 As Color = Color.LightSkyBlue
    ''' <summary>
    ''' B is the background and F the foreground of a function key button for each kind of action.
    ''' </summary>
    Public ReadOnly gcolF表示 As Color = Color.Black
    Public ReadOnly gcolB即印字 As Color = Color.LightGreen
    Public ReadOnly gcolF即印字 As Color = Color.Black
    Public ReadOnly gcolBＰＤＦ As Color = Color.Khaki
    Public ReadOnly gcolFＰＤＦ As Color = Color.Black
    Public ReadOnly gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public ReadOnly gcolFＣＳＶ As Color = Color.Black

    '共通オブジェクト
    Public gobjCommDB As New clsCommDB
    Public gobjTenpo As New clsTenpo
    Public gobjBumon As New clsBumon
    Public gobjTanto As New clsTanto
    Public gobjSystm As New clsSystm
    Public gFrmMs_Get As New mFrmMs_Get
    Public gobj日付管理 As New cls日付管理
    Public gobj4out5In As New cls4out5In
    Public gFrm集計明細 As New mFrm集計明細
    ''' <summary>
    ''' Created at module start. FrmSK2514_設定 reads its mstr画面定義_File.
    ''' </summary>
    Public gFrmプリント範囲 As New mFrmプリント範囲
    Public mcnnMate As New Npgsql.NpgsqlConnection
    ''' <summary>
    ''' Nothing until assigned. It has no New here.
    ''' </summary>
    Public gcntFP As CntFooter
    Public gdtbMain As New DataTable
    Public gdtbBumon_Sub As New DataTable

    '項目定義
    Public gudt項目Data(0 To 23) As mFrmプリント範囲.udt項目Data
    ''' <summary>
    ''' mFrmプリント範囲 lays out indexes 1 to UBound of such arrays, so index 0 is not shown there. Upper
    ''' bounds 2 and 3 give check groups 1 to 2 and radio groups 1 to 3, the group numbers sub選択群変更
    ''' maps to events.
    ''' </summary>
    Public gudtチェックボックス項目Data(0 To 2) As mFrmプリント範囲.udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(0 To 3) As mFrmプリント範囲.udtチェックボックス項目Data
    Public gudt帳票ヘッダー項目Data(0 To 4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(0 To 5) As mFrmプリント範囲.udtCommandData

    ''' <summary>
    ''' Thirty header captions held as separate fields.
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Public mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Public mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Public mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Public mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Public mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    'CSV出力用の部門別データ
    Public Structure udtMainData
        Public decUrkei_W2 As Decimal
        Public decUrkei_W1 As Decimal
        Public decRosu As Decimal
        Public decHI As Decimal
        Public decZaiko As Decimal
        Public decKaiten As Decimal
    End Structure
    ''' <summary>
    ''' Unsized until it is ReDimmed.
    ''' </summary>
    Public gMainData() As udtMainData

    Public Structure udtItemData
        Public intBUMON As Integer
        Public intTENPO As Integer
    End Structure
    Public gItemData As udtItemData

    '項目定義の並び(subXml_to_項目Data の順)
    Public Enum enumHead
        店舗 = 1
        年月
        日付
        大分類
        分類
        部門
        仕入先
        メーカー
        商品
        得意先
        担当者
        クラス
        委託
        レポート
        レジ
        品番
        カラー
        サイズ
        季節
        年月日
        年月日２
        年月日３
        年月日４
    End Enum

    '項目のフラグ(自由選択)
    Public Enum enumFlag
        ''' <summary>
        ''' mintFlag values that mark a free-selection item. It is shown as read-only "自由選択" and
        ''' skipped by the input check.
        ''' </summary>
        SetumeiTxt = 10
        SetumeiTxt2 = 11
    End Enum

    '初期設定ファイルの値
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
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

    '実行時の値
    Public gdate As Date
    Public gintDate As Integer
    Public gintW1_Sdate As Integer
    Public gintW1_Edate As Integer
    Public gintW2_Sdate As Integer
    Public gintW2_Edate As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gstrTENPO As String
    ''' <summary>
    ''' These fragments are in the shape FncBUMON_DT_Get_Print appends: text that starts with a
    ''' space and AND, or an empty string for no condition.
    ''' </summary>
    Public gstrWhereTenpo As String
    Public gstrWhereBumon As String
    Public gint処理タイプ As Integer
    Public gHeaderTitle As String
    Public gstrPrinterNm As String
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

End Module
