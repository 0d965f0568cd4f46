Option Strict Off
Option Explicit On

''' <summary>
''' Runs RptSK5012_Out over gdtbMain and, by gintPrintType, shows it (1), prints it (2) or writes
''' it as PDF (3).
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    '表示
    Private Const C_表示 As Integer = 1
    '即印字
    Private Const C_即印字 As Integer = 2
    'ＰＤＦ
    Private Const C_ＰＤＦ As Integer = 3
    '終了
    Private Const C_F終了 As Integer = 1

    ''' <summary>
    ''' The pages of the report, shown when gintPrintType is 1.
    ''' </summary>
    Friend WithEvents arvMain As DataDynamics.ActiveReports.Viewer
    Private mrptSK5012 As RptSK5012_Out

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.arvMain = New DataDynamics.ActiveReports.Viewer
        Me.SuspendLayout()
        '
        'arvMain
        '
        Me.arvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.arvMain.Name = "arvMain"
        '
        'mFrmRptPrint
        '
        Me.ClientSize = New System.Drawing.Size(1180, 760)
        Me.Controls.Add(Me.arvMain)
        Me.KeyPreview = True
        Me.Name = "mFrmRptPrint"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")
        Me.ResumeLayout(False)
    End Sub

    '-------------------------------------------------------------------------------
    ' フォームロード処理
    '-------------------------------------------------------------------------------
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intI As Integer

        ' The module's one function-key panel is borrowed for this form: it shows the close key
        ' and the progress the report writes into it. It is handed back in FormClosed.
        gcntFP.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Controls.Add(gcntFP)
        AddHandler gcntFP.FkeyClick, AddressOf gcntFP_FkeyClick

        With gcntFP
            .mcntFP_Init()
            For intI = 1 To 24
                .mcntFPintF_FUNC(intI) = False
            Next
            ''終了
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(C_F終了) = True
            .mcntFPstrL_NAME(C_F終了) = "F1"
            .mcntFPstrB_NAME(C_F終了) = "終了"
            .mcntFPcolBColor(C_F終了) = Color.LightCoral
            .mcntFPcolFColor(C_F終了) = Color.Black
            .mcntFPintPbar(0) = 0
            .mcntFPintPbar(1) = 0
            .mcntFPstrMsg = ""
            .cntsubFP_Disp(1)
            .cntsubFP_Disp(5)
            .cntsubFP_Disp(6)
        End With
    End Sub

    '-------------------------------------------------------------------------------
    ' フォーム表示処理: 帳票作成と出力
    '-------------------------------------------------------------------------------
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        ' The form is painted first, so the progress shows while the report runs.
        Me.Refresh()

        ' The report reads gdtbMain's row count when it is created, so it is created only now.
        mrptSK5012 = New RptSK5012_Out
        mrptSK5012.Run()

        Select Case gintPrintType
            Case C_表示
                ' The pages stay on screen until the form is closed (F1 or the close button).
                arvMain.Document = mrptSK5012.Document

            Case C_即印字
                ' A blank printer name prints on the default printer.
                mrptSK5012.Document.Print(gstrPrinterNm)
                Me.Close()

            Case C_ＰＤＦ
                ' The file was chosen by subPDFFile_Out.
                Dim objPdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                objPdf.Export(mrptSK5012.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    ' ファンクションキー処理
    '-------------------------------------------------------------------------------
    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Me.Close()
        End If
    End Sub

    Private Sub gcntFP_FkeyClick(ByVal intKey As Integer)
        If intKey = C_F終了 Then
            Me.Close()
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' フォームクローズ処理
    '-------------------------------------------------------------------------------
    Private Sub mFrmRptPrint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The panel outlives this form, so it is taken off it before the form can dispose it.
        RemoveHandler gcntFP.FkeyClick, AddressOf gcntFP_FkeyClick
        Me.Controls.Remove(gcntFP)
        mrptSK5012 = Nothing
    End Sub

End Class
