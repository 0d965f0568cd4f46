' Module-wide state shared by the program's forms: configuration values, one Oracle connection
' object, shared master-lookup objects, cached DataTables, colours for output-mode buttons, and
' fixed-size parameter arrays for the summary and print-range dialogs. The three name-lookup
' functions share one pattern. Each loads the company code and the requested code into a shared
' lookup object and runs its check. On success it returns the object's name; otherwise it returns
' a message text from gobjCommDB. Because the lookup objects are shared, every call overwrites
' their properties. The period formatter turns two slash-separated dates into one range string.
Imports System.Drawing                       '2006/04/12

Module ModSK5012_Main

    ''' <summary>
    ''' None of these settings is assigned in this module. gintIni会社 must hold the company code
    ''' before any name lookup, because each lookup passes it as the company key.
    ''' </summary>
    Public gintIni会社 As Integer                  '会社CD'2013/06/12
    Public gintIni店舗 As Integer                  '店舗CD'2013/06/12
    Public gstrIni名称 As String                   '会社名称'2013/06/12
    Public gintIni端末 As Integer                  '端末CD'2013/06/12
    Public gstrIni端末名称 As String               '端末名称'2013/06/12
    Public glngIni担当者 As Long                   '担当者ＣＤ'2013/06/12
    Public gintInt複数起動 As Integer              '複数起動'2013/06/12
    Public gstrIniオラクル As String               'ＤＢ接続先'2013/06/12
    Public gstrIniCSV_READ_PATH As String          'ＣＳＶ読込PATH'2013/06/12
    Public gstrIniCSV_READ_PATHLast As String      'ＣＳＶ読込PATH(最後)'2013/06/12
    Public gintIniCSV_READ_Last As Integer         'ＣＳＶ読込(最後)'2013/06/12
    Public gstrIniCSV_WRITE_PATH As String         'ＣＳＶ書込PATH'2013/06/12
    Public gstrIniCSV_WRITE_PATHLast As String     'ＣＳＶ書込PATH(最後)'2013/06/12
    Public gintIniCSV_WRITE_Last As Integer        'ＣＳＶ書込(最後)'2013/06/12
    Public gstrIniEXCEL_PATH As String             'ＥＸＣＥＬ書込PATH'2013/06/12
    Public gstrIniPDF_PATH As String               'ＰＤＦ書込PATH'2013/06/12
    Public gstrIniLOG_PATH As String               'ＬＯＧファイル書込PATH'2013/06/12
    Public gstrIniLOG As String                    'ＬＯＧファイル'2013/06/12
    Public gintIni端末Level As Integer             '端末レベル'2013/06/12
    Public gintIni担当Level As Integer             '担当者レベル'2013/06/12
    Public gintIniメンテMode As Integer            'マスターメンテモード'2013/06/12
    Public gblnIni実行chk As Boolean               '起動時実行チェック'2013/06/12
    Public gintIniSuperPassWord As Integer         'スーパーパスワード'2013/06/12
    Public gintIniPrintNo As Integer               '起動時印刷ＮＯ'2013/06/12
    Public gintIni検索 As Integer                  '2013/06/12
    Public gintIni処理店舗 As Integer              '使用店舗'2013/06/12
    Public gstrIniプリンター As String             'プリンター'2013/06/12
    Public gintIni週開始曜日 As Integer              '2013/06/12
    Public gintIni下代表示 As Integer              '下代印刷'2013/06/12

    Public gstrName As String = "NNS_MATE"         'DB接続時使用
    Public gstrVER As String = "Ver 1.00"          '2012/06/19
    Public gstrPGMID As String = "SK5012"
    ''' <summary>
    ''' Created with New when the module is first used. Nothing in this module opens or closes it.
    ''' </summary>
    Public mcnnMate As New System.Data.OracleClient.OracleConnection     'Connection
    ''' <summary>
    ''' The name lookups use this object as their fallback: FncGET_MSG fills mstrMsg_1, which is
    ''' returned when a master check fails.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    ''' <summary>
    ''' These master objects are single shared instances. Each lookup writes the company and code
    ''' into their properties, so a second lookup replaces the first one's inputs and results.
    ''' </summary>
    Public gobjTenpo As New clsTENPO.mclsTENPO                        '店舗マスタメソッド
    Public gobjDbnri As New clsDBNRI.mclsDBNRI                        '店別商品分類マスタメソッド
    Public gobjBunri As New clsBUNRI.mclsBUNRI                        '商品分類マスタメソッド
    Public gobjBumon As New clsBUMON.mclsBUMON                        '部門マスタメソッド
    Public gobjRegmf As New clsREGMF.mclsREGMF                        'レジマスタメソッド
    Public gobjSystm As New clsSYSTM.mclsSYSTM                        'システムマスタメソッド
    Public gobjTanto As New clsTANTO.mclsTANTO                        '担当者メソッド
    Public gobjSiire As New clsSIIRE.mclsSIIRE                        '仕入先メソッド
    Public gobjMaker As New clsMAKER.mclsMAKER                        'メーカーメソッド
    Public gobjSyohn As New clsSYOHN.mclsSYOHN                        '商品マスタメソッド
    Public gobjKmf As New clsKMF.mclsKMF                              '粗利ダウンコードマスタメソッド
    Public gobjClass As New clsCLASS.mclsCLASS                        '部門メソッド
    Public gobjSname As New clsSNAME.mclsSNAME                        '季節メソッド
    Public gobjTanakan As New clsTANAKAN.mclsTANAKAN                  '棚卸半期在庫メソッド
    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET

    ''' <summary>
    ''' The dialog forms are created once and reused. The parameter arrays further down are typed
    ''' with structures nested in these form classes.
    ''' </summary>
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細              '期間売上集計印刷     '2006/02/23
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲

    '-------表示色設定（ボタン）------------------------------------------------------------
    Public gcolF表示 As System.Drawing.Color = System.Drawing.Color.FromArgb(40, 255, 40)      '表示フォント色
    Public gcolF即印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 130, 0)    '即印字フォント色
    Public gcolFＰＤＦ As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 0, 130)     'ＰＤＦフォント色
    Public gcolFＣＳＶ As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 130, 255)     'ＣＳＶフォント色

    ''' <summary>
    ''' Each background is a pale tint of the matching font colour above. For example, the display
    ''' font 40,255,40 pairs with the background 190,255,190.
    ''' </summary>
    Public gcolB表示 As System.Drawing.Color = System.Drawing.Color.FromArgb(190, 255, 190)     '表示背景色
    Public gcolB即印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 255, 190)   '即印字背景色
    Public gcolBＰＤＦ As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 190, 255)    'ＰＤＦ背景色
    Public gcolBＣＳＶ As System.Drawing.Color = System.Drawing.Color.FromArgb(190, 255, 255)    'ＣＳＶ背景色

    '-------ＤＢからのデータ受け取り用----------------------------------------------------------
    Public gdtbMain As New DataTable
    ''' <summary>
    ''' These tables are created empty here. They hold rows only after other code fills them.
    ''' </summary>
    Public gdtbTenpoTotal As New DataTable

    Public gcntFP As New cntFkeyPanel.cntFkeyPanel    'ファンクションキー用パネル

    ''' <summary>
    ''' The master-data caches also start with no rows and no columns until they are loaded.
    ''' </summary>
    Public gdtbTenpo As New DataTable                 '店舗データ用
    Public gdtbDbnri As New DataTable                 '店別商品分類マスタ
    Public gdtbBunri As New DataTable                 '商品分類マスタ
    Public gdtbBumon As New DataTable                 '部門マスタ
    Public gdtbSiire As New DataTable                 '仕入先マスタ
    Public gdtbMaker As New DataTable                 'メーカマスタ
    Public gdtbTanto As New DataTable                 '担当者マスタ
    Public gdtbSyohn As New DataTable                 '商品マスタ
    Public gdtbKmf As New DataTable                   '粗利ダウンコードマスタ
    Public gdtbClass As New DataTable                 '部門マスタ
    Public gdtbSname As New DataTable                 '季節マスタ

    ''' <summary>
    ''' A VB array declared with (20) has indices 0 through 20, so it holds 21 elements. Likewise
    ''' (12) gives 13 elements and (50) gives 51.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目  '店舗別集計用
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目      '明細ダイアログ内No.１選択時
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目    '取得項目明細
    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目    'ソート項目明細
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    ''' <summary>
    ''' Five header records, indices 0 to 4, each carrying thirty header-name strings.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(24) As Frmプリント範囲.mFrmプリント範囲.項目

    Public gstrAPL_PATH As String       'アプリケーションPATH        '2006/02/28
    ''' <summary>
    ''' An eight-digit date value or a six-digit time value stays below Integer's maximum of
    ''' 2,147,483,647, so both fit without overflow.
    ''' </summary>
    Public gintSTART_Date As Integer    'スタート時の日付（ＹＹＹＹＭＭＤＤ）            2006/07/18
    Public gintSTART_Time As Integer    'スタート時の時間（ＨＨＭＭＳＳ）                2006/07/18
    Public gint期首          As Integer    '売上関連の期首                                    2006/09/11
    Public gint締日          As Integer    '2006/09/11
    Public gintPrintType As Integer
    Public gblnItemTenpo As Boolean
    Public gblnGrup As Boolean
    Public gblnAllTenpo As Boolean
    ''' <summary>
    ''' UriData is a structure, so assigning gItemData to gItemData_Sub copies the fields instead of
    ''' sharing one instance.
    ''' </summary>
    Public gItemData As UriData
    Public gItemData_Sub As UriData

    Public gHeaderTitle As String
    ''' <summary>
    ''' The integer key fields come first, then a Long product code, which allows codes beyond
    ''' Integer range, and finally three Decimal amounts, which avoid floating-point rounding.
    ''' </summary>
    Public Structure UriData
        Dim intGrup As Integer
        Dim intTENPO As Integer
        Dim intBunri As Integer
        Dim intBumon As Integer
        Dim lngSyohn As Long
        Dim dec_Ukei As Decimal
        Dim dec_Dkei As Decimal
        Dim dec_Uri As Decimal
    End Structure

    ''' <summary>
    ''' Both range bounds are stored as text. intToFlag is a separate integer beside them.
    ''' </summary>
    Public Structure FromToData
        Dim strName As String
        Dim strFrom As String
        Dim strTo As String
        Dim intToFlag As Integer
    End Structure
    ''' <summary>
    ''' The thirty header names are separate numbered fields rather than an array, so code must name
    ''' each slot individually and cannot loop over them.
    ''' </summary>
    Public Structure 帳票ヘッダー項目
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String
    ''' <summary>
    ''' An unassigned IntPtr field starts as IntPtr.Zero.
    ''' </summary>
    Public gHandle As IntPtr

    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer

    Public mblnFromTo As Boolean

    ''' <summary>
    ''' This is a second, independent instance of the same date class as gobj日付管理. State set on one
    ''' is not seen by the other.
    ''' </summary>
    Public g日付管理  As New cls共通.mCls日付管理


    '************************************************************************************
    ' プロシージャ名 : 店舗名称取得
    '
    ' 返り値         : 店舗名称
    '
    ' 機能説明       : フォーマット済みの文字列を返す
    '************************************************************************************
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Dim bln As Boolean
        ' Starting from an empty string means a caller gets "" when both the store check and the
        ' message fetch fail.
        gFnc店舗名称取得 = ""
        ' The company is set first, then the code. fncTENPO_Check works from these two properties
        ' and, on True, leaves the store name in mstrTENPO_Name.
        With gobjTenpo
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            bln = .fncTENPO_Check
            If bln = True Then
                gFnc店舗名称取得 = .mstrTENPO_Name
            Else
                With gobjCommDB
                    ' On a failed check, message number 87 is fetched and its first text is
                    ' returned. If the fetch fails too, the result stays "".
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc店舗名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function
    '************************************************************************************
    ' プロシージャ名 : 部門名称取得
    '
    ' 返り値         : 部門名称
    '
    ' 機能説明       : フォーマット済みの文字列を返す
    '************************************************************************************
    Public Function gFnc部門名称取得(ByVal intCd As Integer) As String
        Dim bln As Boolean
        ' This follows the same pattern as the store lookup, but it uses the department object and
        ' returns "" when both steps fail.
        gFnc部門名称取得 = ""
        With gobjBumon
            .mintKaisya = gintIni会社
            .mintCd = intCd
            ' The check reads the company and code just written. A True result exposes
            ' mstrBumon_Name for that code.
            bln = .fncBumon_Check
            If bln = True Then
                gFnc部門名称取得 = .mstrBumon_Name
            Else
                With gobjCommDB
                    ' Same fallback as the store lookup: message 87 is used when the department
                    ' code is not found.
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc部門名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function
    '************************************************************************************
    ' プロシージャ名 : 分類名称取得
    '
    ' 返り値         : 分類名称
    '
    ' 機能説明       : フォーマット済みの文字列を返す
    '************************************************************************************
    Public Function gFnc分類名称取得(ByVal intCd As Integer) As String
        Dim bln As Boolean
        ' This is the classification variant of the same three-step pattern: set the keys, check,
        ' then fall back to message 87.
        gFnc分類名称取得 = ""
        With gobjBunri
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            ' fncBUNRI_Check must run after both keys are set, or it would test the previous
            ' call's code.
            bln = .fncBUNRI_Check
            If bln = True Then
                gFnc分類名称取得 = .mstrBUNRI_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc分類名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function
    '************************************************************************************
    ' プロシージャ名 : 投入期間編集処理
    '-----------------------------------------------------------------------------------
    '   履歴
    '
    '   再構築開始   2006/04/26
    '************************************************************************************
    Public Function gFnc投入期間編集処理(ByVal strFromDate As String _
                                       , ByVal strToDate As String) As String


        Dim strBuff As String = ""

        ' Slashes are removed from each date first, so "1234/56/78" and "12345678" both give
        ' "1234年56月78日". Each part is then sliced by position: characters 1-4, then 5-6, then 7-8.
        ' Nothing is validated. A short input such as "1234/5" becomes "12345", which gives
        ' "1234年5月日", because Mid returns "" when the start position is past the end. The two
        ' halves are joined with "～".
        strBuff = Mid(Replace(strFromDate, "/", ""), 1, 4) & "年" & Mid(Replace(strFromDate, "/", ""), 5, 2) & "月" _
                  & Mid(Replace(strFromDate, "/", ""), 7, 2) & "日" & "～" & _
                 Mid(Replace(strToDate, "/", ""), 1, 4) & "年" & Mid(Replace(strToDate, "/", ""), 5, 2) & "月" _
                  & Mid(Replace(strToDate, "/", ""), 7, 2) & "日"

        Return strBuff

    End Function

End Module
