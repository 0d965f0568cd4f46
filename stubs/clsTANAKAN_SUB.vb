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
        Public Function fncTANAKAN_SUB_SET(ByVal strPath As String, ByVal strTenpoSql As String, ByVal strKisetuSql As String, ByVal strDateSql As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
