' Stand-in for System.Data.OracleClient: no Oracle server can be had here, so the connection
' hands on to the PostgreSQL stand-in database (stubs/db) through Npgsql. The connection string
' is an Npgsql one, kept in the common settings (Xmlオラクル).
Imports Npgsql

Namespace System.Data.OracleClient
    Public Class OracleConnection
        Friend ReadOnly mcnnPg As New NpgsqlConnection

        Public Property ConnectionString As String
            Get
                Return mcnnPg.ConnectionString
            End Get
            Set(ByVal value As String)
                mcnnPg.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnnPg.State
            End Get
        End Property

        Public Sub Open()
            mcnnPg.Open()
        End Sub

        Public Sub Close()
            mcnnPg.Close()
        End Sub

        ''' <summary>A command whose values go in as parameters @p0, @p1, ...</summary>
        Friend Function Command(ByVal strSQL As String, ByVal ParamArray objArgs() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(strSQL, mcnnPg)
            For intI As Integer = 0 To objArgs.Length - 1
                cmd.Parameters.AddWithValue("p" & intI, objArgs(intI))
            Next
            Return cmd
        End Function

        ''' <summary>Runs a query and returns its rows.</summary>
        Friend Function Table(ByVal strSQL As String, ByVal ParamArray objArgs() As Object) As DataTable
            Dim dtb As New DataTable
            Using cmd = Command(strSQL, objArgs), rdr = cmd.ExecuteReader()
                dtb.Load(rdr)
            End Using
            Return dtb
        End Function

        ''' <summary>The first column of the first row, or Nothing when there is none.</summary>
        Friend Function Scalar(ByVal strSQL As String, ByVal ParamArray objArgs() As Object) As Object
            Using cmd = Command(strSQL, objArgs)
                Dim obj = cmd.ExecuteScalar()
                Return If(IsDBNull(obj), Nothing, obj)
            End Using
        End Function
    End Class
End Namespace
