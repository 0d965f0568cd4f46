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

        Public CntHP As New cntHeadPanel
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel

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

        ''' <summary>
        ''' Enables the function keys as Fkey says.
        ''' </summary>
        Public Sub subFkey_Function()
        End Sub

    End Class

    ''' <summary>
    ''' The header panel: title, program name, version, store, terminal, operator, printer.
    ''' </summary>
    Public Class cntHeadPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(11) As String

        Public Sub mcntHP_Init()
        End Sub

        Public Sub mcntHP_Disp()
        End Sub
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
        Inherits System.Windows.Forms.Form
        Public mudtTENPO_SET() As TENPO_SET項目
        Public mintTenpo_Max As Integer
    End Class

    Public Class Frm部門選択
        Inherits System.Windows.Forms.Form
        Public mudtBUMON_SET() As BUMON_SET項目
        Public mintBumon_Max As Integer
    End Class

    Public Class Frm仕入選択
        Inherits System.Windows.Forms.Form
        Public mudtSiire_SET() As SEL項目
        Public mintSiire_Max As Integer
    End Class

    Public Class Frmメーカー選択
        Inherits System.Windows.Forms.Form
        Public mudtmaker_SET() As SEL項目
        Public mintmaker_Max As Integer
    End Class

    Public Class Frm季節選択
        Inherits System.Windows.Forms.Form
        Public mudtKISETU_SET() As SEL項目
        Public mintKisetu_Max As Integer
    End Class

End Namespace
