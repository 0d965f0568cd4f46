' Runs a stock and sales summary screen. The main form opens the database and loads a comma-field
' screen definition from an XML file, writing built-in defaults when the file is absent. It then
' shows a modal range form, where the user enters stores, a stock base date, four input periods
' and a sales period. Each function key on that form comes back through gFrmプリント範囲_Out. An output
' key fetches stock and sales rows per period through gFrm集計明細, sums them into gdtbMain by group,
' store, category and department, and keeps totals in gdtbTenpoTotal. The sorted gdtbMain then
' feeds a print form, a PDF or a CSV of amounts and percentage shares of those totals.
Option Strict Off
Option Explicit On

Public Class mFrmSK5012
    '-----------------------------------------------------------------------------------------------------
    'XMLで定義する構造体（項目定義）
    Public Structure XmlData
        ''' <summary>
        ''' Each member holds one comma-separated definition line, and subXml_to_項目Data splits each
        ''' line on commas; no parser reads field 0 of any line. Xml名称 is a header line naming the
        ''' item fields in order. XmlSerializer matches members to file elements by name, so
        ''' renaming a member makes an existing file's value stop loading into it.
        ''' </summary>
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xml年月日５ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure
    '-----------------------------------------------------------------------------------------------------

    Private mblnDBOpen As Boolean                       'IniファイルのOracle指定(TRUE:OLEDB,FALSE:NewOLEDB)
    Public mtrnOracle As OracleClient.OracleTransaction
    ''' <summary>
    ''' The path is relative and subXml_画面定義_Read puts the startup folder in front, which is why it
    ''' begins with a backslash.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK5012_ｱｲﾃﾑ別投入期間別在庫集計.xml" '画面定義XMLファイル名
    ''' <summary>
    ''' Set in subXml_画面定義_Read and used both to read the file and, when it is absent, to write the
    ''' defaults.
    ''' </summary>
    Private mstrXml画面定義_File As String              '格納パスを含む画面定義XMLファイル名

    ''' <summary>
    ''' The definition file is read and written with this one encoding, so the Japanese labels come
    ''' back unchanged when a file written by subXML_NoFile is read on a later start.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the definition text lines after reading or defaulting; subXml_to_項目Data parses them
    ''' into the shared item arrays, and Shown reads Xmlプリンター from it directly.
    ''' </summary>
    Public mXml画面定義 As XmlData = Nothing           'XML 項目宣言
    ''' <summary>
    ''' One serializer for XmlData serves both the read in subXml_画面定義_Read and the default write in
    ''' subXML_NoFile.
    ''' </summary>
    Dim serializer As System.Xml.Serialization.XmlSerializer _
        = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Sum of the rows returned by the stock and sales fetches over all four periods. subプリント実行処理
    ''' resets it to 0, and each output key produces output only when it ends above 0.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0.0#
    Private mdecRec_Cnt_M As Decimal = 0.0#
    Private mdecRec_Cnt_T As Decimal = 0.0#
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    ''' <summary>
    ''' The raw command line, kept from Load until subXml_to_項目Data splits it on commas.
    ''' </summary>
    Private mstrCommand As String

    Private mintFromDate1 As Integer
    Private mintToDate1 As Integer
    Private mintFromDate2 As Integer
    Private mintToDate2 As Integer
    Private mintFromDate3 As Integer
    Private mintToDate3 As Integer
    Private mintFromDate4 As Integer
    Private mintToDate4 As Integer
    Private mintFromDate5 As Integer
    Private mintToDate5 As Integer

    '終了
    Private Const C_F終了 As Integer = 1
    '中止
    Private Const C_F中止 As Integer = 3
    '印刷
    Private Const C_F印刷 As Integer = 5
    '即印刷
    Private Const C_F即印刷 As Integer = 6
    'ＰＤＦ
    Private Const C_FＰＤＦ As Integer = 7
    'ＣＳＶ
    Private Const C_FＣＳＶ As Integer = 8
    '実行
    Private Const C_F実行 As Integer = 12
    '担当者
    Private Const C_F担当 As Integer = 13
    '設定
    Private Const C_F設定 As Integer = 17

    '店舗
    Private Const C_店舗 As Integer = 1
    '年月
    Private Const C_年月 As Integer = 2
    '日付
    Private Const C_日付 As Integer = 3
    '大分類
    Private Const C_大分 As Integer = 4
    '分類
    Private Const C_分類 As Integer = 5
    '部門
    Private Const C_部門 As Integer = 6
    '仕入先
    Private Const C_仕入先 As Integer = 7
    'メーカー
    Private Const C_メーカー As Integer = 8
    '商品
    Private Const C_商品 As Integer = 9
    '得意先
    Private Const C_得意先 As Integer = 10
    '担当者
    Private Const C_担当者 As Integer = 11
    '担当者変更
    Private Const C_担当者変更 As Integer = 91
    'クラス
    Private Const C_クラス As Integer = 12
    '委託
    Private Const C_委託 As Integer = 13
    'レポート
    Private Const C_レポート As Integer = 14
    'レジ
    Private Const C_レジ As Integer = 15
    '品番
    Private Const C_品番 As Integer = 16
    'カラー
    Private Const C_カラー As Integer = 17
    'サイズ
    Private Const C_サイズ As Integer = 18
    '季節
    Private Const C_季節 As Integer = 19
    '年月日
    Private Const C_年月日 As Integer = 20
    ''' <summary>
    ''' Each C_ item constant is an index into gudt項目Data, whose slot 0 holds the title line.
    ''' subXml_to_項目Data uses the same constant to choose which XML member fills that slot.
    ''' </summary>
    Private Const C_年月日２ As Integer = 21
    Private Const C_年月日３ As Integer = 22
    Private Const C_年月日４ As Integer = 23
    Private Const C_年月日５ As Integer = 24

    '店舗
    Private Const C_店舗F As Integer = 1
    '年月
    Private Const C_年月F As Integer = 3
    '日付
    Private Const C_日付F As Integer = 5
    '大分類
    Private Const C_大分F As Integer = 7
    '分類
    Private Const C_分類F As Integer = 9
    '部門
    Private Const C_部門F As Integer = 11
    '仕入先
    Private Const C_仕入先F As Integer = 13
    'メーカー
    Private Const C_メーカーF As Integer = 15
    '商品
    Private Const C_商品F As Integer = 17
    '得意先
    Private Const C_得意先F As Integer = 19
    '担当者
    Private Const C_担当者F As Integer = 21
    'クラス
    Private Const C_クラスF As Integer = 23
    '委託
    Private Const C_委託F As Integer = 25
    'レポート
    Private Const C_レポートF As Integer = 27
    'レジ
    Private Const C_レジF As Integer = 29
    '品番
    Private Const C_品番F As Integer = 31
    'カラー
    Private Const C_カラーF As Integer = 33
    'サイズ
    Private Const C_サイズF As Integer = 35
    '季節
    Private Const C_季節F As Integer = 37
    '年月日
    Private Const C_年月日F As Integer = 39
    ''' <summary>
    ''' The From and To numbers pair item n with 2n−1 and 2n. For example, 店舗 1 gives 1 and 2, and
    ''' 年月日５ 24 gives 47 and 48.
    ''' </summary>
    Private Const C_年月日２F As Integer = 41
    Private Const C_年月日３F As Integer = 43
    Private Const C_年月日４F As Integer = 45
    Private Const C_年月日５F As Integer = 47

    '店舗
    Private Const C_店舗T As Integer = 2
    '年月
    Private Const C_年月T As Integer = 4
    '日付
    Private Const C_日付T As Integer = 6
    '大分類
    Private Const C_大分T As Integer = 8
    '分類
    Private Const C_分類T As Integer = 10
    '部門
    Private Const C_部門T As Integer = 12
    '仕入先
    Private Const C_仕入先T As Integer = 14
    'メーカー
    Private Const C_メーカーT As Integer = 16
    '商品
    Private Const C_商品T As Integer = 18
    '得意先
    Private Const C_得意先T As Integer = 20
    '担当者
    Private Const C_担当者T As Integer = 22
    'クラス
    Private Const C_クラスT As Integer = 24
    '委託
    Private Const C_委託T As Integer = 26
    'レポート
    Private Const C_レポートT As Integer = 28
    'レジ
    Private Const C_レジT As Integer = 30
    '品番
    Private Const C_品番T As Integer = 32
    'カラー
    Private Const C_カラーT As Integer = 34
    'サイズ
    Private Const C_サイズT As Integer = 36
    '季節
    Private Const C_季節T As Integer = 38
    '年月日
    Private Const C_年月日T As Integer = 40
    Private Const C_年月日２T As Integer = 42
    Private Const C_年月日３T As Integer = 44
    Private Const C_年月日４T As Integer = 46
    Private Const C_年月日５T As Integer = 48

    ''' <summary>
    ''' These are indexes into gudtチェックボックス項目Data: slot 1 is filled from Xmlチェック1 and slot 2 from
    ''' Xmlチェック2.
    ''' </summary>
    Private Const C_チェック1 As Integer = 1
    Private Const C_チェック2 As Integer = 2

    ''' <summary>
    ''' These are indexes into gudtラジオボックス項目Data: slot 1 is filled from Xmlラジオ1 and slot 2 from
    ''' Xmlラジオ2. subCommand_処理 reads slot 2.
    ''' </summary>
    Private Const C_ラジオ1 As Integer = 1
    Private Const C_ラジオ2 As Integer = 2

    ''' <summary>
    ''' These are indexes into gudt帳票ヘッダー項目Data, filled from the header lines A to D in that order.
    ''' </summary>
    Private Const C_ヘッダー1 As Integer = 1
    Private Const C_ヘッダー2 As Integer = 2
    Private Const C_ヘッダー3 As Integer = 3
    Private Const C_ヘッダー4 As Integer = 4


    '集計取得タイプ
    Private Const C_基本 As Integer = 0
    ''' <summary>
    ''' Passed to the detail form as gintBaraType; sub集計明細_共通項目作成 sets it to C_基本 on every call.
    ''' </summary>
    Private Const C_バラ As Integer = 1

    Private blnReturn As Boolean = True

    '-------------------------------------------------------------------------------
    ' メイン処理                                                                   |
    '-------------------------------------------------------------------------------

    <STAThread()> _
    Public Shared Sub Main()
        ' This form is the application's main form, so closing it, whether from Shown or from the
        ' F1 key handler, ends Application.Run.
        Application.Run(New mFrmSK5012)
    End Sub

    'フォームクロース処理
    Private Sub mFrmSK5012_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '担当者再設定
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' The operator, operator level and last CSV folder can change during the session; CSV
        ' output, for example, sets gstrIniCSV_WRITE_PATHLast. They are put back into the settings
        ' before psb共通終了 runs. Format pads the operator to five digits, so 42 becomes 00042.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通終了処理
        gobjCommDB.psb共通終了()
        ' Only a connection this form opened in Load is closed here; a connection that was already
        ' open when the form loaded is left open.
        If mblnDBOpen = True Then gobjCommDB.mcnnMate.Close()

        ' From here on the shared masters and helper forms are Nothing, so any range-form handler
        ' that can still fire must check for that, as gFrmプリント範囲_Lost does.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing
        gobjTanakan = Nothing

        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    'フォームロード処理
    Private Sub mFrmSK5012_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '起動パスの設定
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath()
        ' The startup folder must be set before pfc共通開始 runs; subXml_画面定義_Read later uses it to
        ' build the definition file path.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通の開始処理
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the process at once, so FormClosed and its cleanup do not run on this
            ' path.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End

        End If

        'DBのオープン
        If mcnnMate.State = ConnectionState.Closed Then
            ' When no connection is open, the common object opens one, this form adopts it, and
            ' mblnDBOpen records that the form owns it. Otherwise the open connection is handed to
            ' the common object and mblnDBOpen stays False, so FormClosed leaves it open.
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        'DBオープン
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every master object and helper form gets the same connection object, so all reads made
        ' by this screen go through one connection.
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjTanakan.mcnnMate = gobjCommDB.mcnnMate

        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        '共通クラスの設定
        gobjTenpo.mobjcommDB = gobjCommDB
        ' Each master object also gets the same common object this form uses.
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjTanakan.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'システム日付の取得
        gobjCommDB.pfcGetSysdate()
        ' These are read only after pfcGetSysdate, which fills mintSYSDATE and mintSYSDATE_Time.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        'XMLファイル(Setting.XML)の取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Settings loaded by pfc共通開始 are copied into globals that the rest of the program reads. A
        ' setting changed during the session has to be copied back by hand, as FormClosed does for
        ' three of them.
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

        ' Command() returns the whole argument string without the program name; subＣｏｍｍａｎｄ項目定義変換処理
        ' later splits it on commas.
        mstrCommand = Command()

        'XML 項目定義ファイルを読み込む
        Call subXml_画面定義_Read()
        ' A definition file that can't be read closes the form, and FormClosed has then cleared the masters.
        If Me.IsDisposed Then Exit Sub

        ' The system buffer is cleared first. Element 0 then carries the company key into
        ' fncシステム_get and the record back out.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        ' The period start and the closing day are handed to gobj日付管理 in subプリント実行処理.
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' Columns and keys are added here, once for the whole run. Calling these again on the same
        ' tables would add duplicate column names and throw, so later runs use Clear, which keeps
        ' the columns.
        Call subMainDataTable_Set()
        Call subTenpoTotalDataTable_Set()

        ' Loads the name table that the CSV writer uses for group names.
        Call subGetSnameNM()

    End Sub

    '-------------------------------------------------------------------------------
    ' シート表示イベント
    '-------------------------------------------------------------------------------
    Private Sub FrmSK5012_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Dim intI As Integer
        ' Mono raises Shown even on a form closed in Load, which the .NET Framework never shows.
        If Me.IsDisposed Then Exit Sub

        With gFrmプリント範囲

            ' The range form reports every event back through these handlers; Out carries the
            ' function key number that drives all output.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            ' The range form gets the same relative definition file name.
            .mstr画面定義_File = mstr画面定義_File

            ' Each array is first sized one slot above this form's upper bound and then replaced
            ' by this form's array, so the range form works from the rows parsed in Load.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)  'Command項目を上限+1行
            .gudtCommandData = gudtCommandData   'Commandデータセット

            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)  'Command項目を上限+1行
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data   'フォームのデータセット

            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)  'Command項目を上限+1行
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data   'フォームのデータセット

            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)  'Command項目を上限+1行
            .gudt項目Data = gudt項目Data   'フォームのデータセット

            ' The report title is Memo1 of the title line, that is field 17 of Xmlタイトル, with
            ' trailing spaces removed.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()

            ' Both full-width and half-width spaces are removed, so a title with spaces between
            ' words shows as one run after the program ID. CSV and PDF file names use the same
            ' stripping.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            ' Header panel slots 0 to 8 get the title, program name, version, and the labelled
            ' store, terminal and operator numbers.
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

            ' Slot 11 takes the printer from the definition only when one is set. With the default
            ' definition Xmlプリンター is empty and the slot is left as it is.
            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            ' Draws the header panel with the values just set; it is drawn again further down
            ' after the operator slot is reformatted.
            .CntHP.mcntHP_Disp()
            '-------------------------------------------------------------------------------
            ' コントロールパネル設定初期処理
            '-------------------------------------------------------------------------------

            .CntFP.mcntFP_Init()


            ''終了
            .CntFP.mcntFPintF_FUNC(0) = True
            ' Each key slot has an enable flag, a label, a caption and two colours. Slots 1, 3, 5,
            ' 6, 7, 8, 13 and 17 are set here; their numbers match the C_F constants that
            ' gFrmプリント範囲_Out dispatches on.
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            ''中止
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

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

            ' Fkey copies the enable flags for all 24 slots before the panel is first drawn, so
            ' keys 3, 13 and 17 start off.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next

            ' In this form, cntsubFP_Disp is called with 5 after each change to mcntFPstrMsg and
            ' with 6 after each change to mcntFPintPbar. Mode 1 is used after the key set-up, here
            ' and after the settings dialog.
            .CntFP.cntsubFP_Disp(1)

            ' The lost-focus handler checks this flag, so it starts cleared.
            .mblnChk_Cancel = False

            ' The operator slot is redrawn zero-padded to five digits; 42 shows as 00042, while
            ' the first draw used ####0 and showed 42.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' Keys 1, 3, 5, 6, 7, 8, 13 and 17 are then all turned on through subFkey_Function,
            ' including the three drawn as off above.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True   '印刷
            .Fkey(6) = True   '即印字
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()

            'ベストとワーストのデフォルト
            .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True  'プリント店舗
            ' Together with the line above, all three flags of check group 1 start as True before
            ' the dialog opens. Output later needs at least one of chk1_1 to chk1_3 to be checked.
            .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True  '＊個別店舗
            .gudtチェックボックス項目Data(1).mblnchkNm3_Chk = True  '＊事業部合計

            'ランキング条件表示処理
            Call subCommand_処理()

            ' ShowDialog blocks here for the whole session; all output runs inside the range
            ' form's events until that form closes.
            .ShowDialog()
            ' Close does not dispose a modal form. Left undisposed, it is finalized at exit with the
            ' message boxes it owns, in no set order, and a box finalized first lays it out with freed fonts.
            .Dispose()
            ' Mono ignores Close on a disabled form, so the host is enabled just before it closes.
            Me.Enabled = True
            ' Closing the host form ends Application.Run and with it the program.
            Me.Close()

        End With
    End Sub

    ''' <summary>
    ''' Sets the starting option of radio group 2 from the first command-line field, and only when
    ''' that group's flag is 1. An empty command line gives an empty field, which Select Case treats
    ''' as equal to Nothing, so option 6 is chosen. Numbers 1 to 6 pick that option; 0, any other
    ''' number and non-numeric text all pick option 6. For example, an argument string starting with
    ''' 3 checks option 3. In the default definition line this flag is 0, so nothing is set.
    ''' </summary>
    Private Sub subCommand_処理()

        With gFrmプリント範囲
            'レポートラジオボタン
            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                ' Slot 1 holds the first comma field of the command line, filled in
                ' subＣｏｍｍａｎｄ項目定義変換処理.
                Select Case gudtCommandData(1).mstrConnand
                    Case Nothing
                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True  '※0 フリー
                    Case Else
                        If IsNumeric(gudtCommandData(1).mstrConnand) = True Then
                            If CInt(gudtCommandData(1).mstrConnand) = 0 Then
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True  '※1 フリー
                            Else

                                Select Case CInt(gudtCommandData(1).mstrConnand)
                                    Case 1
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True
                                    Case 2
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk = True
                                    Case 3
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True
                                    Case 4
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm4_Chk = True
                                    Case 5
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm5_Chk = True
                                    Case 6
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                                    Case Else
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True   'かわし
                                End Select
                            End If

                        Else
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                        End If
                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the screen definition into mXml画面定義 and then into the item arrays. A missing file is
    ''' first written with defaults, and those same values are then parsed. If deserializing fails,
    ''' or parsing fails inside the same Try, message 90 is shown and the form closes; Load detects
    ''' this through IsDisposed.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        ' The startup folder followed by the relative name, which begins with a backslash.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            ' The reader is opened before the Try, so the Catch below covers only deserializing
            ' and parsing.
            Dim sReader As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            'XMLの読込
            Try
                ' The cast turns the boxed result back into the XmlData structure.
                mXml画面定義 = CType(serializer.Deserialize(sReader), XmlData)
                sReader.Close()
                ' Parsing runs inside the Try, so a line with too few fields, or text in a numeric
                ' field, also ends in the Catch and closes the form.
                Call subXml_to_項目Data()

            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sReader.Close()
                ' Mono ignores Close on a disabled form, so the host is enabled just before it closes.
                Me.Enabled = True
                Me.Close()
            End Try
        Else
            ' The defaults are written to disk so the file exists on the next start; the in-memory
            ' values are then parsed exactly as a read file would be.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Fills every member with a built-in definition line and saves the result. Item lines follow
    ''' the field order named in Xml名称: index 0 is the placeholder, then name, flag, key, X, Y,
    ''' index, tab stop, home, order, note flag, note text, to-text flag, initial from, initial to,
    ''' maximum bytes, copy flag and two memos. sub各項目定義変換処理 reads these as fields 1 to 18.
    ''' </summary>
    Private Sub subXML_NoFile()

        mXml画面定義.Xml名称 = "Dummy,Name            ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' The title line's flag 0001 becomes 1 in gudt項目Data(0).mintFlag, which makes subプリント実行処理
        ' call subMainTable_New_Set.
        mXml画面定義.Xmlタイトル = "Dummy,            ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,ｱｲﾃﾑ別投入期間別在庫集計                      ,                  ,"
        ' Store flag 0010 parses to 10, which the summing code treats as selection from the store
        ' list instead of a from/to range. Its to-text flag then becomes 0, because only flag 1
        ' keeps the value read from the line.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:    ,0010,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:      ,0000,000,0220,0000,0000,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,在庫基準日*:    ,0001,001,0220,0228,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:      ,0000,004,0220,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:          ,0000,005,0220,0286,0000,0001,0006,00000,0000,分類                  ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:          ,0000,006,0220,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:      ,0000,007,0220,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*:  ,0000,008,0220,0386,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:          ,0000,010,0220,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:      ,0000,012,0220,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:    　,0000,011,0220,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:    　,0000,009,0220,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託:     　    ,0000,019,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,順位:       ,0000,015,0220,0286,0000,0001,0999,00001,0000,レポート　            ,000000000,0000000000000,0000000000999,0000000003,00000001,順位を設定してください。　                      　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号:       ,0000,020,0220,0430,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' 品番 keeps its initial values as trimmed text: a blank from and a to of fifteen z
        ' characters, the same text sub集計明細_共通項目作成 compares against to recognise the full range.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　 　　,0000,021,0220,0436,0000,0001,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:    　,0000,021,0220,0286,0000,0001,0999,00001,0000,カラー　　            ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　 　,0000,021,0220,0486,0000,0001,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　 　,0010,021,0220,0176,0002,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        ' The four input periods and the sales period have flag 1, so each keeps its to-text flag
        ' and has from and to boxes, read as txt年月日From/To up to txt年月日５From/To.
        mXml画面定義.Xml年月日 = "Dummy,投入期間１*:  ,0001,001,0220,0268,0004,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,投入期間１を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,投入期間２*:,0001,001,0220,0305,0005,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,投入期間２を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,投入期間３*:,0001,001,0220,0342,0006,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,投入期間３を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,投入期間４*:,0001,001,0220,0379,0007,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,投入期間４を設定してください。                                 ,                  ,"
        ' The fifth date line is labelled as the sales period; 期間売上取得 reads its boxes for every
        ' one of the four input periods.
        mXml画面定義.Xml年月日５ = "Dummy,売上期間  *:,0001,001,0220,0416,0008,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,売上期間を設定してください。                                 ,                  ,"

        ' A check line holds a group flag, caption, X, Y, width and height in fields 1 to 6, then
        ' six boxes of flag, X, Y and caption in fields 7 to 30. subチェックボックス定義変換処理 reads exactly
        ' these fields.
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント店舗,220,488,590,062,1,152,024,個別店舗,1,304,024,事業部合計,1,456,024,店舗合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ," '4～6　フリー
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"  '3～6　フリー

        ' Radio lines use the same 31-field layout as check lines; field 0 here has a leading
        ' full-width space, and no parser reads field 0.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,ﾍﾞｽﾄ・ﾜｰｽﾄ  ,270,490,590,062,1,152,024,ﾍﾞｽﾄ    ,1,388,024,ﾜｰｽﾄ    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ," '3～6　フリー

        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定," '1～5　フリー

        ' In header line A, fields 1 to 4 label the four input periods, matching the four period
        ' blocks kept in gdtbMain.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,投入期間指定,投入期間指定,投入期間指定,投入期間指定,ｱｲﾃﾑ区分,,構成比,,構成比,,構成比,,構成比,,,,,,,,,,,,,,,,,,,"  '1～5　フリー
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"  '1～5　フリー
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"  '1～5　フリー
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"  '1～5　フリー

        ' An empty printer name leaves the header panel's printer slot unchanged in Shown.
        mXml画面定義.Xmlプリンター = ""

        ' Append False replaces any file already at the path; the write uses the same encoding as
        ' the reader.
        Dim sWriter As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sWriter, mXml画面定義)
        sWriter.Close()

    End Sub

    ''' <summary>
    ''' Splits each definition line on commas into its array slot, then splits the command line the
    ''' same way. It must finish before Shown, which copies these arrays to the range form.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        Dim strWORK() As String
        Dim strField As String = ","

        gudt項目Data(0).mintHome = 14

        ' Slot 0 gets the title line. Its flag decides in subプリント実行処理 whether gdtbMain is
        ' prefilled, and its Memo1 becomes the report title.
        strWORK = Split(mXml画面定義.Xmlタイトル, strField)
        Call sub各項目定義変換処理(strWORK, 0)

        strWORK = Split(mXml画面定義.Xml店舗, strField)
        Call sub各項目定義変換処理(strWORK, C_店舗)

        strWORK = Split(mXml画面定義.Xml年月, strField)
        Call sub各項目定義変換処理(strWORK, C_年月)

        strWORK = Split(mXml画面定義.Xml日付, strField)
        Call sub各項目定義変換処理(strWORK, C_日付)

        strWORK = Split(mXml画面定義.Xml大分類, strField)
        Call sub各項目定義変換処理(strWORK, C_大分)

        strWORK = Split(mXml画面定義.Xml分類, strField)
        Call sub各項目定義変換処理(strWORK, C_分類)

        strWORK = Split(mXml画面定義.Xml部門, strField)
        Call sub各項目定義変換処理(strWORK, C_部門)

        strWORK = Split(mXml画面定義.Xml仕入先, strField)
        Call sub各項目定義変換処理(strWORK, C_仕入先)

        strWORK = Split(mXml画面定義.Xmlメーカー, strField)
        Call sub各項目定義変換処理(strWORK, C_メーカー)

        strWORK = Split(mXml画面定義.Xml商品, strField)
        Call sub各項目定義変換処理(strWORK, C_商品)

        strWORK = Split(mXml画面定義.Xml得意先, strField)
        Call sub各項目定義変換処理(strWORK, C_得意先)

        strWORK = Split(mXml画面定義.Xml担当者, strField)
        Call sub各項目定義変換処理(strWORK, C_担当者)

        strWORK = Split(mXml画面定義.Xmlクラス, strField)
        Call sub各項目定義変換処理(strWORK, C_クラス)

        strWORK = Split(mXml画面定義.Xml委託, strField)
        Call sub各項目定義変換処理(strWORK, C_委託)

        strWORK = Split(mXml画面定義.Xmlレポート, strField)
        Call sub各項目定義変換処理(strWORK, C_レポート)

        strWORK = Split(mXml画面定義.Xmlレジ, strField)
        Call sub各項目定義変換処理(strWORK, C_レジ)

        strWORK = Split(mXml画面定義.Xml品番, strField)
        Call sub各項目定義変換処理(strWORK, C_品番)

        strWORK = Split(mXml画面定義.Xmlカラー, strField)
        Call sub各項目定義変換処理(strWORK, C_カラー)

        strWORK = Split(mXml画面定義.Xmlサイズ, strField)
        Call sub各項目定義変換処理(strWORK, C_サイズ)

        strWORK = Split(mXml画面定義.Xml季節, strField)
        Call sub各項目定義変換処理(strWORK, C_季節)

        strWORK = Split(mXml画面定義.Xml年月日, strField)
        Call sub各項目定義変換処理(strWORK, C_年月日)

        strWORK = Split(mXml画面定義.Xml年月日２, strField)
        Call sub各項目定義変換処理(strWORK, C_年月日２)

        strWORK = Split(mXml画面定義.Xml年月日３, strField)
        Call sub各項目定義変換処理(strWORK, C_年月日３)

        strWORK = Split(mXml画面定義.Xml年月日４, strField)
        Call sub各項目定義変換処理(strWORK, C_年月日４)

        strWORK = Split(mXml画面定義.Xml年月日５, strField)
        Call sub各項目定義変換処理(strWORK, C_年月日５)

        strWORK = Split(mXml画面定義.Xmlチェック1, strField)
        Call subチェックボックス定義変換処理(strWORK, C_チェック1)

        strWORK = Split(mXml画面定義.Xmlチェック2, strField)
        Call subチェックボックス定義変換処理(strWORK, C_チェック2)

        strWORK = Split(mXml画面定義.Xmlラジオ1, strField)
        Call subラジオボックス定義変換処理(strWORK, C_ラジオ1)

        strWORK = Split(mXml画面定義.Xmlラジオ2, strField)
        Call subラジオボックス定義変換処理(strWORK, C_ラジオ2)

        ' Header lines A to D go to header slots 1 to 4 in order.
        strWORK = Split(mXml画面定義.Xml帳票ヘッダーA, strField)
        Call sub帳票ヘッダー項目定義変換処理(strWORK, C_ヘッダー1)

        strWORK = Split(mXml画面定義.Xml帳票ヘッダーB, strField)
        Call sub帳票ヘッダー項目定義変換処理(strWORK, C_ヘッダー2)

        strWORK = Split(mXml画面定義.Xml帳票ヘッダーC, strField)
        Call sub帳票ヘッダー項目定義変換処理(strWORK, C_ヘッダー3)

        strWORK = Split(mXml画面定義.Xml帳票ヘッダーD, strField)
        Call sub帳票ヘッダー項目定義変換処理(strWORK, C_ヘッダー4)

        ' The printer name is also kept in the global gstrPrinterNm.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Ｃｏｍｍａｎｄデーターの設定処理
        strWORK = Split(mstrCommand, strField)
        ' The command line is split last, after every definition line has been parsed.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strWORK)

    End Sub

    ''' <summary>
    ''' Copies the first five comma fields of the command line into gudtCommandData slots 1 to 5.
    ''' Extra fields are ignored, and slots with no field keep their earlier contents. An empty
    ''' command line still splits into one empty field, so slot 1 becomes an empty string.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim intI As Integer
        Dim intJ As Integer

        ' The loop index is also the field number, so Case 0 stores field 0 in slot 1, Case 1
        ' field 1 in slot 2, and so on.
        intJ = 0
        For intI = intJ To strData.GetUpperBound(0)
            Select Case intI
                Case 0 '起動プログラムＩＤ
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1 '起動年月日
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2 '起動時分秒
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3 '部内CD
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4 '端末
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Reads fields 1 to 30, so each header string needs at least 31 comma fields.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intII As Integer

        intII = intI
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm24 = strData(24)

        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm26 = strData(26)

        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm28 = strData(28)

        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intII).mstrHeaderNm30 = strData(30)

    End Sub

    ''' <summary>
    ''' Fills one check-group slot from a 31-field line. With Option Strict Off, text goes straight
    ''' into numeric and Boolean members: 0220 becomes 220, and 1 or 0 become True or False. A blank
    ''' in any of those positions throws, which the reader's Catch turns into closing the form.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intII As Integer

        intII = intI

        gudtチェックボックス項目Data(intII).mintFlag = strData(1)
        gudtチェックボックス項目Data(intII).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intII).mintLocationX = strData(3)
        gudtチェックボックス項目Data(intII).mintLocationY = strData(4)
        gudtチェックボックス項目Data(intII).mintSizeWidth = strData(5)
        gudtチェックボックス項目Data(intII).mintSizeHeight = strData(6)

        ' Fields 7 to 10 describe box 1; each later box takes the next four fields, up to box 6 in
        ' fields 27 to 30.
        gudtチェックボックス項目Data(intII).mblnchkNm1Flag = strData(7)
        gudtチェックボックス項目Data(intII).mintchkNm1_X = strData(8)
        gudtチェックボックス項目Data(intII).mintchkNm1_Y = strData(9)
        gudtチェックボックス項目Data(intII).mstrchkNm1 = strData(10)

        gudtチェックボックス項目Data(intII).mblnchkNm2Flag = strData(11)
        gudtチェックボックス項目Data(intII).mintchkNm2_X = strData(12)
        gudtチェックボックス項目Data(intII).mintchkNm2_Y = strData(13)
        gudtチェックボックス項目Data(intII).mstrchkNm2 = strData(14)

        gudtチェックボックス項目Data(intII).mblnchkNm3Flag = strData(15)
        gudtチェックボックス項目Data(intII).mintchkNm3_X = strData(16)
        gudtチェックボックス項目Data(intII).mintchkNm3_Y = strData(17)
        gudtチェックボックス項目Data(intII).mstrchkNm3 = strData(18)

        gudtチェックボックス項目Data(intII).mblnchkNm4Flag = strData(19)
        gudtチェックボックス項目Data(intII).mintchkNm4_X = strData(20)
        gudtチェックボックス項目Data(intII).mintchkNm4_Y = strData(21)
        gudtチェックボックス項目Data(intII).mstrchkNm4 = strData(22)

        gudtチェックボックス項目Data(intII).mblnchkNm5Flag = strData(23)
        gudtチェックボックス項目Data(intII).mintchkNm5_X = strData(24)
        gudtチェックボックス項目Data(intII).mintchkNm5_Y = strData(25)
        gudtチェックボックス項目Data(intII).mstrchkNm5 = strData(26)

        gudtチェックボックス項目Data(intII).mblnchkNm6Flag = strData(27)
        gudtチェックボックス項目Data(intII).mintchkNm6_X = strData(28)
        gudtチェックボックス項目Data(intII).mintchkNm6_Y = strData(29)
        gudtチェックボックス項目Data(intII).mstrchkNm6 = strData(30)

    End Sub

    ''' <summary>
    ''' Fills one radio-group slot with the same 31-field layout and the same text conversions as
    ''' the check groups.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intII As Integer

        intII = intI

        gudtラジオボックス項目Data(intII).mintFlag = strData(1)
        gudtラジオボックス項目Data(intII).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intII).mintLocationX = strData(3)
        gudtラジオボックス項目Data(intII).mintLocationY = strData(4)
        gudtラジオボックス項目Data(intII).mintSizeWidth = strData(5)
        gudtラジオボックス項目Data(intII).mintSizeHeight = strData(6)

        gudtラジオボックス項目Data(intII).mblnchkNm1Flag = strData(7)
        gudtラジオボックス項目Data(intII).mintchkNm1_X = strData(8)
        gudtラジオボックス項目Data(intII).mintchkNm1_Y = strData(9)
        gudtラジオボックス項目Data(intII).mstrchkNm1 = strData(10)

        gudtラジオボックス項目Data(intII).mblnchkNm2Flag = strData(11)
        gudtラジオボックス項目Data(intII).mintchkNm2_X = strData(12)
        gudtラジオボックス項目Data(intII).mintchkNm2_Y = strData(13)
        gudtラジオボックス項目Data(intII).mstrchkNm2 = strData(14)

        gudtラジオボックス項目Data(intII).mblnchkNm3Flag = strData(15)
        gudtラジオボックス項目Data(intII).mintchkNm3_X = strData(16)
        gudtラジオボックス項目Data(intII).mintchkNm3_Y = strData(17)
        gudtラジオボックス項目Data(intII).mstrchkNm3 = strData(18)

        gudtラジオボックス項目Data(intII).mblnchkNm4Flag = strData(19)
        gudtラジオボックス項目Data(intII).mintchkNm4_X = strData(20)
        gudtラジオボックス項目Data(intII).mintchkNm4_Y = strData(21)
        gudtラジオボックス項目Data(intII).mstrchkNm4 = strData(22)

        gudtラジオボックス項目Data(intII).mblnchkNm5Flag = strData(23)
        gudtラジオボックス項目Data(intII).mintchkNm5_X = strData(24)
        gudtラジオボックス項目Data(intII).mintchkNm5_Y = strData(25)
        gudtラジオボックス項目Data(intII).mstrchkNm5 = strData(26)

        gudtラジオボックス項目Data(intII).mblnchkNm6Flag = strData(27)
        gudtラジオボックス項目Data(intII).mintchkNm6_X = strData(28)
        gudtラジオボックス項目Data(intII).mintchkNm6_Y = strData(29)
        gudtラジオボックス項目Data(intII).mstrchkNm6 = strData(30)

    End Sub


    ''' <summary>
    ''' Fills one item slot from fields 1 to 18 of a definition line, so a line with fewer than 19
    ''' fields throws. Numeric fields take text such as 0220 as 220 through Option Strict Off
    ''' conversion.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intII As Integer

        intII = intI

        gudt項目Data(intII).mstrName = strData(1)
        gudt項目Data(intII).mintFlag = strData(2)
        gudt項目Data(intII).mintKey = strData(3)
        gudt項目Data(intII).mintPosX = strData(4)
        gudt項目Data(intII).mintPosY = strData(5)
        gudt項目Data(intII).mintIndex = strData(6)
        gudt項目Data(intII).mintTabStop = strData(7)
        gudt項目Data(intII).mintHome = strData(8)
        gudt項目Data(intII).mintOrder = strData(9)
        gudt項目Data(intII).mintNoteFlag = strData(10)
        gudt項目Data(intII).mstrNoteContents = strData(11)
        ' Only items with flag 1 keep the to-text flag from the line; every other flag, including
        ' the list flags 10 and 11, stores 0.
        If gudt項目Data(intII).mintFlag = 1 Then
            gudt項目Data(intII).mintToTxtFlag = strData(12)
        Else
            gudt項目Data(intII).mintToTxtFlag = 0
        End If
        ' 品番 alone keeps its initial from and to as trimmed text, because its to value is letters
        ' and its from is blank, and the Long members could not take either.
        If intI = C_品番 Then   '品番
            gudt項目Data(intII).mstrInitFrom = strData(13).Trim()
            gudt項目Data(intII).mstrInitTo = strData(14).Trim()
        Else
            gudt項目Data(intII).mlngInitFrom = strData(13)
            gudt項目Data(intII).mlngInitTo = strData(14)
        End If
        ' Fields 15 to 18 hold the maximum bytes, the copy flag and the two memos; Memo1 of slot 0
        ' becomes the report title in Shown.
        gudt項目Data(intII).mintNnsMaxByte = strData(15)
        gudt項目Data(intII).mintCopyFlag = strData(16)
        gudt項目Data(intII).mstrMemo1 = strData(17)
        gudt項目Data(intII).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Gives gdtbSname its columns and key, then has gobjSname fill it for the configured company.
    ''' The CSV writer looks up group names in this table. Because columns are added here, the
    ''' method can run only once per table.
    ''' </summary>
    Private Sub subGetSnameNM()

        Dim strSQL As String = ""
        Dim intLop1 As Integer
        Dim intChk1 As Integer
        Dim dcol(1) As DataColumn

        ' The key is (MAIN, SUB). Find must pass values in this order, as the CSV does with MAIN 30
        ' and the group code.
        dcol(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        dcol(1) = gdtbSname.Columns.Add("SUB", GetType(Long))

        ' The key is set before NM is added, so NM is a plain data column outside the key.
        gdtbSname.PrimaryKey = dcol
        gdtbSname.Columns.Add("NM", GetType(String))

        ' The company code is set on the master object before the fill, so the table holds names
        ' for that company.
        With gobjSname
            .mintKaisya = gintIni会社
            intChk1 = .fncSQL_DataTable_Index_Get(gdtbSname)
        End With

    End Sub

    '-------------------------------------------------------------------------------
    ' 商品フリームイベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Dim intItem As Integer

        intItem = e

    End Sub

    '-------------------------------------------------------------------------------
    ' 開始イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_ShownGo()

        ' With processing store 99999, the stock date box gets the focus only when stores come
        ' from the list, flag 10 or 11; with a from/to store range this handler leaves the focus
        ' alone. With any other processing store the date box always gets the focus and its text
        ' is selected.
        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                gFrmプリント範囲.txt日付From.Focus()
                gFrmプリント範囲.txt日付From.SelectAll()
            End If
        Else
            gFrmプリント範囲.txt日付From.Focus()
            gFrmプリント範囲.txt日付From.SelectAll()

        End If

    End Sub

    '-------------------------------------------------------------------------------
    ' 変更イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        Dim intItem As Integer

        With gFrmプリント範囲
            intItem = e



        End With

    End Sub

    '-------------------------------------------------------------------------------
    ' ロストイベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        Dim intItem As Integer
        ' Returns at once when FormClosed has already set the shared form to Nothing.
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲

            If .mblnChk_Cancel = False Then

                intItem = e

            End If

            ' The flag is cleared after every lost-focus event, so a True value set by the range
            ' form covers one event only.
            .mblnChk_Cancel = False

        End With

    End Sub

    '-------------------------------------------------------------------------------
    ' ラジオ１変更イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub

    '-------------------------------------------------------------------------------
    ' ラジオ２変更イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    '-------------------------------------------------------------------------------
    ' ラジオ３変更イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    '-------------------------------------------------------------------------------
    ' チェック１変更イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    '-------------------------------------------------------------------------------
    ' チェック２変更イベント
    '-------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    'Disp_New_Go.
    Public Sub gFrmプリント範囲_Disp_New_Go()

        ' Applies the same focus rule as gFrmプリント範囲_ShownGo when the range form raises
        ' Disp_New_Go.
        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                gFrmプリント範囲.txt日付From.Focus()
                gFrmプリント範囲.txt日付From.SelectAll()
            End If
        Else
            gFrmプリント範囲.txt日付From.Focus()
            gFrmプリント範囲.txt日付From.SelectAll()

        End If


    End Sub

    '-------------------------------------------------------------------------------
    ' ＣＳＶファイル出力処理
    '-------------------------------------------------------------------------------
    Private Sub subＣＳＶ書出処理()

        ' Asks for a CSV file through pfcCSV_Write_Main, then writes a head line, a column title
        ' line and one line per gdtbMain row. The returned status chooses what follows: 0 writes
        ' the file, 1 shows message 21, 2 shows message 22, and any other value shows message 20,
        ' each in the function panel.
        Dim strMsg As String
        Dim intRtn As Integer

        '履歴処理
        With gobjCommDB
            ' Message 26 goes to the panel before the file dialog opens.
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        '-------------------------------------------------------------------------------
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' With the last-used option set to 1 the dialog starts in the previous CSV folder; with
        ' any other value it starts in the configured CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The suggested name is the title with spaces removed, an underscore and the program ID; a
        ' title 在庫 集計 becomes 在庫集計_ followed by the ID and .csv.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        ' The dialog leaves the chosen file name in mstrCSV_Write_File_Name and its status in
        ' mintCSV_Write_Status, which are read next.
        gobjCommDB.pfcCSV_Write_Main()

        strMsg = gobjCommDB.mstrCSV_Write_File_Name
        intRtn = gobjCommDB.mintCSV_Write_Status
        ' The folder is kept for FormClosed only after the head, the title and every data line
        ' have been written; any failure leaves the previous value.
        If intRtn = 0 Then

            'ＣＳＶファイル出力処理
            If fncCSV_Write_Head() = True Then
                'レポート作成（データーテーブル作成）
                If fncCSV_Write_Item() = True Then

                    '処理終了イベント処理
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                        End If
                    End With

                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    '===========================================================

                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                End If
            End If
        ElseIf intRtn = 1 Then
            'スタート時にキャンセルされた時
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then       '***キャンセルされました***
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

        ElseIf intRtn = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then       '***上書きされました***
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            'ファイル名不正
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then       '***請求データーがありません***
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

        End If

    End Sub

    '-------------------------------------------------------------------------------
    ' ＣｓｖHead部書込
    '-------------------------------------------------------------------------------

    Private Function fncCSV_Write_Head() As Boolean

        ' Writes the head line and then the title line, and returns True only when both writes
        ' succeed. This head write passes False as the second argument, and every later write
        ' passes True. A failed head write shows message 20 in a message box.
        Dim strHead As String = ""

        strHead = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strHead) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
                Exit Function
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then       '***請求データーがありません***
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Head = False
            Exit Function
        End If

    End Function

    '-------------------------------------------------------------------------------
    ' ＣｓｖTitle書込
    '-------------------------------------------------------------------------------

    Private Function fncCSV_Write_Title() As Boolean

        ' Builds the column title line. It has three lead columns, then for each input period 上代,
        ' an optional 下代, 売上 and their shares. Period labels come from gFnc投入期間編集処理 applied to
        ' each period's from and to boxes.
        Dim strTitle As String = ""

        Dim strKikan1 As String = ""
        Dim strKikan2 As String = ""
        Dim strKikan3 As String = ""
        Dim strKikan4 As String = ""

        ' Only periods 1 to 4 appear in the titles; the sales period has no label of its own.
        strKikan1 = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日From.Text, gFrmプリント範囲.txt年月日To.Text)
        strKikan2 = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日２From.Text, gFrmプリント範囲.txt年月日２To.Text)
        strKikan3 = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日３From.Text, gFrmプリント範囲.txt年月日３To.Text)
        strKikan4 = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日４From.Text, gFrmプリント範囲.txt年月日４To.Text)

        strTitle = "店舗／事業部,店舗名称／事業部名称,ｱｲﾃﾑ区分,"

        strTitle = strTitle & strKikan1 & "＿上代,"

        ' With gintIni下代表示 at 0 each period has 4 columns, giving a line of 3 + 16 = 19 columns;
        ' otherwise 6 columns, giving 27. fncCSV_Write_Item must add its columns under the same
        ' flag and in the same order.
        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan1 & "＿下代,"
        End If

        strTitle = strTitle & strKikan1 & "＿売上,"

        strTitle = strTitle & strKikan1 & "＿上代＿構成比,"
        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan1 & "＿下代＿構成比,"
        End If

        strTitle = strTitle & strKikan1 & "＿売上＿構成比,"

        strTitle = strTitle & strKikan2 & "＿上代,"

        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan2 & "＿下代,"
        End If

        strTitle = strTitle & strKikan2 & "＿売上,"

        strTitle = strTitle & strKikan2 & "＿上代＿構成比,"
        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan2 & "＿下代＿構成比,"
        End If

        strTitle = strTitle & strKikan2 & "＿売上＿構成比,"

        strTitle = strTitle & strKikan3 & "＿上代,"

        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan3 & "＿下代,"
        End If

        strTitle = strTitle & strKikan3 & "＿売上,"

        strTitle = strTitle & strKikan3 & "＿上代＿構成比,"
        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan3 & "＿下代＿構成比,"
        End If

        strTitle = strTitle & strKikan3 & "＿売上＿構成比,"

        strTitle = strTitle & strKikan4 & "＿上代,"

        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan4 & "＿下代,"
        End If

        strTitle = strTitle & strKikan4 & "＿売上,"

        strTitle = strTitle & strKikan4 & "＿上代＿構成比,"
        If gintIni下代表示 <> 0 Then
            strTitle = strTitle & strKikan4 & "＿下代＿構成比,"
        End If

        strTitle = strTitle & strKikan4 & "＿売上＿構成比,"

        ' Each title and data line ends with a comma after its last column.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then       '***請求データーがありません***
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Title = False
            Exit Function
        End If


    End Function

    '-------------------------------------------------------------------------------
    ' ＣｓｖItem部書込
    '-------------------------------------------------------------------------------

    Private Function fncCSV_Write_Item() As Boolean
        ' Writes one CSV line per gdtbMain row in its current order, advancing the progress bar
        ' row by row. Each line has the lead columns, then for periods 1 to 4 the amounts and
        ' their shares of the gdtbTenpoTotal row with the same GRUP and TENPO. Returns True when
        ' every line was written, including an empty table, and stops at the first failed write
        ' with message 20.
        Dim intTotalRow As Integer
        Dim intColumn As Integer
        Dim intToalCount As Integer
        Dim int行 As Integer
        Dim intDtl行 As Integer
        Dim strItem As String
        Dim objcol(0) As Object
        Dim objcolKey(1) As Object
        Dim filHINBAN As String
        Dim strGetData1 As String
        Dim strGetData2 As String
        Dim strGetData3 As String

        Dim dtbTable As DataTable
        Dim dtvTable As DataView
        Dim drvRowView As DataRowView

        Dim row As DataRow
        Dim intI As Integer

        Dim strData As String

        Dim dc2(1) As Object

        intTotalRow = gdtbMain.Columns.Count    '項目列のカウント

        intColumn = 0

        ' The progress maximum is the row count, and the position goes up by one before each row.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count  'Max
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intColumn

        ' Starts as True, so an empty table yields a file with only the head and title lines.
        fncCSV_Write_Item = True

        For Each row In gdtbMain.Rows

            intColumn = intColumn + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intColumn   'Min
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            ' The lead columns depend on the key. GRUP other than 0 and 999 with TENPO 99999 is a
            ' group line: group code and group name. GRUP 999 with TENPO 99999 is the grand line:
            ' a blank code and 店舗合計. Every other row, including group 0 rows, gets the store code
            ' and the store name from gFnc店舗名称取得.
            strData = ""
            Dim row1 As DataRow                      'データーテーブル参照用
            Dim rowT As DataRow

            '店舗・レジ行作成
            If CInt(row("GRUP")) <> 0 And CInt(row("GRUP")) <> 999 And CInt(row("TENPO")) = 99999 Then
                'レジグループＣＳＶ
                strData = strData & row("GRUP").ToString() & ","
                dc2(0) = 30
                dc2(1) = row("GRUP")
                ' The division name comes from gdtbSname, keyed by MAIN 30 and the group code. When
                ' no row matches, message 87 stands in for the name.
                row1 = gdtbSname.Rows.Find(dc2)                 'データーテーブル参照
                If row1 Is Nothing Then
                    With gobjCommDB
                        If .FncGET_MSG(87, 87) = True Then       'ＥＲＲ
                            strData = strData & .mstrMsg_1 & ","
                        End If
                    End With
                Else
                    strData = strData & CStr(row1("NM")) & ","
                End If
            ElseIf CInt(row("GRUP")) = 999 And CInt(row("TENPO")) = 99999 Then
                strData = strData & ","
                strData = strData & "店舗合計,"
            Else
                '店舗行ＣＳＶ作成
                strData = strData & row("TENPO").ToString() & ","
                strData = strData & gFnc店舗名称取得(row("TENPO")) & ","
            End If
            'Item行ＣＳＶ作成
            strData = strData & gFnc部門名称取得(row("BUMON")) & ","

            ' Amounts are written with ToString and without formatting, while shares use two
            ' decimals.
            strData = strData & row("K1_UKEI").ToString() & ","

            ' A 下代 amount and share appear only when gintIni下代表示 is not 0, matching the title
            ' line.
            If gintIni下代表示 <> 0 Then
                strData = strData & row("K1_DKEI").ToString() & ","
            End If

            strData = strData & row("K1_URI").ToString() & ","

            ' A share divides by the gdtbTenpoTotal row with the same GRUP and TENPO: a store line
            ' is a share of that store, a group line of its group, and the grand line of the
            ' whole.
            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            ' When there is no total row, or either side is zero, 0.00 is written instead of
            ' dividing, so no divide-by-zero can occur.
            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K1_UKEI")) = 0 Or CDec(rowT("K1_UKEI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    ' The share is the row amount over the total times 100, with two decimals: 250
                    ' over 1000 gives 25.00.
                    strData = strData & Format((CDec(row("K1_UKEI")) / CDec(rowT("K1_UKEI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            ' Each share repeats the same lookup; the key is the same within one row.
            If gintIni下代表示 <> 0 Then
                dc2(0) = row("GRUP")
                dc2(1) = row("TENPO")

                rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

                If rowT Is Nothing Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else

                    If CDec(row("K1_DKEI")) = 0 Or CDec(rowT("K1_DKEI")) = 0 Then
                        strData = strData & Format(0, "###0.00").ToString() & ","
                    Else
                        strData = strData & Format((CDec(row("K1_DKEI")) / CDec(rowT("K1_DKEI"))) * 100, "###0.00").ToString() & ","
                    End If
                End If
            End If

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K1_URI")) = 0 Or CDec(rowT("K1_URI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K1_URI")) / CDec(rowT("K1_URI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            ' Periods 2 to 4 repeat period 1's columns and shares on the K2, K3 and K4 amounts.
            strData = strData & row("K2_UKEI").ToString() & ","

            If gintIni下代表示 <> 0 Then
                strData = strData & row("K2_DKEI").ToString() & ","
            End If

            strData = strData & row("K2_URI").ToString() & ","

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K2_UKEI")) = 0 Or CDec(rowT("K2_UKEI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K2_UKEI")) / CDec(rowT("K2_UKEI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            If gintIni下代表示 <> 0 Then
                dc2(0) = row("GRUP")
                dc2(1) = row("TENPO")

                rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

                If rowT Is Nothing Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else

                    If CDec(row("K2_DKEI")) = 0 Or CDec(rowT("K2_DKEI")) = 0 Then
                        strData = strData & Format(0, "###0.00").ToString() & ","
                    Else
                        strData = strData & Format((CDec(row("K2_DKEI")) / CDec(rowT("K2_DKEI"))) * 100, "###0.00").ToString() & ","
                    End If
                End If
            End If

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K2_URI")) = 0 Or CDec(rowT("K2_URI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K2_URI")) / CDec(rowT("K2_URI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            strData = strData & row("K3_UKEI").ToString() & ","

            If gintIni下代表示 <> 0 Then
                strData = strData & row("K3_DKEI").ToString() & ","
            End If

            strData = strData & row("K3_URI").ToString() & ","

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K3_UKEI")) = 0 Or CDec(rowT("K3_UKEI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K3_UKEI")) / CDec(rowT("K3_UKEI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            If gintIni下代表示 <> 0 Then
                dc2(0) = row("GRUP")
                dc2(1) = row("TENPO")

                rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

                If rowT Is Nothing Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else

                    If CDec(row("K3_DKEI")) = 0 Or CDec(rowT("K3_DKEI")) = 0 Then
                        strData = strData & Format(0, "###0.00").ToString() & ","
                    Else
                        strData = strData & Format((CDec(row("K3_DKEI")) / CDec(rowT("K3_DKEI"))) * 100, "###0.00").ToString() & ","
                    End If
                End If
            End If

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K3_URI")) = 0 Or CDec(rowT("K3_URI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K3_URI")) / CDec(rowT("K3_URI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            strData = strData & row("K4_UKEI").ToString() & ","

            If gintIni下代表示 <> 0 Then
                strData = strData & row("K4_DKEI").ToString() & ","
            End If

            strData = strData & row("K4_URI").ToString() & ","

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K4_UKEI")) = 0 Or CDec(rowT("K4_UKEI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K4_UKEI")) / CDec(rowT("K4_UKEI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            If gintIni下代表示 <> 0 Then
                dc2(0) = row("GRUP")
                dc2(1) = row("TENPO")

                rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

                If rowT Is Nothing Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else

                    If CDec(row("K4_DKEI")) = 0 Or CDec(rowT("K4_DKEI")) = 0 Then
                        strData = strData & Format(0, "###0.00").ToString() & ","
                    Else
                        strData = strData & Format((CDec(row("K4_DKEI")) / CDec(rowT("K4_DKEI"))) * 100, "###0.00").ToString() & ","
                    End If
                End If
            End If

            dc2(0) = row("GRUP")
            dc2(1) = row("TENPO")

            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照

            If rowT Is Nothing Then
                strData = strData & Format(0, "###0.00").ToString() & ","
            Else

                If CDec(row("K4_URI")) = 0 Or CDec(rowT("K4_URI")) = 0 Then
                    strData = strData & Format(0, "###0.00").ToString() & ","
                Else
                    strData = strData & Format((CDec(row("K4_URI")) / CDec(rowT("K4_URI"))) * 100, "###0.00").ToString() & ","
                End If
            End If

            ' The line is written as soon as it is built; a failed write ends the loop, so no
            ' later row is attempted.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then

            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then       '***請求データーがありません***
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                fncCSV_Write_Item = False
                Exit Function

            End If

        Next

    End Function

    '-------------------------------------------------------------------------------
    ' メインデータテーブルセット
    '-------------------------------------------------------------------------------
    Private Sub subMainDataTable_Set()

        ' Builds gdtbMain's columns: a four-part key GRUP, TENPO, BUNRI, BUMON, then UKEI, DKEI
        ' and URI amounts for each of four periods. Every column defaults to 0, so a new row can
        ' be added to as if it held zero. The key makes each combination unique: Rows.Find locates
        ' the row to add into, and Rows.Add throws on a duplicate.
        gdtbMain.Clear()

        Dim dc2(3) As DataColumn       'グループ、店舗、分類、部門

        dc2(0) = gdtbMain.Columns.Add("GRUP", GetType(Integer))
        dc2(1) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        dc2(2) = gdtbMain.Columns.Add("BUNRI", GetType(Integer))
        dc2(3) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        ' Key defaults of 0 mean any key part left unset on a new row becomes 0.
        gdtbMain.Columns("GRUP").DefaultValue = 0
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("BUNRI").DefaultValue = 0
        gdtbMain.Columns("BUMON").DefaultValue = 0


        gdtbMain.PrimaryKey = dc2

        gdtbMain.Columns.Add("K1_UKEI", GetType(Decimal))
        gdtbMain.Columns("K1_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K1_DKEI", GetType(Decimal))
        gdtbMain.Columns("K1_DKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K1_URI", GetType(Decimal))
        gdtbMain.Columns("K1_URI").DefaultValue = 0

        gdtbMain.Columns.Add("K2_UKEI", GetType(Decimal))
        gdtbMain.Columns("K2_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K2_DKEI", GetType(Decimal))
        gdtbMain.Columns("K2_DKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K2_URI", GetType(Decimal))
        gdtbMain.Columns("K2_URI").DefaultValue = 0

        gdtbMain.Columns.Add("K3_UKEI", GetType(Decimal))
        gdtbMain.Columns("K3_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K3_DKEI", GetType(Decimal))
        gdtbMain.Columns("K3_DKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K3_URI", GetType(Decimal))
        gdtbMain.Columns("K3_URI").DefaultValue = 0

        gdtbMain.Columns.Add("K4_UKEI", GetType(Decimal))
        gdtbMain.Columns("K4_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K4_DKEI", GetType(Decimal))
        gdtbMain.Columns("K4_DKEI").DefaultValue = 0

        gdtbMain.Columns.Add("K4_URI", GetType(Decimal))
        gdtbMain.Columns("K4_URI").DefaultValue = 0

    End Sub

    Private Sub subTenpoTotalDataTable_Set()

        ' Holds the same twelve amounts keyed only by GRUP and TENPO; these rows are the
        ' denominators of the CSV shares.
        gdtbTenpoTotal.Clear()

        Dim dc2(1) As DataColumn       'グループ、店舗

        dc2(0) = gdtbTenpoTotal.Columns.Add("GRUP", GetType(Integer))
        dc2(1) = gdtbTenpoTotal.Columns.Add("TENPO", GetType(Integer))
        gdtbTenpoTotal.Columns("GRUP").DefaultValue = 0
        gdtbTenpoTotal.Columns("TENPO").DefaultValue = 0

        ' Two-part key: one total row per store, per group under TENPO 99999, and for the whole
        ' under GRUP 999.
        gdtbTenpoTotal.PrimaryKey = dc2

        gdtbTenpoTotal.Columns.Add("K1_UKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K1_UKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K1_DKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K1_DKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K1_URI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K1_URI").DefaultValue = 0


        gdtbTenpoTotal.Columns.Add("K2_UKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K2_UKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K2_DKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K2_DKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K2_URI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K2_URI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K3_UKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K3_UKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K3_DKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K3_DKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K3_URI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K3_URI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K4_UKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K4_UKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K4_DKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K4_DKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("K4_URI", GetType(Decimal))
        gdtbTenpoTotal.Columns("K4_URI").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Adds every row of the detail form's first output table into both tables as stock amounts of
    ''' period intKikan.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intKikan As Integer)
        Dim intintI As Integer
        Dim intRowCount As Integer
        Dim dRow() As DataRow

        With gFrm集計明細

            ' The row count is taken once before the loop; the loop only reads the table and never
            ' changes it.
            intRowCount = .gudtOutTable_1.Rows.Count  '出力テーブル２
            For intintI = 0 To intRowCount - 1
                Call subRowData_Syori(intKikan, .gudtOutTable_1.Rows(intintI))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Adds one stock row at up to three levels, chosen by the checkboxes read in subプリント実行処理. The
    ''' store level keeps the real store, the group level sets TENPO to 99999, and the all level
    ''' sets GRUP to 999 and TENPO to 99999. Each level updates gdtbMain and gdtbTenpoTotal. The
    ''' order matters, since each level overwrites gItemData fields. For example, store 12 of group
    ''' 3, category 5, department 40 with UKEI 1000 adds 1000 at (3,12,5,40), (3,99999,5,40) and
    ''' (999,99999,5,40).
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intKikan As Integer, ByVal dROW As DataRow)

        Dim dc3(3) As Object
        Dim dc2(1) As Object

        ' The group comes from the store master, with one database read per row; a store the
        ' master does not return gets group 0.
        gItemData.intGrup = fnc事業部ｺｰﾄﾞ取得(CInt(dROW("GTENPO")))
        gItemData.intTENPO = CInt(dROW("GTENPO"))
        gItemData.intBunri = CInt(dROW("GBUNRI"))
        gItemData.intBumon = CInt(dROW("GBUMON"))
        gItemData.dec_Ukei = CDec(dROW("TOT1_UKEI"))
        gItemData.dec_Dkei = CDec(dROW("TOT1_DKEI"))

        If gblnItemTenpo = True Then

            dc3(0) = gItemData.intGrup
            dc3(1) = gItemData.intTENPO
            dc3(2) = gItemData.intBunri
            dc3(3) = gItemData.intBumon
            Dim rowItem As DataRow
            ' A key that already exists gets the amounts added; a key not yet present gets a new
            ' row that carries them.
            rowItem = gdtbMain.Rows.Find(dc3)
            If rowItem Is Nothing Then
                Call subMain_Insert(intKikan)
            Else
                Call subMain_Update(intKikan, rowItem)
            End If

            ' The store's own total row uses the same GRUP and TENPO as the detail row above.
            dc2(0) = gItemData.intGrup
            dc2(1) = gItemData.intTENPO
            Dim rowT As DataRow
            rowT = gdtbTenpoTotal.Rows.Find(dc2)
            If rowT Is Nothing Then
                Call subTenpoTotal_Insert(intKikan)
            Else
                Call subTenpoTotal_Update(intKikan, rowT)
            End If
        End If

        If gblnGrup = True Then

            ' This overwrites the store number, so the all level below must not expect the real
            ' store in gItemData.
            gItemData.intTENPO = 99999
            dc3(0) = gItemData.intGrup
            dc3(1) = gItemData.intTENPO
            dc3(2) = gItemData.intBunri
            dc3(3) = gItemData.intBumon
            Dim rowItem As DataRow
            rowItem = gdtbMain.Rows.Find(dc3)
            If rowItem Is Nothing Then
                Call subMain_Insert(intKikan)
            Else
                Call subMain_Update(intKikan, rowItem)
            End If

            dc2(0) = gItemData.intGrup
            dc2(1) = gItemData.intTENPO
            Dim rowT As DataRow
            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照
            If rowT Is Nothing Then
                Call subTenpoTotal_Insert(intKikan)
            Else
                Call subTenpoTotal_Update(intKikan, rowT)
            End If
        End If

        If gblnAllTenpo = True Then

            ' Both key parts are overwritten; GRUP 999 with TENPO 99999 is the grand row that the
            ' CSV labels 店舗合計.
            gItemData.intGrup = 999
            gItemData.intTENPO = 99999
            dc3(0) = gItemData.intGrup
            dc3(1) = gItemData.intTENPO
            dc3(2) = gItemData.intBunri
            dc3(3) = gItemData.intBumon
            Dim rowItem As DataRow
            rowItem = gdtbMain.Rows.Find(dc3)
            If rowItem Is Nothing Then
                Call subMain_Insert(intKikan)
            Else
                Call subMain_Update(intKikan, rowItem)
            End If

            dc2(0) = gItemData.intGrup
            dc2(1) = gItemData.intTENPO
            Dim rowT As DataRow
            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照
            If rowT Is Nothing Then
                Call subTenpoTotal_Insert(intKikan)
            Else
                Call subTenpoTotal_Update(intKikan, rowT)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds a new row from the key fields in gItemData and passes it through subMain_Update while
    ''' it is still detached, then adds it. The column defaults make that first addition start from
    ''' 0.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intkikan As Integer)

        Dim rowIns As DataRow
        rowIns = gdtbMain.NewRow
        rowIns("GRUP") = gItemData.intGrup
        rowIns("TENPO") = gItemData.intTENPO
        rowIns("BUNRI") = gItemData.intBunri
        rowIns("BUMON") = gItemData.intBumon
        Call subMain_Update(intkikan, rowIns)
        ' Adding after the amounts are set means the key constraint checks a complete row.
        gdtbMain.Rows.Add(rowIns)

    End Sub


    ''' <summary>
    ''' Adds UKEI and DKEI from gItemData to the columns of period intKikan; any number outside 1 to
    ''' 4 adds nothing.
    ''' </summary>
    Private Sub subMain_Update(ByVal intKikan As Integer, ByVal rowFind As DataRow)

        Select Case intKikan
            Case 1
                rowFind("K1_UKEI") = CDec(rowFind("K1_UKEI")) + gItemData.dec_Ukei
                rowFind("K1_DKEI") = CDec(rowFind("K1_DKEI")) + gItemData.dec_Dkei
            Case 2
                rowFind("K2_UKEI") = CDec(rowFind("K2_UKEI")) + gItemData.dec_Ukei
                rowFind("K2_DKEI") = CDec(rowFind("K2_DKEI")) + gItemData.dec_Dkei
            Case 3
                rowFind("K3_UKEI") = CDec(rowFind("K3_UKEI")) + gItemData.dec_Ukei
                rowFind("K3_DKEI") = CDec(rowFind("K3_DKEI")) + gItemData.dec_Dkei
            Case 4
                rowFind("K4_UKEI") = CDec(rowFind("K4_UKEI")) + gItemData.dec_Ukei
                rowFind("K4_DKEI") = CDec(rowFind("K4_DKEI")) + gItemData.dec_Dkei
        End Select
    End Sub

    ''' <summary>
    ''' Creates a gdtbTenpoTotal row for the current GRUP and TENPO, fills its first amounts through
    ''' subTenpoTotal_Update, then adds it.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intkikan As Integer)

        Dim rowIns As DataRow
        rowIns = gdtbTenpoTotal.NewRow
        rowIns("GRUP") = gItemData.intGrup
        rowIns("TENPO") = gItemData.intTENPO

        Call subTenpoTotal_Update(intkikan, rowIns)

        gdtbTenpoTotal.Rows.Add(rowIns)

    End Sub

    ''' <summary>
    ''' The same period addition as subMain_Update, applied to a total row.
    ''' </summary>
    Private Sub subTenpoTotal_Update(ByVal intkikan As Integer, ByVal rowFind As DataRow)

        Select Case intkikan
            Case 1
                rowFind("K1_UKEI") = CDec(rowFind("K1_UKEI")) + gItemData.dec_Ukei
                rowFind("K1_DKEI") = CDec(rowFind("K1_DKEI")) + gItemData.dec_Dkei
            Case 2
                rowFind("K2_UKEI") = CDec(rowFind("K2_UKEI")) + gItemData.dec_Ukei
                rowFind("K2_DKEI") = CDec(rowFind("K2_DKEI")) + gItemData.dec_Dkei
            Case 3
                rowFind("K3_UKEI") = CDec(rowFind("K3_UKEI")) + gItemData.dec_Ukei
                rowFind("K3_DKEI") = CDec(rowFind("K3_DKEI")) + gItemData.dec_Dkei
            Case 4
                rowFind("K4_UKEI") = CDec(rowFind("K4_UKEI")) + gItemData.dec_Ukei
                rowFind("K4_DKEI") = CDec(rowFind("K4_DKEI")) + gItemData.dec_Dkei
        End Select
    End Sub

    ''' <summary>
    ''' Reads the store master for the configured company and store code through a new clsTENPO
    ''' object on the shared connection. Returns the store's group, or 0 when fnc店舗_get returns
    ''' False.
    ''' </summary>
    Private Function fnc事業部ｺｰﾄﾞ取得(ByVal intTenpo As Integer) As Integer

        Dim blnFlag As Boolean


        fnc事業部ｺｰﾄﾞ取得 = 0

        ' A new object each call keeps this lookup apart from the shared gobjTenpo and its buffer.
        With New clsTENPO.mclsTENPO
            .mcnnMate = gobjCommDB.mcnnMate
            .mobjcommDB = gobjCommDB

            ReDim .mudtTENPO(0)

            With .mudtTENPO(0)
                .mintKAISYA = gintIni会社
                .mintCD = intTenpo
            End With

            blnFlag = .fnc店舗_get()

            If blnFlag Then
                fnc事業部ｺｰﾄﾞ取得 = .mudtTENPO(0).mintGRUP
            Else
                fnc事業部ｺｰﾄﾞ取得 = 0
            End If

        End With

    End Function

    Private Sub subdtbData_To_dtbMain_Syori_Uri(ByVal intkikan As Integer)
        Dim intintI As Integer
        Dim intRowCount As Integer
        Dim dRow() As DataRow

        With gFrm集計明細
            intRowCount = .gudtOutTable_1.Rows.Count  '出力テーブル２
            For intintI = 0 To intRowCount - 1
                Call subRowData_Syori_Uri(intkikan, .gudtOutTable_1.Rows(intintI))
            Next
        End With

    End Sub
    ''' <summary>
    ''' Performs the same three-level addition as subRowData_Syori, but moves only the sales amount
    ''' URIALL_URKEI, into the URI column of the period. Stock and sales rows share keys, so a
    ''' department with sales and no stock gets a row with only URI set.
    ''' </summary>
    Private Sub subRowData_Syori_Uri(ByVal intKikan As Integer, ByVal dROW As DataRow)

        Dim dc3(3) As Object
        Dim dc2(1) As Object

        gItemData.intGrup = fnc事業部ｺｰﾄﾞ取得(CInt(dROW("GTENPO")))
        gItemData.intTENPO = CInt(dROW("GTENPO"))
        gItemData.intBunri = CInt(dROW("GBUNRI"))
        gItemData.intBumon = CInt(dROW("GBUMON"))
        ' Only dec_Uri is set here, so the stock amounts left in gItemData from earlier rows are
        ' not used on this path.
        gItemData.dec_Uri = CDec(dROW("URIALL_URKEI"))

        If gblnItemTenpo = True Then
            dc3(0) = gItemData.intGrup
            dc3(1) = gItemData.intTENPO
            dc3(2) = gItemData.intBunri
            dc3(3) = gItemData.intBumon

            Dim rowItem As DataRow
            rowItem = gdtbMain.Rows.Find(dc3)
            If rowItem Is Nothing Then
                Call subMain_Insert_uri(intKikan)
            Else
                Call subMain_Update_uri(intKikan, rowItem)
            End If

            dc2(0) = gItemData.intGrup
            dc2(1) = gItemData.intTENPO

            Dim rowT As DataRow
            rowT = gdtbTenpoTotal.Rows.Find(dc2)
            If rowT Is Nothing Then
                Call subTenpoTotal_Insert_uri(intKikan)
            Else
                Call subTenpoTotal_Update_uri(intKikan, rowT)
            End If
        End If

        If gblnGrup = True Then

            gItemData.intTENPO = 99999
            dc3(0) = gItemData.intGrup
            dc3(1) = gItemData.intTENPO
            dc3(2) = gItemData.intBunri
            dc3(3) = gItemData.intBumon

            Dim rowItem As DataRow
            rowItem = gdtbMain.Rows.Find(dc3)
            If rowItem Is Nothing Then
                Call subMain_Insert_uri(intKikan)
            Else
                Call subMain_Update_uri(intKikan, rowItem)
            End If

            dc2(0) = gItemData.intGrup
            dc2(1) = gItemData.intTENPO
            Dim rowT As DataRow
            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照
            If rowT Is Nothing Then
                Call subTenpoTotal_Insert_uri(intKikan)
            Else
                Call subTenpoTotal_Update_uri(intKikan, rowT)
            End If
        End If

        If gblnAllTenpo = True Then

            gItemData.intGrup = 999
            gItemData.intTENPO = 99999

            dc3(0) = gItemData.intGrup
            dc3(1) = gItemData.intTENPO
            dc3(2) = gItemData.intBunri
            dc3(3) = gItemData.intBumon

            Dim rowItem As DataRow
            rowItem = gdtbMain.Rows.Find(dc3)
            If rowItem Is Nothing Then
                Call subMain_Insert_uri(intKikan)
            Else
                Call subMain_Update_uri(intKikan, rowItem)
            End If

            dc2(0) = gItemData.intGrup
            dc2(1) = gItemData.intTENPO
            Dim rowT As DataRow
            rowT = gdtbTenpoTotal.Rows.Find(dc2)                 'データーテーブル参照
            If rowT Is Nothing Then
                Call subTenpoTotal_Insert_uri(intKikan)
            Else
                Call subTenpoTotal_Update_uri(intKikan, rowT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates a gdtbMain row for the current key, adds the sales amount through
    ''' subMain_Update_uri, then adds the row.
    ''' </summary>
    Private Sub subMain_Insert_uri(ByVal intkikan As Integer)

        Dim rowIns As DataRow
        rowIns = gdtbMain.NewRow
        rowIns("GRUP") = gItemData.intGrup
        rowIns("TENPO") = gItemData.intTENPO
        rowIns("BUNRI") = gItemData.intBunri
        rowIns("BUMON") = gItemData.intBumon

        Call subMain_Update_uri(intkikan, rowIns)
        gdtbMain.Rows.Add(rowIns)
    End Sub

    ''' <summary>
    ''' Adds the sales amount to the URI column of period intKikan; other period numbers add
    ''' nothing.
    ''' </summary>
    Private Sub subMain_Update_uri(ByVal intKikan As Integer, ByVal rowFind As DataRow)

        Select Case intKikan
            Case 1
                rowFind("K1_URI") = CDec(rowFind("K1_URI")) + gItemData.dec_Uri
            Case 2
                rowFind("K2_URI") = CDec(rowFind("K2_URI")) + gItemData.dec_Uri
            Case 3
                rowFind("K3_URI") = CDec(rowFind("K3_URI")) + gItemData.dec_Uri
            Case 4
                rowFind("K4_URI") = CDec(rowFind("K4_URI")) + gItemData.dec_Uri
        End Select
    End Sub

    ''' <summary>
    ''' Creates a total row for the current GRUP and TENPO with the first sales amount, then adds
    ''' it.
    ''' </summary>
    Private Sub subTenpoTotal_Insert_uri(ByVal intkikan As Integer)

        Dim rowIns As DataRow
        rowIns = gdtbTenpoTotal.NewRow
        rowIns("GRUP") = gItemData.intGrup
        rowIns("TENPO") = gItemData.intTENPO
        Call subTenpoTotal_Update_uri(intkikan, rowIns)
        gdtbTenpoTotal.Rows.Add(rowIns)
    End Sub

    Private Sub subTenpoTotal_Update_uri(ByVal intkikan As Integer, ByVal rowFind As DataRow)

        Select Case intkikan
            Case 1
                rowFind("K1_URI") = CDec(rowFind("K1_URI")) + gItemData.dec_Uri
            Case 2
                rowFind("K2_URI") = CDec(rowFind("K2_URI")) + gItemData.dec_Uri
            Case 3
                rowFind("K3_URI") = CDec(rowFind("K3_URI")) + gItemData.dec_Uri
            Case 4
                rowFind("K4_URI") = CDec(rowFind("K4_URI")) + gItemData.dec_Uri
        End Select
    End Sub


    ''' <summary>
    ''' Handles the range form's function keys by number, after resetting progress and message. 設定
    ''' opens the settings dialog, and 終了 copies the operator back and closes both forms. The four
    ''' output keys check conditions, run subプリント実行処理, and act only when rows were fetched. There is
    ''' no case for keys 3, 12 and 13.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' A print form is created on every call, even when no print follows.
        Dim FrmPrint As New mFrmRptPrint
        Dim intRtn As Integer

        With gFrmプリント範囲

            '履歴処理（初期化）
            .CntFP.mcntFPintPbar(1) = 0
            ' The progress bar and the message are cleared before any key is handled.
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e

                ' The settings dialog is modal; the key panel is redrawn after it closes.
                Case C_F設定
                    Dim FrmSK5012_SET As FrmSK5012_設定
                    FrmSK5012_SET = New FrmSK5012_設定

                    FrmSK5012_SET.ShowDialog()
                    FrmSK5012_SET = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case C_F終了
                    ' The operator may have been changed on the range form; copying it back lets
                    ' FormClosed save it.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case C_F印刷  '念のため
                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            ' gintPrintType is set to 1 here, 2 for 即印刷 and 3 for PDF before the
                            ' print form opens.
                            gintPrintType = 1
                            FrmPrint.ShowDialog()
                            FrmPrint = Nothing
                        End If
                    End If

                Case C_F即印刷

                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 2
                            FrmPrint.ShowDialog()
                            FrmPrint = Nothing
                        End If
                    End If

                Case C_FＰＤＦ

                    If fnc実行条件チェック() = True Then

                        Call subプリント実行処理()
                        ' Message 28 goes to the panel before the PDF file dialog.
                        If mdecRec_Cnt > 0 Then
                            '履歴処理
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            '===========================================================
                            intRtn = subPDFFile_Out()

                            ' The print form opens only when subPDFFile_Out returns status 0;
                            ' cancelling or any other status leaves its message showing.
                            If intRtn = 0 Then
                                gintPrintType = 3
                                FrmPrint.ShowDialog()
                                FrmPrint = Nothing
                            End If
                        Else
                            ' With no fetched rows the message is cleared and no file dialog
                            ' opens.
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If

                    End If

                Case C_FＣＳＶ

                    If fnc実行条件チェック() = True Then

                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            ' The CSV routine reads gdtbMain as subプリント実行処理 left it, sorted by
                            ' key.
                            Call subＣＳＶ書出処理()
                        Else
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If

                    End If

            End Select
        End With

        FrmPrint = Nothing
        e = 0

    End Sub

    '-------------------------------------------------------------------------------
    ' 実行条件チェック処理
    '-------------------------------------------------------------------------------
    Private Function fnc実行条件チェック() As Boolean
        ' Allows output only when the range form reports no entry error and at least one of
        ' chk1_1, chk1_2 and chk1_3 is checked. Both refusals show message 17 in the panel. Those
        ' checkboxes set the three summing levels, so with none of them checked nothing would be
        ' added.
        fnc実行条件チェック = True
        With gFrmプリント範囲
            'エラーチェックON/OFF 1.ON 0.OFF
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

            '実行条件選択されているか
            If .chk1_1.Checked = False And .chk1_2.Checked = False And .chk1_3.Checked = False Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

        End With
    End Function

    ''' <summary>
    ''' Fetches stock rows for period intKikan through gFrm集計明細 and adds them in. The common filters
    ''' are set first, then fetch type 41 with items 1 and 7 to 12, and the stock base date as the
    ''' date. Once the modal detail form closes, its first output table holds the rows, which are
    ''' counted into mdecRec_Cnt and summed.
    ''' </summary>
    Private Sub 期間在庫取得(ByVal intKikan As Integer)

        Call sub集計明細_共通項目作成()

        With gFrm集計明細

            ' Items 1 and 7 to 12 are turned on with intTotal41 set to 1, except item 11, which
            ' gets −1.
            .gPara取得(41).blnGetFlag = True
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
            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1

            .gPara明細(2).blnGetFlag = True     '前年比無しでオープンしてから前年比をセット
            .gPara明細(3).blnGetFlag = True     '前年比無しでオープンしてから前年比をセット

            ' gPara基本(1) carries the date, but its where flag is off here; the sales fetch turns
            ' it on.
            .gPara基本(1).blnWhereFlag = False

            ' The hint text is passed through as written and is placed in the SQL as an Oracle
            ' hint comment.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "

            ' Slashes are removed and the rest read as a number, so a date typed as yyyy/mm/dd
            ' becomes eight digits. Both ends take the stock date box.
            .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
            .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))

            ' Cleared before the fetch, so the count below covers only this period's rows.
            .gudtOutTable_1.Clear()

            ' ShowDialog returns when the detail form closes; only after that are its output rows
            ' read.
            .ShowDialog()

            If .gudtOutTable_1.Rows.Count > 0 Then
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

                '集計処理
                Call subdtbData_To_dtbMain_Syori(intKikan)

            End If
        End With

    End Sub

    ''' <summary>
    ''' Fetches type 51 with the date condition on, over the sales period boxes (年月日５), and adds the
    ''' rows to the URI columns of period intkikan. The date range is the same for all four periods;
    ''' the only difference between calls is the 棚管理作成 call made for the period just before.
    ''' </summary>
    Private Sub 期間売上取得(ByVal intkikan As Integer)

        Call sub集計明細_共通項目作成()

        With gFrm集計明細
            .gPara取得(51).blnGetFlag = True
            .gPara基本(1).blnWhereFlag = True
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
            .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日５From.Text, "/", ""))
            .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt年月日５To.Text, "/", ""))
            ' gPara明細(4) is turned on for the sales fetch, while the stock fetch turns on 2 and 3.
            .gPara明細(4).blnGetFlag = True
            .gudtOutTable_1.Clear()

            .ShowDialog()

            If .gudtOutTable_1.Rows.Count > 0 Then
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count
                '集計処理
                Call subdtbData_To_dtbMain_Syori_Uri(intkikan)
            End If
        End With


    End Sub

    ''' <summary>
    ''' Resets the detail form's parameters with subPara_new and applies the filters shared by the
    ''' stock and sales fetches. An item with flag 1 adds a from/to condition unless its boxes span
    ''' 0 to the item's maximum. Some items use the list helpers instead when their flag is 10 or
    ''' 11. An Integer compared with Nothing is compared with 0.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

        With gFrm集計明細
            .subPara_new()

            ' Results go to output table 1, which both fetch routines read after the dialog
            ' closes.
            .gintDataTableNo = 1
            .gintBaraType = C_基本

            .gblnFrmDisp = True
            .gintTanaDate = 0

            .WindowState = FormWindowState.Normal

            .gblnTanaJanFlag = True
            ' The fetch runs under this terminal's own store and terminal numbers.
            .gintTanaTenpo = gintIni店舗
            .gintTanaTNMTNO = gintIni端末

            ' Levels 3, 5 and 6 get group orders 0, 1 and 2.
            .gPara基本(3).intGroup = 0
            .gPara基本(5).intGroup = 1
            .gPara基本(6).intGroup = 2

            ' A store flag of 0 skips all store conditions here.
            If gudt項目Data(C_店舗).mintFlag <> Nothing Then
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                    '店舗範囲(フリー)を集計条件へ
                    Call sub店舗_範囲_To_集計()
                Else
                    ' With processing store 99999 the typed range applies, and from 0 with to
                    ' 99999 or above means no store condition. Any other processing store fixes
                    ' the fetch to that store, whatever was typed. For example, from 1 and to 50
                    ' gives stores 1 to 50.
                    If gintIni処理店舗 = 99999 Then
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = gFrmプリント範囲.txt店舗From.Text
                            .gPara基本(3).lngTo = gFrmプリント範囲.txt店舗To.Text
                        End If
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = gintIni処理店舗
                        .gPara基本(3).lngTo = gintIni処理店舗
                    End If
                End If
            End If

            If gudt項目Data(C_大分).mintFlag = 1 Then
                ' CLng converts the box text for the test; the parameter fields then take the text
                ' itself, converted on assignment.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                    '関係無し
                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = gFrmプリント範囲.txt大分類From.Text
                    .gPara基本(4).lngTo = gFrmプリント範囲.txt大分類To.Text
                End If
            End If

            If gudt項目Data(C_分類).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                    '関係無し
                Else
                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = gFrmプリント範囲.txt分類From.Text
                    .gPara基本(5).lngTo = gFrmプリント範囲.txt分類To.Text
                End If
            End If

            ' Departments, suppliers and makers use the list helpers for flags 10 and 11, and
            ' from/to ranges for any other non-zero flag.
            If gudt項目Data(C_部門).mintFlag <> Nothing Then
                If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
                    '部門範囲(フリー)を集計条件へ
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                        '関係無し
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        .gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        .gPara基本(6).lngTo = gFrmプリント範囲.txt部門To.Text
                    End If
                End If
            End If

            If gudt項目Data(C_仕入先).mintFlag <> Nothing Then
                If gudt項目Data(C_仕入先).mintFlag = 10 Or gudt項目Data(C_仕入先).mintFlag = 11 Then
                    '仕入先範囲(フリー)を集計条件へ
                    Call sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                        '関係無し
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        .gPara基本(7).lngFrom = gFrmプリント範囲.txt仕入先From.Text
                        .gPara基本(7).lngTo = gFrmプリント範囲.txt仕入先To.Text
                    End If
                End If
            End If

            If gudt項目Data(C_メーカー).mintFlag <> Nothing Then
                If gudt項目Data(C_メーカー).mintFlag = 10 Or gudt項目Data(C_メーカー).mintFlag = 11 Then
                    'メーカー範囲(フリー)を集計条件へ
                    Call subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                        '関係無し
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        .gPara基本(8).lngFrom = gFrmプリント範囲.txtメーカーFrom.Text
                        .gPara基本(8).lngTo = gFrmプリント範囲.txtメーカーTo.Text
                    End If
                End If
            End If

            If gudt項目Data(C_クラス).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                    '関係無し
                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = gFrmプリント範囲.txtクラスFrom.Text
                    .gPara基本(9).lngTo = gFrmプリント範囲.txtクラスTo.Text
                End If
            End If

            If gudt項目Data(C_商品).mintFlag = 1 Then
                ' 商品, 担当者 and 得意先 treat a to value of thirteen nines or above as the full range.
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                    '関係無し
                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = gFrmプリント範囲.txt商品From.Text
                    .gPara基本(10).lngTo = gFrmプリント範囲.txt商品To.Text
                End If
            End If

            If gudt項目Data(C_担当者).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                    '関係無し
                Else
                    .gPara基本(11).blnWhereFlag = True
                    .gPara基本(11).lngFrom = gFrmプリント範囲.txt担当者From.Text
                    .gPara基本(11).lngTo = gFrmプリント範囲.txt担当者To.Text
                End If
            End If

            If gudt項目Data(C_得意先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                    '関係無し
                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = gFrmプリント範囲.txt得意先From.Text
                    .gPara基本(12).lngTo = gFrmプリント範囲.txt得意先To.Text
                End If
            End If

            If gudt項目Data(C_委託).mintFlag = 1 Then
                ' Here the full range is recognised only when the to value is exactly 999999999.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                    '関係無し
                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = gFrmプリント範囲.txt委託From.Text
                    .gPara基本(19).lngTo = gFrmプリント範囲.txt委託To.Text
                End If
            End If

            If gudt項目Data(C_レポート).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                    '関係無し
                Else
                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = gFrmプリント範囲.txtレポートFrom.Text
                    .gPara基本(15).lngTo = gFrmプリント範囲.txtレポートTo.Text
                End If
            End If

            If gudt項目Data(C_レジ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                    '関係無し
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = gFrmプリント範囲.txtレジFrom.Text
                    .gPara基本(20).lngTo = gFrmプリント範囲.txtレジTo.Text
                End If
            End If

            If gudt項目Data(C_品番).mintFlag = 1 Then
                ' 品番 is compared as text: a blank from with a to that sorts at or above fifteen z
                ' characters is the full range. Otherwise the text bounds go to gstrHINBANFrom and
                ' gstrHINBANTo.
                If gFrmプリント範囲.txt品番From.Text = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                    '関係無し
                Else
                    .gPara基本(26).blnWhereFlag = True
                    .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                End If
            End If

            If gudt項目Data(C_カラー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                    '関係無し
                Else
                    .gPara基本(27).blnWhereFlag = True
                    .gPara基本(27).lngFrom = gFrmプリント範囲.txtカラーFrom.Text
                    .gPara基本(27).lngTo = gFrmプリント範囲.txtカラーTo.Text
                End If
            End If

            If gudt項目Data(C_サイズ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                    '関係無し
                Else
                    .gPara基本(28).blnWhereFlag = True
                    .gPara基本(28).lngFrom = gFrmプリント範囲.txtサイズFrom.Text
                    .gPara基本(28).lngTo = gFrmプリント範囲.txtサイズTo.Text
                End If
            End If

            ' 季節 gets a range only with flag 1, and the range is skipped when it spans 0 to 999 or
            ' more.
            If gudt項目Data(C_季節).mintFlag <> Nothing Then
                If gudt項目Data(C_季節).mintFlag = 1 Then
                    If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then
                        '季節範囲(フリー)を集計条件へ
                        Call sub季節_範囲_To_集計()
                    Else
                        If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                            '関係無し
                        Else
                            .gPara基本(29).blnWhereFlag = True
                            .gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                            .gPara基本(29).lngTo = gFrmプリント範囲.txt季節To.Text
                        End If
                    End If
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Passes the stores selected in the store list to the detail form as a packed array. Rows with
    ''' blnTSEL False are skipped. With five rows and the second and fourth selected, the array
    ''' holds those two codes and mintTENPO_Free_MAX is 2. With no selection the array stays empty
    ''' while the condition stays on.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()

        Dim intCount As Integer
        Dim intII As Integer
        Dim intI As Integer

        intCount = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細
            intII = -1

            .gPara基本(3).blnWhereFlag = True

            ' ReDim with upper bound −1 makes an empty array, so each selected code is appended
            ' with ReDim Preserve.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intI = 0 To intCount - 1

                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then  '削除行は対象外
                    intII = intII + 1
                    ' The count is kept equal to the number of codes copied so far, one more than
                    ' the last index.
                    .mintTENPO_Free_MAX = intII + 1
                    ReDim Preserve .mudtTENPO_SET(intII)

                    .mudtTENPO_SET(intII) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If

            Next
        End With

    End Sub

    ''' <summary>
    ''' Packs the selected departments in the same way as sub店舗_範囲_To_集計, using blnBSEL and the
    ''' department list.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()

        Dim intCount As Integer
        Dim intII As Integer
        Dim intI As Integer

        intCount = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細
            intII = -1

            .gPara基本(6).blnWhereFlag = True

            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For intI = 0 To intCount - 1

                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then  '削除行は対象外
                    intII = intII + 1
                    .mintBUMON_Free_MAX = intII + 1
                    ReDim Preserve .mudtBUMON_SET(intII)

                    .mudtBUMON_SET(intII) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If

            Next
        End With

    End Sub

    ''' <summary>
    ''' Packs the selected suppliers in the same way, using blnSEL and the supplier list.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()

        Dim intCount As Integer
        Dim intII As Integer
        Dim intI As Integer

        intCount = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            intII = -1

            .gPara基本(7).blnWhereFlag = True

            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For intI = 0 To intCount - 1

                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then  '削除行は対象外
                    intII = intII + 1
                    .mintSIIRE_Free_MAX = intII + 1
                    ReDim Preserve .mudtSIIRE_SET(intII)

                    .mudtSIIRE_SET(intII) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If

            Next
        End With

    End Sub

    ''' <summary>
    ''' Packs the selected makers in the same way, using blnSEL and the maker list.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()

        Dim intCount As Integer
        Dim intII As Integer
        Dim intI As Integer

        intCount = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細
            intII = -1

            .gPara基本(8).blnWhereFlag = True

            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For intI = 0 To intCount - 1

                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then  '削除行は対象外
                    intII = intII + 1
                    .mintMAKER_Free_MAX = intII + 1
                    ReDim Preserve .mudtMAKER_SET(intII)

                    .mudtMAKER_SET(intII) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If

            Next
        End With

    End Sub

    ''' <summary>
    ''' Packs the selected seasons in the same way, using blnSEL and the season list.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()

        Dim intCount As Integer
        Dim intII As Integer
        Dim intI As Integer

        intCount = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細
            intII = -1

            .gPara基本(29).blnWhereFlag = True

            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For intI = 0 To intCount - 1

                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then  '削除行は対象外
                    intII = intII + 1
                    .mintKISETU_Free_MAX = intII + 1
                    ReDim Preserve .mudtKISETU_SET(intII)

                    .mudtKISETU_SET(intII) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                End If

            Next
        End With

    End Sub

    '-------------------------------------------------------------------------------
    ' ＰＤＦファイル出力処理
    '-------------------------------------------------------------------------------

    Private Function subPDFFile_Out() As Integer

        ' Asks for a PDF file name through the same dialog routine as the CSV, starting in the PDF
        ' folder, and returns its status. Status 0 shows message 29, 1 shows message 21, 2 shows
        ' message 23, and any other value shows message 20. The caller opens the print form only
        ' on 0.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        ' The dialog settings reuse the CSV property names, and so does the result it leaves in
        ' mintCSV_Write_Status.
        gobjCommDB.pfcCSV_Write_Main()

        Dim strMsg As String = gobjCommDB.mstrCSV_Write_File_Name
        Dim intRtn As Integer = gobjCommDB.mintCSV_Write_Status

        If intRtn = 0 Then
            '履歴処理
            With gobjCommDB
                If .FncGET_MSG(29, 29) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ElseIf intRtn = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then       '***キャンセルされました***
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intRtn = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then       '***上書きされました***
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

        Else
            'ファイル名不正
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then       '***請求データーがありません***
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If

        ' The status goes back unchanged, so the caller compares it with 0 in the same way.
        Return intRtn

    End Function


    '-------------------------------------------------------------------------------
    ' プリント実行処理
    '-------------------------------------------------------------------------------
    Private Sub subプリント実行処理()

        ' Builds gdtbMain for the current conditions over eight progress steps. It reads the level
        ' checkboxes, clears both tables, sets up gobj日付管理, optionally prefills gdtbMain, and
        ' builds the store and season conditions once. For each input period 1 to 4 it builds the
        ' date condition and calls 棚管理作成; only when that succeeds does it add stock and sales. The
        ' result is then re-sorted into a new table.
        Dim intII As Integer

        ' The sort order follows the key, so groups and stores come out in key order within the
        ' CSV and print outputs.
        Dim strOrder As String = "GRUP , TENPO , BUNRI , BUMON "
        Dim strTenpoSql As String = ""
        Dim strKisetuSql As String = ""
        Dim strDateSql As String = ""

        Dim dtbTable As DataTable
        Dim dtvTable As DataView
        Dim drvRowView As DataRowView


        With gFrmプリント範囲
            ' The progress bar has 8 steps; the steps below move it from 1 to 8.
            .CntFP.mcntFPintPbar(0) = 8  'Max
            .CntFP.mcntFPintPbar(1) = 1 'Min
            .CntFP.cntsubFP_Disp(6)

            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = (.mstrMsg_1)
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            ' These three globals choose which levels subRowData_Syori and subRowData_Syori_Uri
            ' write.
            gblnItemTenpo = .chk1_1.Checked
            gblnGrup = .chk1_2.Checked
            gblnAllTenpo = .chk1_3.Checked

            ' Clear removes rows from both tables but keeps the columns and keys built in Load.
            gdtbMain.Clear()
            gdtbTenpoTotal.Clear()

            '日付管理クラスで設定
            gobj日付管理.mint週開始 = gintIni週開始曜日
            ' The period start and closing day come from the system record read in Load.
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            ' Both the start and the end are taken from the stock date box, with slashes removed.
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))

            ' These two routines work from the values just set, so they must run after them.
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()


            ' Reset before any fetch, so the count covers only this run.
            mdecRec_Cnt = 0

            .CntFP.mcntFPintPbar(1) = 2 'Min
            .CntFP.cntsubFP_Disp(6)

            ' With title flag 1, the default 0001, gdtbMain and the level flags go to gobjBumon
            ' before any amounts are added. Anything it adds does not count towards mdecRec_Cnt.
            If gudt項目Data(0).mintFlag = 1 Then
                gobjBumon.mintKaisya = gintIni会社
                subMainTable_New_Set()

            End If
            .CntFP.mcntFPintPbar(1) = 3 'Min
            .CntFP.cntsubFP_Disp(6)

            '店舗シーズン条件設定
            Call 店舗シーズン条件設定(strTenpoSql, strKisetuSql)

            ' 投入期間
            For intII = 1 To 4

                ' Periods 1 to 4 move the progress bar to steps 4 to 7.
                .CntFP.mcntFPintPbar(1) = intII + 3 'Min
                .CntFP.cntsubFP_Disp(6)
                '投入期間条件セット処理
                Call 投入期間条件設定(intII, strDateSql)
                ' 棚管理ファイル作成
                If 棚管理作成(strTenpoSql, strKisetuSql, strDateSql) = True Then
                    '期間在庫取得
                    Call 期間在庫取得(intII)
                    '期間売上取得
                    Call 期間売上取得(intII)
                End If

            Next

            .CntFP.mcntFPintPbar(1) = 8 'Min
            .CntFP.cntsubFP_Disp(6)

            dtvTable = gdtbMain.DefaultView
            ' Clone copies the columns and the key but no rows. Rows are imported in sorted view
            ' order, and gdtbMain then refers to the sorted copy, which the output routines read
            ' in that order.
            dtbTable = gdtbMain.Clone

            dtvTable.Sort = strOrder

            For Each drvRowView In dtvTable
                dtbTable.ImportRow(drvRowView.Row)
            Next

            ' The old table is cleared only after every row has been imported into the copy, since
            ' the import reads rows through its view.
            gdtbMain.Clear()
            gdtbMain = dtbTable


            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' mdecRec_Cnt counts fetched rows only, so gdtbMain rows added by the prefill alone
            ' still count as no data here.
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                ' Focus returns to the store From box when it is enabled, otherwise to the stock
                ' date box.
                If .txt店舗From.Enabled = True Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds store and department SQL fragments on aliases A and B and passes them, with gdtbMain
    ''' and the three level flags, to gobjBumon. Flag 1 gives a BETWEEN on the boxes, and flags 10
    ''' and 11 give an IN list. Any other flag leaves the fragment empty.
    ''' </summary>
    Private Sub subMainTable_New_Set()

        Dim intI As Integer
        Dim intMaxCount As Integer
        Dim strItem As String

        Dim str店舗 As String = ""
        Dim str部門 As String = ""

        With gFrmプリント範囲

            If gudt項目Data(C_店舗).mintFlag = 1 Then

                If gintIni処理店舗 = 99999 Then
                    str店舗 = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗To.Text)
                Else
                    ' With a fixed processing store, the store From box is used for both ends.
                    str店舗 = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗From.Text)
                End If

            Else
                intMaxCount = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                    ' The list starts with 0, so it is never empty: stores 12 and 15 give AND A.CD
                    ' IN ( 0 ,12,15 ).
                    str店舗 = " AND A.CD IN ( 0 "
                    For intI = 0 To intMaxCount - 1
                        If .gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                            str店舗 = str店舗 & "," & Format(.gFrm店舗選択.mudtTENPO_SET(intI).intCd, "####")
                        End If
                    Next
                    str店舗 = str店舗 & " ) "
                End If

            End If

            If gudt項目Data(C_部門).mintFlag = 1 Then

                str部門 = " AND B.CD BETWEEN  " & CInt(.txt部門From.Text) & " AND " & CInt(.txt部門To.Text)

            Else
                intMaxCount = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
                If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
                    str部門 = " AND B.CD IN ( 0 "
                    For intI = 0 To intMaxCount - 1
                        If .gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                            str部門 = str部門 & "," & Format(.gFrm部門選択.mudtBUMON_SET(intI).intCd, "####")
                        End If
                    Next
                    str部門 = str部門 & " ) "
                End If

            End If

            ' The department fragment is built the same way on alias B before both fragments are
            ' passed on.
            gobjBumon.FncBUMON_DT_Get_Print_Sub(gdtbMain, gblnItemTenpo, gblnAllTenpo, gblnGrup, str店舗, str部門)

        End With

    End Sub

    ''' <summary>
    ''' Builds the store and season conditions that every period's 棚管理作成 call uses, and returns them
    ''' through the ByRef strings. An item with flag 0 leaves its string empty. Flags 10 and 11 give
    ''' an IN list that starts with 0, such as AND TENPO IN (0,12,15). Otherwise a to-text flag of 0
    ''' compares with the From box, and 1 gives a BETWEEN on both boxes.
    ''' </summary>
    Private Sub 店舗シーズン条件設定(ByRef strTenpoSql As String, ByRef strKisetuSql As String)

        Dim intI As Integer
        Dim intMAX As Integer

        If gudt項目Data(C_店舗).mintFlag <> Nothing Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

                strTenpoSql = " AND TENPO IN (0"

                For intI = 0 To intMAX - 1

                    If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then  '削除行は対象外
                        strTenpoSql = strTenpoSql & "," & gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                    End If

                Next

                strTenpoSql = strTenpoSql & ")"
            Else
                If gintIni処理店舗 = 99999 Then
                    ' Val reads the leading digits and returns 0 for blank text, so 12a gives 12
                    ' and an empty box gives 0.
                    If gudt項目Data(C_店舗).mintToTxtFlag = 0 Then
                        strTenpoSql = " AND TENPO = " & CLng(Val(gFrmプリント範囲.txt店舗From.Text))
                    ElseIf gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                        strTenpoSql = " AND TENPO BETWEEN " & CLng(Val(gFrmプリント範囲.txt店舗From.Text)) & " AND " & CLng(Val(gFrmプリント範囲.txt店舗To.Text))
                    End If
                Else
                    ' A processing store other than 99999 fixes the condition to that store,
                    ' whatever the boxes hold.
                    strTenpoSql = " AND TENPO = " & gintIni処理店舗
                End If
            End If

        End If


        ' The season condition follows the same rules as the store condition, but has no
        ' processing-store override.
        If gudt項目Data(C_季節).mintFlag <> Nothing Then
            If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then
                intMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

                strKisetuSql = " AND KISETU IN (0"

                For intI = 0 To intMAX - 1

                    If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then  '削除行は対象外
                        strKisetuSql = strKisetuSql & "," & gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                    End If

                Next

                strKisetuSql = strKisetuSql & ")"
            Else
                If gudt項目Data(C_季節).mintToTxtFlag = 0 Then
                    strKisetuSql = " AND KISETU = " & CLng(Val(gFrmプリント範囲.txt季節From.Text))
                ElseIf gudt項目Data(C_季節).mintToTxtFlag = 1 Then
                    strKisetuSql = " AND KISETU BETWEEN " & CLng(Val(gFrmプリント範囲.txt季節From.Text)) & " AND " & CLng(Val(gFrmプリント範囲.txt季節To.Text))
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Makes the SSDATE range for input period 1 to 4 from that period's from and to boxes, with
    ''' slashes removed. A number outside 1 to 4 leaves both ends at 0.
    ''' </summary>
    Private Sub 投入期間条件設定(ByVal intKikan As Integer, ByRef strDateSql As String)

        Dim intStartDate As Integer
        Dim intEndDate As Integer

        Select Case intKikan
            Case 1
                intStartDate = CInt(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
                intEndDate = CInt(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
            Case 2
                intStartDate = CInt(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))
                intEndDate = CInt(Replace(gFrmプリント範囲.txt年月日２To.Text, "/", ""))
            Case 3
                intStartDate = CInt(Replace(gFrmプリント範囲.txt年月日３From.Text, "/", ""))
                intEndDate = CInt(Replace(gFrmプリント範囲.txt年月日３To.Text, "/", ""))
            Case 4
                intStartDate = CInt(Replace(gFrmプリント範囲.txt年月日４From.Text, "/", ""))
                intEndDate = CInt(Replace(gFrmプリント範囲.txt年月日４To.Text, "/", ""))
        End Select

        ' The string is overwritten on each call, so each period gets only its own range.
        strDateSql = " AND SSDATE BETWEEN " & intStartDate & " AND " & intEndDate

    End Sub

    ''' <summary>
    ''' Creates a clsTANAKAN_SUB object for the configured company, store and terminal. It passes
    ''' the startup folder and the three conditions to fncTANAKAN_SUB_SET and returns that result. A
    ''' False result makes subプリント実行処理 skip the period's stock and sales fetches.
    ''' </summary>
    Private Function 棚管理作成(ByVal strTenpoSql As String, ByVal strKisetuSql As String, ByVal strDateSql As String) As Boolean

        Dim blnTana As Boolean
        ' A new object on each call, so one period's settings do not carry over to the next.
        Dim objTanakanSub As New clsTANAKAN_SUB.mclsTANAKAN_SUB

        With objTanakanSub

            .mintKAISYA = gintIni会社
            .mintTENPO = gintIni店舗
            .mintTNMTNO = gintIni端末

            blnTana = .fncTANAKAN_SUB_SET(gstrAPL_PATH, strTenpoSql, strKisetuSql, strDateSql)

        End With

        objTanakanSub = Nothing

        Return blnTana

    End Function

End Class
