Namespace clsTAX

    ''' <summary>Tax calculation: an amount plus its tax at mintTAX percent, rounded as mintInType says.</summary>
    Public Class mclsTAX

        Public mdecTAXOutData As Decimal
        Public mintInType As Integer
        Public mintTAX As Integer
        Public mdecTAXInData As Decimal

        ''' <summary>mintInType 0 cuts the tax, 1 rounds it half up, 2 rounds it up (away from zero).</summary>
        Public Sub subTAXIN()
            Dim decTax As Decimal = mdecTAXOutData * mintTAX / 100
            Select Case mintInType
                Case 1
                    decTax = Math.Round(decTax, MidpointRounding.AwayFromZero)
                Case 2
                    decTax = Math.Sign(decTax) * Math.Ceiling(Math.Abs(decTax))
                Case Else
                    decTax = Math.Truncate(decTax)
            End Select
            mdecTAXInData = mdecTAXOutData + decTax
        End Sub

    End Class

End Namespace
