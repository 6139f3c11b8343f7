Namespace clsSNAME

    Public Structure udtSNAME
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mdecVALUE1 As Decimal
        Public mdecVALUE2 As Decimal
    End Structure

    ''' <summary>Misc-name master: the values of one (KAISYA, MAIN, SUB) row.</summary>
    Public Class mclsSNAME

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As udtSNAME

        ''' <summary>Reads VALUE1 and VALUE2 of the row in mudtSNAME(0); False when there is none.</summary>
        Public Function fncその他名_get() As Boolean
            Dim dtb As DataTable
            With mudtSNAME(0)
                dtb = FncSQL_Table(mcnnMate, Nothing, "SELECT VALUE1, VALUE2 FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB",
                                   "KAISYA", .mintKAISYA, "MAIN", .mintMAIN, "SUB", .mlngSUB)
                If dtb.Rows.Count = 0 Then Return False
                .mdecVALUE1 = dtb.Rows(0)("VALUE1")
                .mdecVALUE2 = dtb.Rows(0)("VALUE2")
            End With
            Return True
        End Function

    End Class

End Namespace
