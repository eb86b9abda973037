' Stand-in for the suite's 共通.cls4Out5In: rounding of an amount to a number of decimals (down / half up / up).
Namespace 共通

    Public Class cls4Out5In

        Public mdecInData As Decimal
        Public mintInType As Integer        ' 0 切捨て, 1 四捨五入, 2 切上げ（いずれも 0 から見て）
        Public mintInKETA As Integer        ' 小数桁数
        Public mdecOutData As Decimal

        Public Sub sub4Out5In()
            Dim decScale As Decimal = CDec(10 ^ mintInKETA)
            Select Case mintInType
                Case 0
                    mdecOutData = Decimal.Truncate(mdecInData * decScale) / decScale
                Case 2
                    mdecOutData = Math.Sign(mdecInData) * Decimal.Ceiling(Math.Abs(mdecInData) * decScale) / decScale
                Case Else
                    mdecOutData = Math.Round(mdecInData, mintInKETA, MidpointRounding.AwayFromZero)
            End Select
        End Sub

    End Class

End Namespace
