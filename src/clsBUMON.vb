Namespace clsBUMON

    ''' <summary>Holder for the BUMON master; the program only hands it the connection and gobjCommDB.</summary>
    Public Class mclsBUMON

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class

End Namespace
