Namespace clsTAXMF

    ''' <summary>Tax-rate master: RITU1 before ZDATE, RITU2 from ZDATE on.</summary>
    Public Class mclsTAXMF

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mintZDATE As Integer
        Public mdecRITU1 As Decimal
        Public mdecRITU2 As Decimal

        ''' <summary>Reads the rate row of mintKAISYA and mintCD; False when there is none.</summary>
        Public Function fncTAXMF_Check() As Boolean
            Dim dtb As DataTable = FncSQL_Table(mcnnMate, Nothing, "SELECT ZDATE, RITU1, RITU2 FROM TAXMF WHERE KAISYA = :KAISYA AND CD = :CD",
                                                "KAISYA", mintKAISYA, "CD", mintCD)
            If dtb.Rows.Count = 0 Then Return False
            mintZDATE = dtb.Rows(0)("ZDATE")
            mdecRITU1 = dtb.Rows(0)("RITU1")
            mdecRITU2 = dtb.Rows(0)("RITU2")
            Return True
        End Function

    End Class

End Namespace
