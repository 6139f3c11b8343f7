''' <summary>Runs SQL for the master and slip classes; parameters come as name, value pairs.</summary>
Friend Module mdlSQL

    Private Function FncSQL_Command(ByVal cnn As OracleConnection, ByVal trn As OracleTransaction, ByVal strSQL As String, ByVal objParam() As Object) As OracleCommand
        ' An object made inside the apply (New clsSYOHN.mclsSYOHN) has only the transaction.
        Dim cmd As New OracleCommand(strSQL, If(cnn, trn.Connection))
        cmd.Transaction = trn
        For i As Integer = 0 To objParam.Length - 2 Step 2
            cmd.Parameters.Add(objParam(i), objParam(i + 1))
        Next
        Return cmd
    End Function

    ''' <summary>The rows that a query returns.</summary>
    Friend Function FncSQL_Table(ByVal cnn As OracleConnection, ByVal trn As OracleTransaction, ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataTable
        Dim dtb As New DataTable
        Using cmd As OracleCommand = FncSQL_Command(cnn, trn, strSQL, objParam)
            Call New OracleDataAdapter(cmd).Fill(dtb)
        End Using
        Return dtb
    End Function

    ''' <summary>Runs an insert, update or delete; returns the number of rows it touched.</summary>
    Friend Function FncSQL_Exec(ByVal cnn As OracleConnection, ByVal trn As OracleTransaction, ByVal strSQL As String, ByVal ParamArray objParam() As Object) As Integer
        Using cmd As OracleCommand = FncSQL_Command(cnn, trn, strSQL, objParam)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

End Module
