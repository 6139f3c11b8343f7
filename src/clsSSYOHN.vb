Namespace clsSSYOHN

    ''' <summary>Holder for the SSYOHN master; the program only hands it the connection and gobjCommDB.</summary>
    Public Class mclsSSYOHN

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class

End Namespace
