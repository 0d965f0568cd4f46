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

        Public gudtOutTable_1 As New DataTable

        ''' <summary>
        ''' Every parameter back to its starting value.
        ''' </summary>
        Public Sub subPara_new()
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
