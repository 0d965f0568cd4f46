''' <summary>
''' F8: totals by store, division and all stores for the four put-in periods, written as CSV.
''' </summary>
Public Class CsvTests

    ''' <summary>
    ''' fncF8 reads F8's output from this path, so the test file name "test.csv", which carries no
    ''' folder, is expected to land in the program folder's CSV subfolder.
    ''' </summary>
    Private ReadOnly mstrCsv As String = IO.Path.Combine(gstrDir, "CSV", "test.csv")

    ''' <summary>
    ''' Two divisions, three stores, two categories, three departments; items put in in January
    ''' (101: 1001, 1003; 201: 2001), February (102: 1002) and March (101: 2001).
    ''' </summary>
    Friend Shared Sub subRows()
        ' DbReset truncates every data table first, so each test sees only these rows. The zaiko
        ' row dated 20260401 and the sale on 20260215 fall outside the ranges subRange sets, and
        ' the expected totals leave them out.
        DbReset("INSERT INTO tenpo VALUES (1,101,'梅田店',1),(1,102,'難波店',1),(1,201,'京都店',2)",
                "INSERT INTO sname VALUES (1,30,1,'関西事業部'),(1,30,2,'京都事業部'),(1,19,1,'春夏')",
                "INSERT INTO bunri VALUES (1,1,'衣料'),(1,2,'雑貨')",
                "INSERT INTO bumon VALUES (1,11,'婦人服',1),(1,12,'紳士服',1),(1,21,'雑貨',2)",
                "INSERT INTO syohn (kaisya, jan, name, bunri, bumon, kisetu) VALUES (1,1001,'A',1,11,1),(1,1002,'B',1,12,1),(1,1003,'C',1,12,1),(1,2001,'D',2,21,1)",
                "INSERT INTO tanakan VALUES (1,101,1001,1,20260110),(1,101,1003,1,20260120),(1,201,2001,1,20260115),(1,102,1002,1,20260210),(1,101,2001,1,20260305)",
                "INSERT INTO zaiko VALUES (1,101,1001,20260110,1,10000,6000),(1,101,1001,20260301,11,2000,1200),(1,101,1003,20260120,1,2000,1200)," &
                "(1,201,2001,20260115,1,4000,2400),(1,102,1002,20260210,1,5000,3000),(1,101,2001,20260305,7,3000,1800),(1,101,1001,20260401,1,9999,9999)",
                "INSERT INTO uriage VALUES (1,101,1001,20260315,2000),(1,101,1003,20260325,500),(1,201,2001,20260310,500)," &
                "(1,102,1002,20260320,1000),(1,101,2001,20260320,700),(1,101,1001,20260215,111)")
    End Sub

    ''' <summary>
    ''' Base date 2026/03/31, periods January to April, sales in March; ticks the given stores and
    ''' season 1 in their selection lists.
    ''' </summary>
    Friend Shared Sub subRange(ByVal frm As Frmプリント範囲.mFrmプリント範囲, ParamArray intStore() As Integer)
        ' Each field is filled as yyyy/mm/dd text. Periods 1 to 4 are January to April, and the
        ' fifth From/To pair is the March sales range.
        frm.txt日付From.Text = "2026/03/31"
        Dim txt() As TextBox = {frm.txt年月日From, frm.txt年月日To, frm.txt年月日２From, frm.txt年月日２To,
                                frm.txt年月日３From, frm.txt年月日３To, frm.txt年月日４From, frm.txt年月日４To}
        Dim str() As String = {"2026/01/01", "2026/01/31", "2026/02/01", "2026/02/28", "2026/03/01", "2026/03/31", "2026/04/01", "2026/04/30"}
        For intI As Integer = 0 To 7
            txt(intI).Text = str(intI)
        Next
        frm.txt年月日５From.Text = "2026/03/01"
        frm.txt年月日５To.Text = "2026/03/31"
        ' Ticks the given stores in the list behind item 1's button and season 1 in the list
        ' behind item 19's.
        subTick(Of Frmプリント範囲.Frm店舗選択)(frm, 1, intStore)
        subTick(Of Frmプリント範囲.Frm季節選択)(frm, 19, 1)
    End Sub

    Private Shared Sub subTick(Of T As Frmプリント範囲.Frm選択)(ByVal frm As Frmプリント範囲.mFrmプリント範囲, ByVal intItem As Integer, ParamArray intCd() As Integer)
        ' The handler is registered before the button is clicked because the click may not return
        ' until the dialog has closed.
        WhenShown(Of T)(Sub(dlg)
                            For intI As Integer = 0 To dlg.lstSEL.Items.Count - 1
                                ' Each list item starts with its code, followed by a space. Every
                                ' item is set either way, so stores that were not passed are
                                ' unticked.
                                dlg.lstSEL.SetItemChecked(intI, intCd.Contains(CInt(Split(CStr(dlg.lstSEL.Items(intI)))(0))))
                            Next
                            dlg.btnOK.PerformClick()
                        End Sub)
        frm.btn選択(intItem).PerformClick()
    End Sub

    ''' <summary>
    ''' F8 with the given stores ticked; the CSV's lines.
    ''' </summary>
    Private Function fncF8(ParamArray intStore() As Integer) As String()
        ' Deleting first stops a file left by an earlier run from passing the test.
        IO.File.Delete(mstrCsv)
        ' This is a Shared field, so it outlives the module reset in Start and answers the file
        ' dialog in the program's place.
        clsCommDB.mclsCommDB.mstrTest_File_Name = "test.csv"
        Start(Sub(frm)
                  subRange(frm, intStore)
                  Press(frm, 8)
              End Sub)
        ' The stub's writer uses Shift_JIS, so the file is read back in the same encoding.
        Return IO.File.ReadAllLines(mstrCsv, Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub F8_writes_the_totals_of_every_store_division_and_all_stores()
        ' In the test host this runs the body in a child process and returns True, so the body
        ' runs only in the child.
        If RunInChild() Then Return
        subRows()
        Dim strLine() As String = fncF8(101, 102, 201)
        Dim strK1 As String = "2026年01月01日～2026年01月31日＿"
        ' There is 1 title line, 1 header line, and then 6 blocks of 3 departments (婦人服, 紳士服, 雑貨):
        ' stores 101 and 102, division 1, store 201, division 2, and the all-store total. 2 + 18 =
        ' 20.
        Assert.Equal(20, strLine.Length)
        Assert.Equal("ｱｲﾃﾑ別投入期間別在庫集計(SK5012)", strLine(0))
        Assert.StartsWith("店舗／事業部,店舗名称／事業部名称,ｱｲﾃﾑ区分," & strK1 & "上代," & strK1 & "下代," & strK1 & "売上," &
                          strK1 & "上代＿構成比," & strK1 & "下代＿構成比," & strK1 & "売上＿構成比,2026年02月01日～2026年02月28日＿上代,", strLine(1))
        Assert.EndsWith(",2026年04月01日～2026年04月30日＿売上＿構成比,", strLine(1))
        Dim strZero As String = "0,0,0,0.00,0.00,0.00,"
        ' 8000 and 4800 equal 10000−2000 and 6000−1200 from store 101's rows for item 1001. Each
        ' ratio is 8000 ÷ (8000 + 紳士服's 2000) = 80.00.
        Assert.Equal("101,梅田店,婦人服,8000,4800,2000,80.00,80.00,80.00," & strZero & strZero & strZero, strLine(2))
        Assert.Equal("101,梅田店,紳士服,2000,1200,500,20.00,20.00,20.00," & strZero & strZero & strZero, strLine(3))
        ' Item 2001 was put in at store 101 in March, so its figures sit in the third period.
        Assert.Equal("101,梅田店,雑貨," & strZero & strZero & "3000,1800,700,100.00,100.00,100.00," & strZero, strLine(4))
        ' A department with nothing put in still gets its line, all zeros.
        Assert.Equal("102,難波店,婦人服," & strZero & strZero & strZero & strZero, strLine(5))
        ' Division 1 adds its stores. Period 1 is 101's 2000 of 10000 (20.00), and period 2 is
        ' 102's 5000 alone (100.00).
        Assert.Equal("1,関西事業部,紳士服,2000,1200,500,20.00,20.00,20.00,5000,3000,1000,100.00,100.00,100.00," & strZero & strZero, strLine(9))
        Assert.Equal("201,京都店,雑貨,4000,2400,500,100.00,100.00,100.00," & strZero & strZero & strZero, strLine(13))
        Assert.Equal("2,京都事業部,雑貨,4000,2400,500,100.00,100.00,100.00," & strZero & strZero & strZero, strLine(16))
        ' Period 1 across all stores: 8000 ÷ (8000 + 2000 + 4000) = 57.14, and sales 2000 ÷ (2000
        ' + 500 + 500) = 66.67.
        Assert.Equal(",店舗合計,婦人服,8000,4800,2000,57.14,57.14,66.67," & strZero & strZero & strZero, strLine(17))
        Assert.Equal(",店舗合計,雑貨,4000,2400,500,28.57,28.57,16.67," & strZero & "3000,1800,700,100.00,100.00,100.00," & strZero, strLine(19))
    End Sub

    <Fact>
    Public Sub F8_takes_only_the_stores_ticked_in_the_list()
        If RunInChild() Then Return
        subRows()
        Dim strLine() As String = fncF8(102)
        ' With only store 102 ticked, nine lines remain: 102's block, division 1's, and the total.
        ' Division 2 has no line.
        Assert.Equal({"102", "102", "102", "1", "1", "1", "", "", ""}, strLine.Skip(2).Select(Function(str) Split(str, ",")(0)))
        Assert.Equal(",店舗合計,紳士服,0,0,0,0.00,0.00,0.00,5000,3000,1000,100.00,100.00,100.00,0,0,0,0.00,0.00,0.00,0,0,0,0.00,0.00,0.00,", strLine(9))
    End Sub

    <Fact>
    Public Sub F8_with_nothing_put_in_shows_message_15_and_writes_no_file()
        If RunInChild() Then Return
        subRows()
        IO.File.Delete(mstrCsv)
        clsCommDB.mclsCommDB.mstrTest_File_Name = "test.csv"
        Dim fncMsg As Func(Of String) = Nothing
        Start(Sub(frm)
                  subRange(frm, 101, 102, 201)
                  ' Moving periods 1 to 3 into 2025 leaves no put-in rows in any of the four
                  ' periods, because April 2026 has none either.
                  frm.txt年月日From.Text = "2025/01/01"
                  frm.txt年月日To.Text = "2025/12/31"
                  frm.txt年月日２From.Text = "2025/01/01"
                  frm.txt年月日２To.Text = "2025/12/31"
                  frm.txt年月日３From.Text = "2025/01/01"
                  frm.txt年月日３To.Text = "2025/12/31"
                  fncMsg = WhenMsgBox()
                  Press(frm, 8)
              End Sub)
        Assert.Equal("該当するデータがありません。", fncMsg())
        Assert.False(IO.File.Exists(mstrCsv))
    End Sub

    <Fact>
    Public Sub F8_writes_nothing_when_the_file_dialog_is_cancelled_or_given_another_extension()
        If RunInChild() Then Return
        subRows()
        IO.File.Delete(mstrCsv)
        Dim strCancel As String = Nothing, strTxt As String = Nothing
        Start(Sub(frm)
                  subRange(frm, 101)
                  ' An empty name answers the dialog as a cancel.
                  clsCommDB.mclsCommDB.mstrTest_File_Name = ""
                  Press(frm, 8)
                  strCancel = frm.CntFP.lblMsg.Text
                  ' A .txt name gives the wrong-extension status.
                  clsCommDB.mclsCommDB.mstrTest_File_Name = "test.txt"
                  Press(frm, 8)
                  strTxt = frm.CntFP.lblMsg.Text
              End Sub)
        Assert.Equal("キャンセルされました。", strCancel)
        Assert.Equal("ファイル名が正しくないか、書き込めません。", strTxt)
        ' Neither answer left a file named test with any extension.
        Assert.Empty(IO.Directory.GetFiles(IO.Path.GetDirectoryName(mstrCsv), "test.*"))
    End Sub

End Class
