' Stand-in for the maker's emergency product registration Frm商品緊急登録: saves a new SYOHN row under the next in-store JAN.

Namespace Frm商品緊急登録

    ''' <summary>
    ''' 商品緊急登録（商品名・部門・売価・原価を入力、JAN は gintJan_Head で始まる次の番号）
    ''' </summary>
    Public Class Frm商品緊急登録
        Inherits Form

#Region "変数"
        '■入力
        Public gstrInPGMID As String = ""
        Public gintIn端数処理 As Integer                '税込単価の端数処理
        Public gintInKinkyu As Integer                  '呼出し元（4:返品入力…）
        Public gintInSyohnTenpoLock As Integer          '1:店舗0に登録
        Public gintJan_Head As Integer                  'JAN の先頭
        Public CommDB As clsCommDB.mclsCommDB
        Public gFrmMs_Get As FrmMs_Get.mFrmMs_Get       '部門検索
        Public gintInTenpo As Integer

        '■出力
        Public SyohnCd As Long?

        '■画面
        Public txtNM As New TextBox
        Public WithEvents txtBumon As New TextBox
        Public lblBumonNM As New Label
        Public txtUKIN As New TextBox
        Public txtDKIN As New TextBox
        Public lblMsg As New Label
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            Dim intTop As Integer = 16
            subInitDialog(Me, "商品緊急登録")
            Me.ClientSize = New Size(460, 230)
            For Each objRow In {New Object() {"商品名:", txtNM, 300}, New Object() {"部門:", txtBumon, 80} _
                              , New Object() {"売価(税抜):", txtUKIN, 120}, New Object() {"原価(税抜):", txtDKIN, 120}}
                Me.Controls.Add(New Label With {.Text = CStr(objRow(0)), .AutoSize = False, .TextAlign = ContentAlignment.MiddleRight, .Bounds = New Rectangle(8, intTop + 2, 100, 20)})
                CType(objRow(1), TextBox).SetBounds(116, intTop, CInt(objRow(2)), 23)
                Me.Controls.Add(CType(objRow(1), TextBox))
                intTop += 32
            Next
            txtUKIN.TextAlign = HorizontalAlignment.Right
            txtDKIN.TextAlign = HorizontalAlignment.Right
            lblBumonNM.SetBounds(204, 50, 240, 20)
            lblMsg.SetBounds(16, 146, 430, 20)
            lblMsg.ForeColor = Color.Red
            btnOK.Text = "登録"
            btnOK.SetBounds(256, 186, 90, 28)
            btnCancel.Text = "キャンセル"
            btnCancel.SetBounds(356, 186, 90, 28)
            btnCancel.DialogResult = DialogResult.Cancel
            Me.Controls.AddRange(New Control() {lblBumonNM, lblMsg, btnOK, btnCancel})
            Me.CancelButton = btnCancel
        End Sub

#Region "部門"
        '   Home・ダブルクリックで部門検索
        Private Sub txtBumon_KeyDown(sender As Object, e As KeyEventArgs) Handles txtBumon.KeyDown
            If e.KeyCode = Keys.Home Then subBumon_Get()
        End Sub

        Private Sub txtBumon_DoubleClick(sender As Object, e As EventArgs) Handles txtBumon.DoubleClick
            subBumon_Get()
        End Sub

        Private Sub subBumon_Get()
            With gFrmMs_Get
                .mintInMaster = 5
                .mintInKaisya = fncKaisya()
                .mblnInCond1_Flag = False
                .ShowDialog()
                If .mblnOutFlag Then
                    txtBumon.Text = .mlngOutCD.ToString
                    lblBumonNM.Text = .mstrOutNM
                End If
            End With
        End Sub

        Private Sub txtBumon_Validated(sender As Object, e As EventArgs) Handles txtBumon.Validated
            Dim objBumon As clsBUMON.mclsBUMON = fncBumon()
            lblBumonNM.Text = If(objBumon Is Nothing, "部門が未登録です", objBumon.mudtBUMON(0).mstrNM)
        End Sub

        Private Function fncBumon() As clsBUMON.mclsBUMON
            Dim objBumon As New clsBUMON.mclsBUMON(CommDB.mcnnMate)
            objBumon.mudtBUMON(0).mintKAISYA = fncKaisya()
            objBumon.mudtBUMON(0).mintCD = CInt(fncToLng(txtBumon.Text))
            If objBumon.fnc部門_get() = False Then Return Nothing
            Return objBumon
        End Function

        Private Function fncKaisya() As Integer
            Return CInt(Val(CommDB.Xml初期設定.Xml会社))
        End Function
#End Region

#Region "登録"
        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            Dim objBumon As clsBUMON.mclsBUMON
            Dim objTax As clsTAXMF.TaxInfo
            Dim decUKIN As Decimal
            Dim decDKIN As Decimal
            Dim lngJAN As Long

            lblMsg.Text = ""
            objBumon = fncBumon()
            If Trim(txtNM.Text) = "" Then
                lblMsg.Text = "商品名を入力して下さい"
            ElseIf objBumon Is Nothing Then
                lblMsg.Text = "部門が未登録です"
            ElseIf Not Decimal.TryParse(txtUKIN.Text, decUKIN) OrElse Not Decimal.TryParse(If(Trim(txtDKIN.Text) = "", "0", txtDKIN.Text), decDKIN) Then
                lblMsg.Text = "売価・原価は数字で入力して下さい"
            End If
            If lblMsg.Text <> "" Then Exit Sub

            ' 税込単価は部門の税率で（非課税は税抜と同じ）
            Dim objTaxmf As New clsTAXMF.mclsTAXMF(CommDB.mcnnMate)
            Dim intToday As Integer = CInt(Format(Today, "yyyyMMdd"))
            objTax = objTaxmf.GetTaxInfo(objBumon.mudtBUMON(0).EffectiveTaxNo1, intToday)
            If objTax Is Nothing Then
                lblMsg.Text = "税率の取得失敗"
                Exit Sub
            End If
            Dim objCalc As New cls共通.mclsTAX
            Dim decRITU As Decimal = If(objBumon.mudtBUMON(0).mintURITAX = 2, 0D, objTax.RITU)
            ' 税率切替時の単価は部門の税番号2で（無ければ税番号1と同じ）
            Dim objTax2 As clsTAXMF.TaxInfo = objTaxmf.GetTaxInfo(objBumon.mudtBUMON(0).EffectiveTaxNo2, intToday)
            Dim decRITU2 As Decimal = If(objTax2 Is Nothing OrElse objBumon.mudtBUMON(0).mintURITAX = 2, decRITU, objTax2.RITU)

            Try
                lngJAN = fncNextJAN()
                If lngJAN = 0 Then
                    lblMsg.Text = "JAN " & gintJan_Head & " の空き番号がありません"
                    Exit Sub
                End If
                ' 課税区分 9 = 部門に従う、税番号 0 = 部門の税番号
                fncExecute(CommDB.mcnnMate, "INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON, TEIKA, UKIN, UKINS, UKIN_K2, UKINS_K2, DKIN, DKINS, URITAX, TAXNO1)" &
                           " VALUES (:KAISYA, :TENPO, :CD, :NM, :BUMON, :UKIN, :UKIN, :UKINS, :UKIN, :UKINS2, :DKIN, :DKINS, 9, 0)",
                           "KAISYA", fncKaisya(), "TENPO", If(gintInSyohnTenpoLock = 1, 0, gintInTenpo), "CD", lngJAN, "NM", Trim(txtNM.Text),
                           "BUMON", objBumon.mudtBUMON(0).mintCD, "UKIN", decUKIN,
                           "UKINS", objCalc.GetPriceWithTax(decUKIN, decRITU, 0, gintIn端数処理),
                           "UKINS2", objCalc.GetPriceWithTax(decUKIN, decRITU2, 0, gintIn端数処理), "DKIN", decDKIN,
                           "DKINS", objCalc.GetPriceWithTax(decDKIN, decRITU, 0, gintIn端数処理))
            Catch ex As Exception
                lblMsg.Text = ex.Message
                Exit Sub
            End Try

            SyohnCd = lngJAN
            Me.DialogResult = DialogResult.OK
        End Sub

        '   gintJan_Head で始まる13桁の次の番号（末尾はチェックデジット）。空きが無ければ 0
        Private Function fncNextJAN() As Long
            Dim strHead As String = gintJan_Head.ToString
            Dim lngUnit As Long = CLng(10 ^ (12 - strHead.Length))      '本体12桁のうち先頭以外
            Dim lngLow As Long = gintJan_Head * lngUnit
            Dim dtb As DataTable = fncSelect(CommDB.mcnnMate, "SELECT MAX(CD) AS CD FROM SYOHN WHERE KAISYA = :KAISYA AND CD BETWEEN :LOW AND :HIGH" _
                                               , "KAISYA", fncKaisya(), "LOW", lngLow * 10, "HIGH", (lngLow + lngUnit) * 10 - 1)
            Dim lngBody As Long = If(IsDBNull(dtb.Rows(0)(0)), lngLow, CLng(dtb.Rows(0)(0)) \ 10) + 1
            If lngLow + lngUnit <= lngBody Then Return 0

            ' チェックデジット（右から奇数桁×3 + 偶数桁）
            Dim strBody As String = lngBody.ToString("000000000000")
            Dim intSum As Integer = 0
            For intI As Integer = 0 To 11
                intSum += CInt(strBody.Substring(11 - intI, 1)) * If(intI Mod 2 = 0, 3, 1)
            Next
            Return lngBody * 10 + (10 - intSum Mod 10) Mod 10
        End Function
#End Region

    End Class

End Namespace
