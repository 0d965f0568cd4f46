' Stand-in for the maker's shared retrieval form Frm集計明細: it totals stock and sales from the
' database for the parameters the program sets, grouped as the program asks.
Imports System.Data.OracleClient

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits System.Windows.Forms.Form

        Public Structure 基本項目
            Dim blnWhereFlag As Boolean
            Dim lngFrom As Long
            Dim lngTo As Long
            Dim intGroup As Integer
        End Structure

        Public Structure 取得項目
            Dim blnGetFlag As Boolean
            Dim intTotal41 As Integer
        End Structure

        Public Structure 明細項目
            Dim blnGetFlag As Boolean
        End Structure

        Public Structure ソート項目
            Dim intSort As Integer
        End Structure

        Public Structure ヒント項目
            Dim strHinto As String
        End Structure

        Public gcnnMate As OracleConnection
        Public gPara基本(30) As 基本項目
        Public gPara取得(60) As 取得項目
        Public gPara明細(12) As 明細項目
        Public gParaヒント(10) As ヒント項目

        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnTanaJanFlag As Boolean
        Public gintTanaTenpo As Integer
        Public gintTanaTNMTNO As Integer
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String

        Public mudtTENPO_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        ''' <summary>
        ''' The result of the last retrieval. The same object is kept for the form's life; each run
        ''' replaces its columns and rows.
        ''' </summary>
        Public gudtOutTable_1 As New DataTable

        ''' <summary>
        ''' The 取得 items 1 to C_取得MAX are what zaiko.koumoku counts stock movements under; item
        ''' C_在庫 asks for the stock totals and C_売上 for the sales total.
        ''' </summary>
        Private Const C_取得MAX As Integer = 12
        Private Const C_在庫 As Integer = 41
        Private Const C_売上 As Integer = 51

        Private mlbl集計中 As New System.Windows.Forms.Label
        Private mexRetrieval As Exception

        Public Sub New()
            Me.Text = "集計中"
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.ClientSize = New System.Drawing.Size(160, 40)
            mlbl集計中.Text = "集計中"
            mlbl集計中.Dock = System.Windows.Forms.DockStyle.Fill
            mlbl集計中.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.Controls.Add(mlbl集計中)
            subPara_new()
        End Sub

        ''' <summary>
        ''' Every parameter back to its starting value: nothing filtered, nothing grouped
        ''' (intGroup -1), nothing fetched, no hints, the free lists off and empty, and
        ''' gudtOutTable_1 emptied.
        ''' </summary>
        Public Sub subPara_new()
            Dim intI As Integer

            For intI = 0 To UBound(gPara基本)
                gPara基本(intI).blnWhereFlag = False
                gPara基本(intI).lngFrom = 0
                gPara基本(intI).lngTo = 0
                gPara基本(intI).intGroup = -1
            Next
            For intI = 0 To UBound(gPara取得)
                gPara取得(intI).blnGetFlag = False
                gPara取得(intI).intTotal41 = 0
            Next
            For intI = 0 To UBound(gPara明細)
                gPara明細(intI).blnGetFlag = False
            Next
            For intI = 0 To UBound(gParaヒント)
                gParaヒント(intI).strHinto = ""
            Next

            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            gblnTanaJanFlag = False
            gintTanaTenpo = 0
            gintTanaTNMTNO = 0
            gstrHINBANFrom = ""
            gstrHINBANTo = ""

            mudtTENPO_SET = New Integer() {}
            mintTENPO_Free_MAX = 0
            mblnTenpoFree = False
            mudtBUMON_SET = New Integer() {}
            mintBUMON_Free_MAX = 0
            mblnBumonFree = False
            mudtSIIRE_SET = New Integer() {}
            mintSIIRE_Free_MAX = 0
            mblnSiireFree = False
            mudtMAKER_SET = New Integer() {}
            mintMAKER_Free_MAX = 0
            mblnMakerFree = False
            mudtKISETU_SET = New Integer() {}
            mintKISETU_Free_MAX = 0
            mblnKisetuFree = False

            gudtOutTable_1.Clear()
        End Sub

        ''' <summary>
        ''' Shows the form, which runs the retrieval once shown and closes itself. A database error
        ''' met during the retrieval is thrown again here, to the caller.
        ''' </summary>
        Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
            Dim ex As Exception
            mexRetrieval = Nothing
            ShowDialog = MyBase.ShowDialog()
            ex = mexRetrieval
            mexRetrieval = Nothing
            If ex IsNot Nothing Then Throw ex
        End Function

        ''' <summary>
        ''' Starts the retrieval each time the form is shown, once it is on screen. Shown is raised
        ''' only on a form's first showing (Mono too), and the program shows this form on every pass.
        ''' </summary>
        Private Sub mFrm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub集計表示実行))
        End Sub

        Private Sub sub集計表示実行()
            mlbl集計中.Visible = gblnFrmDisp
            Me.Refresh()
            Try
                sub集計実行()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Catch ex As Exception
                mexRetrieval = ex
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End Try
            Me.Close()
        End Sub

        ''' <summary>
        ''' The grouping or filtering column for gPara基本(intNo): the movement row's store (m) or
        ''' an item attribute from syohn (s); Nothing for an index with no column.
        ''' </summary>
        Private Function fnc基本項目列(ByVal intNo As Integer) As String
            Select Case intNo
                Case 3 : Return "m.tenpo"
                Case 4 : Return "s.daibunri"
                Case 5 : Return "s.bunri"
                Case 6 : Return "s.bumon"
                Case 7 : Return "s.siire"
                Case 8 : Return "s.maker"
                Case 9 : Return "s.class"
                Case 10 : Return "m.jan"
                Case 11 : Return "s.tanto"
                Case 12 : Return "s.tokui"
                Case 15 : Return "s.report"
                Case 19 : Return "s.itaku"
                Case 20 : Return "s.regi"
                Case 26 : Return "s.hinban"
                Case 27 : Return "s.color"
                Case 28 : Return "s.size"
                Case 29 : Return "s.kisetu"
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Builds and runs the one totalling query and puts its rows into gudtOutTable_1: the
        ''' switched-on movements (stock, sales or both) joined to syohn on company and item, so a
        ''' movement of an item missing from syohn is not counted.
        ''' </summary>
        Private Sub sub集計実行()
            Dim cmd As OracleCommand
            Dim strSQL As New System.Text.StringBuilder
            Dim strSource As New List(Of String)
            Dim strSelect As New List(Of String)
            Dim strGroup As New List(Of String)
            Dim strWhere As New System.Text.StringBuilder
            Dim lstParam As New List(Of KeyValuePair(Of String, Object))
            Dim strCase As New System.Text.StringBuilder
            Dim strKoumoku As New List(Of String)
            Dim intGroupNo As New List(Of Integer)
            Dim intI As Integer
            Dim strCol As String

            '取得項目(在庫): each switched-on item k counts intTotal41(k) times its movements
            If gPara取得(C_在庫).blnGetFlag Then
                For intI = 1 To C_取得MAX
                    If gPara取得(intI).blnGetFlag Then
                        strCase.Append(" WHEN :k" & intI & " THEN :m" & intI)
                        lstParam.Add(New KeyValuePair(Of String, Object)("k" & intI, intI))
                        lstParam.Add(New KeyValuePair(Of String, Object)("m" & intI, gPara取得(intI).intTotal41))
                        strKoumoku.Add(":k" & intI)
                    End If
                Next
                If strKoumoku.Count > 0 Then
                    Dim strTimes As String = "(CASE z.koumoku" & strCase.ToString() & " END)"
                    Dim strZaiko As String = "SELECT z.kaisya, z.tenpo, z.jan, z.ukei * " & strTimes & " AS ukei, z.dkei * " & strTimes &
                        " AS dkei, CAST(0 AS numeric) AS urkei FROM zaiko z WHERE z.koumoku IN (" & String.Join(",", strKoumoku) & ") AND z.sdate <= :zto"
                    lstParam.Add(New KeyValuePair(Of String, Object)("zto", gPara基本(1).lngTo))
                    If gPara基本(1).blnWhereFlag Then
                        strZaiko &= " AND z.sdate >= :zfrom"
                        lstParam.Add(New KeyValuePair(Of String, Object)("zfrom", gPara基本(1).lngFrom))
                    End If
                    strSource.Add(strZaiko)
                End If
                strSelect.Add("COALESCE(SUM(m.ukei), 0) AS ""TOT1_UKEI""")
                strSelect.Add("COALESCE(SUM(m.dkei), 0) AS ""TOT1_DKEI""")
            End If

            '取得項目(売上)
            If gPara取得(C_売上).blnGetFlag Then
                strSource.Add("SELECT u.kaisya, u.tenpo, u.jan, CAST(0 AS numeric) AS ukei, CAST(0 AS numeric) AS dkei, u.urkei" &
                              " FROM uriage u WHERE u.sdate BETWEEN :ufrom AND :uto")
                lstParam.Add(New KeyValuePair(Of String, Object)("ufrom", gPara基本(1).lngFrom))
                lstParam.Add(New KeyValuePair(Of String, Object)("uto", gPara基本(1).lngTo))
                strSelect.Add("COALESCE(SUM(m.urkei), 0) AS ""URIALL_URKEI""")
            End If

            '集計キー: intGroup 0, 1, 2 … in that order
            For intI = 0 To UBound(gPara基本)
                If gPara基本(intI).intGroup >= 0 AndAlso fnc基本項目列(intI) IsNot Nothing Then
                    intGroupNo.Add(intI)
                End If
            Next
            intGroupNo.Sort(Function(a, b) gPara基本(a).intGroup.CompareTo(gPara基本(b).intGroup))
            For intI = intGroupNo.Count - 1 To 0 Step -1
                strCol = fnc基本項目列(intGroupNo(intI))
                strSelect.Insert(0, strCol & " AS ""G" & UCase(Mid(strCol, 3)) & """")
                strGroup.Insert(0, strCol)
            Next

            '範囲条件
            For intI = 2 To UBound(gPara基本)
                strCol = fnc基本項目列(intI)
                If strCol Is Nothing Then Continue For
                Dim lstFree As Integer() = fncFreeList(intI)
                If lstFree IsNot Nothing Then
                    'フリー選択: an empty list selects nothing
                    If lstFree.Length = 0 Then
                        strWhere.Append(" AND 1 = 0")
                    Else
                        Dim strIn As New List(Of String)
                        For intJ As Integer = 0 To lstFree.Length - 1
                            strIn.Add(":w" & intI & "_" & intJ)
                            lstParam.Add(New KeyValuePair(Of String, Object)("w" & intI & "_" & intJ, lstFree(intJ)))
                        Next
                        strWhere.Append(" AND " & strCol & " IN (" & String.Join(",", strIn) & ")")
                    End If
                ElseIf gPara基本(intI).blnWhereFlag Then
                    strWhere.Append(" AND " & strCol & " BETWEEN :f" & intI & " AND :t" & intI)
                    If intI = 26 Then
                        lstParam.Add(New KeyValuePair(Of String, Object)("f" & intI, If(gstrHINBANFrom, "")))
                        lstParam.Add(New KeyValuePair(Of String, Object)("t" & intI, If(gstrHINBANTo, "")))
                    Else
                        lstParam.Add(New KeyValuePair(Of String, Object)("f" & intI, gPara基本(intI).lngFrom))
                        lstParam.Add(New KeyValuePair(Of String, Object)("t" & intI, gPara基本(intI).lngTo))
                    End If
                End If
            Next

            ' 棚管理: only the (store, item) pairs of the terminal's work set. There is no company
            ' parameter, so the company is the work set's own; without the work set no company
            ' filter is applied.
            If gblnTanaJanFlag Then
                strWhere.Append(" AND EXISTS (SELECT 1 FROM tanakan_sub w WHERE w.kaisya = m.kaisya AND w.wtenpo = :wtenpo" &
                                " AND w.tnmtno = :tnmtno AND w.tenpo = m.tenpo AND w.jan = m.jan)")
                lstParam.Add(New KeyValuePair(Of String, Object)("wtenpo", gintTanaTenpo))
                lstParam.Add(New KeyValuePair(Of String, Object)("tnmtno", gintTanaTNMTNO))
            End If

            gudtOutTable_1.Clear()
            gudtOutTable_1.Columns.Clear()
            ' Nothing switched on to fetch: no rows.
            If strSource.Count = 0 Then Exit Sub

            strSQL.Append("SELECT")
            For intI = 0 To UBound(gParaヒント)
                If gParaヒント(intI).strHinto <> "" Then strSQL.Append(gParaヒント(intI).strHinto)
            Next
            strSQL.Append(" " & String.Join(", ", strSelect))
            strSQL.Append(" FROM (" & String.Join(" UNION ALL ", strSource) & ") m")
            strSQL.Append(" JOIN syohn s ON s.kaisya = m.kaisya AND s.jan = m.jan")
            strSQL.Append(" WHERE 1 = 1" & strWhere.ToString())
            If strGroup.Count > 0 Then
                strSQL.Append(" GROUP BY " & String.Join(", ", strGroup))
                strSQL.Append(" ORDER BY " & String.Join(", ", strGroup))
            Else
                strSQL.Append(" HAVING COUNT(*) > 0")
            End If

            cmd = New OracleCommand(strSQL.ToString(), gcnnMate)
            For Each kvp As KeyValuePair(Of String, Object) In lstParam
                cmd.AddParameter(kvp.Key, kvp.Value)
            Next
            Call New OracleDataAdapter(cmd).Fill(gudtOutTable_1)
        End Sub

        ''' <summary>
        ''' The chosen codes of the free list for gPara基本(intNo) when that list is switched on,
        ''' otherwise Nothing.
        ''' </summary>
        Private Function fncFreeList(ByVal intNo As Integer) As Integer()
            Select Case intNo
                Case 3 : Return fncFreeCodes(mblnTenpoFree, mudtTENPO_SET, mintTENPO_Free_MAX)
                Case 6 : Return fncFreeCodes(mblnBumonFree, mudtBUMON_SET, mintBUMON_Free_MAX)
                Case 7 : Return fncFreeCodes(mblnSiireFree, mudtSIIRE_SET, mintSIIRE_Free_MAX)
                Case 8 : Return fncFreeCodes(mblnMakerFree, mudtMAKER_SET, mintMAKER_Free_MAX)
                Case 29 : Return fncFreeCodes(mblnKisetuFree, mudtKISETU_SET, mintKISETU_Free_MAX)
                Case Else : Return Nothing
            End Select
        End Function

        Private Function fncFreeCodes(ByVal blnFree As Boolean, ByVal intSet() As Integer, ByVal intMax As Integer) As Integer()
            If Not blnFree Then Return Nothing
            Dim intCodes(intMax - 1) As Integer
            If intMax > 0 Then Array.Copy(intSet, intCodes, intMax)
            Return intCodes
        End Function

    End Class

End Namespace
