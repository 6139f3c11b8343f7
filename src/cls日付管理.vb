Namespace cls日付管理

    ''' <summary>Period dates: week start, first month and closing day.</summary>
    Public Class mcls日付管理

        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer

        ''' <summary>The closing date of the period of month dte月: day mint締日, or the month end for 99 (or any day past it).</summary>
        Public Function fnc締日(ByVal dte月 As Date) As Date
            Dim dte末日 As Date = New Date(dte月.Year, dte月.Month, 1).AddMonths(1).AddDays(-1)
            If mint締日 < 1 OrElse mint締日 >= dte末日.Day Then Return dte末日
            Return New Date(dte月.Year, dte月.Month, mint締日)
        End Function

    End Class

End Namespace
