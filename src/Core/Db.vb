Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Provides the connection and command helpers that every query in the BLL classes uses.
    ''' </summary>
    Friend Module Db

        ''' <summary>
        ''' Each call opens a new connection from the "BloodBank" connection string. The caller owns
        ''' it and must dispose it.
        ''' </summary>
        Function Connect() As NpgsqlConnection
            Dim conn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("BloodBank").ConnectionString)
            conn.Open()
            Return conn
        End Function

        Function Param(name As String, value As Object) As NpgsqlParameter
            Return New NpgsqlParameter(name, If(value, DBNull.Value))
        End Function

        ''' <summary>
        ''' Uses a connection of its own that is closed before the filled table is returned, so it
        ''' never joins a transaction.
        ''' </summary>
        Function Table(sql As String, ParamArray parameters As NpgsqlParameter()) As DataTable
            Dim result As New DataTable
            Using conn = Connect(), cmd As New NpgsqlCommand(sql, conn), adapter As New NpgsqlDataAdapter(cmd)
                cmd.Parameters.AddRange(parameters)
                adapter.Fill(result)
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Returns the first column of the first row, Nothing when there are no rows, and DBNull
        ''' for a NULL value.
        ''' </summary>
        Function Scalar(sql As String, ParamArray parameters As NpgsqlParameter()) As Object
            Using conn = Connect(), cmd As New NpgsqlCommand(sql, conn)
                cmd.Parameters.AddRange(parameters)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' Runs on the transaction's own connection. With a RETURNING clause, a Nothing result
        ''' shows that no row matched.
        ''' </summary>
        Function Execute(tx As NpgsqlTransaction, sql As String, ParamArray parameters As NpgsqlParameter()) As Object
            Using cmd As New NpgsqlCommand(sql, tx.Connection, tx)
                cmd.Parameters.AddRange(parameters)
                Return cmd.ExecuteScalar()
            End Using
        End Function

    End Module

End Namespace
