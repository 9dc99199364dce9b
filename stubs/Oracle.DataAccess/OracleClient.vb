' Stand-in for Oracle.DataAccess.Client (ODP.NET), which cannot be had here: only the members the
' program calls, each handed on to Npgsql, so that PostgreSQL (see stubs/oracle-compat.sql) does
' the real work in place of Oracle.
Imports System.Data.Common
Imports Npgsql

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Friend ReadOnly mcnn As NpgsqlConnection

        Public Sub New(ByVal connectionString As String)
            mcnn = New NpgsqlConnection(connectionString)
        End Sub

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Function CreateCommand() As DbCommand
            Return mcnn.CreateCommand()
        End Function

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(mcnn.BeginTransaction())
        End Function

        ' Lets the connection stand where a DbCommand takes its DbConnection.
        Public Shared Widening Operator CType(ByVal cnn As OracleConnection) As DbConnection
            Return cnn.mcnn
        End Operator
    End Class

    Public Class OracleTransaction
        Friend ReadOnly mtrn As NpgsqlTransaction

        Friend Sub New(ByVal trn As NpgsqlTransaction)
            mtrn = trn
        End Sub

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub
    End Class

    Public Class OracleCommand
        Private ReadOnly mcmd As New NpgsqlCommand

        Public Property CommandType As System.Data.CommandType
            Get
                Return mcmd.CommandType
            End Get
            Set(ByVal value As System.Data.CommandType)
                mcmd.CommandType = value
            End Set
        End Property

        Public Property CommandText As String
            Get
                Return mcmd.CommandText
            End Get
            Set(ByVal value As String)
                mcmd.CommandText = value
            End Set
        End Property

        Public Property Connection As OracleConnection

        Public Property Transaction As OracleTransaction

        Public Function ExecuteNonQuery() As Integer
            mcmd.Connection = Connection.mcnn
            mcmd.Transaction = If(Transaction Is Nothing, Nothing, Transaction.mtrn)
            Return mcmd.ExecuteNonQuery()
        End Function
    End Class

    ' Named by the program's declarations only; nothing reads through it.
    Public Class OracleDataReader
    End Class

End Namespace
