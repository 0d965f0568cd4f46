''' <summary>
''' The report: preview (F5), print (F6) on the printer chosen with F17, PDF (F7).
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' Each PDF test deletes this file first, so the file that is read must come from the current
    ''' run.
    ''' </summary>
    Private ReadOnly mstrPdf As String = IO.Path.Combine(gstrDir, "PDF", "test.pdf")

    ''' <summary>
    ''' The text of a PDF, page by page, as pdftotext reads it, runs of blanks made one.
    ''' </summary>
    Private Function fncPdfText(ByVal strFile As String) As String()
        ' With -layout and "-" as the output, pdftotext writes the text to standard output, and
        ' the file name is quoted so spaces in the path survive.
        Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using prc As Process = Process.Start(psi)
            ' Spaces, CR and LF are collapsed to one blank and the text is split on form feeds, so
            ' element 0 is page 1. Tabs are not collapsed.
            Return Text.RegularExpressions.Regex.Replace(prc.StandardOutput.ReadToEnd(), "[ \r\n]+", " ").Split(ChrW(12))
        End Using
    End Function

    ''' <summary>
    ''' F7 with the given stores ticked; the PDF's pages.
    ''' </summary>
    Private Function fncF7(ParamArray intStore() As Integer) As String()
        IO.File.Delete(mstrPdf)
        ' A non-empty test file name makes F7 write this file; the cancel test shows that an empty
        ' name acts as a cancelled dialog.
        clsCommDB.mclsCommDB.mstrTest_File_Name = "test.pdf"
        Start(Sub(frm)
                  CsvTests.subRange(frm, intStore)
                  Press(frm, 7)
              End Sub)
        ' The file is read only after Start returns, when the F7 run has finished.
        Return fncPdfText(mstrPdf)
    End Function

    <Fact>
    Public Sub F7_writes_the_report_as_PDF()
        If RunInChild() Then Return
        CsvTests.subRows()
        ' Three stores give six pages in all, and page 1 is store 101.
        Dim strPage() As String = fncF7(101, 102, 201)
        Assert.Contains("頁: 1 / 6", strPage(0))
        Assert.Contains("店舗： 101 梅田店", strPage(0))
        ' 8,000 of the store's 10,000 sales stock is 80.00%, and 4,800 of its 6,000 cost stock is
        ' also 80.00%.
        Assert.Contains("婦人服 売価在庫 8,000 80.00% 売価在庫 0 0.00%", strPage(0))
        Assert.Contains("原価在庫 4,800 80.00%", strPage(0))
        Assert.Contains("衣料 売価在庫 10,000 100.00%", strPage(0))
        Assert.Contains("梅田店 売価在庫 10,000 100.00% 売価在庫 0 0.00% 売価在庫 3,000 100.00% 売価在庫 0 0.00% " &
                        "原価在庫 6,000 100.00% 原価在庫 0 0.00% 原価在庫 1,800 100.00%", strPage(0))
        Assert.Contains("事業部： 1 関西事業部", strPage(2))
        ' This is the division page, where 2,000 of 10,000 gives 20.00%.
        Assert.Contains("紳士服 売価在庫 2,000 20.00% 売価在庫 5,000 100.00%", strPage(2))
        ' On the last page the share is taken against the 14,000 total, so 8,000 gives 57.14%.
        Assert.Contains("婦人服 売価在庫 8,000 57.14%", strPage(5))
        Assert.Contains("店舗合計 売価在庫 14,000 100.00% 売価在庫 5,000 100.00% 売価在庫 3,000 100.00%", strPage(5))
    End Sub

    <Fact>
    Public Sub F7_with_cost_display_off_gives_footer_sales_shares_of_the_store_sales()
        If RunInChild() Then Return
        CsvTests.subRows()
        ' Cost display is switched off for this run only and set back to 1 below for the other
        ' tests.
        SetSetting("Xml下代表示", "0")
        Dim strPage As String = fncF7(101)(0)
        SetSetting("Xml下代表示", "1")
        ' The detail line's share and the category and store footers' sales, caption and share.
        Assert.Contains("売価在庫 0 0.00% 売上 2,000 80.00%", strPage)
        Assert.Contains("衣料 売価在庫 10,000 100.00% 売価在庫 0 0.00% 売価在庫 0 0.00% 売価在庫 0 0.00% 売上 2,500 100.00%", strPage)
        Assert.Contains("梅田店 売価在庫 10,000 100.00% 売価在庫 0 0.00% 売価在庫 3,000 100.00% 売価在庫 0 0.00% " &
                        "売上 2,500 100.00% 売上 0 0.00% 売上 700 100.00%", strPage)
    End Sub

    <Fact>
    Public Sub F7_cancelled_in_the_file_dialog_shows_message_21_and_writes_nothing()
        If RunInChild() Then Return
        CsvTests.subRows()
        IO.File.Delete(mstrPdf)
        ' With an empty name, F7 is expected to report a cancellation and write no PDF.
        clsCommDB.mclsCommDB.mstrTest_File_Name = ""
        Dim strMsg As String = Nothing
        Start(Sub(frm)
                  CsvTests.subRange(frm, 101)
                  Press(frm, 7)
                  strMsg = frm.CntFP.lblMsg.Text
              End Sub)
        Assert.Equal("キャンセルされました。", strMsg)
        Assert.False(IO.File.Exists(mstrPdf))
    End Sub

    <Fact>
    Public Sub F6_prints_one_job_on_the_printer_chosen_with_F17()
        If RunInChild() Then Return
        CsvTests.subRows()
        Dim strPrint As String = IO.Path.Combine(gstrDir, "PRINT")
        ' The PRINT folder is emptied so that Assert.Single counts only this run's job.
        If IO.Directory.Exists(strPrint) Then IO.Directory.Delete(strPrint, True)
        Dim strHeader As String = Nothing
        Start(Sub(frm)
                  CsvTests.subRange(frm, 101)
                  ' The settings dialog handler is registered before F17 opens it.
                  WhenShown(Of FrmSK5012_設定)(Sub(dlg)
                                                 dlg.cmbPrinter.Text = "LBP-TEST"
                                                 dlg.btnOK.PerformClick()
                                             End Sub)
                  Press(frm, 17)
                  strHeader = frm.CntHP.lblInfo.Text
                  Press(frm, 6)
              End Sub)
        Assert.EndsWith("プリンター: LBP-TEST", strHeader)
        Dim strJob() As String = IO.Directory.GetFiles(strPrint)
        Assert.Single(strJob)
        ' The job file name starts with the chosen printer, and pdftotext can read its content.
        Assert.StartsWith("LBP-TEST_", IO.Path.GetFileName(strJob(0)))
        Assert.Contains("婦人服 売価在庫 8,000 80.00%", fncPdfText(strJob(0))(0))
    End Sub

    <Fact>
    Public Sub F5_shows_the_pages_until_F1()
        If RunInChild() Then Return
        CsvTests.subRows()
        Dim intPages As Integer = -1
        Start(Sub(frm)
                  CsvTests.subRange(frm, 101, 102, 201)
                  WhenShown(Of mFrmRptPrint)(Sub(dlg)
                                                 intPages = dlg.arvMain.Document.Pages.Count
                                                 ' The preview's page count is read first, and then
                                                 ' its F1 button is clicked to close the preview so
                                                 ' that Press can return.
                                                 CType(gcntFP.flpKey.Controls("btnF1"), Button).PerformClick()
                                             End Sub)
                  Press(frm, 5)
              End Sub)
        ' The preview has the same six pages as the PDF for these three stores.
        Assert.Equal(6, intPages)
    End Sub

End Class
