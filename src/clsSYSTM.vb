Namespace clsSYSTM

    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHASU As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    ''' <summary>System master: rounding (HASU), first month (HAJIME) and closing day (SIME).</summary>
    Public Class mclsSYSTM

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New udtSYSTM
        End Sub

        ''' <summary>Reads the system row of mudtSYSTM(0).mintKAISYA; False when there is none.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As DataTable = FncSQL_Table(mcnnMate, Nothing, "SELECT HASU, HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", "KAISYA", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            With mudtSYSTM(0)
                .mintHASU = dtb.Rows(0)("HASU")
                .mintHAJIME = dtb.Rows(0)("HAJIME")
                .mintSIME = dtb.Rows(0)("SIME")
            End With
            Return True
        End Function

    End Class

End Namespace
