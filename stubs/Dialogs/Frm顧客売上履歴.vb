' Stand-in for the maker's customer sales history dialog Frm顧客売上履歴: the customer's past sales lines from URTZM.

Namespace Frm顧客売上履歴

    ''' <summary>
    ''' 顧客売上履歴
    ''' </summary>
    Public Class mFrm顧客売上履歴
        Inherits mFrm売上履歴

        Public lngCCD As Long

        Public Sub New()
            MyBase.New("顧客売上履歴")
        End Sub

        Private Sub mFrm顧客売上履歴_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' 商品名は店舗の行、無ければ店舗0の行
            subLoad("CCD", lngCCD, "SELECT MAX(NM) AS NM FROM KMF WHERE KAISYA = :KAISYA AND CCD = :CCD",
                    "SELECT A.DDATE, A.TENPO, A.DENP, CASE A.KUBN WHEN 1 THEN '売上' ELSE '返品' END AS KUBN_NM" &
                    ", A.JAN, " & fncSyohnNmSQL("A.KAISYA", "A.JAN", "A.TENPO", intSyohnTenpoLock) & " AS SYOHN_NM" &
                    ", A.KOSU, A.URKIN, A.URKEI" &
                    " FROM URTZM A" &
                    " WHERE A.KAISYA = :KAISYA AND A.CCD = :CCD AND A.BGYO = 0 AND A.DELDATE = 0",
                    "伝票日付", "店舗", "伝票番号", "区分", "ＪＡＮ", "商品名", "数量", "売単価", "売上計")
        End Sub

    End Class

End Namespace
