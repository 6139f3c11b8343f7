Namespace clsSYOHNPR

    ''' <summary>Product history: copies a store product row with its PR_ values into SYOHNPR.</summary>
    Public Class mclsSYOHNPR

        Public mcnnMate As OracleConnection
        Public mtrnOracle As OracleTransaction
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mlngCD As Long
        Public mintPR_MODE As Integer
        Public mintPR_DATE As Integer
        Public mintPR_TIME As Integer
        Public mintPR_TNMTNO As Integer
        Public mlngPR_TANTO As Long
        Public mstrPR_PGMID As String

        ''' <summary>
        ''' SYOHN's columns are followed by six PR_ values, so SYOHNPR must have SYOHN's columns in
        ''' the same order, followed by these six.
        ''' </summary>
        Public Sub subSYOHN_To_SYOHNPR_SQL(ByRef strSQL As String)
            strSQL = "INSERT INTO SYOHNPR SELECT S.*, :PR_MODE, :PR_DATE, :PR_TIME, :PR_TNMTNO, :PR_TANTO, :PR_PGMID" &
                     " FROM SYOHN S WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"
        End Sub

        ''' <summary>Runs the SQL inside mtrnOracle with the object's fields as parameters.</summary>
        Public Function FncSQL_write_Exec_No(ByVal strSQL As String) As Boolean
            Try
                ' Every key and PR_ pair is passed, so the statement from subSYOHN_To_SYOHNPR_SQL
                ' finds every name it uses.
                FncSQL_Exec(mcnnMate, mtrnOracle, strSQL, "KAISYA", mintKAISYA, "TENPO", mintTENPO, "CD", mlngCD,
                            "PR_MODE", mintPR_MODE, "PR_DATE", mintPR_DATE, "PR_TIME", mintPR_TIME,
                            "PR_TNMTNO", mintPR_TNMTNO, "PR_TANTO", mlngPR_TANTO, "PR_PGMID", mstrPR_PGMID)
                Return True
            Catch
                ' A failure is not logged; the caller only gets False, and the transaction is left
                ' for the caller to end.
                Return False
            End Try
        End Function

    End Class

End Namespace
