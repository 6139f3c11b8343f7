Namespace FrmMs_Get

    ''' <summary>Master lookup form; the program only hands it the connection.</summary>
    Public Class mFrmMs_Get
        Inherits System.Windows.Forms.Form

        Public mcnnMate As OracleConnection

    End Class

End Namespace
