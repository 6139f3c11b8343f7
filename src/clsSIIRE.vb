Namespace clsSIIRE

    ''' <summary>Holder for the SIIRE master; the program only hands it the connection and gobjCommDB.</summary>
    Public Class mclsSIIRE

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class

End Namespace
