Public Class StartTests
    <Fact>
    Public Sub Start_reads_settings_and_masters()
        If RunInChild() Then Return
        Dim strTitle As String = Nothing
        Start(Sub(frm) strTitle = frm.Text)
        Assert.Equal("SK5012ｱｲﾃﾑ別投入期間別在庫集計", strTitle)
    End Sub
End Class
