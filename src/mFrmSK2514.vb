' Runs a weekly store analysis export as a startup form that opens the shared settings and
' database connection, reads or creates a Shift_JIS XML screen definition, and then shows
' gFrmプリント範囲 as a modal dialog whose events are handled by the public methods below. When the
' dialog sends key 8, the entered ranges become filter parameters on gFrm集計明細, which is shown four
' times to fetch sales for the week of the entered date and the week before it, the ROSU figure
' and the stock figure. Each result is summed into gdtbMain, keyed by department and store, where
' the code names rows keyed 88888 その他 and rows keyed 99999 totals. The table is then sorted, given
' ratio and turnover columns, and written as one CSV title row plus six lines per department. When
' the dialog closes, this form closes, and FormClosed writes a few settings back and sets the
' shared objects to Nothing.
Imports System.IO
Imports System.Xml.Serialization
Imports Frmプリント範囲.mFrmプリント範囲
Imports Frm集計明細.mFrm集計明細

Public Class mFrmSK2514
    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes mcnnMate only in that
    ''' case, so a connection that was already open when Load ran is left open.
    ''' </summary>
    Private mblnDBOpen As Boolean
    'XMLファイルの場所
    Private mstr画面定義_File As String = "\INI\SK2514_週間店舗分析.xml"
    '画面定義ファイル(フルパス)
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The same encoding is used by the reader in subXml_画面定義_Read and by the writer in
    ''' subXML_NoFile, so the Japanese captions in the file are read back as they were written.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds either the deserialized file or the defaults from subXML_NoFile. subXml_to_項目Data
    ''' splits each of its fields, and Shown reads Xmlプリンター from it for the header.
    ''' </summary>
    Public mXml画面定義 As New XmlData
    '画面定義XML書き込み、読み込み用のシリアライザー作成
    Private serializer As New XmlSerializer(GetType(XmlData))
    ''' <summary>
    ''' Fncデータ取得実行 zeroes this and adds each pass's output row count. At the end it is replaced by
    ''' the row count of gdtbMain, and a value of zero triggers the no-data message.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0             '処理対象件数     'Mod 2007.06.11 INSERT START
    Private mdecRec_Cnt_M As Decimal = 0             '処理対象件数     'Mod 2007.06.11 INSERT START
    Private mdecRec_Cnt_T As Decimal = 0             '処理対象件数     'Mod 2007.06.11 INSERT START

    Dim mTxtBox As NnsTextBox.NnsTextBox
    Dim mintTag As Integer
    Dim mstrCommand As String
    ''' <summary>
    ''' The last index passed to gFrmプリント範囲_Got, which returns early when the same index comes
    ''' again. Because it starts at 105, a first Got event with 105 is treated as a repeat.
    ''' </summary>
    Dim mintBakGot_e As Integer = 105
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    ''' <summary>
    ''' Set once Sub季節自由選択 has been called from gFrmプリント範囲_Got, so that call happens at most once
    ''' while this form exists.
    ''' </summary>
    Private mblnkisetFree_Get As Boolean = False


    '初期起動()
    <System.STAThreadAttribute()> _
    Public Shared Sub Main()
        ' Application.Run keeps the message loop alive until this form closes. Shown closes it
        ' after the dialog returns, which ends the program.
        Application.Run(New mFrmSK2514)
    End Sub

    ''' <summary>
    ''' Mono ignores WM_CLOSE on a disabled form, and this form is always disabled; .NET closes it.
    ''' Mono also loses the end of the program when this form closes inside the dialog's modal loop,
    ''' so a close asked there is left to Shown, which closes this form once the dialog returns.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = &H10 Then
            If gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Modal Then Exit Sub
            Me.Enabled = True
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Copies the staff number, staff level and last CSV write path back into Xml初期設定 before
    ''' psb共通終了 runs. The staff number is formatted to five digits and the level to one, so staff 42
    ''' is stored as "00042". The shared objects are then set to Nothing, which is why
    ''' gFrmプリント範囲_Lost checks the dialog for Nothing before using it.
    ''' </summary>
    Private Sub mFrmSK2514_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        ' Only a connection opened by this form's Load is closed here.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' Load prepares everything the dialog needs, and the steps depend on this order: start the
    ''' common class, get a connection, hand it to every helper, copy the settings into globals,
    ''' capture the command line, read the screen definition, read the system record, and build the
    ''' gdtbMain schema. A failure to start or to connect ends the process at once with End, so no
    ''' later step runs.
    ''' </summary>
    Private Sub mFrmSK2514_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The startup path is the base both for the common class's mstrPATH and for the definition
        ' file path built in subXml_画面定義_Read.
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath

        gobjCommDB.mstrPATH = gstrAPL_PATH
        '共通クラスの設定
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the whole process here without raising FormClosed handling for this form.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        '初期処理が販売管理_main等でで行われてるか。
        If mcnnMate.State = ConnectionState.Closed Then
            '未処理の場合
            'DBオープン
            If gobjCommDB.pfcDBOpen() = False Then
                ' As with the start failure, End ends the process when no connection can be
                ' opened.
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' The newly opened connection is also stored in the module-level mcnnMate, so code
            ' that reads that variable sees the same open connection.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            ' The connection was already open, so the common class takes it over and mblnDBOpen
            ' stays False, leaving the close to whoever opened it.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        '各社共通クラスで使っているのでセットしておく。
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' The helpers and both sub-forms all get the same connection object, so queries from
        ' gobjBumon, gobjTenpo, gobjSystm and gFrm集計明細 run on one connection.
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        '親クラスの共通クラスのインスタンスを各社クラスにコピー
        gobjTenpo.mobjcommDB = gobjCommDB
        ' The helpers get the same common instance, so messages looked up through FncGET_MSG and
        ' the settings come from one place.
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' pfcGetSysdate fills the system date and time that are copied into gintSTART_Date and
        ' gintSTART_Time. The assignments after the system record is read overwrite both globals
        ' with the local clock, so those later values are the ones that remain.
        gobjCommDB.pfcGetSysdate()

        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '各処理にて初期ファイルは使用する項目を共通変数に設定
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Settings from the initial XML are copied into globals used throughout the run.
        ' FormClosed writes back only 担当者, 担当Level and CSV_WRITE_PATHLast.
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
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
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
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示

        ' Command returns the command-line arguments as one string. It must be captured before
        ' subXml_画面定義_Read, because subXml_to_項目Data splits mstrCommand into gudtCommandData.
        mstrCommand = Command()

        '画面定義XMLファイルを読込
        Call subXml_画面定義_Read()
        ' A broken definition file has closed the form, and FormClosed has dropped the shared objects.
        If Me.IsDisposed Then Exit Sub

        ' The record is cleared and the company code is set before fncシステム_get, so the company
        ' selects which system record is read. That record's HAJIME and SIME, together with the
        ' configured week start day, go into gobj日付管理, whose Fnc日付範囲取得 later turns the entered
        ' date into week boundaries.
        Call gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        '-------------------------------------
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日


        ' Both values are formatted from the local clock, yyyyMMdd and HHmmss, and replace the
        ' values taken from pfcGetSysdate above.
        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss")

        ' Builds the columns and primary key of gdtbMain once. Fncデータ取得実行 later only clears rows
        ' and relies on this schema, including the primary key that Rows.Find needs.
        Call subMainDataTable_Set()
    End Sub
    '*********************************************************************************
    '*	処理説明　：　プリント範囲指定画面の生成
    '*	　関　数　：　subFrmプリント範囲_Get
    '*	　引　数　：　
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Private Sub FrmSK2514_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown connects the dialog's events to the handlers below, passes the dialog the
        ' definition arrays, fills its header and footer keys, works out the processing type from
        ' the command line, and then blocks in ShowDialog. When the dialog closes, Me.Close ends
        ' the program.
        Dim intI As Integer
        ' Mono still raises Shown after Load has closed the form (a broken definition file).
        If Me.IsDisposed Then Exit Sub

        ' Every event of the dialog is routed to a handler in this form, so the dialog's actions,
        ' such as key 8, run the export code here.
        With gFrmプリント範囲
            '各ボタンでの処理を行う為に登録
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            '---->>>>2009/11/27
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            '<<<<---2009/11/27
            'Fkey設定
            .mstr画面定義_File = mstr画面定義_File

            '項目定義の0はタイトル項目用に空けておいたので1つのばしておく
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData


            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            'ラジオボックスのチェックカラの場合は、チェックボックス項目を利用する。
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            '項目定義の0はタイトル項目用に空けておいたので1つのばしておく
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            ' The title comes from Memo1 of record 0 with trailing spaces removed. The window text
            ' then drops both full-width and half-width spaces, so the default "週 間 店 舗 分 析"
            ' appears as gstrPGMID followed by 週間店舗分析.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            'ヘッダー情報の設定
            Call .CntHP.mcntHP_Init()
            ' Header slots 0 to 8 hold the title, name, version and the labelled store, terminal
            ' and staff numbers. The "####0" format prints store 7 as "7" with no padding.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Slot 11 is filled only when the definition names a printer; an empty Xmlプリンター leaves
            ' that slot as mcntHP_Init set it.
            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            'フッファンクション情報の設定
            Call .CntFP.mcntFP_Init()
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(0) = True ',ボタン系ファンクション_押下)
            .CntFP.mcntFPintF_FUNC(1) = True ',終了)
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = System.Drawing.Color.Black
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(3) = False ',中止)
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .CntFP.mcntFPcolFColor(3) = System.Drawing.Color.Red
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(5) = False ',確定)
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(6) = False           '即印字')
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(7) = False    ',Pdf)
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(8) = True       ',CSV)
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(9) = False       ',再分析)
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ
            '-----------------------------------------------------'
            'ファンクションF12/終了]ボタンの指定
            .CntFP.mcntFPintF_FUNC(12) = False  ',実行)
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(13) = False    ',担当者変更)
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black
            '-----------------------------------------------------'
            .CntFP.mcntFPintF_FUNC(17) = False      '設定)
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black
            ' Copies the enable flags of keys 1 to 24 into the dialog, and the lines below then
            ' override some of them. For example, FUNC(3) is False here, but Fkey(3) is later set
            ' True, so F3 ends up enabled.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            ' Draws the footer keys before the staff number is shown again in the header.
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            ' The staff number is shown again with "00000", so 42 appears as "00042" instead of
            ' the "####0" form set above.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' The final key state is keys 1, 3, 8, 13 and 17 on and keys 5, 6, 7 and 12 off.
            ' subFkey_Function then applies it.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            Call .subFkey_Function()

            ' gudtCommandData was filled during Load by subXml_to_項目Data, so the processing type
            ' can be derived here, before the dialog opens.
            Call subCommand_処理()

            ' ShowDialog blocks here while the dialog raises the events handled below. The code
            ' after it runs only once the dialog has closed.
            .ShowDialog()
        End With
        Me.Close()

    End Sub
    '------------------------------------------------------------------------------------------------------------------
    '   処理概要  ：起動時の引数を基に各処理を行う。
    '------------------------------------------------------------------------------------------------------------------
    Private Sub subCommand_処理()

        ' The first comma-separated argument sets gint処理タイプ. An empty value gives 0; otherwise Val
        ' reads leading digits, so "2" gives 2, "3abc" gives 3 and a non-numeric value gives 0.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If

    End Sub
    '*********************************************************************************
    '*	処理説明　：　項目定義を読み込む為の初期処理
    '*	　関　数　：　New
    '*	　引　数　：　なし
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    '*********************************************************************************
    '*	処理説明　：　画面定義XMLファイルを読込
    '*	　関　数　：　Private Sub subXml_画面定義_Read()
    '*	　引　数　：　なし
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Private Sub subXml_画面定義_Read()
        'XMLファイルからノードを読み込み

        '完全PATHをつくる。
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' XMLファイルがある場合
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            'XMLファイルがある場合読込み
            'ファイルの読込み
            Dim srReader As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            ' The Try covers both the deserialization and the conversion in subXml_to_項目Data, so a
            ' damaged value in any field of an existing file also ends up here. Message 90 is
            ' shown only when FncGET_MSG finds it, and the reader is closed on both paths.
            Try
                '逆シリアライズして取り込み
                mXml画面定義 = CType(serializer.Deserialize(srReader), XmlData)
                '閉じる
                srReader.Close()
                ' Conversion starts only after the reader is closed, so an exception while
                ' converting still reaches the Catch with the file already released.
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                srReader.Close()
                ' Closing here is what Load detects through IsDisposed before it reads the system
                ' record.
                Me.Close()
            End Try
        Else
            ' XMLファイルが無い場合
            '    初期データを入れて
            '    項目定義のデフォルト値
            Call subXML_NoFile()
            ' For a new file, the defaults are written first and then parsed by the same routine.
            ' This parse is outside any Try, so an exception from it is not handled in this
            ' method.
            Call subXml_to_項目Data()
        End If
    End Sub

    '*********************************************************************************
    '*	処理説明　：　ファイルが無い場合のデフォルト値
    '*	　関　数　：　Private Sub subXML_NoFile()
    '*	　引　数　：　なし
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Private Sub subXML_NoFile()

        '　　項目定義()
        Me.mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Xml名称 lists the columns of every item record. sub各項目定義変換処理 reads them by position, Name
        ' at 1 through Meno2 at 18, and never reads the Dummy at position 0. In this title record,
        ' Flag "0001" becomes mintFlag 1 and Memo1 holds the text that Shown trims into
        ' gHeaderTitle.
        Me.mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,週 間 店 舗 分 析                                        ,                  ,"
        ' Zero-padded numbers are converted to integers on assignment, so Flag "0010" becomes
        ' mintFlag 10. Because that flag is not 1, the store's ToTxtFlag is stored as 0, and
        ' InitTo "0000000099999" becomes 99999.
        Me.mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        Me.mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        Me.mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0185,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000007,00000000,基準日付を設定してください。                                   ,                  ,"
        Me.mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        Me.mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        Me.mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0000,006,0220,0315,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        Me.mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        Me.mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        Me.mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        Me.mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        Me.mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        Me.mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        ' InitFrom and InitTo are 70 and 90 here, with a two-byte maximum, which differs from the
        ' other records, which start at 0.
        Me.mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        Me.mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0520,0000,0000,0999,00001,0001,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        Me.mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' The 品番 record's From is a run of spaces and its To is fifteen z characters. They are
        ' kept as strings because this index is converted as text, not as numbers.
        Me.mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        Me.mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        Me.mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        Me.mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0010,021,0220,0255,0003,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000004,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        Me.mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        Me.mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        Me.mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        Me.mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Checkbox record layout: 1 flag, 2 group caption, 3 to 6 X, Y, width and height, then
        ' eight groups of four (flag, X, Y, caption) from position 7 to 38. A "1" or "0" flag
        ' becomes True or False when it is assigned to a Boolean field, so box 1 here, "個別店舗" at
        ' 152,24, is on.
        Me.mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        Me.mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' Radio records use the same 39-position layout as the checkboxes. The leading full-width
        ' space sits in position 0, which the conversion never reads.
        Me.mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        Me.mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        Me.mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        ' Header records are read at positions 1 to 30 into mstrHeaderNm1 to 30. Each record must
        ' split into at least 31 parts, or reading a missing position throws
        ' IndexOutOfRangeException.
        Me.mXml画面定義.Xml帳票ヘッダーA = "Dummy,中国ＯＲＧ,韓国ＯＲＧ,ＱＯＥＭ,国内ＯＲＧ,ＯＥＭ,Ｖ／ＢＵＹ,Ｕ／ＢＵＹ,,,,,,,,,,,,,,,,,,,,,,,,,,"
        Me.mXml画面定義.Xml帳票ヘッダーB = "Dummy,アイテム区分,,売上,粗利,売上,粗利,売上,粗利,売上,粗利,売上,粗利,売上,粗利,売上,粗利,,,,,,,,,,,,,,,,,,"
        Me.mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
        Me.mXml画面定義.Xml帳票ヘッダーD = "Dummy,ｱｲﾃﾑ,ｱｲﾃﾑ名称,ﾌﾞﾗﾝﾄﾞ,ﾌﾞﾗﾝﾄﾞ名称,分類小計,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' With an empty printer, Shown leaves header slot 11 unchanged. After this line, the whole
        ' structure is written in overwrite mode with Shift_JIS, replacing any file at that path.
        Me.mXml画面定義.Xmlプリンター = ""

        'ファイルを開く(上書き)
        Dim srWriter As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        'シリアライズして書き込み
        serializer.Serialize(srWriter, Me.mXml画面定義)
        '閉じる
        srWriter.Close()
    End Sub
    '*********************************************************************************
    '*	処理説明　：　XMLからの値を項目定義への設定
    '*	　関　数　：　Private subXml_to_項目Data()
    '*	　引　数　：　なし
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Private Sub subXml_to_項目Data()
        ' Every record is split on commas and converted by position. A caption that contains a
        ' comma would therefore shift every later field of its record. The order here fills items
        ' first, then checkboxes, radios and report headers, then the printer name, and last the
        ' command-line data.
        Dim stritem() As String

        '０は項目定義用にあけておいたので０は何もしない
        'タイトル
        gudt項目Data(0).mintHome = 14

        ' The title record goes to index 0, which Shown uses for gHeaderTitle and which no
        ' enumHead value here overwrites.
        stritem = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(stritem, 0)
        '店舗
        stritem = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(stritem, enumHead.店舗)
        '年月
        stritem = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(stritem, enumHead.年月)
        '日付
        stritem = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(stritem, enumHead.日付)
        '大分類
        stritem = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(stritem, enumHead.大分類)
        '分類
        stritem = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(stritem, enumHead.分類)
        '部門
        stritem = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(stritem, enumHead.部門)
        '仕入先
        stritem = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(stritem, enumHead.仕入先)
        'メーカー
        stritem = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(stritem, enumHead.メーカー)
        '商品
        stritem = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(stritem, enumHead.商品)
        '得意先
        stritem = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(stritem, enumHead.得意先)
        '担当者
        stritem = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(stritem, enumHead.担当者)
        'クラス
        stritem = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(stritem, enumHead.クラス)
        '委託
        stritem = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(stritem, enumHead.委託)
        'レポート
        stritem = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(stritem, enumHead.レポート)
        'レジ
        stritem = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(stritem, enumHead.レジ)
        '品番
        stritem = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(stritem, enumHead.品番)
        'カラー
        stritem = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(stritem, enumHead.カラー)
        'サイズ
        stritem = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(stritem, enumHead.サイズ)
        '季節
        stritem = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(stritem, enumHead.季節)
        '年月日
        stritem = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(stritem, enumHead.年月日)
        '年月日２
        stritem = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(stritem, enumHead.年月日２)
        '年月日３
        stritem = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(stritem, enumHead.年月日３)

        '年月日４
        stritem = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(stritem, enumHead.年月日４)


        'チェックボックス項目Data
        stritem = Split(mXml画面定義.Xmlチェック1, ",")
        ' Checkbox data goes to slots 1 and 2, radio data to slots 1 to 3 and report headers to
        ' slots 1 to 4; slot 0 of those arrays is not written here.
        Call subチェックボックス定義変換処理(stritem, 1)
        stritem = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(stritem, 2)

        'ラジオボックス項目Data

        stritem = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(stritem, 1)
        stritem = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(stritem, 2)
        stritem = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(stritem, 3)
        stritem = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(stritem, 1)
        stritem = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(stritem, 2)
        stritem = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(stritem, 3)
        stritem = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(stritem, 4)

        ' The printer name is copied to a global here, while the header display reads it straight
        ' from mXml画面定義.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' mstrCommand was set in Load before this method ran, so the command-line arguments are
        ' parsed together with the screen definition.
        stritem = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(stritem)

    End Sub
    '*************************************************************************************************
    '*	機能説明……各項目を配列データへ変換
    '*	引　　数……strData()  対象となるデータ
    '*	　　　　……intI       対象となる項目配列データ
    '*	戻 り 値……なし
    '*	機能説明……
    '*	備　　考……  
    '*	更　　新……
    '*************************************************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Numeric and Boolean fields take the strings through implicit conversion, so a
        ' non-numeric value in a numeric position throws InvalidCastException. For an existing
        ' file, that exception is caught in subXml_画面定義_Read. The eight captions are trimmed, but
        ' the group caption at position 2 is not.
        Dim intNo As Integer

        intNo = intI

        gudtチェックボックス項目Data(intNo).mintFlag = strData(1)                   'FLAG
        gudtチェックボックス項目Data(intNo).mstrGbxNm = strData(2)                  '＊項目名
        gudtチェックボックス項目Data(intNo).mintLocationX = strData(3)              'X座標
        gudtチェックボックス項目Data(intNo).mintLocationY = strData(4)              'Y座標
        gudtチェックボックス項目Data(intNo).mintSizeWidth = strData(5)              '縦
        gudtチェックボックス項目Data(intNo).mintSizeHeight = strData(6)             '横
        gudtチェックボックス項目Data(intNo).mblnchkNm1Flag = strData(7)             'チェックボックス有無
        gudtチェックボックス項目Data(intNo).mintchkNm1_X = strData(8)              'チェックボックスX座標
        gudtチェックボックス項目Data(intNo).mintchkNm1_Y = strData(9)              'チェックボックスY座標
        gudtチェックボックス項目Data(intNo).mstrchkNm1 = strData(10).Trim                 '＊系のチェックボックス項目名
        gudtチェックボックス項目Data(intNo).mblnchkNm2Flag = strData(11)                 'チェックボックス有無
        gudtチェックボックス項目Data(intNo).mintchkNm2_X = strData(12)              'チェックボックスX座標
        gudtチェックボックス項目Data(intNo).mintchkNm2_Y = strData(13)             'チェックボックスY座標
        gudtチェックボックス項目Data(intNo).mstrchkNm2 = strData(14).Trim                 '＊系のチェックボックス項目名
        gudtチェックボックス項目Data(intNo).mblnchkNm3Flag = strData(15)                 'チェックボックス有無
        gudtチェックボックス項目Data(intNo).mintchkNm3_X = strData(16)              'チェックボックスX座標
        gudtチェックボックス項目Data(intNo).mintchkNm3_Y = strData(17)             'チェックボックスY座標
        gudtチェックボックス項目Data(intNo).mstrchkNm3 = strData(18).Trim                 '＊系のチェックボックス項目名
        gudtチェックボックス項目Data(intNo).mblnchkNm4Flag = strData(19)                 'チェックボックス有無
        gudtチェックボックス項目Data(intNo).mintchkNm4_X = strData(20)              'チェックボックスX座標
        gudtチェックボックス項目Data(intNo).mintchkNm4_Y = strData(21)              'チェックボックスY座標
        gudtチェックボックス項目Data(intNo).mstrchkNm4 = strData(22).Trim                 '＊系のチェックボックス項目名
        gudtチェックボックス項目Data(intNo).mblnchkNm5Flag = strData(23)                 'チェックボックス有無
        gudtチェックボックス項目Data(intNo).mintchkNm5_X = strData(24)              'チェックボックスX座標
        gudtチェックボックス項目Data(intNo).mintchkNm5_Y = strData(25)              'チェックボックスY座標
        gudtチェックボックス項目Data(intNo).mstrchkNm5 = strData(26).Trim                 '＊系のチェックボックス項目名
        gudtチェックボックス項目Data(intNo).mblnchkNm6Flag = strData(27)                 'チェックボックス有無
        gudtチェックボックス項目Data(intNo).mintchkNm6_X = strData(28)              'チェックボックスX座標
        gudtチェックボックス項目Data(intNo).mintchkNm6_Y = strData(29)              'チェックボックスY座標
        gudtチェックボックス項目Data(intNo).mstrchkNm6 = strData(30).Trim           '＊系のチェックボックス項目名
        '8/29〆
        gudtチェックボックス項目Data(intNo).mblnchkNm7Flag = strData(31)
        gudtチェックボックス項目Data(intNo).mintchkNm7_X = strData(32)
        gudtチェックボックス項目Data(intNo).mintchkNm7_Y = strData(33)
        gudtチェックボックス項目Data(intNo).mstrchkNm7 = strData(34).Trim
        gudtチェックボックス項目Data(intNo).mblnchkNm8Flag = strData(35)
        gudtチェックボックス項目Data(intNo).mintchkNm8_X = strData(36)
        gudtチェックボックス項目Data(intNo).mintchkNm8_Y = strData(37)
        gudtチェックボックス項目Data(intNo).mstrchkNm8 = strData(38).Trim


    End Sub
    '*************************************************************************************************
    '*	機能説明……各項目を配列データへ変換
    '*	引　　数……strData()  対象となるデータ
    '*	　　　　……intI       対象となる項目配列データ
    '*	戻 り 値……なし
    '*	機能説明……
    '*	備　　考……  
    '*	更　　新……
    '*************************************************************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Same 39-position layout as the checkboxes. For example, in Xmlラジオ2 option 1 has flag 1,
        ' position 40,40 and caption "日 次   ", which is stored trimmed as "日 次".
        Dim intNo As Integer

        intNo = intI

        gudtラジオボックス項目Data(intNo).mintFlag = strData(1)                   'FLAG
        gudtラジオボックス項目Data(intNo).mstrGbxNm = strData(2)                  '＊項目名
        gudtラジオボックス項目Data(intNo).mintLocationX = strData(3)              'X座標
        gudtラジオボックス項目Data(intNo).mintLocationY = strData(4)              'Y座標
        gudtラジオボックス項目Data(intNo).mintSizeWidth = strData(5)              '縦
        gudtラジオボックス項目Data(intNo).mintSizeHeight = strData(6)             '横
        gudtラジオボックス項目Data(intNo).mblnchkNm1Flag = strData(7)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm1_X = strData(8)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm1_Y = strData(9)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm1 = strData(10).Trim                 '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm2Flag = strData(11)                 'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm2_X = strData(12)              'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm2_Y = strData(13)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm2 = strData(14).Trim             '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm3Flag = strData(15)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm3_X = strData(16)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm3_Y = strData(17)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm3 = strData(18).Trim             '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm4Flag = strData(19)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm4_X = strData(20)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm4_Y = strData(21)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm4 = strData(22).Trim             '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm5Flag = strData(23)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm5_X = strData(24)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm5_Y = strData(25)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm5 = strData(26).Trim             '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm6Flag = strData(27)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm6_X = strData(28)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm6_Y = strData(29)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm6 = strData(30).Trim             '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm7Flag = strData(31)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm7_X = strData(32)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm7_Y = strData(33)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm7 = strData(34).Trim             '＊系のチェックボックス項目名
        gudtラジオボックス項目Data(intNo).mblnchkNm8Flag = strData(35)             'チェックボックス有無
        gudtラジオボックス項目Data(intNo).mintchkNm8_X = strData(36)             'チェックボックスX座標
        gudtラジオボックス項目Data(intNo).mintchkNm8_Y = strData(37)             'チェックボックスY座標
        gudtラジオボックス項目Data(intNo).mstrchkNm8 = strData(38).Trim             '＊系のチェックボックス項目名


    End Sub
    '*********************************************************************************
    '*	処理説明　：　各項目定義配列への変換
    '*	　関　数　：　Private sub各項目定義変換処理
    '*	　引　数　：　
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*********************************************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Copies positions 1 to 18 of one item record into gudt項目Data at the given index. The
        ' index is both the array slot and the value compared with enumHead.品番 to pick text or
        ' numeric From and To.
        Dim intNo As Integer

        intNo = intI

        gudt項目Data(intNo).mstrName = strData(1)                   '＊項目名
        gudt項目Data(intNo).mintFlag = strData(2)                   'FLAG
        gudt項目Data(intNo).mintKey = strData(3)                   'フィールドの位置または長さ
        gudt項目Data(intNo).mintPosX = strData(4)                   'X座標
        gudt項目Data(intNo).mintPosY = strData(5)                   'Y座標
        gudt項目Data(intNo).mintIndex = strData(6)                   '項目の位置
        gudt項目Data(intNo).mintTabStop = strData(7)                   'フィールド数
        gudt項目Data(intNo).mintHome = strData(8)                   'INDEXの初期値
        gudt項目Data(intNo).mintOrder = strData(9)                   'オーダー
        gudt項目Data(intNo).mintNoteFlag = strData(10)                  'ノート用
        gudt項目Data(intNo).mstrNoteContents = strData(11)                  'ノート内容
        ' The record's ToTxtFlag is used only when mintFlag is 1; every other flag stores 0. In
        ' sub集計明細_共通項目作成, a ToTxtFlag other than 1 makes a range's end equal its start.
        If gudt項目Data(intNo).mintFlag = 1 Then
            gudt項目Data(intNo).mintToTxtFlag = strData(12)                         '終了項目 での使用 
        Else
            gudt項目Data(intNo).mintToTxtFlag = 0
        End If

        ' 品番 keeps its From and To as strings, with only To trimmed. Every other item converts
        ' them to numbers, so "0000000009999" becomes 9999.
        If intI = enumHead.品番 Then
            gudt項目Data(intNo).mstrInitFrom = strData(13)                  '初期表示
            gudt項目Data(intNo).mstrInitTo = strData(14).Trim               '終了項目 での使用 
        Else
            gudt項目Data(intNo).mlngInitFrom = strData(13)                  '初期表示
            gudt項目Data(intNo).mlngInitTo = strData(14)                    '終了項目 での使用 
        End If
        gudt項目Data(intNo).mintNnsMaxByte = strData(15)                  'ＭＡＸバイト数
        gudt項目Data(intNo).mintCopyFlag = strData(16)                  'コピー対象
        gudt項目Data(intNo).mstrMemo1 = strData(17)                  'メモ
        gudt項目Data(intNo).mstrMemo2 = strData(18)                  'メモ２
    End Sub
    '*************************************************************************************************
    '*	機能説明……起動引数を配列データへ変換
    '*	引　　数……strData()  対象となるデータ
    '*	戻 り 値……なし
    '*************************************************************************************************
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        ' Positions 0 to 4 of the command line go to gudtCommandData slots 1 to 5 by the Select
        ' below. Extra positions are ignored, and a shorter argument list leaves the later slots
        ' as they were. For example, "2,a,b" fills slots 1, 2 and 3 with "2", "a" and "b".
        Dim i As Integer

        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0              '種別
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1              '開始日
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2              '終了日
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3              '部門
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4              '商品
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next i
    End Sub

    '*************************************************************************************************
    '*	機能説明……帳票ヘッダー項目定義変換処理
    '*	引　　数……strData()  対象となるデータ
    '*	　　　　……intI       対象となる項目配列データ
    '*	戻 り 値……なし
    '*	機能説明……
    '*	備　　考……  
    '*	更　　新……
    '*************************************************************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Copies positions 1 to 30 of a report-header record without trimming, so captions keep
        ' any padding they have in the file.
        Dim intNo As Integer

        intNo = intI

        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intNo).mstrHeaderNm30 = strData(30)
    End Sub

    ''' <summary>
    ''' Registered in Shown for the dialog's text-input event; the empty Select means no index
    ''' causes any action.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
        End Select
    End Sub

    ''' <summary>
    ''' Puts the title back into header slot 0 and redraws the header each time the dialog reports
    ''' it has been shown.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
        End With
    End Sub

    ''' <summary>
    ''' Chooses the first focused field when the dialog is shown or reset.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gFrmプリント範囲
            ' With processing store 99999, the store field is used: flag 1 focuses the store range
            ' text box; any other flag focuses the date field and opens the store free selection
            ' instead. With any other processing store, the date field gets focus.
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(enumHead.店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    Call .txt年月日From.Focus()
                    .Sub店舗自由選択()     'Mod 2007.07.17 INSERT START
                End If
            Else
                Call .txt日付From.Focus()
            End If
        End With
    End Sub
    '-----------------------------------------------------------------------------
    '   処理概要  ：終了項目へ後の処理
    '-----------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        ' Registered for the dialog's text-change event; no index causes any action.
        With gFrmプリント範囲
            Select Case e
            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' FormClosed sets gFrmプリント範囲 to Nothing, so a focus-loss event that arrives after that
        ' must not use the dialog.
        If gFrmプリント範囲 Is Nothing Then

            Exit Sub

        End If
        With gFrmプリント範囲
            ' Whichever branch runs, mblnChk_Cancel ends up False. A set flag makes this handler
            ' return before any later work.
            If .mblnChk_Cancel = True Then
                .mblnChk_Cancel = False
                Exit Sub

            End If
            .mblnChk_Cancel = False

        End With

    End Sub

    ''' <summary>
    ''' Radio and checkbox change handlers are registered in Shown, but their case labels carry no
    ''' statements, so a change has no effect here.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4              'Add 2007.09.05

            Case 5              '担当者見出し印字

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1          'ジャンプ・コード０を印字
            Case 2          '数量０を印字
            Case 3
            Case 4
            Case 5

        End Select

    End Sub

    '-----------------------------------------------------------------------------
    '   処理概要  ：初期表示処理後の処理
    '-----------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        ' Repeated Got events for the same index are ignored, so the work for an index runs only
        ' when focus moves to it from a different index.
        If mintBakGot_e = e Then
            Exit Sub
        End If
        mintBakGot_e = e
        With gFrmプリント範囲
            Select Case e

                ' Index 105 prepares the season free selection once, guarded by mblnkisetFree_Get.
                Case 105

                    If mblnkisetFree_Get = False Then
                        Call .Sub季節自由選択()     'Mod 2007.07.17 INSERT START
                        mblnkisetFree_Get = True
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Runs the CSV export: it asks for a target through pfcCSV_Write_Main, writes the title, the
    ''' store header row and the department lines, and shows a footer message for each outcome. The
    ''' last write path is updated only when every write succeeds, and FormClosed then writes it
    ''' back to the settings.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim Status As Integer

        With gFrmプリント範囲
            ' Messages are placed in the footer only when FncGET_MSG finds them; cntsubFP_Disp(5)
            ' redraws the footer either way.
            If gobjCommDB.FncGET_MSG(26, 26) = True Then            '処理を開始します。
                .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If

            .CntFP.cntsubFP_Disp(5)

            ' Full-width and half-width spaces are removed from the title, so the default title
            ' gives 週間店舗分析ＣＳＶ書出し for the dialog title and 週間店舗分析_ followed by gstrPGMID and .csv
            ' for the file name.
            gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
            ' A setting of 1 starts the save dialog in the folder used last; any other value uses
            ' the fixed CSV write path.
            If gintIniCSV_WRITE_Last = 1 Then
                gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
            Else
                gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
            End If
            gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
            gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
            gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

            ' pfcCSV_Write_Main leaves its outcome in mintCSV_Write_Status. Only 0 goes on to
            ' writing, 1 and 2 get their own messages, and any other value gets message 20.
            gobjCommDB.pfcCSV_Write_Main()

            'キャンセルされた場合
            Status = gobjCommDB.mintCSV_Write_Status

            If Status = 0 Then
                ' The title, the store header row and the department lines are written in order,
                ' and a failure stops the chain. The footer message and the saved path are updated
                ' only after the department lines succeed.
                If Me.fncCSV_Write_Head() = True Then
                    If Me.fncCSV_Write_Item() = True Then
                        If gobjCommDB.FncGET_MSG(27, 27) = True Then            '書込み終了
                            .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        End If
                        .CntFP.cntsubFP_Disp(5)
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Else
                If Status = 1 Then
                    If gobjCommDB.FncGET_MSG(21, 21) = True Then            'キャンセル
                        .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                    End If 'CntFPへのセット
                    .CntFP.cntsubFP_Disp(5)
                ElseIf Status = 2 Then
                    If gobjCommDB.FncGET_MSG(22, 22) = True Then            '該当データ無し
                        .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                    End If
                    .CntFP.cntsubFP_Disp(5)
                Else        'Status/-99
                    If gobjCommDB.FncGET_MSG(20, 20) = True Then            '読み込み処理中
                        .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                    End If
                    .CntFP.cntsubFP_Disp(5)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the first CSV line, the spaceless title with gstrPGMID in parentheses, then the store
    ''' header row. This first write passes False as the second argument, and every later write
    ''' passes True.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strData As String

        '-------タイトルセット------------
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then

            If Me.fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If

        Else
            If gobjCommDB.FncGET_MSG(20, 20) = True Then      '読込中
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the header row from the rows whose BUMON is 99999, in gdtbMain's sorted order. With
    ''' store 3 named X, the row reads "アイテム,,3:X,88888:その他,99999:店舗合計,". Two leading cells are used
    ''' because each department line starts with a department cell and a label cell. Every value
    ''' ends with a comma.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String
        Dim i As Integer
        Dim Bumon As Integer
        Dim dataRow As DataRow
        Dim intCnt As Integer

        intCnt = gdtbMain.Rows.Count
        strData = "アイテム,,"
        For i = 0 To intCnt - 1
            dataRow = gdtbMain.Rows(i)
            Bumon = dataRow("BUMON")
            If (Bumon = 99999) Then
                strData = strData & Format(CInt(dataRow("TENPO")), "###0") & _
                          ":" & CStr(dataRow("TNAME")) & _
                          ","
            End If
        Next i
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            If gobjCommDB.FncGET_MSG(20, 20) = True Then      '読込中
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the CSV body. Rows are grouped by consecutive BUMON, and each group becomes six lines
    ''' through FncItem_Write. intBakBumon = 0 means no group is open yet. gMainData is used from
    ''' index 1; slot 0 is never filled. Example: rows (10,1), (10,2), (20,1) give a group of two
    ''' values for department 10, then a group of one value for 20.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim i As Integer
        Dim Bumon As Integer
        Dim dataRow As DataRow
        Dim intCnt As Integer

        Dim intBakBumon As Integer = 0
        Dim strBumon As String = ""
        Dim intMax As Integer = 0

        'ステータス出力
        intCnt = gdtbMain.Rows.Count
        i = 0
        fncCSV_Write_Item = True

        intBakBumon = 0
        strBumon = ""
        Bumon = 0
        intMax = 0

        ReDim gMainData(0)
        With gFrmプリント範囲
            ' The progress bar's maximum is the row count, and its value is set to the number of
            ' the current row before that row is read.
            .CntFP.mcntFPintPbar(0) = intCnt
            Call .CntFP.cntsubFP_Disp(6)

            For i = 0 To intCnt - 1

                .CntFP.mcntFPintPbar(1) = i + 1
                Call .CntFP.cntsubFP_Disp(6)

                dataRow = gdtbMain.Rows(i)
                Bumon = dataRow("BUMON")
                ' A change of department closes the open group. If that write fails, the loop
                ' stops and the write after the loop is skipped, because the return value is
                ' already False.
                If (intBakBumon <> 0 And (Bumon <> intBakBumon)) Then
                    If FncItem_Write(strBumon, intMax) = False Then
                        fncCSV_Write_Item = False
                        Exit For
                    Else
                        ReDim gMainData(0)
                        intMax = 0
                        intBakBumon = 0
                    End If

                End If

                ' gMainData grows by one slot per row of the group, so slot j holds the j-th store
                ' row of the department.
                intMax = intMax + 1
                ReDim Preserve gMainData(intMax)

                If intMax = 1 Then
                    ' The department cell comes from the group's first row, for example "10:"
                    ' followed by the department name, or "99999:アイテム合計" for the total group.
                    strBumon = Format(CInt(dataRow("BUMON")), "####0") & ":" & CStr(dataRow("BNAME"))
                End If

                ' Six columns are copied. U_HI and KAITEN must already be filled by Sub構成比_在庫回転.
                With gMainData(intMax)
                    .decUrkei_W2 = dataRow("URKEI_W2")
                    .decUrkei_W1 = dataRow("URKEI_W1")
                    .decRosu = dataRow("ROSU")
                    .decHI = dataRow("U_HI")
                    .decZaiko = dataRow("ZAIKO")
                    .decKaiten = dataRow("KAITEN")
                End With
                intBakBumon = Bumon
            Next i
            ' The last group is written after the loop, because no change of department follows
            ' it. If that write fails, the function returns False.
            If fncCSV_Write_Item = True Then
                fncCSV_Write_Item = FncItem_Write(strBumon, intMax)
                ReDim gMainData(0)
            End If

        End With
    End Function

    Private Function FncItem_Write(ByVal strbumon As String, ByVal intMax As Integer) As Boolean
        Dim i As Integer
        Dim strData As String
        Dim j As Integer = 0

        For i = 1 To 6
            strData = ""

            Select Case i

                Case 1
                    strData = strbumon & ",～２Ｗ売上,"
                Case 2
                    strData = ",～１Ｗ売上,"
                Case 3
                    strData = ",ロス,"
                Case 4
                    strData = ",売上構成比,"
                Case 5
                    strData = ",在庫額,"
                Case 6
                    strData = ",在庫回転,"
            End Select

            For j = 1 To intMax
                With gMainData(j)
                    Select Case i

                        Case 1
                            ' Sales, ROSU and stock go through Fnc1000_4Out5In and are printed
                            ' with "#0". U_HI and KAITEN are printed unscaled.
                            strData = strData & Format(Fnc1000_4Out5In(.decUrkei_W2), "#0")
                        Case 2
                            strData = strData & Format(Fnc1000_4Out5In(.decUrkei_W1), "#0")
                        Case 3
                            strData = strData & Format(Fnc1000_4Out5In(.decRosu), "#0")
                        Case 4
                            ' The ratio keeps two decimals, so 25 prints as "25.00".
                            strData = strData & Format(.decHI, "#0.00")
                        Case 5
                            strData = strData & Format(Fnc1000_4Out5In(.decZaiko), "#0")
                        Case 6
                            strData = strData & Format(.decKaiten, "#0")
                    End Select
                End With
                strData = strData & ","
            Next j

            ' The return value becomes True after each line that is written. The first failing
            ' line shows message 20 when found and returns False, so the remaining lines are not
            ' written.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
                FncItem_Write = True
            Else
                If gobjCommDB.FncGET_MSG(20, 20) = True Then      '読込中
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If
                Return False
            End If
        Next i
    End Function

    ''' <summary>
    ''' Divides by 1000 and passes the result to the shared gobj4out5In object with type 1 and KETA
    ''' 0, then returns its mdecOutData. For example, 123456 goes in as 123.456. mdecOutData is
    ''' cleared first so that no earlier call's result remains in it.
    ''' </summary>
    Private Function Fnc1000_4Out5In(ByVal decInData As Decimal) As Decimal
        With gobj4out5In
            .mdecOutData = 0
            .mdecInData = decInData / 1000
            .mintInType = 1
            .mintInKETA = 0

            .sub4Out5In()
            Return .mdecOutData
        End With
    End Function

    '*********************************************************************************
    '*	処理説明　：　ＣＳＶ１行出力
    '*	　関　数　：　Private Function FncCSV_Write(strData)
    '*	　引　数　：　strData  出力する行
    '*	　戻 り 値：　処理結果
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        ' True is the default, so only a failed write changes the result, to False after message
        ' 20 is shown.
        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then

        Else
            If gobjCommDB.FncGET_MSG(20, 20) = True Then      '読込中
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            Return False
        End If
    End Function


    ''' <summary>
    ''' Creates every row that the sums will need before any data is added. For each department and
    ''' store pair listed in gdtbBumon_Sub, the pair itself, the department's 88888 and 99999 rows,
    ''' and the store's 88888 and 99999 rows are created. After the loop, the four rows made from
    ''' 88888 and 99999 are created.
    ''' </summary>
    Private Sub subdtbbumon_sub_To_dtbMain_Syori()
        Dim dataRow As DataRow
        Dim intloop As Integer
        Dim intBumon As Integer
        Dim intTenpo As Integer
        Dim intCnt As Integer = gdtbBumon_Sub.Rows.Count

        For intloop = 0 To intCnt - 1
            dataRow = gdtbBumon_Sub.Rows(intloop)
            intBumon = dataRow("BUMON")
            intTenpo = dataRow("TENPO")
            Call SubMain_Key_Set(intBumon, intTenpo)
            ' For the pair (10,3), the keys created are (10,3), (10,88888), (88888,3), (99999,3)
            ' and (10,99999). Keys that already exist are skipped by SubMain_Key_Set.
            Call SubMain_Key_Set(intBumon, 88888)
            Call SubMain_Key_Set(88888, intTenpo)
            Call SubMain_Key_Set(99999, intTenpo)
            Call SubMain_Key_Set(intBumon, 99999)
        Next intloop

        ' These four rows always exist after this method, so the last fallback lookup in
        ' subRowData_Syori, (88888,88888), finds a row.
        Call SubMain_Key_Set(88888, 88888)
        Call SubMain_Key_Set(88888, 99999)
        Call SubMain_Key_Set(99999, 88888)
        Call SubMain_Key_Set(99999, 99999)
    End Sub

    ''' <summary>
    ''' Adds a row only when Find on the primary key gives Nothing, so calling it again for the same
    ''' pair has no effect. A new row takes its numeric columns from the schema's defaults of 0,
    ''' which lets subMain_Update add to them at once.
    ''' </summary>
    Private Sub SubMain_Key_Set(ByVal intBumon As Integer, ByVal intTenpo As Integer)

        Dim objRow(1) As Object
        Dim dataRow As DataRow

        objRow(0) = intBumon
        objRow(1) = intTenpo

        dataRow = gdtbMain.Rows.Find(objRow)

        If (dataRow Is Nothing) Then
            dataRow = gdtbMain.NewRow
            dataRow("BUMON") = intBumon
            dataRow("TENPO") = intTenpo

            With gobjBumon
                ' The code names department keys 88888 and 99999 itself; any other code asks
                ' fncBumon_Check and uses the name it leaves in mstrBumon_Name.
                If intBumon = 88888 Then
                    .mstrBumon_Name = "その他"
                ElseIf intBumon = 99999 Then
                    .mstrBumon_Name = "アイテム合計"
                Else

                    .mintKaisya = gintIni会社
                    .mintCd = intBumon
                    .fncBumon_Check()
                End If

                dataRow("BNAME") = .mstrBumon_Name
            End With

            With gobjTenpo
                ' The store name uses the same rule, with 99999 named 店舗合計 instead of アイテム合計.
                If intTenpo = 88888 Then
                    .mstrTENPO_Name = "その他"
                ElseIf intTenpo = 99999 Then
                    .mstrTENPO_Name = "店舗合計"
                Else
                    .mintKAISYA = gintIni会社
                    .mintCD = intTenpo
                    .fncTENPO_Check()
                End If

                dataRow("TNAME") = .mstrTENPO_Name
            End With
            gdtbMain.Rows.Add(dataRow)
        End If
    End Sub

    ''' <summary>
    ''' The type picks which gdtbMain column the rows are added to in subMain_Update: 1 URKEI_W2, 2
    ''' URKEI_W1, 3 ROSU, 4 ZAIKO. Every type reads gudtOutTable_1, which holds the output of the
    ''' pass just run.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal Type As Integer)
        Dim intloop As Integer
        Dim intCnt As Integer

        With gFrm集計明細
            Select Case Type
                Case 1
                    intCnt = .gudtOutTable_1.Rows.Count
                    For intloop = 0 To intCnt - 1
                        Call subRowData_Syori(1, .gudtOutTable_1.Rows(intloop))
                    Next intloop
                Case 2
                    intCnt = .gudtOutTable_1.Rows.Count
                    For intloop = 0 To intCnt - 1
                        Call subRowData_Syori(2, .gudtOutTable_1.Rows(intloop))
                    Next intloop
                Case 3
                    intCnt = .gudtOutTable_1.Rows.Count
                    For intloop = 0 To intCnt - 1
                        Call subRowData_Syori(3, .gudtOutTable_1.Rows(intloop))
                    Next intloop
                Case 4
                    intCnt = .gudtOutTable_1.Rows.Count
                    For intloop = 0 To intCnt - 1
                        Call subRowData_Syori(4, .gudtOutTable_1.Rows(intloop))
                    Next intloop
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Adds one output row to up to four gdtbMain rows: its own cell and the store, department and
    ''' grand totals. The cell lookup falls back in the order (GBUMON,GTENPO), (88888,GTENPO),
    ''' (GBUMON,88888), (88888,88888), so a pair that was not seeded is counted under その他.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        Dim objRow(1) As Object
        Dim dataRow As DataRow

        gItemData.intBUMON = dROW("GBUMON")
        gItemData.intTENPO = dROW("GTENPO")

        objRow(0) = gItemData.intBUMON
        objRow(1) = gItemData.intTENPO

        dataRow = gdtbMain.Rows.Find(objRow)


        If (dataRow Is Nothing) Then

            gItemData.intBUMON = 88888
            gItemData.intTENPO = dROW("GTENPO")

            objRow(0) = gItemData.intBUMON
            objRow(1) = gItemData.intTENPO

            dataRow = gdtbMain.Rows.Find(objRow)
            If (dataRow Is Nothing) Then


                gItemData.intBUMON = dROW("GBUMON")
                gItemData.intTENPO = 88888

                objRow(0) = gItemData.intBUMON
                objRow(1) = gItemData.intTENPO

                dataRow = gdtbMain.Rows.Find(objRow)
                If (dataRow Is Nothing) Then

                    gItemData.intBUMON = 88888
                    gItemData.intTENPO = 88888

                    objRow(0) = gItemData.intBUMON
                    objRow(1) = gItemData.intTENPO

                    dataRow = gdtbMain.Rows.Find(objRow)

                End If
            End If
        End If

        ' By this point the fallback has found a row whenever the seeding in
        ' subdtbbumon_sub_To_dtbMain_Syori has run, because (88888,88888) always exists after it.
        Call subMain_Update(intTYpe, dataRow, dROW)

        ' The total rows are found with the original GBUMON and GTENPO, not the fallback codes.
        ' For example, an output row for department 10 in store 3 adds to (99999,3), (10,99999)
        ' and (99999,99999), and each total is updated only if its row exists.
        gItemData.intTENPO = dROW("GTENPO")

        objRow(0) = 99999
        objRow(1) = gItemData.intTENPO

        dataRow = gdtbMain.Rows.Find(objRow)
        If (dataRow Is Nothing) Then
        Else
            Call subMain_Update(intTYpe, dataRow, dROW)
        End If

        gItemData.intBUMON = dROW("GBUMON")

        objRow(0) = gItemData.intBUMON
        objRow(1) = 99999

        dataRow = gdtbMain.Rows.Find(objRow)

        If (dataRow Is Nothing) Then
        Else
            Call subMain_Update(intTYpe, dataRow, dROW)
        End If

        objRow(0) = 99999
        objRow(1) = 99999

        dataRow = gdtbMain.Rows.Find(objRow)

        If (dataRow Is Nothing) Then
        Else
            Call subMain_Update(intTYpe, dataRow, dROW)

        End If

    End Sub

    ''' <summary>
    ''' Adds one output value to one column of the given row. Type 3 adds URI_N_UNEBIK negated, so
    ''' 500 lowers ROSU by 500.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, _
    ByVal rowFind As DataRow, _
    ByVal dRow As DataRow)

        Select Case intType
            Case 1
                rowFind("URKEI_W2") = CDec(rowFind("URKEI_W2")) + CDec(dRow("URIALL_URKEI"))
            Case 2
                rowFind("URKEI_W1") = CDec(rowFind("URKEI_W1")) + CDec(dRow("URIALL_URKEI"))
            Case 3
                rowFind("ROSU") = CDec(rowFind("ROSU")) + CDec(dRow("URI_N_UNEBIK")) * -1
            Case 4
                rowFind("ZAIKO") = CDec(rowFind("ZAIKO")) + CDec(dRow("TOT1_UKEI"))
        End Select
    End Sub

    ''' <summary>
    ''' Fills U_HI and KAITEN after the sort, so the CSV writer finds them ready. U_HI is a row's
    ''' URKEI_W1 as a percent of its store's (99999, store) URKEI_W1: 25000 of 100000 gives 25. A
    ''' zero on either side gives 0 instead of a division.
    ''' </summary>
    Private Sub Sub構成比_在庫回転()
        Dim decROW_URKei As Decimal
        Dim decROW_Kei As Decimal

        Dim decROW_Zaiko As Decimal

        Dim intMainCnt As Integer

        Dim intTenpo As Integer
        Dim intBumon As Integer
        Dim intloop As Integer

        With gdtbMain
            intMainCnt = .Rows.Count
        End With

        Dim dataRow As DataRow
        Dim 構成Row As DataRow
        Dim objRow(1) As Object

        For intloop = 0 To intMainCnt - 1
            dataRow = gdtbMain.Rows(intloop)
            intTenpo = dataRow("TENPO")


            decROW_Zaiko = dataRow("ZAIKO")
            ' ROSU is stored negated, so adding it to URKEI_W1 nets it off. For example, 100000
            ' plus -2000 gives 98000.
            decROW_Kei = CDec(dataRow("URKEI_W1")) + CDec(dataRow("ROSU"))


            objRow(0) = 99999
            objRow(1) = intTenpo

            構成Row = gdtbMain.Rows.Find(objRow)
            If 構成Row Is Nothing Then
                decROW_URKei = 0
            Else
                decROW_URKei = 構成Row("URKEI_W1")
            End If

            If decROW_URKei = 0 Or CDec(dataRow("URKEI_W1")) = 0 Then
                dataRow("U_HI") = 0
            Else
                dataRow("U_HI") = CDec(dataRow("URKEI_W1")) / decROW_URKei * 100

            End If

            If decROW_Zaiko = 0 Or decROW_Kei = 0 Then
                dataRow("KAITEN") = 0
            Else
                ' Turnover is stock over the week's sales net of ROSU, times 7. With stock 49000
                ' and net sales 98000, this gives 3.5.
                dataRow("KAITEN") = decROW_Zaiko / decROW_Kei * 7
            End If
        Next intloop

        objRow(0) = 99999
        objRow(1) = 99999

        構成Row = gdtbMain.Rows.Find(objRow)

        For intloop = 0 To intMainCnt - 1
            dataRow = gdtbMain.Rows(intloop)
            intBumon = dataRow("BUMON")
            If intBumon = 99999 Then

                decROW_Zaiko = dataRow("ZAIKO")
                decROW_Kei = CDec(dataRow("URKEI_W1")) + CDec(dataRow("ROSU"))


                objRow(0) = 99999
                objRow(1) = intTenpo

                構成Row = gdtbMain.Rows.Find(objRow)

                If 構成Row Is Nothing Then
                    decROW_URKei = 0
                Else
                    decROW_URKei = 構成Row("URKEI_W1")
                End If

                If decROW_URKei = 0 Or _
                    CDec(dataRow("URKEI_W1")) = 0 Then
                    dataRow("U_HI") = 0
                Else
                    dataRow("U_HI") = CDec(dataRow("URKEI_W1")) / decROW_URKei * 100
                End If
            End If
        Next intloop

    End Sub

    ''' <summary>
    ''' Defines the schema of gdtbMain: BUMON and TENPO as Int32, names defaulting to "", and six
    ''' Decimal columns defaulting to 0, so that new rows can be summed without checks for empty
    ''' values. Calling it a second time on the same table would fail, because Columns.Add does not
    ''' allow a column name twice.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim dtcKey(1) As DataColumn
        Call gdtbMain.Clear()
        dtcKey(0) = gdtbMain.Columns.Add("BUMON", Type.GetType("System.Int32"))
        gdtbMain.Columns("BUMON").DefaultValue = 0

        dtcKey(1) = gdtbMain.Columns.Add("TENPO", Type.GetType("System.Int32"))
        gdtbMain.Columns("TENPO").DefaultValue = 0

        ' The two-column primary key is what Rows.Find searches and what keeps each department and
        ' store pair unique.
        gdtbMain.PrimaryKey = dtcKey

        gdtbMain.Columns.Add("BNAME", Type.GetType("System.String"))
        gdtbMain.Columns("BNAME").DefaultValue = ""

        gdtbMain.Columns.Add("TNAME", Type.GetType("System.String"))
        gdtbMain.Columns("TNAME").DefaultValue = ""

        gdtbMain.Columns.Add("URKEI_W1", Type.GetType("System.Decimal"))
        gdtbMain.Columns("URKEI_W1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI_W2", Type.GetType("System.Decimal"))
        gdtbMain.Columns("URKEI_W2").DefaultValue = 0

        gdtbMain.Columns.Add("ROSU", Type.GetType("System.Decimal"))
        gdtbMain.Columns("ROSU").DefaultValue = 0

        gdtbMain.Columns.Add("U_HI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_HI").DefaultValue = 0

        gdtbMain.Columns.Add("ZAIKO", Type.GetType("System.Decimal"))
        gdtbMain.Columns("ZAIKO").DefaultValue = 0

        gdtbMain.Columns.Add("KAITEN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("KAITEN").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Handles the dialog's function keys after resetting the progress bar to 0 of 20 and clearing
    ''' the footer message: 17 opens the settings form, 1 closes both forms, and 8 runs the check,
    ''' the data fetch and the CSV export in order. Other key numbers only reset the footer.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim Frmプリント As New mFrmRptPrint
        Dim Frm設定 As FrmSK2514_設定

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            Call .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            Select Case e
                Case 17                             '設定
                    Frm設定 = New FrmSK2514_設定()
                    ' The settings form is shown modally and disposed once it closes, and the
                    ' footer keys are redrawn afterwards.
                    Frm設定.ShowDialog()
                    Frm設定.Dispose()
                    Frm設定 = Nothing
                    .CntFP.cntsubFP_Disp(1)
                Case 1              '終了処理
                    ' The staff number from the dialog is copied into the global before closing,
                    ' so FormClosed writes the current value into the settings.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                Case 8              '実行処理
                    ' The CSV step runs only when the check passes and all four fetch passes
                    ' succeed, and the footer message is then cleared.
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            Call subＣＳＶ書出処理()
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select
        End With
        e = 0
    End Sub

    '*********************************************************************************
    '*	処理説明　：　実行条件チェック
    '*	　関　数　：　private func実行条件チェック() as boolean 　処理結果
    '*	　引　数　：　
    '*	　戻 り 値：　
    '*	　備　考　：　
    '*　　機能追加：　
    '*********************************************************************************
    Private Function fnc実行条件チェック() As Boolean

        ' Only the dialog's mblnERR_On flag is checked. When it is set, message 17 is shown in the
        ' footer if found, and False stops the run.
        fnc実行条件チェック = True

        With gFrmプリント範囲

            If .mblnERR_On = True Then    'エラーが発生した場合

                If gobjCommDB.FncGET_MSG(17, 17) = True Then        '実行条件制御' Add 2006.10.19
                    .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function

            End If

        End With

    End Function
    '*********************************************************************************
    '*	機能　　：　業態別売上率分析等の共通項目を集計明細にセット
    '*	　関　数　：　集計明細_共通項目作成
    '*	　引　数　：　なし
    '*	　備　考　：　
    '*	更　処　：　2006.09.19
    '*********************************************************************************
    Private Sub sub集計明細_共通項目作成()
        ' Turns the dialog's entries into gPara基本 filters on gFrm集計明細 and runs once per fetch
        ' pass. Each item is considered only when its flag is active. A full range, From 0 with To
        ' at or above the item's maximum, leaves the filter off. Any other range turns it on, and
        ' a ToTxtFlag other than 1 makes the end equal the start: From 10 and To 20 on 部門 gives 10
        ' to 20 with ToTxtFlag 1, but 10 to 10 otherwise.
        With gFrm集計明細

            '-----------------------------------------------------------------------------
            '   指定　：　特定のフラグが ０ 以外の場合
            '-----------------------------------------------------------------------------

            '店舗
            If gudt項目Data(enumHead.店舗).mintFlag <> 0 Then
                ' With processing store 99999, the dialog's store entry decides the filter. Any
                ' other processing store fixes both ends to that one store.
                If gintIni処理店舗 = 99999 Then

                    ' A flag equal to enumFlag.SetumeiTxt or SetumeiTxt2 copies the stores ticked
                    ' in gFrm店舗選択 instead of reading a text range.
                    If gudt項目Data(enumHead.店舗).mintFlag = enumFlag.SetumeiTxt Or _
                       gudt項目Data(enumHead.店舗).mintFlag = enumFlag.SetumeiTxt2 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        ' Stores 0 to 99999 or above switch the filter off; any other range sets
                        ' slot 3 to the two typed values.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            '大分類
            If gudt項目Data(enumHead.大分類).mintFlag = 1 Then

                ' Slots 4 to 12 follow the same full-range rule, each with its own maximum, such
                ' as 9999 for 大分類 and 999999 for 仕入先.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    If gudt項目Data(enumHead.大分類).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                    Else
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                    End If
                End If
            End If
            '分類
            If gudt項目Data(enumHead.分類).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    If gudt項目Data(enumHead.分類).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
                    End If
                End If
            End If
            '部門
            If gudt項目Data(enumHead.部門).mintFlag <> 0 Then

                ' 部門, 仕入先, メーカー and 季節 also accept the SetumeiTxt flags and then copy the codes
                ' chosen in their selection forms.
                If gudt項目Data(enumHead.部門).mintFlag = enumFlag.SetumeiTxt Or _
                   gudt項目Data(enumHead.部門).mintFlag = enumFlag.SetumeiTxt2 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(enumHead.部門).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If
            '仕入先
            If gudt項目Data(enumHead.仕入先).mintFlag <> 0 Then

                If gudt項目Data(enumHead.仕入先).mintFlag = enumFlag.SetumeiTxt Or _
                   gudt項目Data(enumHead.仕入先).mintFlag = enumFlag.SetumeiTxt2 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(enumHead.仕入先).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If
            'メーカー
            If gudt項目Data(enumHead.メーカー).mintFlag <> 0 Then

                If gudt項目Data(enumHead.メーカー).mintFlag = enumFlag.SetumeiTxt Or _
                   gudt項目Data(enumHead.メーカー).mintFlag = enumFlag.SetumeiTxt2 Then
                    Call subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(enumHead.メーカー).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If
            'クラス
            If gudt項目Data(enumHead.クラス).mintFlag = 1 Then
                '単品CD
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    If gudt項目Data(enumHead.クラス).mintToTxtFlag = 1 Then
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                    Else
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    End If
                End If
            End If
            '商品

            If gudt項目Data(enumHead.商品).mintFlag <> 0 Then
                '単品CD
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    If gudt項目Data(enumHead.商品).mintToTxtFlag = 1 Then
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                    Else
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
                    End If
                End If
            End If
            '担当者
            If gudt項目Data(enumHead.担当者).mintFlag = 1 Then
                '単品CD
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(11).blnWhereFlag = True
                    If gudt項目Data(enumHead.担当者).mintToTxtFlag = 1 Then
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                    Else
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                    End If
                End If
            End If

            '得意先
            If gudt項目Data(enumHead.得意先).mintFlag = 1 Then
                '単品CD
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    If gudt項目Data(enumHead.得意先).mintToTxtFlag = 1 Then
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                    Else
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
                    End If
                End If
            End If
            '委託
            If gudt項目Data(enumHead.委託).mintFlag = 1 Then

                ' For 委託, the filter stays off only when To equals 999999999 exactly, not when it
                ' is at or above it.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    If gudt項目Data(enumHead.委託).mintToTxtFlag = 1 Then
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If

            'レポート
            If gudt項目Data(enumHead.レポート).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                Else
                    .gPara基本(15).blnWhereFlag = True
                    If gudt項目Data(enumHead.レポート).mintToTxtFlag = 1 Then
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                    Else
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    End If
                End If
            End If

            'レジ
            If gudt項目Data(enumHead.レジ).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    If gudt項目Data(enumHead.レジ).mintToTxtFlag = 1 Then
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                    Else
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    End If
                End If
            End If

            '品番

            If gudt項目Data(enumHead.品番).mintFlag = 1 Then
                '単品CD
                If gFrmプリント範囲.txt品番From.Text.Trim() = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                Else
                    ' 品番 is compared as text against fifteen z characters, and the range is stored
                    ' in gstrHINBANFrom and gstrHINBANTo; slot 26 here only gets its flag set.
                    .gPara基本(26).blnWhereFlag = True
                    If gudt項目Data(enumHead.品番).mintToTxtFlag = 1 Then
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If
                End If
            End If
            'カラー
            If gudt項目Data(enumHead.カラー).mintFlag = 1 Then
                '単品CD
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                Else
                    .gPara基本(27).blnWhereFlag = True
                    If gudt項目Data(enumHead.カラー).mintToTxtFlag = 1 Then
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If
            'サイズ

            If gudt項目Data(enumHead.サイズ).mintFlag = 1 Then
                '初期表示        <-----パラメータなし
                '範囲        <----では終了パラメーターあり
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                Else
                    .gPara基本(28).blnWhereFlag = True
                    If gudt項目Data(enumHead.サイズ).mintToTxtFlag = 1 Then
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                    Else
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If
                End If
            End If
            '季節
            If gudt項目Data(enumHead.季節).mintFlag <> 0 Then

                If gudt項目Data(enumHead.季節).mintFlag = enumFlag.SetumeiTxt Or _
                   gudt項目Data(enumHead.季節).mintFlag = enumFlag.SetumeiTxt2 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(enumHead.季節).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If


        End With
    End Sub

    ''' <summary>
    ''' Copies the ticked stores of gFrm店舗選択 into a new packed array on gFrm集計明細 and turns on slot
    ''' 3. If entries 0 and 2 are ticked, the array holds their two codes and mintTENPO_Free_MAX is
    ''' 2. With nothing ticked, the array is empty and the count is 0, but the filter flag is still
    ''' True.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim i As Integer
        Dim j As Integer
        Dim intCnt As Integer

        intCnt = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        j = -1

        With gFrm集計明細

            .gPara基本(3).blnWhereFlag = True
            ' ReDim with an upper bound of -1 creates an empty array, so any codes from an earlier
            ' run are gone before the copy.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True   'Mod 2007.06.05


            For i = 0 To intCnt - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then

                    j = j + 1
                    .mintTENPO_Free_MAX = j + 1

                    ReDim Preserve .mudtTENPO_SET(j)
                    .mudtTENPO_SET(j) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same packing as the store version for the ticked departments, into mudtBUMON_SET with slot 6
    ''' turned on.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim i As Integer
        Dim j As Integer
        Dim intCnt As Integer

        intCnt = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        j = -1

        With gFrm集計明細

            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True   'Mod 2007.06.07


            For i = 0 To intCnt - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).blnBSEL = True Then

                    j = j + 1
                    .mintBUMON_Free_MAX = j + 1

                    ReDim Preserve .mudtBUMON_SET(j)
                    .mudtBUMON_SET(j) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).intCd
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Same packing for the ticked suppliers, into mudtSIIRE_SET with slot 7 turned on.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim i As Integer
        Dim j As Integer
        Dim intCnt As Integer

        intCnt = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        j = -1

        With gFrm集計明細

            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True


            For i = 0 To intCnt - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).blnSEL = True Then
                    j = j + 1
                    .mintSIIRE_Free_MAX = j + 1

                    ReDim Preserve .mudtSIIRE_SET(j)
                    .mudtSIIRE_SET(j) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).intCd
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Same packing for the ticked makers, into mudtMAKER_SET with slot 8 turned on.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim i As Integer
        Dim j As Integer
        Dim intCnt As Integer

        intCnt = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        j = -1

        With gFrm集計明細

            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True


            For i = 0 To intCnt - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).blnSEL = True Then
                    j = j + 1
                    .mintMAKER_Free_MAX = j + 1

                    ReDim Preserve .mudtMAKER_SET(j)
                    .mudtMAKER_SET(j) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).intCd
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Same packing for the ticked seasons, into mudtKISETU_SET with slot 29 turned on.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim i As Integer
        Dim j As Integer
        Dim intCnt As Integer

        intCnt = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        j = -1

        With gFrm集計明細

            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True


            For i = 0 To intCnt - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).blnSEL = True Then
                    j = j + 1
                    .mintKISETU_Free_MAX = j + 1

                    ReDim Preserve .mudtKISETU_SET(j)
                    .mudtKISETU_SET(j) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).intCd
                End If
            Next
        End With

    End Sub

    '*********************************************************************************
    '*	処理説明　：　ファイル出力処理
    '*	　関　数　：　Private Function subPDFFile_Out() As Integer
    '*	　引　数　：　なし
    '*	　戻 り 値：　書出しステータス
    '*	　備　考　：　
    '*********************************************************************************
    Private Function subPDFFile_Out() As Integer
        ' Sets up a PDF target the same way as the CSV export, using the PDF path with no
        ' last-path option, and returns the status from pfcCSV_Write_Main. Status 0, 1, 2 and
        ' other values each show a different message number in the footer.
        Dim Status As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()

        'キャンセルされた場合
        Status = gobjCommDB.mintCSV_Write_Status

        If Status = 0 Then
            If gobjCommDB.FncGET_MSG(29, 29) = True Then            '書込み終了
                gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf Status = 1 Then
            If gobjCommDB.FncGET_MSG(22, 22) = True Then            '該当データ無し
                gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ElseIf Status = 2 Then
            If gobjCommDB.FncGET_MSG(23, 23) = True Then            '該当データ無し
                gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        Else        'Status/-99
            If gobjCommDB.FncGET_MSG(20, 20) = True Then      '読込中
                gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If 'CntFPへのセット
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End If

        Return Status
    End Function
    '*********************************************************************************
    '*	処理説明　：　データ取得処理 関数 Fncデータ取得実行
    '*	　関　数　：　Private Function Fncデータ取得実行() As Boolean  実行処理結果
    '*	　引　数　：　
    '*	　戻 り 値：　
    '*	　備　考　：　 作成日　2004/09/16
    '*********************************************************************************
    Private Function Fncデータ取得実行() As Boolean
        ' Fills gdtbMain for one run and returns False when the department list fails or any pass
        ' is cancelled. Each later step checks the result, so a failure skips every remaining
        ' pass, the sort and the ratios. The progress bar moves from 1 to 10 of 10 as the steps
        ' complete.
        Dim SortKey As String
        Dim myView As DataView
        Dim myTable As DataTable
        Dim myRowView As DataRowView
        Dim intdate As Integer

        ' Sorting by BUMON and then TENPO places each department's rows next to each other, which
        ' the grouping in fncCSV_Write_Item needs. Keys 88888 and 99999 sort after smaller codes.
        SortKey = " BUMON , TENPO "

        Fncデータ取得実行 = True

        'Mod 2007.06.09 START
        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then      'データ取得中
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        'Mod 2007.06.09 End


        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 10
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        mdecRec_Cnt = 0              '件数 Add 2007.06.09  

        ' Rows from any earlier run are removed, while the columns and the primary key stay.
        gdtbMain.Clear()
        gdtbBumon_Sub.Clear()

        ' The entered date text is converted to a Date and then to a yyyyMMdd number. Fnc日付範囲取得
        ' turns it into the start and end of its week, using the week start day and the period
        ' settings set in Load.
        gdate = gFrmプリント範囲.txt日付From.Text
        gintDate = Format(gdate, "yyyyMMdd")
        With gobj日付管理
            .mintStartDate = gintDate
            .mintEndDate = gintDate
            Call .Fnc日付範囲取得()
        End With


        gintW1_Sdate = gobj日付管理.mintStart週日付
        gintW1_Edate = gobj日付管理.mintEnd週日付

        ' Going back seven days and asking again gives the week before, which is used as the W2
        ' range.
        intdate = Format(gdate.AddDays(-7), "yyyyMMdd")
        With gobj日付管理
            .mintStartDate = intdate
            .mintEndDate = intdate
            Call .Fnc日付範囲取得()
        End With

        gintW2_Sdate = gobj日付管理.mintStart週日付
        gintW2_Edate = gobj日付管理.mintEnd週日付

        ' The store condition is built before the department list is read, so only departments of
        ' the chosen stores are seeded.
        Call SubWhere_店舗()
        gstrWhereTenpo = " AND A.CD " & gstrTENPO
        gstrWhereBumon = " "

        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        gobjBumon.mintKaisya = gintIni会社
        ' The department and store pairs come back in gdtbBumon_Sub and are turned into seeded
        ' gdtbMain rows before any pass adds values.
        Fncデータ取得実行 = gobjBumon.FncBUMON_DT_Get_Print(gdtbBumon_Sub, True, False, gstrWhereTenpo, gstrWhereBumon)

        If Fncデータ取得実行 = True Then
            Call subdtbbumon_sub_To_dtbMain_Syori()
        Else
            Fncデータ取得実行 = False
        End If

        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        ' Pass 1 fetches the earlier week into URKEI_W2. Every pass starts with subPara_new and
        ' then sets the shared filters again through sub集計明細_共通項目作成.
        If Fncデータ取得実行 = True Then
            With gFrm集計明細
                Call .subPara_new()
                .gintDataTableNo = 1
                .gintBaraType = 0
                .gblnFrmDisp = True
                .gintTanaDate = 0

                Call sub集計明細_共通項目作成()

                ' These lines set intGroup 0 on the department slot and 1 on the store slot, after
                ' the shared filters are applied.
                .gPara基本(6).intGroup = 0
                .gPara基本(3).intGroup = 1

                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gintW2_Sdate
                .gPara基本(1).lngTo = gintW2_Edate

                'データ取得取得

                .gPara取得(51).blnGetFlag = True
                .gPara明細(4).blnGetFlag = True

                ' ShowDialog runs the fetch. When it is not cancelled, its output row count is
                ' added to mdecRec_Cnt and its rows are summed into the type 1 column.
                .ShowDialog()

                If .gblnCancel = False Then
                    mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count
                    Call subdtbData_To_dtbMain_Syori(1)
                Else
                    Fncデータ取得実行 = False

                End If

            End With
        End If


        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        ' Pass 2 uses the same settings over the week of the entered date and fills URKEI_W1.
        If Fncデータ取得実行 = True Then
            With gFrm集計明細
                Call .subPara_new()
                .gintDataTableNo = 1
                .gintBaraType = 0
                .gblnFrmDisp = True
                .gintTanaDate = 0

                Call sub集計明細_共通項目作成()

                .gPara基本(6).intGroup = 0
                .gPara基本(3).intGroup = 1

                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gintW1_Sdate
                .gPara基本(1).lngTo = gintW1_Edate

                'データ取得取得

                .gPara取得(51).blnGetFlag = True
                .gPara明細(4).blnGetFlag = True

                .ShowDialog()

                If .gblnCancel = False Then
                    mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count
                    Call subdtbData_To_dtbMain_Syori(2)
                Else
                    Fncデータ取得実行 = False
                End If

            End With
        End If

        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        ' Pass 3 uses the same week with gPara取得(25) and gPara明細(11) and fills ROSU from
        ' URI_N_UNEBIK.
        If Fncデータ取得実行 = True Then
            With gFrm集計明細
                Call .subPara_new()
                .gintDataTableNo = 1
                .gintBaraType = 0
                .gblnFrmDisp = True
                .gintTanaDate = 0

                Call sub集計明細_共通項目作成()

                .gPara基本(6).intGroup = 0
                .gPara基本(3).intGroup = 1


                'データ取得取得

                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gintW1_Sdate
                .gPara基本(1).lngTo = gintW1_Edate

                .gPara取得(25).blnGetFlag = True
                .gPara明細(11).blnGetFlag = True

                .ShowDialog()

                If .gblnCancel = False Then
                    mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count
                    Call subdtbData_To_dtbMain_Syori(3)
                Else
                    Fncデータ取得実行 = False
                End If

            End With
        End If

        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        ' Pass 4 uses gintBaraType 1 and a different set of gPara取得 entries, and fills ZAIKO from
        ' TOT1_UKEI.
        If Fncデータ取得実行 = True Then
            With gFrm集計明細
                Call .subPara_new()
                .gintDataTableNo = 1
                .gintBaraType = 1
                .gblnFrmDisp = True
                .gintTanaDate = 0


                ' SQL optimizer hint text is handed to gFrm集計明細 for three of its hint slots on
                ' this pass only.
                .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
                .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "
                .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "

                Call sub集計明細_共通項目作成()

                .gPara基本(6).intGroup = 0
                .gPara基本(3).intGroup = 1

                ' The date slot is set to the single entered day, but its filter flag is off for
                ' this pass.
                .gPara基本(1).blnWhereFlag = False
                .gPara基本(1).lngFrom = gintDate
                .gPara基本(1).lngTo = gintDate



                'データ取得取得

                .gPara取得(1).blnGetFlag = True
                .gPara取得(1).intTotal41 = 1
                .gPara取得(7).blnGetFlag = True
                .gPara取得(7).intTotal41 = 1
                .gPara取得(8).blnGetFlag = True
                .gPara取得(8).intTotal41 = 1
                .gPara取得(9).blnGetFlag = True
                .gPara取得(9).intTotal41 = 1
                .gPara取得(10).blnGetFlag = True
                .gPara取得(10).intTotal41 = 1
                .gPara取得(11).blnGetFlag = True
                .gPara取得(11).intTotal41 = -1
                .gPara取得(41).blnGetFlag = True
                .gPara明細(3).blnGetFlag = True

                .ShowDialog()

                If .gblnCancel = False Then
                    mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count
                    Call subdtbData_To_dtbMain_Syori(4)
                Else
                    Fncデータ取得実行 = False
                End If

            End With
        End If

        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 7
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        If Fncデータ取得実行 = True Then

            ' Rows are copied through the sorted view into a clone, which keeps the schema and the
            ' primary key, so the rows of the new table are in BUMON and TENPO order. gdtbMain
            ' then refers to the new table.
            myView = gdtbMain.DefaultView
            myTable = gdtbMain.Clone
            myView.Sort = SortKey

            For Each myRowView In myView
                myTable.ImportRow(myRowView.Row)
            Next
            gdtbMain.Clear()

            gdtbMain = myTable

        End If

        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 8
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)


        If Fncデータ取得実行 = True Then
            ' Ratios are computed only after all four passes, because U_HI needs the finished
            ' store totals.
            Call Sub構成比_在庫回転()
        End If


        If Fncデータ取得実行 = True Then
            ' The final count is the number of gdtbMain rows, not the number of rows fetched. When
            ' it is 0, message 15 is shown, if found, and focus returns to the store or date
            ' field.
            mdecRec_Cnt = gdtbMain.Rows.Count
            If (mdecRec_Cnt = 0) Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then      '該当データなし
                        MsgBox(.mstrMsg_1)
                        ' Add 2006.10.20
                        If gFrmプリント範囲.txt店舗From.Enabled = True Then
                            Call gFrmプリント範囲.txt店舗From.Focus()
                        Else
                            Call gFrmプリント範囲.txt日付From.Focus()
                        End If
                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    End If
                End With
            Else
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 10
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End If
        End If

        ' The footer message is cleared whether the run succeeded or not.
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(1)
        Call gFrmプリント範囲.CntFP.Refresh()
        '----------------------------------------------



    End Function
    '*********************************************************************************
    '*	処理説明　：　表題データ取得where
    '*	　関　数　：　Public Sub subWhere_店舗()
    '*	　引　数　：　なし
    '*	　戻 り 値：　なし
    '*	　備　考　：　
    '*********************************************************************************
    Private Sub SubWhere_店舗()
        ' Builds the store part of the SQL condition in gstrTENPO: an IN list for ticked stores,
        ' BETWEEN for a typed range, or "=" for a fixed processing store. Stores 3 and 5 ticked
        ' give "IN ( 0  , 3 , 5 )", where the leading 0 keeps the list valid when nothing is
        ' ticked. When the store flag is 0, gstrTENPO keeps its earlier value.
        Dim intI As Integer
        Dim intCnt As Integer

        intCnt = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        If gudt項目Data(enumHead.店舗).mintFlag <> 0 Then
            If gintIni処理店舗 = 99999 Then
                If gudt項目Data(enumHead.店舗).mintFlag = enumFlag.SetumeiTxt Or _
                    gudt項目Data(enumHead.店舗).mintFlag = enumFlag.SetumeiTxt2 Then        '店舗自由指定

                    gstrTENPO = "IN ( 0 "

                    For intI = 0 To intCnt - 1
                        If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                            gstrTENPO = gstrTENPO & " , " & Format(gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd, "0")
                        End If
                    Next
                    gstrTENPO = gstrTENPO & " )"

                Else
                    ' Val reads the leading number of each text box, and "0" formatting writes it
                    ' as a plain integer, so a store range of 1 to 20 becomes " BETWEEN  1 AND
                    ' 20".
                    gstrTENPO = " BETWEEN  " & Format(Val(gFrmプリント範囲.txt店舗From.Text.Trim()), "0") & " AND " & Format(Val(gFrmプリント範囲.txt店舗To.Text.Trim()), "0")
                End If
            Else
                gstrTENPO = " = " & gintIni処理店舗
            End If
        End If
    End Sub

    ''' <summary>
    ''' Serialized with XmlSerializer, each public field becomes one element holding a
    ''' comma-separated record. The field names are the element names, so they must match existing
    ''' files.
    ''' </summary>
    Public Structure XmlData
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
        Public Xmlレジ As String '追加 2006.9.21
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

End Class
