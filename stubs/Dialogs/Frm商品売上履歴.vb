' Stand-in for the maker's product sales history dialog Frm商品売上履歴: the product's past sales lines from URTZM.

Namespace Frm商品売上履歴

    ''' <summary>
    ''' 商品売上履歴
    ''' </summary>
    Public Class mFrm商品売上履歴
        Inherits mFrm売上履歴

        Public lngJAN As Long

        Public Sub New()
            MyBase.New("商品売上履歴")
        End Sub

        Private Sub mFrm商品売上履歴_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            subLoad("JAN", lngJAN, "SELECT " & fncSyohnNmSQL(":KAISYA", ":JAN", ":TENPO", intSyohnTenpoLock) & " AS NM FROM DUAL",
                    "SELECT A.DDATE, A.TENPO, A.DENP, CASE A.KUBN WHEN 1 THEN '売上' ELSE '返品' END AS KUBN_NM" &
                    ", A.CCD, K.NM AS KMF_NM, A.KOSU, A.URKIN, A.URKEI" &
                    " FROM URTZM A LEFT JOIN KMF K ON K.KAISYA = A.KAISYA AND K.CD = A.KYAKU" &
                    " WHERE A.KAISYA = :KAISYA AND A.JAN = :JAN AND A.BGYO = 0 AND A.DELDATE = 0",
                    "伝票日付", "店舗", "伝票番号", "区分", "顧客", "顧客名", "数量", "売単価", "売上計")
        End Sub

    End Class

End Namespace
