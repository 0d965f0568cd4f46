Imports SK5012.ModSK5012_Main

''' <summary>
''' Unbound report. FetchData hands over one gdtbMain row per call and fills the Fields that the
''' layout binds to. The category and store footers then work out each total's share of the store
''' total. That total is held in gdtbTenpoTotal and looked up by the pair (GRUP, TENPO).
''' </summary>
Public Class RptSK5012_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "  宣言  "

#Region "  定数  "
    '-----全体で使用する定数-----
    Private Const C_店舗 As Integer = 1
    ''' <summary>
    ''' The item numbers run 1 to 24 in declaration order. Sub検索条件格納 uses each one both as an index
    ''' into gFrmプリント範囲.gudt項目Data and as the Case label that picks the From and To boxes for that
    ''' item, so a number and its boxes must change together.
    ''' </summary>
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    Private Const C_季節 As Integer = 19
    ''' <summary>
    ''' C_年月日 to C_年月日５ are the five date-range items. The first four read the same From and To
    ''' boxes that subヘッダー項目設定処理 formats into the period captions lblH6, lblH8, lblH10 and lblH12.
    ''' </summary>
    Private Const C_年月日 As Integer = 20
    Private Const C_年月日２ As Integer = 21
    Private Const C_年月日３ As Integer = 22
    Private Const C_年月日４ As Integer = 23
    ''' <summary>
    ''' C_年月日５ is also the upper bound of the item loop in Sub検索条件格納. Any item number above 24 is
    ''' never visited by that loop.
    ''' </summary>
    Private Const C_年月日５ As Integer = 24
    ''' <summary>
    ''' Used only when cost display is off. The line runs from X1 to X2, so the width must equal X2
    ''' − X1 = 10.438 − 0.063 = 10.375. Change the three values together.
    ''' </summary>
    Private Const C_Line_Width As Single = 10.375
    ''' <summary>
    ''' C_Line_X1 and C_Line_X2 are written to X1 and X2 of all three full-width lines, so Line56,
    ''' Line57 and Line58 start and end at the same horizontal positions.
    ''' </summary>
    Private Const C_Line_X1 As Single = 0.063
    Private Const C_Line_X2 As Single = 10.438
    ''' <summary>
    ''' Section height given to the detail and both footers when cost display is off.
    ''' </summary>
    Private Const C_Disp_Height As Single = 0.385
#End Region

#Region "  変数  "
    ''' <summary>
    ''' Index of the next gdtbMain row for FetchData to hand over. It only ever grows.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Counts formatted detail lines. DataInitialize resets it to 0 and Detail_Format adds one per
    ''' line. The local i declared in sub検索条件設定処理 hides this field inside that method, so the
    ''' option-group loop there leaves this count alone.
    ''' </summary>
    Private i As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' This is read once, when the instance is created and before the body of New runs. So gdtbMain
    ''' must already hold every row to print before the report is constructed. Rows added later are
    ''' never fetched. An empty table gives a report with no detail lines.
    ''' </summary>
    Private mintDitailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer

    Private mbln1LinePrint As Boolean

    ''' <summary>
    ''' The most recently fetched row. The footer handlers read it to move the group key on.
    ''' </summary>
    Private mRow_Main As DataRow
    ''' <summary>
    ''' Together with mintGrup and mintBunri, this is the key of the store and category being closed
    ''' by the footers. It is seeded from the first row and moved on only in the footer handlers.
    ''' </summary>
    Private mintTenpo As Integer = 0
    ''' <summary>
    ''' The two footer handlers pass mintGrup and then mintTenpo as the two parts of the
    ''' gdtbTenpoTotal key. A store is therefore identified by the pair, and the same TENPO under
    ''' two GRUP values counts as two stores.
    ''' </summary>
    Private mintGrup As Integer = 0
    ''' <summary>
    ''' FetchData compares mintBunri with each row, and both footer handlers reassign it, but no
    ''' gdtbTenpoTotal key includes it. Category footers divide by the store total, not a category
    ''' total.
    ''' </summary>
    Private mintBunri As Integer = 0
    ''' <summary>
    ''' Stays 0 until the first row seeds the group key, then 1 for the rest of the run.
    ''' </summary>
    Private mintInitFlag As Integer = 0

#End Region

#End Region
    ''' <summary>
    ''' The sections are cleared before InitializeReport assigns them from the loaded layout.
    ''' Because they are WithEvents fields, the Handles clauses for Detail, GrpFBUNRI and GrpFTENPO
    ''' only attach when InitializeReport assigns them.
    ''' </summary>
    Public Sub New()
        ' In VB the base constructor runs first. Instance field initializers, including the
        ' gdtbMain row count taken for mintDitailMax, run right after it and before the section
        ' fields are cleared below.
        MyBase.New()
        ReportHeader = Nothing
        PageHeader = Nothing
        GrpHead = Nothing
        GrpHTENPO = Nothing
        GrpHBUNRI = Nothing
        Detail = Nothing
        GrpFBUNRI = Nothing
        GrpFTENPO = Nothing
        GroupFooter1 = Nothing
        PageFooter = Nothing
        ReportFooter = Nothing
        ' InitializeReport has to run before the report starts. DataInitialize, FetchData and the
        ' Format handlers all use the section and control fields it assigns, and they would be
        ' Nothing without it.
        InitializeReport()
    End Sub

#Region "ActiveReportデザイナで作成されたコード"
    ''' <summary>
    ''' WithEvents lets the Format handlers below attach through Handles. Assigning a different
    ''' section object moves those handlers onto the new object.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHBUNRI As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFBUNRI As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    ''' <summary>
    ''' Header caption labels in GrpHead. Their text is set once, in DataInitialize through
    ''' subヘッダー項目設定処理, so the captions stay the same for the whole run.
    ''' </summary>
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblF_NM As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH26 As DataDynamics.ActiveReports.Label
    Private lblH27 As DataDynamics.ActiveReports.Label
    Private lblH28 As DataDynamics.ActiveReports.Label
    Private lblH29 As DataDynamics.ActiveReports.Label
    Private lblH30 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Condition slots 1 to 10. For slot n, lblN holds the caption, lblNFrom the From text, and
    ''' lblNKara and lblNTo the To part. Sub検索条件設定 fills them, in POSY order, from the rows built by
    ''' Sub検索条件格納.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lbl12 and lbl11 show the two option groups that sub検索条件設定処理 writes after the condition
    ''' slots. lbl11 shows group 1 and lbl12 shows group 2.
    ''' </summary>
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line8 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' Detail_Format reads this box's text as the eight-character store key, splitting it at
    ''' characters 1 to 3 and 4 to 8. Its text must hold the TENPO_KEY value when a detail line
    ''' formats.
    ''' </summary>
    Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' With cost display off, FetchData overwrites this caption with "売上" on every row. Because the
    ''' box sits in the detail section, every detail line then prints that caption.
    ''' </summary>
    Private txtTITLE_K1_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K1_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_KEY As DataDynamics.ActiveReports.TextBox
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Line17 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line22 As DataDynamics.ActiveReports.Line
    Private txtK1_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtK1_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtK1_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtK1_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private Line13 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' Detail_Format puts this box's text at the deepest level of each detail line's bookmark.
    ''' </summary>
    Private txtBUMON_NM As DataDynamics.ActiveReports.TextBox
    Private txtK2_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtK2_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtK2_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtK2_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtK3_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtK3_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtK3_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtK3_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtK4_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtK4_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtK4_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtK4_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K2_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K2_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K3_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K3_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K4_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K4_DKEI As DataDynamics.ActiveReports.TextBox
    Private Line53 As DataDynamics.ActiveReports.Line
    Private txtTITLE_K1_URI As DataDynamics.ActiveReports.TextBox
    Private txtK1_URI As DataDynamics.ActiveReports.TextBox
    Private txtK1_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K2_URI As DataDynamics.ActiveReports.TextBox
    Private txtK2_URI As DataDynamics.ActiveReports.TextBox
    Private txtK2_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K3_URI As DataDynamics.ActiveReports.TextBox
    Private txtK3_URI As DataDynamics.ActiveReports.TextBox
    Private txtK3_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTITLE_K4_URI As DataDynamics.ActiveReports.TextBox
    Private txtK4_URI As DataDynamics.ActiveReports.TextBox
    Private txtK4_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private Line23 As DataDynamics.ActiveReports.Line
    Private Line56 As DataDynamics.ActiveReports.Line
    Private txtBUNRI_TITLE_K1_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K1_DKEI As DataDynamics.ActiveReports.TextBox
    Private Line24 As DataDynamics.ActiveReports.Line
    Private Line25 As DataDynamics.ActiveReports.Line
    Private Line26 As DataDynamics.ActiveReports.Line
    Private Line27 As DataDynamics.ActiveReports.Line
    Private Line28 As DataDynamics.ActiveReports.Line
    Private Line29 As DataDynamics.ActiveReports.Line
    Private Line30 As DataDynamics.ActiveReports.Line
    Private Line31 As DataDynamics.ActiveReports.Line
    Private Line32 As DataDynamics.ActiveReports.Line
    Private Line33 As DataDynamics.ActiveReports.Line
    Private Line34 As DataDynamics.ActiveReports.Line
    Private Line35 As DataDynamics.ActiveReports.Line
    Private Line36 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' GrpFBUNRI_Format reads the twelve figure boxes (three per period, periods 1 to 4) back from
    ''' text with CDec and writes the matching _KOUSEI boxes. Each figure box must therefore hold
    ''' numeric text by the time the category footer formats.
    ''' </summary>
    Private txtBUNRI_K1_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K1_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K1_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K1_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private Line38 As DataDynamics.ActiveReports.Line
    Private txtBUNRI_NM As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K2_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K2_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K2_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K2_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K3_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K3_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K3_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K3_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K4_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K4_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K4_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K4_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K2_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K2_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K3_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K3_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K4_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K4_DKEI As DataDynamics.ActiveReports.TextBox
    Private Line54 As DataDynamics.ActiveReports.Line
    Private txtBUNRI_TITLE_K1_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K1_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K1_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K2_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K2_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K2_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K3_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K3_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K3_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_TITLE_K4_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K4_URI As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_K4_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private Line37 As DataDynamics.ActiveReports.Line
    Private Line57 As DataDynamics.ActiveReports.Line
    Private txtTENPO_TITLE_K1_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K1_DKEI As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line39 As DataDynamics.ActiveReports.Line
    Private Line40 As DataDynamics.ActiveReports.Line
    Private Line41 As DataDynamics.ActiveReports.Line
    Private Line42 As DataDynamics.ActiveReports.Line
    Private Line43 As DataDynamics.ActiveReports.Line
    Private Line44 As DataDynamics.ActiveReports.Line
    Private Line45 As DataDynamics.ActiveReports.Line
    Private Line46 As DataDynamics.ActiveReports.Line
    Private Line47 As DataDynamics.ActiveReports.Line
    Private Line48 As DataDynamics.ActiveReports.Line
    Private Line49 As DataDynamics.ActiveReports.Line
    Private Line50 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' The store footer's twelve figure boxes. GrpFTENPO_Format reads them with CDec in the same
    ''' way and writes the matching _KOUSEI boxes from the store total row.
    ''' </summary>
    Private txtTENPO_K1_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K1_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K1_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K1_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private Line52 As DataDynamics.ActiveReports.Line
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K2_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K2_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K2_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K2_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K3_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K3_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K3_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K3_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K4_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K4_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K4_UKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K4_DKEI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K2_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K2_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K3_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K3_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K4_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K4_DKEI As DataDynamics.ActiveReports.TextBox
    Private Line55 As DataDynamics.ActiveReports.Line
    Private txtTENPO_TITLE_K1_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K1_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K1_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K2_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K2_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K2_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K3_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K3_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K3_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_TITLE_K4_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K4_URI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_K4_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private Line51 As DataDynamics.ActiveReports.Line
    Private Line58 As DataDynamics.ActiveReports.Line
    Private txtTOTAL_M_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_M_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_M_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_KOSU As DataDynamics.ActiveReports.TextBox
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line

    'メモ: 以下のプロシージャは Active Report デザイナで必要です。
    'Active Report デザイナを使用して変更できます。
    'コード エディタを使用して変更しないでください。
    Public Sub InitializeReport()
        ' The layout is loaded from the embedded resource "SK5012.RptSK5012_Out.rpx". The name
        ' must match the full resource name in the assembly.
        Me.LoadLayout(Me.GetType, "SK5012.RptSK5012_Out.rpx")

        ' Each section is fetched by its name in the loaded layout. If a named section is of a
        ' different kind than the CType target, the cast throws InvalidCastException.
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHBUNRI = CType(Me.Sections("GrpHBUNRI"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFBUNRI = CType(Me.Sections("GrpFBUNRI"), DataDynamics.ActiveReports.GroupFooter)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' Controls are taken by position within their section, so each index must follow the order
        ' of the controls in the .rpx file. Reordering, adding or deleting a control in the
        ' designer shifts every later index and breaks these casts.
        Me.lblH19 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Label)
        ' GrpHead is read at indexes 0 to 94 with no gaps, so it must hold at least 95 controls,
        ' and each index must hold a control of the cast type.
        Me.lblH20 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        ' Index 20 is a TextBox in a run of Labels. A control of a different type at any index
        ' makes its CType throw.
        Me.txtHead = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Line)
        Me.lblF_NM = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        ' Index 54 is lbl4Kara and index 55 is lbl3Kara. The indexes follow the order of the
        ' controls in the layout, not the numbering in the names, so swapping these two would swap
        ' which label each field controls.
        Me.lbl1Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        ' Here lbl4From (61) comes before lbl3To (62). As above, the index decides which control a
        ' field gets, not its name.
        Me.lbl4From = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        ' lbl10Kara is taken last, at 85, after lbl10To. Sub検索条件設定 shows it together with lbl10To
        ' for the tenth slot.
        Me.lbl9From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Line)
        ' lbl12 is taken before lbl11. sub検索条件設定処理 writes group 2 into lbl12 and group 1 into
        ' lbl11.
        Me.lbl12 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GrpHead.Controls(89), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GrpHead.Controls(90), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.GrpHead.Controls(91), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.GrpHead.Controls(92), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GrpHead.Controls(93), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GrpHead.Controls(94), DataDynamics.ActiveReports.Line)
        ' Each section's indexes start again at 0. Detail is read at 0 to 55, so it needs at least
        ' 56 controls.
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K1_UKEI = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K1_DKEI = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_KEY = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.Line9 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Line)
        Me.txtK1_UKEI = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtK1_DKEI = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtK1_UKEI_KOUSEI = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtK1_DKEI_KOUSEI = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.Line13 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.txtBUMON_NM = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtK2_UKEI = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtK2_DKEI = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtK2_UKEI_KOUSEI = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtK2_DKEI_KOUSEI = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtK3_UKEI = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtK3_DKEI = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtK3_UKEI_KOUSEI = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtK3_DKEI_KOUSEI = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtK4_UKEI = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtK4_DKEI = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtK4_UKEI_KOUSEI = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtK4_DKEI_KOUSEI = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K2_UKEI = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K2_DKEI = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K3_UKEI = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K3_DKEI = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K4_UKEI = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K4_DKEI = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.Line53 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.Line)
        Me.txtTITLE_K1_URI = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtK1_URI = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtK1_URI_KOUSEI = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K2_URI = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtK2_URI = CType(Me.Detail.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtK2_URI_KOUSEI = CType(Me.Detail.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K3_URI = CType(Me.Detail.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtK3_URI = CType(Me.Detail.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtK3_URI_KOUSEI = CType(Me.Detail.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtTITLE_K4_URI = CType(Me.Detail.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.txtK4_URI = CType(Me.Detail.Controls(52), DataDynamics.ActiveReports.TextBox)
        Me.txtK4_URI_KOUSEI = CType(Me.Detail.Controls(53), DataDynamics.ActiveReports.TextBox)
        Me.Line23 = CType(Me.Detail.Controls(54), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.Detail.Controls(55), DataDynamics.ActiveReports.Line)
        ' GrpFBUNRI is read at 0 to 53, and its controls follow the same name-for-name pattern as
        ' GrpFTENPO: titles at 0 and 1, figures at 15 to 18, name at 20, and so on. A layout
        ' change to one footer usually needs the same change to the other.
        Me.txtBUNRI_TITLE_K1_UKEI = CType(Me.GrpFBUNRI.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K1_DKEI = CType(Me.GrpFBUNRI.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.Line24 = CType(Me.GrpFBUNRI.Controls(2), DataDynamics.ActiveReports.Line)
        Me.Line25 = CType(Me.GrpFBUNRI.Controls(3), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.GrpFBUNRI.Controls(4), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.GrpFBUNRI.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.GrpFBUNRI.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.GrpFBUNRI.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.GrpFBUNRI.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.GrpFBUNRI.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.GrpFBUNRI.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.GrpFBUNRI.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.GrpFBUNRI.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line35 = CType(Me.GrpFBUNRI.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.GrpFBUNRI.Controls(14), DataDynamics.ActiveReports.Line)
        Me.txtBUNRI_K1_UKEI = CType(Me.GrpFBUNRI.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K1_DKEI = CType(Me.GrpFBUNRI.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K1_UKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K1_DKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line38 = CType(Me.GrpFBUNRI.Controls(19), DataDynamics.ActiveReports.Line)
        Me.txtBUNRI_NM = CType(Me.GrpFBUNRI.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K2_UKEI = CType(Me.GrpFBUNRI.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K2_DKEI = CType(Me.GrpFBUNRI.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K2_UKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K2_DKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K3_UKEI = CType(Me.GrpFBUNRI.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K3_DKEI = CType(Me.GrpFBUNRI.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K3_UKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K3_DKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K4_UKEI = CType(Me.GrpFBUNRI.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K4_DKEI = CType(Me.GrpFBUNRI.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K4_UKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K4_DKEI_KOUSEI = CType(Me.GrpFBUNRI.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K2_UKEI = CType(Me.GrpFBUNRI.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K2_DKEI = CType(Me.GrpFBUNRI.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K3_UKEI = CType(Me.GrpFBUNRI.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K3_DKEI = CType(Me.GrpFBUNRI.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K4_UKEI = CType(Me.GrpFBUNRI.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K4_DKEI = CType(Me.GrpFBUNRI.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.Line54 = CType(Me.GrpFBUNRI.Controls(39), DataDynamics.ActiveReports.Line)
        Me.txtBUNRI_TITLE_K1_URI = CType(Me.GrpFBUNRI.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K1_URI = CType(Me.GrpFBUNRI.Controls(41), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K1_URI_KOUSEI = CType(Me.GrpFBUNRI.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K2_URI = CType(Me.GrpFBUNRI.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K2_URI = CType(Me.GrpFBUNRI.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K2_URI_KOUSEI = CType(Me.GrpFBUNRI.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K3_URI = CType(Me.GrpFBUNRI.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K3_URI = CType(Me.GrpFBUNRI.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K3_URI_KOUSEI = CType(Me.GrpFBUNRI.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_TITLE_K4_URI = CType(Me.GrpFBUNRI.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K4_URI = CType(Me.GrpFBUNRI.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_K4_URI_KOUSEI = CType(Me.GrpFBUNRI.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.Line37 = CType(Me.GrpFBUNRI.Controls(52), DataDynamics.ActiveReports.Line)
        Me.Line57 = CType(Me.GrpFBUNRI.Controls(53), DataDynamics.ActiveReports.Line)
        ' GrpFTENPO is read at 0 to 53, in the same order as GrpFBUNRI.
        Me.txtTENPO_TITLE_K1_UKEI = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K1_DKEI = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.Line)
        Me.Line41 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line42 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line43 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line48 = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line49 = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line50 = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.Line)
        Me.txtTENPO_K1_UKEI = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K1_DKEI = CType(Me.GrpFTENPO.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K1_UKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K1_DKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line52 = CType(Me.GrpFTENPO.Controls(19), DataDynamics.ActiveReports.Line)
        Me.txtTENPO_NM = CType(Me.GrpFTENPO.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K2_UKEI = CType(Me.GrpFTENPO.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K2_DKEI = CType(Me.GrpFTENPO.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K2_UKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K2_DKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K3_UKEI = CType(Me.GrpFTENPO.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K3_DKEI = CType(Me.GrpFTENPO.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K3_UKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K3_DKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K4_UKEI = CType(Me.GrpFTENPO.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K4_DKEI = CType(Me.GrpFTENPO.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K4_UKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K4_DKEI_KOUSEI = CType(Me.GrpFTENPO.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K2_UKEI = CType(Me.GrpFTENPO.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K2_DKEI = CType(Me.GrpFTENPO.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K3_UKEI = CType(Me.GrpFTENPO.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K3_DKEI = CType(Me.GrpFTENPO.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K4_UKEI = CType(Me.GrpFTENPO.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K4_DKEI = CType(Me.GrpFTENPO.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.Line55 = CType(Me.GrpFTENPO.Controls(39), DataDynamics.ActiveReports.Line)
        Me.txtTENPO_TITLE_K1_URI = CType(Me.GrpFTENPO.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K1_URI = CType(Me.GrpFTENPO.Controls(41), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K1_URI_KOUSEI = CType(Me.GrpFTENPO.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K2_URI = CType(Me.GrpFTENPO.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K2_URI = CType(Me.GrpFTENPO.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K2_URI_KOUSEI = CType(Me.GrpFTENPO.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K3_URI = CType(Me.GrpFTENPO.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K3_URI = CType(Me.GrpFTENPO.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K3_URI_KOUSEI = CType(Me.GrpFTENPO.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_TITLE_K4_URI = CType(Me.GrpFTENPO.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K4_URI = CType(Me.GrpFTENPO.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_K4_URI_KOUSEI = CType(Me.GrpFTENPO.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.Line51 = CType(Me.GrpFTENPO.Controls(52), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GrpFTENPO.Controls(53), DataDynamics.ActiveReports.Line)
        ' ReportFooter is read at 0 to 10. These controls are assigned even though DataInitialize
        ' hides the section.
        Me.txtTOTAL_M_ZENNEN = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_M_KINGAKU = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_M_KOSU = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_ZENNEN = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_KINGAKU = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_KOSU = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_ZENNEN = CType(Me.ReportFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_KINGAKU = CType(Me.ReportFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_KOSU = CType(Me.ReportFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Label7 = CType(Me.ReportFooter.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Line4 = CType(Me.ReportFooter.Controls(10), DataDynamics.ActiveReports.Line)
    End Sub

    ''' <summary>
    ''' Runs once, before the first FetchData. The condition labels and header captions are filled
    ''' first, then the cost-display layout is applied, then the fields are created and the fixed
    ''' header values set. The progress maximum is set last, from the row count read at
    ''' construction.
    ''' </summary>
    Private Sub RptSK5012_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        ' Both calls write to GrpHead labels, so they depend on the control fields assigned in
        ' InitializeReport during construction. The condition labels are filled first, then the
        ' period captions.
        Call sub検索条件設定処理()
        Call subヘッダー項目設定処理()

        '---下代表示OFFの場合の処理 2007/02/20 -------------------------
        If gintIni下代表示 = 0 Then
            ' Cost display off: the detail and both footers shrink to C_Disp_Height. Line56,
            ' Line57 and Line58 are set to run from X 0.063 to X 10.438, which is a width of
            ' 10.438 − 0.063 = 10.375, so their width and end points agree.
            Detail.Height = C_Disp_Height
            GrpFBUNRI.Height = C_Disp_Height
            GrpFTENPO.Height = C_Disp_Height
            Line56.Width = C_Line_Width
            Line57.Width = C_Line_Width
            Line58.Width = C_Line_Width
            Line56.X1 = C_Line_X1
            Line57.X1 = C_Line_X1
            Line58.X1 = C_Line_X1
            Line56.X2 = C_Line_X2
            Line57.X2 = C_Line_X2
            Line58.X2 = C_Line_X2
            ' The footers' second figure then sums the detail lines' sales, so it takes their caption.
            txtBUNRI_TITLE_K1_DKEI.Text = "売上"
            txtBUNRI_TITLE_K2_DKEI.Text = "売上"
            txtBUNRI_TITLE_K3_DKEI.Text = "売上"
            txtBUNRI_TITLE_K4_DKEI.Text = "売上"
            ' The store footer captions get the same text as the category footer captions, so both
            ' footers label the second figure alike.
            txtTENPO_TITLE_K1_DKEI.Text = "売上"
            txtTENPO_TITLE_K2_DKEI.Text = "売上"
            txtTENPO_TITLE_K3_DKEI.Text = "売上"
            txtTENPO_TITLE_K4_DKEI.Text = "売上"
        End If
        '------------------------------------------------------------------
        GrpFBUNRI.Visible = True
        ' Both footers are always shown and the report footer never is, so the txtTOTAL boxes in
        ' the report footer never print.
        GrpFTENPO.Visible = True
        ReportFooter.Visible = False

        '---Fields追加-----------------------
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("F_NM")
        Me.Fields.Add("F_NM_KEI")
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")
        Me.Fields.Add("TENPO_KEY")
        Me.Fields.Add("BUNRI_KEY")
        Me.Fields.Add("BUMON_KEY")
        Me.Fields.Add("BUMON_NM")
        Me.Fields.Add("K1_UKEI")
        Me.Fields.Add("K1_DKEI")
        Me.Fields.Add("K1_URI")
        Me.Fields.Add("K1_UKEI_KOUSEI")
        Me.Fields.Add("K1_DKEI_KOUSEI")
        Me.Fields.Add("K1_URI_KOUSEI")
        Me.Fields.Add("K2_UKEI")
        Me.Fields.Add("K2_DKEI")
        Me.Fields.Add("K2_URI")
        Me.Fields.Add("K2_UKEI_KOUSEI")
        Me.Fields.Add("K2_DKEI_KOUSEI")
        Me.Fields.Add("K2_URI_KOUSEI")
        Me.Fields.Add("K3_UKEI")
        Me.Fields.Add("K3_DKEI")
        Me.Fields.Add("K3_URI")
        Me.Fields.Add("K3_UKEI_KOUSEI")
        Me.Fields.Add("K3_DKEI_KOUSEI")
        Me.Fields.Add("K3_URI_KOUSEI")
        Me.Fields.Add("K4_UKEI")
        Me.Fields.Add("K4_DKEI")
        Me.Fields.Add("K4_URI")
        Me.Fields.Add("K4_UKEI_KOUSEI")
        Me.Fields.Add("K4_DKEI_KOUSEI")
        Me.Fields.Add("K4_URI_KOUSEI")
        Me.Fields.Add("BUNRI_NM")
        Me.Fields.Add("TENPO_NM")

        '----初期化処理---------
        i = 0
        ' Page and line counters start at zero and the one-line flag starts True for each run of
        ' DataInitialize.
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' These four values are set once per run and never changed by FetchData. So every page
        ' shows the same ID, version, print sequence and print time.
        Me.Fields("PGMID").Value = gstrPGMID                                              'プログラムID
        Me.Fields("VER").Value = gstrVER                                                  'バージョン
        ' "#######0" prints the sequence with no padding or separators, so 42 prints as "42" and 0
        ' prints as "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")   '印刷SEQ
        ' Now is read once, when the report starts, so the printed time is the start of the run on
        ' every page.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")       '印字日時

        '---プログレスバー表示処理----------------------
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub
    ''' <summary>
    ''' The engine calls this once per record. Each call reads gdtbMain row mintI, writes the Fields
    ''' for that row, moves mintI on and returns EOF False; once the rows run out it returns EOF
    ''' True. Each share is worked out against the gdtbTenpoTotal entry for the row's own (GRUP,
    ''' TENPO), while the footers use the key held in mintGrup and mintTenpo.
    ''' </summary>
    Private Sub RptSK5012_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        Dim intColumnMax As Integer = gdtbMain.Columns.Count
        ' Two-part key, GRUP then TENPO, rebuilt from the current row before each gdtbTenpoTotal
        ' lookup below.
        Dim strKEY(1) As Object
        ' A separate two-part key, used only for the gdtbSname lookup in the division branch.
        Dim obj(1) As Object
        ' Holds the most recent lookup result, from either gdtbSname or gdtbTenpoTotal. Each block
        ' below reassigns it before reading it.
        Dim mRow As DataRow
        Dim j As Integer = 0
        Dim mintCount As Integer
        Dim mintCount_Db As Integer


        ' End of data. Once past the last row, or on the first call when gdtbMain is empty, EOF
        ' ends the fetch loop. mintI is not moved, so any further call also returns EOF.
        If mintI > (mintDitailMax - 1) Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Kept at class level because the footer handlers read it after FetchData has returned.
        mRow_Main = gdtbMain.Rows(mintI)

        ' The title is read from gHeaderTitle on every row.
        Fields("TITLE").Value = gHeaderTitle
        ' Fixed-width key: GRUP is padded to 3 digits, TENPO to 5 and BUNRI to 4. For example,
        ' GRUP 1, TENPO 123 and BUNRI 45 give "001" & "00123" & "0045" = "001001230045". The
        ' padding keeps every key the same length for values within those widths.
        Fields("BUNRI_KEY").Value = (Format(mRow_Main.Item("GRUP"), "000") & Format(mRow_Main.Item("TENPO"), "00000") & Format(mRow_Main.Item("BUNRI"), "0000"))

        ' Same layout without the category. GRUP 1 and TENPO 123 give "00100123". Detail_Format
        ' cuts this text at fixed positions (3 characters, then 5). A GRUP above 999 or a TENPO
        ' above 99999 would widen the key and shift those slices.
        Fields("TENPO_KEY").Value = Format(mRow_Main.Item("GRUP"), "000") & Format(mRow_Main.Item("TENPO"), "00000")

        ' A row whose TENPO is 99999 is printed as a division total unless GRUP is 0 or 999. GRUP
        ' 999 with TENPO 99999 is the grand store total, handled in the next branch. GRUP 0 with
        ' TENPO 99999 falls through to the ordinary store branch.
        If CInt(mRow_Main.Item("GRUP")) <> 0 And CInt(mRow_Main.Item("GRUP")) <> 999 And CInt(mRow_Main.Item("TENPO")) = 99999 Then
            ' F_NM and F_NM_KEI switch between division wording and store wording depending on
            ' which branch the row takes. The header and the store-total caption therefore follow
            ' the row's kind.
            Fields("F_NM").Value = "事業部："
            Fields("F_NM_KEI").Value = "[事業部計]"
            ' The division code prints without padding, so GRUP 5 prints as "5".
            Fields("H_TENPO_CD").Value = Format(mRow_Main.Item("GRUP"), "##0")
            ' The first key part is the fixed value 30 for every division row. Only the second
            ' part, the row's GRUP, varies.
            obj(0) = 30
            obj(1) = mRow_Main.Item("GRUP")
            ' The name row is looked up with the two-part key (30, GRUP). gdtbSname therefore
            ' needs a two-column primary key in that order.
            mRow = gdtbSname.Rows.Find(obj)
            ' With no name row, the name comes from message text fetched through FncGET_MSG. If
            ' that call returns False, neither name field is written for this row.
            If mRow Is Nothing = True Then
                With gobjCommDB
                    ' FncGET_MSG is called with a fixed pair of arguments. When it returns True,
                    ' the text is read from its mstrMsg_1 member and used for both the header name
                    ' and the footer name.
                    If .FncGET_MSG(87, 87) = True Then
                        Fields("H_TENPO_NM").Value = .mstrMsg_1
                        Fields("TENPO_NM").Value = .mstrMsg_1
                    End If
                End With
            Else
                ' CStr throws on a DBNull NM, so a name row found in gdtbSname must carry a value
                ' in NM.
                Fields("H_TENPO_NM").Value = CStr(mRow.Item("NM"))
                Fields("TENPO_NM").Value = CStr(mRow.Item("NM"))
            End If

        ElseIf CInt(mRow_Main.Item("GRUP")) = 999 And CInt(mRow_Main.Item("TENPO")) = 99999 Then
            ' Grand total row: the code field is blank and the header name is the fixed text
            ' "店舗合計".
            Fields("F_NM").Value = "店舗："
            Fields("F_NM_KEI").Value = "[店舗計]"
            ' The blank code leaves the header's code slot empty for the grand total row.
            Fields("H_TENPO_CD").Value = ""
            Fields("H_TENPO_NM").Value = "店舗合計"
            Fields("TENPO_NM").Value = "店舗合計"
        Else
            '-----------------------------------------------------------------
            Fields("F_NM").Value = "店舗："
            ' Ordinary store rows, which include any GRUP 0 row, take the store wording and look
            ' up the store name by TENPO alone. GRUP is not passed to the name lookup.
            Fields("F_NM_KEI").Value = "[店舗計]"
            ' The store code prints without padding, so TENPO 123 prints as "123".
            Fields("H_TENPO_CD").Value = Format(mRow_Main.Item("TENPO"), "####0")

            '１．店舗マスタ名称取得処理を設定する（追加）
            Fields("H_TENPO_NM").Value = gFnc店舗名称取得(mRow_Main.Item("TENPO"))
            '2009.10.06
            Fields("TENPO_NM").Value = gFnc店舗名称取得(mRow_Main.Item("TENPO"))
        End If
        '２．文書統括マスタ名称取得処理（部門）を設定する（追加）-----
        Fields("BUMON_NM").Value = gFnc部門名称取得(mRow_Main.Item("BUMON"))

        '３．文書統括マスタ名称取得処理（分類）を設定する（追加）-----
        Fields("BUNRI_NM").Value = gFnc分類名称取得(mRow_Main.Item("BUNRI"))
        '----------------------------------------------------------------
        If mintInitFlag = 0 Then
            ' The first row seeds the current group key. This gives the footers a store and
            ' category to look up before any footer has moved the key on.
            mintGrup = mRow_Main.Item("GRUP")
            mintTenpo = mRow_Main.Item("TENPO")
            mintBunri = mRow_Main.Item("BUNRI")
            mintInitFlag = 1
        End If

        ' VB's And evaluates all three tests even after one is False. Every CInt here runs, so
        ' GRUP, TENPO and BUNRI must all convert to Integer on every row.
        If mintGrup = CInt(mRow_Main.Item("GRUP")) And mintTenpo = CInt(mRow_Main.Item("TENPO")) And mintBunri = CInt(mRow_Main.Item("BUNRI")) Then
            mintGrup = mRow_Main.Item("GRUP")
            mintTenpo = mRow_Main.Item("TENPO")
            mintBunri = mRow_Main.Item("BUNRI")
        End If
        '----第１レイヤー表示処理--------------------------------------------------------------
        Me.Fields("K1_UKEI").Value = Format(mRow_Main.Item("K1_UKEI"), "###,###,##0")


        ' Cost display off: the second figure of each period is reused for sales. Its title
        ' becomes "売上", it takes K1_URI, and its share is worked from sales against the store's
        ' sales total. In this mode the separate URI fields and their shares are not filled.
        If gintIni下代表示 = 0 Then
            ' The title box belongs to the detail section, so setting it here changes the caption
            ' on every detail line that follows.
            Me.txtTITLE_K1_DKEI.Text = "売上"
            ' The "###,###,##0" pattern groups digits in threes and always shows at least one
            ' digit. 1234567 prints as "1,234,567", 0 as "0" and -4500 as "-4,500". The field
            ' therefore holds formatted text, which is why the footers read figures back with
            ' CDec.
            Fields("K1_DKEI").Value = Format(mRow_Main.Item("K1_URI"), "###,###,##0")
            ' GRUP comes first and TENPO second, the same order the footer handlers use for this
            ' table.
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            ' Store total for the row's (GRUP, TENPO). No match, a zero row value, or a zero store
            ' total all print 0.00%, which avoids a Decimal division by zero.
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)

            '---０割の対応　2008/03/12 ---------------------------------------
            If mRow Is Nothing = True Then
                Fields("K1_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K1_URI")) = 0 Or CDec(mRow.Item("K1_URI")) = 0 Then
                ' Reached when the store row exists but either sales value is zero. Or evaluates
                ' both CDec calls, so a DBNull in either column throws here instead of printing
                ' 0.00%.
                Fields("K1_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Share of the store total. For example, row sales of 120,000 against store sales
                ' of 480,000 give 120,000 / 480,000 × 100 = 25, printed as "25.00%". Shares of
                ' 10000% or more still print in full, with no group separator.
                Fields("K1_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K1_URI")) / CDec(mRow.Item("K1_URI"))) * 100, "###0.00") & "%"
            End If
            '------------------------------------------------------------------
        Else
            ' Cost display on: all three figures print, and each gets its own share of the store
            ' total with the same name.
            Fields("K1_DKEI").Value = Format(mRow_Main.Item("K1_DKEI"), "###,###,##0")
            ' In this mode K1_DKEI holds the cost figure and K1_URI the sales figure, each with
            ' its own share field.
            Fields("K1_URI").Value = Format(mRow_Main.Item("K1_URI"), "###,###,##0")

            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            ' The result of this lookup is used for the cost share just below. The sales share
            ' that follows repeats the lookup with the same key.
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '----下代計構成比 ----------------------
            '---０割の対応　2008/03/12 ----------------------------------------
            If mRow Is Nothing = True Then
                Fields("K1_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K1_DKEI")) = 0 Or CDec(mRow.Item("K1_DKEI")) = 0 Then
                Fields("K1_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Cost share: the row's K1_DKEI over the store's K1_DKEI. For example, 30,000
                ' against 120,000 gives 30,000 / 120,000 × 100 = 25, printed as "25.00%". Two
                ' decimals are kept with rounding, so 1 against 3 prints "33.33%".
                Fields("K1_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K1_DKEI")) / CDec(mRow.Item("K1_DKEI"))) * 100, "###0.00") & "%"
            End If
            '-------------------------------------------------------------------

            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            ' The same store row is looked up again, so the sales share below uses the store's
            ' sales total, not its cost total.
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '--売上構成比 -------------------------
            '---０割の対応　2008/03/12 ----------------------------------------
            If mRow Is Nothing = True Then
                Fields("K1_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K1_URI")) = 0 Or CDec(mRow.Item("K1_URI")) = 0 Then
                Fields("K1_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Sales share against the store's K1_URI. A row of 150,000 against a store total
                ' of 100,000 gives 150, printed as "150.00%"; a share is not capped at 100.
                Fields("K1_URI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K1_URI")) / CDec(mRow.Item("K1_URI"))) * 100, "###0.00") & "%"
            End If
            '-------------------------------------------------------------------
        End If
        ' The 売上計 share is worked out in both display modes, which is why it sits after the If
        ' instead of inside it.
        strKEY(0) = mRow_Main.Item("GRUP")
        strKEY(1) = mRow_Main.Item("TENPO")
        ' For a division or grand total row, the key carries TENPO 99999. Its share is then worked
        ' out against the (GRUP, 99999) entry if gdtbTenpoTotal has one, and prints 0.00%
        ' otherwise.
        mRow = gdtbTenpoTotal.Rows.Find(strKEY)
        '-売上計構成比 ----------------------------------------
        '---０割の対応　2008/03/12 ----------------------------------------
        If mRow Is Nothing = True Then
            Fields("K1_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        ElseIf CDec(mRow_Main.Item("K1_UKEI")) = 0 Or CDec(mRow.Item("K1_UKEI")) = 0 Then
            ' A zero 売上計 on the row or on the store row prints 0.00%. Both values go through CDec,
            ' so each column must convert to Decimal.
            Fields("K1_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' For example, a 売上計 of 250,000 against a store total of 1,000,000 gives 250,000 /
            ' 1,000,000 × 100 = 25, printed as "25.00%".
            Fields("K1_UKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K1_UKEI")) / CDec(mRow.Item("K1_UKEI"))) * 100, "###0.00") & "%"
        End If

        '----第２レイヤー表示処理--------------------------------------------------------------
        Me.Fields("K2_UKEI").Value = Format(mRow_Main.Item("K2_UKEI"), "###,###,##0")

        ' Periods 2 to 4 repeat the period 1 steps with the K2, K3 and K4 columns. A change to one
        ' period's rules has to be made in all four here, and in both footer handlers.
        If gintIni下代表示 = 0 Then
            ' Each period sets its own title box, so the K2 to K4 captions change in the same way
            ' as the K1 caption.
            Me.txtTITLE_K2_DKEI.Text = "売上"
            ' Period 2's second figure takes the row's K2_URI, as K1_DKEI took K1_URI.
            Fields("K2_DKEI").Value = Format(mRow_Main.Item("K2_URI"), "###,###,##0")
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '---０割の対応　2008/03/12 --------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K2_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K2_URI")) = 0 Or CDec(mRow.Item("K2_URI")) = 0 Then
                Fields("K2_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' For example, period 2 sales of 80,000 against a store total of 320,000 give
                ' 80,000 / 320,000 × 100 = 25, printed as "25.00%".
                Fields("K2_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K2_URI")) / CDec(mRow.Item("K2_URI"))) * 100, "###0.00") & "%"
            End If
            '------------------------------------------------------------------------
        Else
            ' Cost display on: period 2 prints cost and sales separately, each formatted with
            ' grouping.
            Fields("K2_DKEI").Value = Format(mRow_Main.Item("K2_DKEI"), "###,###,##0")
            Fields("K2_URI").Value = Format(mRow_Main.Item("K2_URI"), "###,###,##0")
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '----下代計構成比 ----------------------
            '---０割の対応　2008/03/12 ------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K2_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K2_DKEI")) = 0 Or CDec(mRow.Item("K2_DKEI")) = 0 Then
                Fields("K2_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 2 cost share. A negative row value keeps its sign, so -50,000 against
                ' 200,000 prints "-25.00%".
                Fields("K2_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K2_DKEI")) / CDec(mRow.Item("K2_DKEI"))) * 100, "###0.00") & "%"
            End If
            '------------------------------------------------------------------------
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '--売上構成比 -------------------------------
            '---０割の対応　2008/03/12 ------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K2_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K2_URI")) = 0 Or CDec(mRow.Item("K2_URI")) = 0 Then
                Fields("K2_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 2 sales share against the store's K2_URI. For example, 200,000 against
                ' 300,000 gives 66.666…, printed with rounding as "66.67%".
                Fields("K2_URI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K2_URI")) / CDec(mRow.Item("K2_URI"))) * 100, "###0.00") & "%"
            End If
            '------------------------------------------------------------------------

        End If
        strKEY(0) = mRow_Main.Item("GRUP")
        strKEY(1) = mRow_Main.Item("TENPO")
        ' This lookup runs in both display modes, for the period 2 売上計 share.
        mRow = gdtbTenpoTotal.Rows.Find(strKEY)
        '-売上計構成比 ----------------------------------------
        '---０割の対応　2008/03/12 ------------------------------------------
        If mRow Is Nothing = True Then
            Fields("K2_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        ElseIf CDec(mRow_Main.Item("K2_UKEI")) = 0 Or CDec(mRow.Item("K2_UKEI")) = 0 Then
            Fields("K2_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' For example, a period 2 売上計 of 45,000 against 180,000 gives 25.00%.
            Fields("K2_UKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K2_UKEI")) / CDec(mRow.Item("K2_UKEI"))) * 100, "###0.00") & "%"
        End If
        '------------------------------------------------------------------------

        '----第３レイヤー表示処理--------------------------------------------------------------
        Me.Fields("K3_UKEI").Value = Format(mRow_Main.Item("K3_UKEI"), "###,###,##0")

        If gintIni下代表示 = 0 Then
            Me.txtTITLE_K3_DKEI.Text = "売上"
            ' Period 3's second figure takes K3_URI when cost display is off.
            Fields("K3_DKEI").Value = Format(mRow_Main.Item("K3_URI"), "###,###,##0")
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)

            '---０割の対応　2008/03/12 --------------------------------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K3_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K3_URI")) = 0 Or CDec(mRow.Item("K3_URI")) = 0 Then
                Fields("K3_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' For example, period 3 sales of 12,500 against 50,000 give 25.00%.
                Fields("K3_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K3_URI")) / CDec(mRow.Item("K3_URI"))) * 100, "###0.00") & "%"
            End If
            '----------------------------------------------------------------------------------------------
        Else
            ' Cost display on: period 3 writes its cost and sales figures from K3_DKEI and K3_URI.
            Fields("K3_DKEI").Value = Format(mRow_Main.Item("K3_DKEI"), "###,###,##0")
            Fields("K3_URI").Value = Format(mRow_Main.Item("K3_URI"), "###,###,##0")
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '----- 下代計構成比 ---------------------------------------------------------------------------
            '---０割の対応　2008/03/12 --------------------------------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K3_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K3_DKEI")) = 0 Or CDec(mRow.Item("K3_DKEI")) = 0 Then
                Fields("K3_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 3 cost share against the store's K3_DKEI. For example, 10,000 against
                ' 40,000 gives 25.00%.
                Fields("K3_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K3_DKEI")) / CDec(mRow.Item("K3_DKEI"))) * 100, "###0.00") & "%"
            End If
            '--------------------------------------------------------------------------------------------
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '- 売上構成比 -----------------------------------------------------------------------------
            '---０割の対応　2008/03/12 ----------------------------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K3_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K3_URI")) = 0 Or CDec(mRow.Item("K3_URI")) = 0 Then
                Fields("K3_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 3 sales share against the store's K3_URI.
                Fields("K3_URI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K3_URI")) / CDec(mRow.Item("K3_URI"))) * 100, "###0.00") & "%"
            End If
            '-----------------------------------------------------------------------------------------
        End If
        strKEY(0) = mRow_Main.Item("GRUP")
        strKEY(1) = mRow_Main.Item("TENPO")
        mRow = gdtbTenpoTotal.Rows.Find(strKEY)
        '-売上計構成比 ----------------------------------------
        '---０割の対応　2008/03/12 ----------------------------------------------------------------
        If mRow Is Nothing = True Then
            Fields("K3_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        ElseIf CDec(mRow_Main.Item("K3_UKEI")) = 0 Or CDec(mRow.Item("K3_UKEI")) = 0 Then
            Fields("K3_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' Period 3 売上計 share. For example, 1 against 8 gives 12.5, printed as "12.50%".
            Fields("K3_UKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K3_UKEI")) / CDec(mRow.Item("K3_UKEI"))) * 100, "###0.00") & "%"
        End If
        '----------------------------------------------------------------------------

        '----第４レイヤー表示処理--------------------------------------------------------------
        Me.Fields("K4_UKEI").Value = Format(mRow_Main.Item("K4_UKEI"), "###,###,##0")

        If gintIni下代表示 = 0 Then
            Me.txtTITLE_K4_DKEI.Text = "売上"
            ' Period 4's second figure takes K4_URI when cost display is off, matching the other
            ' periods.
            Fields("K4_DKEI").Value = Format(mRow_Main.Item("K4_URI"), "###,###,##0")
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '---０割の対応　2008/03/12 ------------------------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K4_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K4_URI")) = 0 Or CDec(mRow.Item("K4_URI")) = 0 Then
                Fields("K4_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 4 sales share with cost display off. For example, 75,000 against 300,000
                ' gives 25.00%.
                Fields("K4_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K4_URI")) / CDec(mRow.Item("K4_URI"))) * 100, "###0.00") & "%"
            End If
            '------------------------------------------------------------------------------------
        Else
            Fields("K4_DKEI").Value = Format(mRow_Main.Item("K4_DKEI"), "###,###,##0")
            ' Cost display on: period 4 writes its cost and sales figures.
            Fields("K4_URI").Value = Format(mRow_Main.Item("K4_URI"), "###,###,##0")
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '--下代計構成比 ------------------------------------------------------------------
            '---０割の対応　2008/03/12 ------------------------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K4_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K4_DKEI")) = 0 Or CDec(mRow.Item("K4_DKEI")) = 0 Then
                Fields("K4_DKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 4 cost share against the store's K4_DKEI.
                Fields("K4_DKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K4_DKEI")) / CDec(mRow.Item("K4_DKEI"))) * 100, "###0.00") & "%"
            End If
            '-----------------------------------------------------------------------------------
            strKEY(0) = mRow_Main.Item("GRUP")
            strKEY(1) = mRow_Main.Item("TENPO")
            mRow = gdtbTenpoTotal.Rows.Find(strKEY)
            '--売上構成比 ------------------------------------------------------------------
            '---０割の対応　2008/03/12 ------------------------------------------------------------
            If mRow Is Nothing = True Then
                Fields("K4_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            ElseIf CDec(mRow_Main.Item("K4_URI")) = 0 Or CDec(mRow.Item("K4_URI")) = 0 Then
                Fields("K4_URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Period 4 sales share against the store's K4_URI.
                Fields("K4_URI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K4_URI")) / CDec(mRow.Item("K4_URI"))) * 100, "###0.00") & "%"
            End If
            '------------------------------------------------------------------------------------
        End If
        strKEY(0) = mRow_Main.Item("GRUP")
        strKEY(1) = mRow_Main.Item("TENPO")
        mRow = gdtbTenpoTotal.Rows.Find(strKEY)
        '-売上計構成比 ----------------------------------------
        '---０割の対応　2008/03/12 ------------------------------------------------------------
        If mRow Is Nothing = True Then
            Fields("K4_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        ElseIf CDec(mRow_Main.Item("K4_UKEI")) = 0 Or CDec(mRow.Item("K4_UKEI")) = 0 Then
            Fields("K4_UKEI_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' Period 4 売上計 share. This is the last field written before the row counter moves on.
            Fields("K4_UKEI_KOUSEI").Value = Format((CDec(mRow_Main.Item("K4_UKEI")) / CDec(mRow.Item("K4_UKEI"))) * 100, "###0.00") & "%"
        End If
        '--------------------------------------------------------------------------------------


        mintI = mintI + 1
        ' Progress: slot 1 gets the number of rows handed over so far, against the row total put
        ' in slot 0 during DataInitialize. The display is then refreshed.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)

        ' Tells the engine this call produced a row. mintI has already moved on, so the next call
        ' reads the next row.
        eArgs.EOF = False

    End Sub
#End Region

    ''' <summary>
    ''' Runs once for each printed detail line, after its fields are bound, so the text boxes
    ''' already hold this row's values.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Builds the bookmark path, with each backslash starting a nested level. The key is split
        ' by position: characters 1 to 3 are the group and 4 to 8 the store. So "00100123" gives
        ' "(事業所：001)\(店舗：00123)", then the header's store name, then the item name after a further
        ' backslash.
        Detail.AddBookmark("(事業所：" & Mid(txtTENPO_KEY.Text, 1, 3) & ")\(店舗：" & Mid(txtTENPO_KEY.Text, 4, 5) & ")" & lblH_TENPO_NM.Text & "\(ｱｲﾃﾑ：" & txtBUMON_NM.Text & ")")
        ' Nothing converts to Color.Empty, so the back colour of every detail line is reset to
        ' Color.Empty before it prints.
        Detail.BackColor = Nothing
        i = i + 1
    End Sub

    ''' <summary>
    ''' Fills the header captions from entry 1 of the configured header data.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        Dim lngIndex As Integer
        lngIndex = 1
        '------項目名称設定-----
        lblH1.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm1
        ' Captions 2 to 5 come straight from entry 1 of the configured header data.
        lblH2.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm2
        lblH3.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm3
        lblH4.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm4
        lblH5.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm5
        ' Labels 6, 8, 10 and 12 show the four chosen date ranges instead of configured captions.
        ' Each is built from a From and To box on the print-range form: label 6 from the first
        ' range, 8 from the second, 10 from the third and 12 from the fourth.
        lblH6.Text = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日From.Text, gFrmプリント範囲.txt年月日To.Text)
        ' The odd-numbered labels between the date ranges (7, 9, 11) keep their configured
        ' captions.
        lblH7.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm7
        lblH8.Text = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日２From.Text, gFrmプリント範囲.txt年月日２To.Text)
        lblH9.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm9
        lblH10.Text = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日３From.Text, gFrmプリント範囲.txt年月日３To.Text)
        lblH11.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm11
        lblH12.Text = gFnc投入期間編集処理(gFrmプリント範囲.txt年月日４From.Text, gFrmプリント範囲.txt年月日４To.Text)
        lblH13.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm13
        ' Labels 13 to 30 are all configured captions, each taken from the member with the same
        ' number.
        lblH14.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm14
        lblH15.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm15
        lblH16.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm16
        lblH17.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm17
        lblH18.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm18
        lblH19.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm19
        lblH20.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm20
        lblH21.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm21
        lblH22.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm22
        lblH23.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm23
        lblH24.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm24
        lblH25.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm25
        lblH26.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm26
        lblH27.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm27
        lblH28.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm28
        lblH29.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm29
        lblH30.Text = gudt帳票ヘッダー項目Data(lngIndex).mstrHeaderNm30

    End Sub

    ''' <summary>
    ''' Writes each store footer share as the footer total divided by that store's own total in
    ''' gdtbTenpoTotal. All twelve shares (three figures times four periods) use the same key. A
    ''' missing total row prints 0.00% for every share.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        ' The key is rebuilt before each of the twelve lookups, always from mintGrup and
        ' mintTenpo, so every share in this footer divides by the same store row.
        Dim strKEY(1) As Object
        Dim intJ As Integer
        ' Holds the store total row, or Nothing when the store has no entry in gdtbTenpoTotal.
        Dim drv As DataRow

        ' The key must list GRUP first, then TENPO, in the same order as the primary key of
        ' gdtbTenpoTotal. Rows.Find with an array needs a primary key of exactly that many
        ' columns, and throws if the table has none.
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        ' A store without an entry prints 0.00% for this and every later share in the footer,
        ' since each lookup uses the same key.
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K1_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K1_UKEI.Text) = 0 Or CDec(drv.Item("K1_UKEI")) = 0 Then
            ' The footer text boxes hold summed values that are already formatted, so CDec reads
            ' them back from text. The text must parse as a number; CDec fails on empty text. A
            ' zero footer value or a zero store total prints 0.00% instead of dividing, since a
            ' Decimal division by zero throws.
            txtTENPO_K1_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Share = footer total / store total × 100, with two decimals and a percent sign. For
            ' example, 450,000 / 1,800,000 × 100 = 25, printed as "25.00%".
            txtTENPO_K1_UKEI_KOUSEI.Text = Format((CDec(txtTENPO_K1_UKEI.Text) / CDec(drv.Item("K1_UKEI"))) * 100, "###0.00") & "%"
        End If
        ' With cost display off the second figure holds sales, so, as on the detail lines, its share
        ' is of the store's sales total.
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K1_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K1_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K1_URI", "K1_DKEI"))) = 0 Then
            txtTENPO_K1_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            txtTENPO_K1_DKEI_KOUSEI.Text = Format((CDec(txtTENPO_K1_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K1_URI", "K1_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            ' The sales share always divides by the store's K1_URI, whatever the display mode.
            txtTENPO_K1_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K1_URI.Text) = 0 Or CDec(drv.Item("K1_URI")) = 0 Then
            txtTENPO_K1_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            txtTENPO_K1_URI_KOUSEI.Text = Format((CDec(txtTENPO_K1_URI.Text) / CDec(drv.Item("K1_URI"))) * 100, "###0.00") & "%"
        End If

        ' Period 2 repeats period 1 with the K2 boxes and columns, in the same three steps.
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K2_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K2_UKEI.Text) = 0 Or CDec(drv.Item("K2_UKEI")) = 0 Then
            txtTENPO_K2_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' For example, a period 2 store footer figure of 500,000 against a store total of
            ' 500,000 prints "100.00%".
            txtTENPO_K2_UKEI_KOUSEI.Text = Format((CDec(txtTENPO_K2_UKEI.Text) / CDec(drv.Item("K2_UKEI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K2_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K2_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K2_URI", "K2_DKEI"))) = 0 Then
            txtTENPO_K2_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' With cost display off, the If operator picks K2_URI as the divisor; otherwise it
            ' picks K2_DKEI.
            txtTENPO_K2_DKEI_KOUSEI.Text = Format((CDec(txtTENPO_K2_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K2_URI", "K2_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K2_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K2_URI.Text) = 0 Or CDec(drv.Item("K2_URI")) = 0 Then
            txtTENPO_K2_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 2 sales share against the store's K2_URI.
            txtTENPO_K2_URI_KOUSEI.Text = Format((CDec(txtTENPO_K2_URI.Text) / CDec(drv.Item("K2_URI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K3_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K3_UKEI.Text) = 0 Or CDec(drv.Item("K3_UKEI")) = 0 Then
            txtTENPO_K3_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 3 share of the 売上計 total. The footer text must parse as a number for CDec.
            txtTENPO_K3_UKEI_KOUSEI.Text = Format((CDec(txtTENPO_K3_UKEI.Text) / CDec(drv.Item("K3_UKEI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K3_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K3_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K3_URI", "K3_DKEI"))) = 0 Then
            txtTENPO_K3_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 3 second figure: the divisor column is chosen by display mode, as in periods
            ' 1 and 2.
            txtTENPO_K3_DKEI_KOUSEI.Text = Format((CDec(txtTENPO_K3_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K3_URI", "K3_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K3_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K3_URI.Text) = 0 Or CDec(drv.Item("K3_URI")) = 0 Then
            txtTENPO_K3_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 3 sales share against the store's K3_URI.
            txtTENPO_K3_URI_KOUSEI.Text = Format((CDec(txtTENPO_K3_URI.Text) / CDec(drv.Item("K3_URI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K4_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K4_UKEI.Text) = 0 Or CDec(drv.Item("K4_UKEI")) = 0 Then
            txtTENPO_K4_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 4 share of the 売上計 total.
            txtTENPO_K4_UKEI_KOUSEI.Text = Format((CDec(txtTENPO_K4_UKEI.Text) / CDec(drv.Item("K4_UKEI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K4_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K4_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K4_URI", "K4_DKEI"))) = 0 Then
            txtTENPO_K4_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 4 second figure, with the divisor again chosen by display mode.
            txtTENPO_K4_DKEI_KOUSEI.Text = Format((CDec(txtTENPO_K4_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K4_URI", "K4_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtTENPO_K4_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtTENPO_K4_URI.Text) = 0 Or CDec(drv.Item("K4_URI")) = 0 Then
            txtTENPO_K4_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 4 sales share. This is the last share written before the key moves on below.
            txtTENPO_K4_URI_KOUSEI.Text = Format((CDec(txtTENPO_K4_URI.Text) / CDec(drv.Item("K4_URI"))) * 100, "###0.00") & "%"
        End If

        ' By the time this footer formats, FetchData has already loaded the first row of the next
        ' group into mRow_Main. That is why the lookups above use mintGrup and mintTenpo instead
        ' of mRow_Main. The key is moved on to mRow_Main only here, after the closing store's
        ' shares are written. After the last row, mRow_Main still holds that row, so the key
        ' simply stays on it.
        mintGrup = mRow_Main.Item("GRUP")
        mintTenpo = mRow_Main.Item("TENPO")
        mintBunri = mRow_Main.Item("BUNRI")
    End Sub

    ''' <summary>
    ''' Same share calculation as the store footer, applied to the category footer's twelve figures.
    ''' The key is again taken from mintGrup and mintTenpo, not from mRow_Main, because the next
    ''' group's row may already be loaded.
    ''' </summary>
    Private Sub GrpFBUNRI_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFBUNRI.Format
        ' Two-part key, rebuilt from mintGrup and mintTenpo before each of the twelve lookups. The
        ' category number is not part of it, so every category of one store divides by the same
        ' store row.
        Dim strKEY(1) As Object
        Dim intJ As Integer
        ' Holds the store total row, or Nothing when the store has no entry.
        Dim drv As DataRow

        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        ' With no entry for the store, this share and every later one in this footer print 0.00%.
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K1_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K1_UKEI.Text) = 0 Or CDec(drv.Item("K1_UKEI")) = 0 Then
            txtBUNRI_K1_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' The denominator is the store total, not a category total, so each category footer
            ' shows its share of the whole store. For example, 300,000 against a store total of
            ' 1,200,000 gives 300,000 / 1,200,000 × 100 = 25, printed as "25.00%".
            txtBUNRI_K1_UKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K1_UKEI.Text) / CDec(drv.Item("K1_UKEI"))) * 100, "###0.00") & "%"
        End If
        ' As in the store footer, the second figure's share is of the store's sales total when cost
        ' display is off.
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K1_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K1_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K1_URI", "K1_DKEI"))) = 0 Then
            txtBUNRI_K1_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            txtBUNRI_K1_DKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K1_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K1_URI", "K1_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            ' The sales share divides by the store's K1_URI in both display modes.
            txtBUNRI_K1_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K1_URI.Text) = 0 Or CDec(drv.Item("K1_URI")) = 0 Then
            txtBUNRI_K1_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' For example, a category's K1 sales of 60,000 against a store total of 240,000 give
            ' 25.00%. Shares of the categories in one store add up to that store's footer share
            ' only if the category figures add up to the store figures.
            txtBUNRI_K1_URI_KOUSEI.Text = Format((CDec(txtBUNRI_K1_URI.Text) / CDec(drv.Item("K1_URI"))) * 100, "###0.00") & "%"
        End If

        ' Periods 2 to 4 repeat the period 1 steps with their own boxes and columns.
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K2_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K2_UKEI.Text) = 0 Or CDec(drv.Item("K2_UKEI")) = 0 Then
            txtBUNRI_K2_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' For example, a period 2 category 売上計 of 40,000 against 160,000 gives 25.00%.
            txtBUNRI_K2_UKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K2_UKEI.Text) / CDec(drv.Item("K2_UKEI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K2_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K2_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K2_URI", "K2_DKEI"))) = 0 Then
            txtBUNRI_K2_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' The period 2 divisor column is chosen by display mode, in the same way as in the
            ' store footer.
            txtBUNRI_K2_DKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K2_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K2_URI", "K2_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K2_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K2_URI.Text) = 0 Or CDec(drv.Item("K2_URI")) = 0 Then
            txtBUNRI_K2_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 2 sales share against the store's K2_URI.
            txtBUNRI_K2_URI_KOUSEI.Text = Format((CDec(txtBUNRI_K2_URI.Text) / CDec(drv.Item("K2_URI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K3_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K3_UKEI.Text) = 0 Or CDec(drv.Item("K3_UKEI")) = 0 Then
            txtBUNRI_K3_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 3 share of the 売上計 total.
            txtBUNRI_K3_UKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K3_UKEI.Text) / CDec(drv.Item("K3_UKEI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K3_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K3_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K3_URI", "K3_DKEI"))) = 0 Then
            txtBUNRI_K3_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' The period 3 divisor column is chosen by display mode.
            txtBUNRI_K3_DKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K3_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K3_URI", "K3_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K3_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K3_URI.Text) = 0 Or CDec(drv.Item("K3_URI")) = 0 Then
            txtBUNRI_K3_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 3 sales share against the store's K3_URI.
            txtBUNRI_K3_URI_KOUSEI.Text = Format((CDec(txtBUNRI_K3_URI.Text) / CDec(drv.Item("K3_URI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K4_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K4_UKEI.Text) = 0 Or CDec(drv.Item("K4_UKEI")) = 0 Then
            txtBUNRI_K4_UKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 4 share of the 売上計 total.
            txtBUNRI_K4_UKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K4_UKEI.Text) / CDec(drv.Item("K4_UKEI"))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K4_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K4_DKEI.Text) = 0 Or CDec(drv.Item(If(gintIni下代表示 = 0, "K4_URI", "K4_DKEI"))) = 0 Then
            txtBUNRI_K4_DKEI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' The period 4 divisor column is chosen by display mode.
            txtBUNRI_K4_DKEI_KOUSEI.Text = Format((CDec(txtBUNRI_K4_DKEI.Text) / CDec(drv.Item(If(gintIni下代表示 = 0, "K4_URI", "K4_DKEI")))) * 100, "###0.00") & "%"
        End If
        strKEY(0) = mintGrup
        strKEY(1) = mintTenpo
        drv = gdtbTenpoTotal.Rows.Find(strKEY)
        If drv Is Nothing = True Then
            txtBUNRI_K4_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        ElseIf CDec(txtBUNRI_K4_URI.Text) = 0 Or CDec(drv.Item("K4_URI")) = 0 Then
            txtBUNRI_K4_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Period 4 sales share. This is the last share before the category key moves on below.
            txtBUNRI_K4_URI_KOUSEI.Text = Format((CDec(txtBUNRI_K4_URI.Text) / CDec(drv.Item("K4_URI"))) * 100, "###0.00") & "%"
        End If

        ' Only the category key moves on here. The category footer formats before the store footer
        ' that closes the same store. That store footer still needs mintGrup and mintTenpo to
        ' point at the store being closed. Moving them here would make it look up the next store's
        ' total instead.
        mintBunri = mRow_Main.Item("BUNRI")
    End Sub

    '---検索条件設定処理-------------------------------------------------------
    Private Sub sub検索条件設定処理()

        ' Builds the condition lines in the page header. Each active search item gives one row,
        ' the rows are sorted by POSY, and they are laid into label slots 1 to 10. After that, the
        ' two option groups are shown.
        Dim dtbTitle As New DataTable
        ' Receives the sorted copy of the condition table before it replaces dtbTitle.
        Dim dtbsortTitle As DataTable
        ' This i is local and hides the class field i that Detail_Format counts up.
        Dim intMaxCount, intK, intFLAG1, intFLAG2, i As Integer

        ' No ASC or DESC is given, so the view sorts POSY in ascending order.
        Dim strSortPOSY As String = " POSY "
        Dim drvview As DataRowView

        '-----TABLE-----
        Call subdtbTilet_New_Set(dtbTitle) '指定帳票タイトル登録

        '----- TITLE -----
        intMaxCount = -1
        ' intMaxCount starts at −1 and is raised before each added row, so afterwards it is the
        ' index of the last row. It stays −1 when no item is active, and the fill loop then runs
        ' zero times.
        Call Sub検索条件格納(dtbTitle, intMaxCount)
        '----- SORT 処理 -----
        Dim dv As DataView = dtbTitle.DefaultView
        ' Clone copies the columns but no rows. Importing the rows in the view's order gives a
        ' table stored in POSY order, which Sub検索条件設定 reads by index.
        dtbsortTitle = dtbTitle.Clone()
        ' POSY is an Int32 column, so the sort is numeric and 2 comes before 10.
        dv.Sort = strSortPOSY
        ' Rows are copied in view order, so row 0 of the copy has the smallest POSY and becomes
        ' condition slot 1.
        For Each drvview In dv
            dtbsortTitle.ImportRow(drvview.Row)
        Next
        '-----
        dtbTitle.Clear()
        ' The sorted copy replaces the original table, which was cleared on the line above.
        dtbTitle = dtbsortTitle
        '-----

        Call Sub検索条件設定(dtbTitle, intMaxCount)
        '---------------------------------


        dtbTitle = Nothing

        ' There are two option groups. Group 1 shows in lbl11 and accepts choices 1 to 4. Group 2
        ' shows in lbl12 and accepts choices 1 to 6.
        For i = 1 To 2 Step 1
            ' The loop index picks both the label and the entry read from gudtラジオボックス項目Data. Group
            ' 1 reads entry 1 and group 2 reads entry 2.
            Select Case i
                Case 1 '----- フラグ1 ----------
                    intFLAG1 = i
                    ' The label is made visible only when its option group is switched on. If the
                    ' choice is outside the accepted range, the label is still made visible, but
                    ' its text is not set here.
                    If gudtラジオボックス項目Data(intFLAG1).mintFlag = 1 Then
                        lbl11.Visible = True
                        ' For example, a gintRbnFlag1 of 3 writes the group name, two spaces, then
                        ' mstrchkNm3.
                        If gintRbnFlag1 = 1 Then
                            ' Label text is the group name, two spaces, then the chosen option
                            ' name.
                            lbl11.Text = gudtラジオボックス項目Data(intFLAG1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG1).mstrchkNm1
                        ElseIf gintRbnFlag1 = 2 Then
                            ' Choice 2 of group 1 uses the second option name.
                            lbl11.Text = gudtラジオボックス項目Data(intFLAG1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG1).mstrchkNm2
                        ElseIf gintRbnFlag1 = 3 Then
                            lbl11.Text = gudtラジオボックス項目Data(intFLAG1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG1).mstrchkNm3
                        ElseIf gintRbnFlag1 = 4 Then
                            lbl11.Text = gudtラジオボックス項目Data(intFLAG1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG1).mstrchkNm4
                        End If
                    End If
                Case 2 '----- フラグ2 ----------
                    intFLAG2 = i
                    If gudtラジオボックス項目Data(intFLAG2).mintFlag = 1 Then
                        ' lbl12 is made visible only when entry 2's flag is 1, in the same way as
                        ' lbl11.
                        lbl12.Visible = True
                        ' Same rule as group 1, with two more choices.
                        If gintRbnFlag2 = 1 Then
                            lbl12.Text = gudtラジオボックス項目Data(intFLAG2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG2).mstrchkNm1
                        ElseIf gintRbnFlag2 = 2 Then
                            lbl12.Text = gudtラジオボックス項目Data(intFLAG2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG2).mstrchkNm2
                        ElseIf gintRbnFlag2 = 3 Then
                            lbl12.Text = gudtラジオボックス項目Data(intFLAG2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG2).mstrchkNm3
                        ElseIf gintRbnFlag2 = 4 Then
                            lbl12.Text = gudtラジオボックス項目Data(intFLAG2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG2).mstrchkNm4
                        ElseIf gintRbnFlag2 = 5 Then
                            ' Choices 5 and 6 exist only for group 2. Group 1 has no branch for
                            ' them.
                            lbl12.Text = gudtラジオボックス項目Data(intFLAG2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG2).mstrchkNm5
                        ElseIf gintRbnFlag2 = 6 Then
                            lbl12.Text = gudtラジオボックス項目Data(intFLAG2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intFLAG2).mstrchkNm6
                        End If
                    End If
            End Select
        Next i
    End Sub
    ''' <summary>
    ''' Defines the condition table. Each row holds a caption, a vertical order, the From and To
    ''' text, and a flag that says whether the To part is shown.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)
        '-----TABLE-----

        dtbtitle.Clear()

        ' Columns.Add throws DuplicateNameException for a name already in the table. This must run
        ' once on a table that does not yet have these columns; Clear above removes rows only.
        dtbtitle.Columns.Add("NAME", GetType(System.String))
        dtbtitle.Columns.Add("POSY", GetType(System.Int32))
        dtbtitle.Columns.Add("FROM", GetType(System.String))
        ' This column is declared as "To" but written elsewhere as "TO". DataColumnCollection
        ' lookups ignore case when only one column matches, so both spellings reach this column.
        ' Adding another column whose name differs from it only in case would make such lookups
        ' depend on exact case.
        dtbtitle.Columns.Add("To", GetType(System.String))
        ' Sub検索条件設定 tests this column for 1 to decide whether the To part shows.
        dtbtitle.Columns.Add("TOFLAG", GetType(System.Int32))

        ' The defaults keep every column non-null, so a row read later gives "" and 0 for any
        ' value it was not given.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' One pass over item numbers 1 to 24 (C_店舗 to C_年月日５). Each item whose flag is 1 adds a row
    ''' with its caption, its position, and the From and To text from the matching boxes on the
    ''' print-range form. intJ is ByRef and is raised once for each row added.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        '----- タイトル1 -------
        Dim intI, intY, ii As Integer
        ' A new row is built for each condition added. It is filled and then added to the table in
        ' the same step.
        Dim Row As DataRow
        ' The C_ constants act as item numbers here, so they must keep matching the indexes of
        ' gudt項目Data and the cases below.
        For intI = 1 To C_年月日５
            ' gFrmプリント範囲 supplies both the item settings and the From and To boxes, so it must
            ' already hold the user's choices when DataInitialize runs.
            With gFrmプリント範囲
                ' Each item number picks its own case. The cases differ only in which boxes they
                ' read and whether they also accept flag 10.
                Select Case intI
                    Case C_店舗
                        ' A flag of 1 adds one range row. An item whose flag is neither 1 nor 10
                        ' adds no row.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            ' Asterisks are removed from the configured caption before it prints.
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            ' From and To are copied as the boxes' text, with no formatting.
                            Row.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt店舗To.Text


                            ' A TOFLAG of 1 makes Sub検索条件設定 show the To text and its connecting
                            ' label. Any other value shows only the From text.
                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            ' The row joins the table only after all its columns are set. Any
                            ' column it did not set keeps the default from subdtbTilet_New_Set.
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-Start ------------------------------
                        If .gudt項目Data(intI).mintFlag = 10 Then
                            ' For the store, 部門, 仕入先, メーカー and 季節 items, a flag of 10
                            ' adds a row that reads "自由選択" with no To part, in place of a
                            ' range.
                            intJ = intJ + 1
                            ' A flag-10 row keeps the item's POSY, so it sorts into the same place
                            ' a range row would.
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            Row.Item("FROM") = "自由選択"
                            Row.Item("TO") = ""
                            Row.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-End --------------------------------
                    Case C_年月
                        ' Same steps as the store item, reading the 年月 boxes. This item has no
                        ' flag-10 branch.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt年月To.Text


                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' 日付 reads only flag 1, like every item without a flag-10 branch.
                    Case C_日付
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt日付To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' 大分 reads the 大分類 boxes.
                    Case C_大分
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt大分類To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt分類To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' 部門 is the second item that accepts both flag 1 and flag 10.
                    Case C_部門
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt部門To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-Start ------------------------------
                        If .gudt項目Data(intI).mintFlag = 10 Then
                            ' Flag-10 row for 部門: "自由選択" is the From text, with no To part.
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            Row.Item("FROM") = "自由選択"
                            Row.Item("TO") = ""
                            Row.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-End --------------------------------
                    Case C_仕入先
                        ' 仕入先 range row, read from the 仕入先 boxes.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt仕入先To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-Start ------------------------------
                        If .gudt項目Data(intI).mintFlag = 10 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            Row.Item("FROM") = "自由選択"
                            Row.Item("TO") = ""
                            Row.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-End --------------------------------
                    Case C_メーカー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            Row.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-Start ------------------------------
                        If .gudt項目Data(intI).mintFlag = 10 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            Row.Item("FROM") = "自由選択"
                            Row.Item("TO") = ""
                            Row.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-End --------------------------------
                    Case C_商品
                        ' 商品 range row. 商品 has no flag-10 branch.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt商品To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' Items from 得意先 to サイズ accept only flag 1.
                    Case C_得意先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt得意先To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_担当者
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt担当者To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_クラス
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            Row.Item("TO") = gFrmプリント範囲.txtクラスTo.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_委託
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt委託To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_レポート
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            Row.Item("TO") = gFrmプリント範囲.txtレポートTo.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' レジ range row, read from the レジ boxes.
                    Case C_レジ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            Row.Item("TO") = gFrmプリント範囲.txtレジTo.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' 品番 range row.
                    Case C_品番
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' VB resolves names without regard to case, so the lower-case "to" in
                            ' this box name still refers to the To box.
                            Row.Item("TO") = gFrmプリント範囲.txt品番to.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_カラー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            Row.Item("TO") = gFrmプリント範囲.txtカラーTo.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' サイズ range row, read from the サイズ boxes.
                    Case C_サイズ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            Row.Item("TO") = gFrmプリント範囲.txtサイズTo.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' 季節 is the last item that accepts flag 10.
                    Case C_季節
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt季節To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-Start ------------------------------
                        If .gudt項目Data(intI).mintFlag = 10 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            Row.Item("FROM") = "自由選択"
                            Row.Item("TO") = ""
                            Row.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(Row)
                        End If
                        '-------------- 2013年物件 Add-End --------------------------------
                    Case C_年月日
                        ' The first date range. Its boxes also feed lblH6 in subヘッダー項目設定処理.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt年月日To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' The second date range, whose boxes also feed lblH8.
                    Case C_年月日２
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt年月日２To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_年月日３
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt年月日３To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    Case C_年月日４
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt年月日４To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If
                    ' The fifth date range appears only as a condition row here, not in the header
                    ' captions.
                    Case C_年月日５
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            Row = dtbTitle.NewRow()
                            Row.Item("POSY") = .gudt項目Data(intI).mintPosY
                            Row.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            Row.Item("FROM") = gFrmプリント範囲.txt年月日５From.Text
                            Row.Item("TO") = gFrmプリント範囲.txt年月日５To.Text

                            Row.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(Row)
                        End If

                End Select
            End With
        Next intI

    End Sub
    ''' <summary>
    ''' Copies up to ten sorted condition rows into label slots 1 to 10, with slot n taking row n −
    ''' 1. This is the only place the slot labels are set, and a slot with no row is left untouched.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim Row As DataRow
        Dim intY, intI As Integer

        ' intmax is the last row index from Sub検索条件格納, and −1 skips the loop. Rows past index 9
        ' are read but match no case, so at most ten conditions print.
        For intY = 0 To intmax Step 1

            ' Rows are read by position, so the table must already be sorted by POSY.
            Row = dtbTitle.Rows(intY)
            ' The slot is chosen by row index, not by POSY. POSY only fixes the order, so POSY
            ' values of 3, 7 and 20 still fill slots 1, 2 and 3.
            Select Case intY
                Case 0
                    ' CInt on TOFLAG relies on the column default of 0, so the value is never
                    ' null.
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        ' This code only turns these labels on and never hides them.
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = Row.Item("TO")
                    End If
                    ' The caption and the From text show for every row placed in a slot, whatever
                    ' its TOFLAG.
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = Row.Item("NAME")
                    lbl1From.Text = Row.Item("FROM")

                ' Cases 1 to 9 repeat case 0 for slots 2 to 10.
                Case 1
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = Row.Item("TO")
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = Row.Item("NAME")
                    lbl2From.Text = Row.Item("FROM")
                ' Slot 3 takes the third row in POSY order.
                Case 2
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = Row.Item("TO")
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = Row.Item("NAME")
                    lbl3From.Text = Row.Item("FROM")
                Case 3
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = Row.Item("TO")
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = Row.Item("NAME")
                    lbl4From.Text = Row.Item("FROM")
                Case 4
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = Row.Item("TO")
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = Row.Item("NAME")
                    lbl5From.Text = Row.Item("FROM")
                ' Slot 6 takes the sixth row in POSY order.
                Case 5
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = Row.Item("TO")
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = Row.Item("NAME")
                    lbl6From.Text = Row.Item("FROM")
                Case 6
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = Row.Item("TO")
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = Row.Item("NAME")
                    lbl7From.Text = Row.Item("FROM")
                Case 7
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = Row.Item("TO")
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = Row.Item("NAME")
                    lbl8From.Text = Row.Item("FROM")
                Case 8
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = Row.Item("TO")
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = Row.Item("NAME")
                    lbl9From.Text = Row.Item("FROM")
                ' Slot 10 is the last slot. It takes the tenth row in POSY order.
                Case 9
                    If CInt(Row.Item("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = Row.Item("TO")
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = Row.Item("NAME")
                    lbl10From.Text = Row.Item("FROM")
            End Select
        Next intY

    End Sub

End Class
