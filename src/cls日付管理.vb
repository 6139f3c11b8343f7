Namespace cls日付管理

    ''' <summary>Period dates: week start, first month and closing day.</summary>
    Public Class mcls日付管理

        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer

    End Class

End Namespace
