Namespace cntHaedPanel86

    ''' <summary>Header: title, name, version, store, terminal, operator and printer.</summary>
    Public Class cntHeadPanel86
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(11) As String

        Public Sub mcntHP_Init()
        End Sub

        Public Sub mcntHP_Disp()
        End Sub

    End Class

End Namespace
