' Stand-in for Oracle's data provider (assembly Oracle.DataAccess): no Oracle server can be had
' here, so each class hands its work on to Npgsql and a local PostgreSQL. Only the members that
' H7045NS calls are present. Parameters are written :name in the SQL, which Npgsql accepts.
Imports System.Data
Imports Npgsql

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Implements IDisposable

        Friend ReadOnly mcnn As NpgsqlConnection

        Public Sub New()
            mcnn = New NpgsqlConnection()
        End Sub

        Public Sub New(ByVal connectionString As String)
            mcnn = New NpgsqlConnection(connectionString)
        End Sub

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
            Return New OracleTransaction(mcnn.BeginTransaction(), Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcnn.Dispose()
        End Sub
    End Class

    Public Class OracleTransaction
        Friend ReadOnly mtrn As NpgsqlTransaction

        Friend Sub New(ByVal trn As NpgsqlTransaction, ByVal cnn As OracleConnection)
            mtrn = trn
            Connection = cnn
        End Sub

        Public ReadOnly Property Connection As OracleConnection

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub
    End Class

    Public Class OracleParameterCollection
        Private ReadOnly mcmd As NpgsqlCommand

        Friend Sub New(ByVal cmd As NpgsqlCommand)
            mcmd = cmd
        End Sub

        ''' <summary>Binds value to :name in the command text; Nothing binds NULL.</summary>
        Public Sub Add(ByVal name As String, ByVal value As Object)
            ' Npgsql matches parameters by name, so the order of the pairs in objParam does not
            ' matter in this stub. Oracle's own provider binds by position unless BindByName is
            ' set, so there the pairs must follow the order of the placeholders in the SQL.
            mcmd.Parameters.AddWithValue(name.TrimStart(":"c), If(value, DBNull.Value))
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable

        Friend ReadOnly mcmd As NpgsqlCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            mcmd = New NpgsqlCommand(commandText, connection.mcnn)
            Parameters = New OracleParameterCollection(mcmd)
        End Sub

        Public ReadOnly Property Parameters As OracleParameterCollection

        Public WriteOnly Property Transaction As OracleTransaction
            Set(ByVal value As OracleTransaction)
                mcmd.Transaction = If(value Is Nothing, Nothing, value.mtrn)
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return mcmd.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcmd.Dispose()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Private ReadOnly madp As NpgsqlDataAdapter

        Public Sub New(ByVal command As OracleCommand)
            madp = New NpgsqlDataAdapter(command.mcmd)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return madp.Fill(dataTable)
        End Function
    End Class

End Namespace
