' Stand-in for the maker's cls共通 library: mclsTAX, prices with and without tax with the rounding modes.

Namespace cls共通

    Public Class mclsTAX

        ''' <summary>
        ''' 税抜額 → 税込額（税額 = 額 × 税率 / 100 を端数処理して加算）
        ''' </summary>
        ''' <param name="decKIN">税抜額</param>
        ''' <param name="decRITU">税率(%)</param>
        ''' <param name="intKETA">税額の小数桁（呼出側は 0）</param>
        ''' <param name="intHASU">端数処理 0:切捨て 1:四捨五入 2:切上げ</param>
        Public Function GetPriceWithTax(ByVal decKIN As Decimal, ByVal decRITU As Decimal, ByVal intKETA As Integer, ByVal intHASU As Integer) As Decimal
            Return decKIN + fncHasu(decKIN * decRITU / 100D, intKETA, intHASU)
        End Function

        ''' <summary>
        ''' 税込額 → 税抜額（内税額 = 額 × 税率 / (100 + 税率) を端数処理して減算）
        ''' </summary>
        Public Function GetPriceWithoutTax(ByVal decKIN As Decimal, ByVal decRITU As Decimal, ByVal intKETA As Integer, ByVal intHASU As Integer) As Decimal
            Return decKIN - fncHasu(decKIN * decRITU / (100D + decRITU), intKETA, intHASU)
        End Function

        ''' <summary>端数処理（符号はそのまま、絶対値で 切捨て / 四捨五入 / 切上げ）</summary>
        Private Function fncHasu(ByVal decVal As Decimal, ByVal intKETA As Integer, ByVal intHASU As Integer) As Decimal
            Dim decP As Decimal = CDec(10 ^ intKETA)
            Dim decAbs As Decimal = Math.Abs(decVal) * decP
            Select Case intHASU
                Case 1 : decAbs = Math.Floor(decAbs + 0.5D)     '四捨五入
                Case 2 : decAbs = Math.Ceiling(decAbs)          '切上げ
                Case Else : decAbs = Math.Floor(decAbs)         '切捨て
            End Select
            Return Math.Sign(decVal) * decAbs / decP
        End Function

    End Class

End Namespace
