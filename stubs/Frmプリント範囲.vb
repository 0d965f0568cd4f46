' Stand-in for the maker's shared range screen Frmプリント範囲: it lays out its entry boxes, check
' boxes and radio groups from the definitions the program hands it and raises the program's events.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Public Structure Command項目
            Dim mstrConnand As String
        End Structure

        Public Structure チェックボックス項目
            Dim mintFlag As Integer
            Dim mstrGbxNm As String
            Dim mintLocationX As Integer
            Dim mintLocationY As Integer
            Dim mintSizeWidth As Integer
            Dim mintSizeHeight As Integer
            Dim mblnchkNm1Flag As Boolean
            Dim mintchkNm1_X As Integer
            Dim mintchkNm1_Y As Integer
            Dim mstrchkNm1 As String
            Dim mblnchkNm1_Chk As Boolean
            Dim mblnchkNm2Flag As Boolean
            Dim mintchkNm2_X As Integer
            Dim mintchkNm2_Y As Integer
            Dim mstrchkNm2 As String
            Dim mblnchkNm2_Chk As Boolean
            Dim mblnchkNm3Flag As Boolean
            Dim mintchkNm3_X As Integer
            Dim mintchkNm3_Y As Integer
            Dim mstrchkNm3 As String
            Dim mblnchkNm3_Chk As Boolean
            Dim mblnchkNm4Flag As Boolean
            Dim mintchkNm4_X As Integer
            Dim mintchkNm4_Y As Integer
            Dim mstrchkNm4 As String
            Dim mblnchkNm4_Chk As Boolean
            Dim mblnchkNm5Flag As Boolean
            Dim mintchkNm5_X As Integer
            Dim mintchkNm5_Y As Integer
            Dim mstrchkNm5 As String
            Dim mblnchkNm5_Chk As Boolean
            Dim mblnchkNm6Flag As Boolean
            Dim mintchkNm6_X As Integer
            Dim mintchkNm6_Y As Integer
            Dim mstrchkNm6 As String
            Dim mblnchkNm6_Chk As Boolean
        End Structure

        Public Structure 項目
            Dim mstrName As String
            Dim mintFlag As Integer
            Dim mintKey As Integer
            Dim mintPosX As Integer
            Dim mintPosY As Integer
            Dim mintIndex As Integer
            Dim mintTabStop As Integer
            Dim mintHome As Integer
            Dim mintOrder As Integer
            Dim mintNoteFlag As Integer
            Dim mstrNoteContents As String
            Dim mintToTxtFlag As Integer
            Dim mlngInitFrom As Long
            Dim mlngInitTo As Long
            Dim mstrInitFrom As String
            Dim mstrInitTo As String
            Dim mintNnsMaxByte As Integer
            Dim mintCopyFlag As Integer
            Dim mstrMemo1 As String
            Dim mstrMemo2 As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Disp_New_Go()

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public glngIni担当者 As Long
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public Fkey(24) As Boolean

        Public CntHP As New cntHeadPanel With {.Dock = DockStyle.Top}
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel With {.Dock = DockStyle.Bottom}

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To,
               txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To,
               txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To,
               txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo,
               txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo,
               txt品番From, txt品番to, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo,
               txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To,
               txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To,
               txt年月日５From, txt年月日５To As New NnsTextBox.NnsTextBox

        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6,
               chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6 As New CheckBox

        Public gFrm店舗選択 As New Frm店舗選択
        Public gFrm部門選択 As New Frm部門選択
        Public gFrm仕入選択 As New Frm仕入選択
        Public gFrmメーカー選択 As New Frmメーカー選択
        Public gFrm季節選択 As New Frm季節選択

        ' Function keys the screen handles itself.
        Private Const C_F中止 As Integer = 3
        Private Const C_F担当 As Integer = 13
        ' Items are numbered 1 to 24 as the program numbers them; 16 is 品番, a text range.
        Private Const C_項目Max As Integer = 24
        Private Const C_品番 As Integer = 16
        ' The key of a date item.
        Private Const C_日付Key As Integer = 1

        ' Item i's From and To boxes and its selection list, where it has one.
        Private ReadOnly mtxtFrom(), mtxtTo() As NnsTextBox.NnsTextBox
        Private ReadOnly mfrm選択(C_項目Max) As Frm選択
        ''' <summary>
        ''' Item i's button that opens its selection list (flag 10 or 11).
        ''' </summary>
        Public ReadOnly btn選択(C_項目Max) As Button

        Public Sub New()
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                        txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom,
                        txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From,
                        txt年月日３From, txt年月日４From, txt年月日５From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                      txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo,
                      txtレジTo, txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To,
                      txt年月日３To, txt年月日４To, txt年月日５To}
            mfrm選択(1) = gFrm店舗選択
            mfrm選択(6) = gFrm部門選択
            mfrm選択(7) = gFrm仕入選択
            mfrm選択(8) = gFrmメーカー選択
            mfrm選択(19) = gFrm季節選択
            ClientSize = New Size(1000, 720)
            KeyPreview = True
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(CntFP)
            Controls.Add(CntHP)
        End Sub

        ''' <summary>
        ''' Lays the items, check boxes and radio groups out from the definitions.
        ''' </summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            For intI As Integer = 1 To C_項目Max
                If gudt項目Data(intI).mintFlag = 0 Then Continue For
                Dim intItem As Integer = intI
                Dim udt As 項目 = gudt項目Data(intI)
                Controls.Add(New System.Windows.Forms.Label With {.Text = udt.mstrName.Trim(), .AutoSize = True,
                             .Location = New Point(40, udt.mintPosY + 4)})
                If mfrm選択(intI) IsNot Nothing AndAlso (udt.mintFlag = 10 OrElse udt.mintFlag = 11) Then
                    mfrm選択(intI).subLoad(mcnnMate, CInt(Val(gobjCommDB.Xml初期設定.Xml会社)))
                    btn選択(intI) = New Button With {.Text = "選択…", .Location = New Point(udt.mintPosX, udt.mintPosY), .Size = New Size(90, 24)}
                    AddHandler btn選択(intI).Click, Sub() mfrm選択(intItem).ShowDialog(Me)
                    Controls.Add(btn選択(intI))
                    Continue For
                End If
                subBox_Set(intI, False)
                If udt.mintToTxtFlag = 1 Then
                    Controls.Add(New System.Windows.Forms.Label With {.Text = "～", .AutoSize = True,
                                 .Location = New Point(mtxtFrom(intI).Right + 8, udt.mintPosY + 4)})
                    subBox_Set(intI, True)
                End If
            Next
            subCheck_Set(gudtチェックボックス項目Data(1), {chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6}, 1)
            subCheck_Set(gudtチェックボックス項目Data(2), {chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6}, 2)
            For intI As Integer = 1 To UBound(gudtラジオボックス項目Data)
                subCheck_Set(gudtラジオボックス項目Data(intI), {New RadioButton, New RadioButton, New RadioButton,
                             New RadioButton, New RadioButton, New RadioButton}, 10 + intI)
            Next
            subInit_Values()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ''' <summary>
        ''' Places item intItem's From box (box 2i−1) or To box (box 2i) and wires its events.
        ''' </summary>
        Private Sub subBox_Set(ByVal intItem As Integer, ByVal blnTo As Boolean)
            Dim txt As NnsTextBox.NnsTextBox = If(blnTo, mtxtTo(intItem), mtxtFrom(intItem))
            Dim intBox As Integer = 2 * intItem - If(blnTo, 0, 1)
            With gudt項目Data(intItem)
                txt.MaxByte = .mintNnsMaxByte
                txt.Location = New Point(If(blnTo, mtxtFrom(intItem).Right + 30, .mintPosX), .mintPosY)
                txt.Width = Math.Max(.mintNnsMaxByte, 4) * 9 + 8
                txt.TabIndex = 2 * .mintIndex + If(blnTo, 1, 0)
                Dim strMemo As String = .mstrMemo1.Trim()
                AddHandler txt.Enter, Sub()
                                          CntFP.mcntFPstrMsg = strMemo
                                          CntFP.cntsubFP_Disp(5)
                                          RaiseEvent Frmプリント範囲_TxtIn(intBox)
                                      End Sub
                AddHandler txt.TextChanged, Sub()
                                                subERR_Check()
                                                RaiseEvent Frmプリント範囲_Txtchg(intBox)
                                            End Sub
                AddHandler txt.Leave, Sub() RaiseEvent Frmプリント範囲_Lost(intBox)
            End With
            Controls.Add(txt)
        End Sub

        ''' <summary>
        ''' A check or radio group from its definition, shown when its flag is 1; intGroup 1 and 2
        ''' are the check groups, 11 and up the radio groups.
        ''' </summary>
        Private Sub subCheck_Set(ByVal udt As チェックボックス項目, ByVal btn() As ButtonBase, ByVal intGroup As Integer)
            If udt.mintFlag <> 1 Then Return
            Dim gbx As New GroupBox With {.Text = udt.mstrGbxNm.Trim(), .Location = New Point(udt.mintLocationX, udt.mintLocationY),
                                          .Size = New Size(udt.mintSizeWidth, udt.mintSizeHeight)}
            Dim blnFlag() As Boolean = {udt.mblnchkNm1Flag, udt.mblnchkNm2Flag, udt.mblnchkNm3Flag, udt.mblnchkNm4Flag, udt.mblnchkNm5Flag, udt.mblnchkNm6Flag}
            Dim intX() As Integer = {udt.mintchkNm1_X, udt.mintchkNm2_X, udt.mintchkNm3_X, udt.mintchkNm4_X, udt.mintchkNm5_X, udt.mintchkNm6_X}
            Dim intY() As Integer = {udt.mintchkNm1_Y, udt.mintchkNm2_Y, udt.mintchkNm3_Y, udt.mintchkNm4_Y, udt.mintchkNm5_Y, udt.mintchkNm6_Y}
            Dim strNm() As String = {udt.mstrchkNm1, udt.mstrchkNm2, udt.mstrchkNm3, udt.mstrchkNm4, udt.mstrchkNm5, udt.mstrchkNm6}
            Dim blnChk() As Boolean = {udt.mblnchkNm1_Chk, udt.mblnchkNm2_Chk, udt.mblnchkNm3_Chk, udt.mblnchkNm4_Chk, udt.mblnchkNm5_Chk, udt.mblnchkNm6_Chk}
            For intI As Integer = 0 To 5
                If Not blnFlag(intI) Then Continue For
                Dim intNo As Integer = intI + 1
                Dim btnOne As ButtonBase = btn(intI)
                btnOne.Text = strNm(intI).Trim()
                btnOne.Location = New Point(intX(intI), intY(intI))
                btnOne.AutoSize = True
                If TypeOf btnOne Is CheckBox Then
                    DirectCast(btnOne, CheckBox).Checked = blnChk(intI)
                    AddHandler DirectCast(btnOne, CheckBox).CheckedChanged,
                        Sub()
                            If intGroup = 1 Then RaiseEvent Frmプリント範囲_Chk1Chg(intNo) Else RaiseEvent Frmプリント範囲_Chk2chg(intNo)
                        End Sub
                Else
                    DirectCast(btnOne, RadioButton).Checked = blnChk(intI)
                    AddHandler DirectCast(btnOne, RadioButton).CheckedChanged,
                        Sub()
                            If Not DirectCast(btnOne, RadioButton).Checked Then Return
                            Select Case intGroup
                                Case 11 : RaiseEvent Frmプリント範囲_Rbn1Chg(intNo)
                                Case 12 : RaiseEvent Frmプリント範囲_Rbn2Chg(intNo)
                                Case Else : RaiseEvent Frmプリント範囲_Rbn3Chg(intNo)
                            End Select
                        End Sub
                End If
                gbx.Controls.Add(btnOne)
            Next
            Controls.Add(gbx)
        End Sub

        ''' <summary>
        ''' Every box back to its initial value: date items today, 品番 its text bounds, the others
        ''' their numbers.
        ''' </summary>
        Private Sub subInit_Values()
            For intI As Integer = 1 To C_項目Max
                With gudt項目Data(intI)
                    If .mintKey = C_日付Key Then
                        mtxtFrom(intI).Text = Format(Today, "yyyy/MM/dd")
                        mtxtTo(intI).Text = Format(Today, "yyyy/MM/dd")
                    ElseIf intI = C_品番 Then
                        mtxtFrom(intI).Text = .mstrInitFrom
                        mtxtTo(intI).Text = .mstrInitTo
                    Else
                        mtxtFrom(intI).Text = CStr(.mlngInitFrom)
                        mtxtTo(intI).Text = CStr(.mlngInitTo)
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' mblnERR_On while a shown box holds no number where a number belongs, no real date in a
        ''' date item, or a From above its To; the message area says which.
        ''' </summary>
        Private Sub subERR_Check()
            Dim strErr As String = ""
            For intI As Integer = C_項目Max To 1 Step -1
                If mtxtFrom(intI).Parent IsNot Me Then Continue For
                Dim blnTo As Boolean = mtxtTo(intI).Parent Is Me
                Dim strFrom As String = mtxtFrom(intI).Text
                Dim strTo As String = If(blnTo, mtxtTo(intI).Text, strFrom)
                Dim strName As String = gudt項目Data(intI).mstrName.Replace("*", "").Replace(":", "").Trim()
                If gudt項目Data(intI).mintKey = C_日付Key Then
                    Dim dtmFrom, dtmTo As Date
                    If Not fncDate(strFrom, dtmFrom) OrElse Not fncDate(strTo, dtmTo) Then
                        strErr = strName & "：正しい日付を入力してください。"
                    ElseIf dtmFrom > dtmTo Then
                        strErr = strName & "：開始が終了より後です。"
                    End If
                ElseIf intI = C_品番 Then
                    If String.CompareOrdinal(strFrom, strTo) > 0 Then strErr = strName & "：開始が終了より後です。"
                ElseIf Not IsNumeric(strFrom) OrElse Not IsNumeric(strTo) Then
                    strErr = strName & "：数字を入力してください。"
                ElseIf Val(strFrom) > Val(strTo) Then
                    strErr = strName & "：開始が終了より後です。"
                End If
            Next
            If strErr <> "" OrElse mblnERR_On Then
                CntFP.mcntFPstrMsg = strErr
                CntFP.cntsubFP_Disp(5)
            End If
            mblnERR_On = strErr <> ""
        End Sub

        Private Shared Function fncDate(ByVal strText As String, ByRef dtm As Date) As Boolean
            Return Date.TryParseExact(strText, {"yyyy/MM/dd", "yyyyMMdd"}, Nothing, Globalization.DateTimeStyles.None, dtm)
        End Function

        ''' <summary>
        ''' Enables the function keys as Fkey says.
        ''' </summary>
        Public Sub subFkey_Function()
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub CntFP_FkeyClick(ByVal intKey As Integer) Handles CntFP.FkeyClick
            subFkey_Go(intKey)
        End Sub

        ''' <summary>
        ''' An enabled key: 中止 and 担当者 are the screen's own, the others go to the program.
        ''' </summary>
        Private Sub subFkey_Go(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Return
            Select Case intKey
                Case C_F中止
                    subInit_Values()
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case C_F担当
                    sub担当者_Change()
                Case Else
                    RaiseEvent Frmプリント範囲_Out(intKey)
            End Select
        End Sub

        ''' <summary>
        ''' Asks for an operator code and takes it when the operator table knows it; an unknown
        ''' code shows message 87.
        ''' </summary>
        Private Sub sub担当者_Change()
            Using frm As New Frm担当者
                If frm.ShowDialog(Me) <> DialogResult.OK OrElse Not IsNumeric(frm.txt担当者.Text) Then Return
                Dim cmd As New OracleCommand("SELECT name FROM tanto WHERE kaisya = :k AND cd = :c", mcnnMate)
                cmd.AddParameter("k", CInt(Val(gobjCommDB.Xml初期設定.Xml会社)))
                cmd.AddParameter("c", CInt(frm.txt担当者.Text))
                If cmd.ExecuteScalar() Is Nothing Then
                    If gobjCommDB.FncGET_MSG(87, 87) Then CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                Else
                    glngIni担当者 = CLng(frm.txt担当者.Text)
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                    CntFP.mcntFPstrMsg = ""
                End If
                CntFP.cntsubFP_Disp(5)
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Asks for an operator code (F13).
    ''' </summary>
    Public Class Frm担当者
        Inherits System.Windows.Forms.Form

        Public ReadOnly txt担当者 As New NnsTextBox.NnsTextBox With {.MaxByte = 5, .Location = New Point(100, 16), .Width = 80}
        Public ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(40, 56)}

        Public Sub New()
            Text = "担当者"
            ClientSize = New Size(260, 100)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            AcceptButton = btnOK
            CancelButton = New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(140, 56)}
            Controls.AddRange(New Control() {New System.Windows.Forms.Label With {.Text = "担当者:", .Location = New Point(20, 20), .AutoSize = True},
                                             txt担当者, btnOK, CType(CancelButton, Control)})
        End Sub
    End Class

    ''' <summary>
    ''' The header panel: title, program name, version, store, terminal, operator, printer.
    ''' </summary>
    Public Class cntHeadPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(11) As String
        Public ReadOnly lblTitle As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 26,
            .Font = New Font(SystemFonts.DefaultFont.FontFamily, 14), .TextAlign = ContentAlignment.MiddleCenter}
        Public ReadOnly lblInfo As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 20}

        Public Sub New()
            Height = 48
            Controls.AddRange(New Control() {lblInfo, lblTitle})
        End Sub

        ''' <summary>
        ''' Clears the names; the printer starts as the default one.
        ''' </summary>
        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_NAME(10) = "プリンター:"
            mcntHP_NAME(11) = "(既定)"
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            lblInfo.Text = String.Join(" ", mcntHP_NAME.Skip(1).Where(Function(str) str <> ""))
        End Sub
    End Class

    ''' <summary>
    ''' A selection list: a master's codes and names with check marks.
    ''' </summary>
    Public MustInherit Class Frm選択
        Inherits System.Windows.Forms.Form

        Public ReadOnly lstSEL As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Public ReadOnly btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        Protected mintCd() As Integer = {}

        ''' <summary>
        ''' Codes and names of the company, in code order; :k is the company.
        ''' </summary>
        Protected MustOverride ReadOnly Property mstrSQL As String

        ''' <summary>
        ''' Puts the ticks into the selection array.
        ''' </summary>
        Protected MustOverride Sub subSEL_Set()

        Public Sub New()
            ClientSize = New Size(320, 400)
            StartPosition = FormStartPosition.CenterParent
            Controls.AddRange(New Control() {lstSEL, btnOK})
            AddHandler btnOK.Click, Sub() subSEL_Set()
        End Sub

        Public Sub subLoad(ByVal cnn As OracleConnection, ByVal intKaisya As Integer)
            Dim dtb As New DataTable
            Dim cmd As New OracleCommand(mstrSQL, cnn)
            cmd.AddParameter("k", intKaisya)
            Dim adp As New OracleDataAdapter(cmd)
            adp.Fill(dtb)
            ReDim mintCd(dtb.Rows.Count - 1)
            lstSEL.Items.Clear()
            For intI As Integer = 0 To dtb.Rows.Count - 1
                mintCd(intI) = CInt(dtb.Rows(intI)(0))
                lstSEL.Items.Add(Format(mintCd(intI), "00000") & " " & CStr(dtb.Rows(intI)(1)))
            Next
            subSEL_Set()
        End Sub

        Protected Function fncChecked(ByVal intI As Integer) As Boolean
            Return lstSEL.GetItemChecked(intI)
        End Function

        Protected Function fncSEL(ByVal intMax As Integer) As SEL項目()
            Dim udt(intMax) As SEL項目
            For intI As Integer = 0 To intMax - 1
                udt(intI).intCd = mintCd(intI)
                udt(intI).blnSEL = fncChecked(intI)
            Next
            Return udt
        End Function
    End Class

    Public Structure TENPO_SET項目
        Dim blnTSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Structure BUMON_SET項目
        Dim blnBSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Structure SEL項目
        Dim blnSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Class Frm店舗選択
        Inherits Frm選択
        Public mudtTENPO_SET() As TENPO_SET項目
        Public mintTenpo_Max As Integer

        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT cd, name FROM tenpo WHERE kaisya = :k ORDER BY cd"

        Protected Overrides Sub subSEL_Set()
            mintTenpo_Max = mintCd.Length
            ReDim mudtTENPO_SET(mintTenpo_Max)
            For intI As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(intI).intCd = mintCd(intI)
                mudtTENPO_SET(intI).blnTSEL = fncChecked(intI)
            Next
        End Sub
    End Class

    Public Class Frm部門選択
        Inherits Frm選択
        Public mudtBUMON_SET() As BUMON_SET項目
        Public mintBumon_Max As Integer

        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT cd, name FROM bumon WHERE kaisya = :k ORDER BY cd"

        Protected Overrides Sub subSEL_Set()
            mintBumon_Max = mintCd.Length
            ReDim mudtBUMON_SET(mintBumon_Max)
            For intI As Integer = 0 To mintBumon_Max - 1
                mudtBUMON_SET(intI).intCd = mintCd(intI)
                mudtBUMON_SET(intI).blnBSEL = fncChecked(intI)
            Next
        End Sub
    End Class

    Public Class Frm仕入選択
        Inherits Frm選択
        Public mudtSiire_SET() As SEL項目
        Public mintSiire_Max As Integer

        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT cd, name FROM siire WHERE kaisya = :k ORDER BY cd"

        Protected Overrides Sub subSEL_Set()
            mintSiire_Max = mintCd.Length
            mudtSiire_SET = fncSEL(mintSiire_Max)
        End Sub
    End Class

    Public Class Frmメーカー選択
        Inherits Frm選択
        Public mudtmaker_SET() As SEL項目
        Public mintmaker_Max As Integer

        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT cd, name FROM maker WHERE kaisya = :k ORDER BY cd"

        Protected Overrides Sub subSEL_Set()
            mintmaker_Max = mintCd.Length
            mudtmaker_SET = fncSEL(mintmaker_Max)
        End Sub
    End Class

    ''' <summary>
    ''' Seasons are the names under main 19.
    ''' </summary>
    Public Class Frm季節選択
        Inherits Frm選択
        Public mudtKISETU_SET() As SEL項目
        Public mintKisetu_Max As Integer

        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT sub, nm FROM sname WHERE kaisya = :k AND main = 19 ORDER BY sub"

        Protected Overrides Sub subSEL_Set()
            mintKisetu_Max = mintCd.Length
            mudtKISETU_SET = fncSEL(mintKisetu_Max)
        End Sub
    End Class

End Namespace
