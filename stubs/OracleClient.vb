' Stand-in for System.Data.OracleClient (the Oracle data provider): only the members the other
' stand-ins call. Each class hands its work on to Npgsql against the PostgreSQL server that
' stands in for the Oracle server.
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend mcnn As New NpgsqlConnection

        Public Property ConnectionString As String
            Get
                Return mcnn.ConnectionString
            End Get
            Set(value As String)
                mcnn.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(mcnn.BeginTransaction())
        End Function
    End Class

    Public Class OracleTransaction
        Friend mtrn As NpgsqlTransaction

        Friend Sub New(trn As NpgsqlTransaction)
            mtrn = trn
        End Sub

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub
    End Class

    ''' <summary>
    ''' Parameters are written :name in the SQL, as Oracle writes them.
    ''' </summary>
    Public Class OracleCommand
        Friend mcmd As NpgsqlCommand

        Public Sub New(strSQL As String, cnn As OracleConnection, Optional trn As OracleTransaction = Nothing)
            mcmd = New NpgsqlCommand(strSQL, cnn.mcnn, If(trn Is Nothing, Nothing, trn.mtrn))
        End Sub

        ''' <summary>
        ''' The real OracleCommand has no AddParameter method; parameters go through its Parameters
        ''' collection. In this stub a Nothing value is sent as DBNull.
        ''' </summary>
        Public Sub AddParameter(strName As String, objValue As Object)
            mcmd.Parameters.AddWithValue(strName, If(objValue, DBNull.Value))
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return mcmd.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return mcmd.ExecuteScalar()
        End Function
    End Class

    Public Class OracleDataAdapter
        Private mcmd As OracleCommand

        Public Sub New(cmd As OracleCommand)
            mcmd = cmd
        End Sub

        Public Function Fill(dtb As DataTable) As Integer
            Using adp As New NpgsqlDataAdapter(mcmd.mcmd)
                Return adp.Fill(dtb)
            End Using
        End Function
    End Class

End Namespace
