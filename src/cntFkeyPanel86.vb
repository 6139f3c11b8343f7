Namespace cntFkeyPanel86

    ''' <summary>Function-key bar: buttons F1–F12, a message line and a progress bar.</summary>
    Public Class cntFkeyPanel86
        Inherits System.Windows.Forms.UserControl

        Public Event cntFkey_Down(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer

        Public Sub mcntFP_Init()
        End Sub

        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        End Sub

        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
        End Sub

    End Class

End Namespace
