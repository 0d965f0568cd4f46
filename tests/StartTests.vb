''' <summary>
''' The start: settings, masters, the screen definition file, and the operator saved on close.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' This is the screen definition file under INI, which startup writes when it is missing and
    ''' reads back when it exists.
    ''' </summary>
    Private ReadOnly mstrDefFile As String = IO.Path.Combine(gstrDir, "INI", "SK5012_ｱｲﾃﾑ別投入期間別在庫集計.xml")

    <Fact>
    Public Sub Start_reads_settings_and_masters()
        If RunInChild() Then Return
        DbReset()
        ' The store and terminal are changed only for this start and set back afterwards to 99999
        ' and 1, the values the range-screen header test expects.
        SetSetting("Xml店舗", "301")
        SetSetting("Xml端末", "7")
        Dim strHeader As String = Nothing
        Start(Sub(frm) strHeader = frm.CntHP.lblInfo.Text)
        SetSetting("Xml店舗", "99999")
        SetSetting("Xml端末", "1")
        Assert.Contains("店舗番号: 301 端末番号: 7", strHeader)
        ' The system master's fiscal start month and closing day (db/schema.sql: 4 and 31).
        Assert.Equal(4, gint期首)
        Assert.Equal(31, gint締日)
    End Sub

    <Fact>
    Public Sub Definition_file_is_written_when_missing_and_an_edited_one_is_read_back()
        If RunInChild() Then Return
        DbReset()
        ' The file is deleted so that startup has to write its default definition.
        IO.File.Delete(mstrDefFile)
        Start(Sub(frm) Return)
        ' The file is read and written as Shift_JIS, so the Japanese title survives the edit.
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        Dim strDef As String = IO.File.ReadAllText(mstrDefFile, enc)
        Assert.Contains(">Dummy,売上期間  *:,0001,", strDef)
        ' Only the title text is changed, and the window title is expected to come back as SK5012
        ' followed by the new title, without the trailing blanks.
        IO.File.WriteAllText(mstrDefFile, strDef.Replace("ｱｲﾃﾑ別投入期間別在庫集計  ", "部門別在庫集計          "), enc)
        Dim strTitle As String = Nothing
        Start(Sub(frm) strTitle = frm.Text)
        IO.File.Delete(mstrDefFile)
        Assert.Equal("SK5012部門別在庫集計", strTitle)
    End Sub

    <Fact>
    Public Sub Unreadable_definition_file_shows_message_90_and_ends_without_the_range_screen()
        If RunInChild() Then Return
        ' The text is not well-formed XML, so the definition cannot be read.
        IO.File.WriteAllText(mstrDefFile, "<broken")
        ' WhenMsgBox captures the text of the message box and returns a function that gives it
        ' back.
        Dim fncMsg As Func(Of String) = WhenMsgBox()
        Dim blnShown As Boolean = False
        ' Mono writes an exception that a Load handler throws to the standard output and goes on.
        Dim swOut As New IO.StringWriter
        ' Standard output is captured so the test can check that no exception text was written
        ' while the screen was loading.
        Console.SetOut(swOut)
        ' blnShown stays False only if the range screen never reaches the callback.
        Start(Sub(frm) blnShown = True)
        IO.File.Delete(mstrDefFile)
        Assert.Equal("画面定義ファイルを読み込めませんでした。", fncMsg())
        Assert.False(blnShown)
        Assert.DoesNotContain("Exception", swOut.ToString())
    End Sub

    <Fact>
    Public Sub Operator_is_saved_as_five_digits_on_close()
        If RunInChild() Then Return
        DbReset()
        ' A one-digit operator must come back after F1 padded to five digits.
        SetSetting("Xml担当者", "7")
        Start(Sub(frm) Press(frm, 1))
        Assert.Equal("00007", Setting("Xml担当者"))
    End Sub

    <Fact>
    Public Sub Name_of_an_unknown_store_is_message_87()
        If RunInChild() Then Return
        ' Only store 101 is registered, so store 102 gets the message 名称未登録 instead of a name.
        DbReset("INSERT INTO tenpo VALUES (1, 101, '梅田店', 1)")
        Dim strKnown As String = Nothing, strUnknown As String = Nothing
        Start(Sub(frm)
                  strKnown = gFnc店舗名称取得(101)
                  strUnknown = gFnc店舗名称取得(102)
              End Sub)
        Assert.Equal("梅田店", strKnown)
        Assert.Equal("名称未登録", strUnknown)
    End Sub

End Class
