''' <summary>
''' The range screen: the keys, the operator change and the checks before a run.
''' </summary>
Public Class RangeScreenTests

    ''' <summary>
    ''' F13 is pressed twice, and each press opens the operator dialog. The test sends it an
    ''' unregistered code first and then a registered one, and F1 must save only the operator that
    ''' was accepted.
    ''' </summary>
    <Fact>
    Public Sub F1_ends_and_saves_the_operator_changed_with_F13()
        If RunInChild() Then Return
        ' The tanto table holds only operator 42, so code 99 has no name and code 42 does.
        DbReset("INSERT INTO tanto VALUES (1, 42, '佐藤')")
        ' The stored operator starts as 00001, which the first header capture still shows.
        SetSetting("Xml担当者", "00001")
        Dim strUnknown As String = Nothing, strHeader As String = Nothing
        Start(Sub(frm)
                  ' The dialog handler is registered before Press opens the dialog, so it is
                  ' waiting when the dialog is shown.
                  WhenShown(Of Frmプリント範囲.Frm担当者)(Sub(dlg)
                                                          dlg.txt担当者.Text = "99"
                                                          dlg.btnOK.PerformClick()
                                                      End Sub)
                  Press(frm, 13)
                  ' The expected value shows that an unknown code gives the message 名称未登録 and
                  ' leaves the header on operator 00001.
                  strUnknown = frm.CntFP.lblMsg.Text & "|" & frm.CntHP.lblInfo.Text
                  WhenShown(Of Frmプリント範囲.Frm担当者)(Sub(dlg)
                                                          dlg.txt担当者.Text = "42"
                                                          dlg.btnOK.PerformClick()
                                                      End Sub)
                  Press(frm, 13)
                  strHeader = frm.CntHP.lblInfo.Text
                  ' F1 ends the screen, and the setting is then expected as 00042, padded to five
                  ' digits.
                  Press(frm, 1)
              End Sub)
        Assert.Equal("名称未登録|NNS_MATE Ver 1.00 店舗番号: 99999 端末番号: 1 担当者: 00001 プリンター: (既定)", strUnknown)
        Assert.Contains("担当者: 00042", strHeader)
        Assert.Equal("00042", Setting("Xml担当者"))
    End Sub

    <Fact>
    Public Sub Invalid_date_stops_F8_with_message_17_until_F3_restores_the_entries()
        If RunInChild() Then Return
        DbReset()
        Dim strCheck As String = Nothing, strF8 As String = Nothing, strF3 As String = Nothing
        Start(Sub(frm)
                  ' 30 February is not a real date, so the message appears when the text is set,
                  ' before any key is pressed.
                  frm.txt年月日２To.Text = "2026/02/30"
                  strCheck = frm.CntFP.lblMsg.Text
                  Press(frm, 8)
                  strF8 = frm.CntFP.lblMsg.Text
                  ' F3 puts today's date back in the field and clears mblnERR_On, which is why
                  ' F8's refusal no longer applies.
                  Press(frm, 3)
                  strF3 = frm.txt年月日２To.Text & "|" & frm.mblnERR_On
              End Sub)
        Assert.Equal("投入期間２：正しい日付を入力してください。", strCheck)
        Assert.Equal("入力内容に誤りがあります。確認してください。", strF8)
        Assert.Equal(Format(Today, "yyyy/MM/dd") & "|False", strF3)
    End Sub

    <Fact>
    Public Sub F8_with_no_output_ticked_shows_message_17()
        If RunInChild() Then Return
        DbReset()
        Dim strMsg As String = Nothing
        Start(Sub(frm)
                  ' All three output boxes are unticked, so F8 shows the same message as the
                  ' invalid-date case.
                  frm.chk1_1.Checked = False
                  frm.chk1_2.Checked = False
                  frm.chk1_3.Checked = False
                  Press(frm, 8)
                  strMsg = frm.CntFP.lblMsg.Text
              End Sub)
        Assert.Equal("入力内容に誤りがあります。確認してください。", strMsg)
    End Sub

End Class
