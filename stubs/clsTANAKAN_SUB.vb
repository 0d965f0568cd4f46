' Stand-in for the maker's shared library clsTANAKAN_SUB: builds one terminal's put-in work set
' (tanakan_sub) from the put-in table.
Imports System.Data.OracleClient

Namespace clsTANAKAN_SUB

    Public Class mclsTANAKAN_SUB
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintTNMTNO As Integer

        ''' <summary>
        ''' Rebuilds the work set of this company, store and terminal from the put-in rows the
        ''' conditions select; False when nothing was put in or the database failed.
        ''' </summary>
        ''' <remarks>
        ''' Nothing hands this class a connection, so it reads strPath's INI\Setting.XML and opens
        ''' its own, closed again before returning. The three fragments (" AND TENPO …",
        ''' " AND KISETU …", " AND SSDATE …") are appended to the WHERE on tanakan as given.
        ''' </remarks>
        Public Function fncTANAKAN_SUB_SET(ByVal strPath As String, ByVal strTenpoSql As String, ByVal strKisetuSql As String, ByVal strDateSql As String) As Boolean
            Dim objCommDB As New clsCommDB.mclsCommDB With {.mstrPATH = strPath}
            Dim trn As OracleTransaction = Nothing
            Dim cmd As OracleCommand
            Dim intCount As Integer

            If objCommDB.pfc共通開始(Nothing) = False Then Return False
            If objCommDB.pfcDBOpen() = False Then Return False

            Try
                trn = objCommDB.mcnnMate.BeginTransaction()

                cmd = New OracleCommand("DELETE FROM tanakan_sub WHERE kaisya = :kaisya AND wtenpo = :wtenpo AND tnmtno = :tnmtno",
                                        objCommDB.mcnnMate, trn)
                cmd.AddParameter("kaisya", mintKAISYA)
                cmd.AddParameter("wtenpo", mintTENPO)
                cmd.AddParameter("tnmtno", mintTNMTNO)
                cmd.ExecuteNonQuery()

                cmd = New OracleCommand("INSERT INTO tanakan_sub (kaisya, wtenpo, tnmtno, tenpo, jan)" &
                                        " SELECT DISTINCT :kaisya, :wtenpo, :tnmtno, tenpo, jan FROM tanakan" &
                                        " WHERE kaisya = :kaisya" & strTenpoSql & strKisetuSql & strDateSql,
                                        objCommDB.mcnnMate, trn)
                cmd.AddParameter("kaisya", mintKAISYA)
                cmd.AddParameter("wtenpo", mintTENPO)
                cmd.AddParameter("tnmtno", mintTNMTNO)
                intCount = cmd.ExecuteNonQuery()

                ' An empty selection still clears the old work set, so no earlier set is left behind.
                trn.Commit()
                Return intCount > 0
            Catch ex As System.Data.Common.DbException
                If trn IsNot Nothing Then trn.Rollback()
                Return False
            Finally
                objCommDB.mcnnMate.Close()
            End Try
        End Function
    End Class

End Namespace
