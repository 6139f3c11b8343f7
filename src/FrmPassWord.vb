Namespace FrmPassWord

    ''' <summary>Supervisor password dialog: OK puts the number typed into mintPassWord.</summary>
    Public Class mFrmPassWord
        Inherits System.Windows.Forms.Form

        Public mintPassWord As Integer

    End Class

End Namespace
