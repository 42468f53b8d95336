' Stand-in for System.Data.OracleClient: no Oracle server can be had here, so each class hands its
' calls to Npgsql and PostgreSQL. Parameters are written :NAME, as Oracle and Npgsql both take them.
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend ReadOnly Inner As New NpgsqlConnection

        Public Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Empty, unlike System.Data.OracleClient's OracleTransaction, which has Commit and Rollback.
    ''' </summary>
    Public Class OracleTransaction
    End Class

    ''' <summary>
    ''' Has no CommandText, Connection or ExecuteNonQuery, unlike System.Data.OracleClient's
    ''' OracleCommand.
    ''' </summary>
    Public Class OracleCommand
        Friend ReadOnly Inner As NpgsqlCommand

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            Inner = New NpgsqlCommand(strSQL, cnn.Inner)
        End Sub

        Public ReadOnly Property Parameters As NpgsqlParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

    End Class

    Public Class OracleDataAdapter
        Private ReadOnly mcmd As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mcmd = cmd
        End Sub

        Public Function Fill(ByVal dtb As DataTable) As Integer
            Using adp As New NpgsqlDataAdapter(mcmd.Inner)
                Return adp.Fill(dtb)
            End Using
        End Function
    End Class

End Namespace
