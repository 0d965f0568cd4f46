' Stand-ins for the maker's master-table classes (clsTENPO, clsBUNRI, clsBUMON, clsSYSTM, clsSNAME
' and the others the program only hands the connection to). Each reads the PostgreSQL table that
' stands in for its Oracle master.
Imports System.Data.OracleClient

''' <summary>
''' What every master class holds: the shared connection and the common object.
''' </summary>
Public Class clsMasterBase
    Public mcnnMate As OracleConnection
    Public mobjcommDB As clsCommDB.mclsCommDB

    ''' <summary>
    ''' The name of code intCd of company intKaisya in table strTable; Nothing when absent.
    ''' </summary>
    Protected Function fncName_Get(ByVal strTable As String, ByVal intKaisya As Integer, ByVal intCd As Integer) As String
        Dim cmd As New OracleCommand("SELECT name FROM " & strTable & " WHERE kaisya = :k AND cd = :c", mcnnMate)
        cmd.AddParameter("k", intKaisya)
        cmd.AddParameter("c", intCd)
        Dim obj As Object = cmd.ExecuteScalar()
        Return If(obj Is Nothing, Nothing, CStr(obj))
    End Function

    Protected Function fncTable_Get(ByVal cmd As OracleCommand, ByVal dtb As DataTable) As Integer
        Return New OracleDataAdapter(cmd).Fill(dtb)
    End Function
End Class

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsMasterBase

        Public Structure TENPO項目
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mintGRUP As Integer
        End Structure

        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrTENPO_Name As String
        Public mudtTENPO() As TENPO項目

        Public Function fncTENPO_Check() As Boolean
            mstrTENPO_Name = fncName_Get("tenpo", mintKAISYA, mintCD)
            Return mstrTENPO_Name IsNot Nothing
        End Function

        ''' <summary>
        ''' Fills the division of the store in mudtTENPO(0); False when there is no such store.
        ''' </summary>
        Public Function fnc店舗_get() As Boolean
            Dim cmd As New OracleCommand("SELECT grup FROM tenpo WHERE kaisya = :k AND cd = :c", mcnnMate)
            cmd.AddParameter("k", mudtTENPO(0).mintKAISYA)
            cmd.AddParameter("c", mudtTENPO(0).mintCD)
            Dim obj As Object = cmd.ExecuteScalar()
            If obj Is Nothing Then Return False
            mudtTENPO(0).mintGRUP = CInt(obj)
            Return True
        End Function
    End Class
End Namespace

Namespace clsBUNRI
    Public Class mclsBUNRI
        Inherits clsMasterBase
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrBUNRI_Name As String

        Public Function fncBUNRI_Check() As Boolean
            mstrBUNRI_Name = fncName_Get("bunri", mintKAISYA, mintCD)
            Return mstrBUNRI_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsMasterBase
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrBumon_Name As String

        Public Function fncBumon_Check() As Boolean
            mstrBumon_Name = fncName_Get("bumon", mintKaisya, mintCd)
            Return mstrBumon_Name IsNot Nothing
        End Function

        ''' <summary>
        ''' Adds a zero row to dtbMain for every store and department that the two SQL fragments
        ''' select (stores as A, departments as B), under the store key, the all-stores key and the
        ''' division key as the flags say, leaving keys already in the table alone.
        ''' </summary>
        Public Function FncBUMON_DT_Get_Print_Sub(ByVal dtbMain As DataTable, ByVal blnTenpo As Boolean, ByVal blnAllTenpo As Boolean,
                                                  ByVal blnGrup As Boolean, ByVal str店舗 As String, ByVal str部門 As String) As Boolean
            Dim dtb As New DataTable
            Dim cmd As New OracleCommand("SELECT A.grup AS ""GRUP"", A.cd AS ""TENPO"", B.bunri AS ""BUNRI"", B.cd AS ""BUMON""" &
                                         " FROM tenpo A, bumon B WHERE A.kaisya = :k AND B.kaisya = :k" & str店舗 & str部門 &
                                         " ORDER BY A.cd, B.cd", mcnnMate)
            cmd.AddParameter("k", mintKaisya)
            fncTable_Get(cmd, dtb)

            For Each row As DataRow In dtb.Rows
                If blnTenpo Then subZero_Row_Add(dtbMain, row("GRUP"), row("TENPO"), row("BUNRI"), row("BUMON"))
                If blnGrup Then subZero_Row_Add(dtbMain, row("GRUP"), 99999, row("BUNRI"), row("BUMON"))
                If blnAllTenpo Then subZero_Row_Add(dtbMain, 999, 99999, row("BUNRI"), row("BUMON"))
            Next
            Return True
        End Function

        ''' <summary>
        ''' Adds a row with this key and every other column at its default, unless the key is
        ''' already there.
        ''' </summary>
        Private Sub subZero_Row_Add(ByVal dtbMain As DataTable, ByVal objGrup As Object, ByVal objTenpo As Object,
                                    ByVal objBunri As Object, ByVal objBumon As Object)
            Dim objKey() As Object = {objGrup, objTenpo, objBunri, objBumon}
            If dtbMain.Rows.Find(objKey) IsNot Nothing Then Exit Sub
            Dim rowIns As DataRow = dtbMain.NewRow
            rowIns("GRUP") = objGrup
            rowIns("TENPO") = objTenpo
            rowIns("BUNRI") = objBunri
            rowIns("BUMON") = objBumon
            dtbMain.Rows.Add(rowIns)
        End Sub
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsMasterBase

        Public Structure SYSTM項目
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
        End Structure

        Public mudtSYSTM() As SYSTM項目

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>
        ''' Fills the fiscal start month and closing day of the company in mudtSYSTM(0).
        ''' </summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As New DataTable
            Dim cmd As New OracleCommand("SELECT hajime, sime FROM systm WHERE kaisya = :k", mcnnMate)
            cmd.AddParameter("k", mudtSYSTM(0).mintKAISYA)
            If fncTable_Get(cmd, dtb) = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("hajime"))
            mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("sime"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits clsMasterBase
        Public mintKaisya As Integer

        ''' <summary>
        ''' Fills MAIN, SUB and NM of every name of the company into dtb; returns the row count.
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Integer
            Dim cmd As New OracleCommand("SELECT main AS ""MAIN"", sub AS ""SUB"", nm AS ""NM"" FROM sname WHERE kaisya = :k", mcnnMate)
            cmd.AddParameter("k", mintKaisya)
            Return fncTable_Get(cmd, dtb)
        End Function
    End Class
End Namespace

Namespace clsDBNRI
    Public Class mclsDBNRI
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsREGMF
    Public Class mclsREGMF
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsKMF
    Public Class mclsKMF
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsCLASS
    Public Class mclsCLASS
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsTANAKAN
    Public Class mclsTANAKAN
        Inherits clsMasterBase
    End Class
End Namespace

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleConnection
    End Class
End Namespace
