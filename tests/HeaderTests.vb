''' <summary>
''' 伝票ヘッダー：顧客・客層・日付・伝票番号（空白 Enter で採番）から明細を開く
''' </summary>
<Collection("画面")>
Public Class HeaderTests

    ''' <summary>顧客 1001（端数 1・掛率区分 1）のいるデータベースで画面を開き、ヘッダーを入れる</summary>
    Friend Shared Function OpenWithHeader(Optional ByVal strDenp As String = "", Optional ByVal intPrintMode As Integer = 0) As frmH0501YS
        NewDatabase()
        ' Customer 1001 with taxcomp 1 and bkkubn 1, which the line tests rely on for rounding and
        ' for picking the rate class in syritu.
        Sql("INSERT INTO kmf (kaisya, cd, ccd, nm, taxcomp, bkkubn) VALUES (1, 1001, 1001, '山田商店', 1, 1);")
        WriteSettings(intPrintMode:=intPrintMode)
        Dim frm = OpenForm()
        frm.txt顧客.Text = "1001"
        ' Setting Text does not raise Validated, which WinForms raises on a focus change, so the
        ' handler is called directly to look the customer up.
        CallPrivate(frm, "txt顧客_Validated", frm.txt顧客, EventArgs.Empty)
        frm.txt客層.Text = "1"
        frm.txtDDate.Text = "2026/12/15"
        frm.txtDenp.Text = strDenp
        ' Enter is not pressed, so callers can add rows, such as a clashing slip or a retired
        ' staff member, before the header is checked.
        Return frm
    End Function

    <Fact>
    Public Sub 空白の伝票番号でEnterすると採番して明細を開く()
        Using frm = OpenWithHeader()
            Assert.Equal("山田商店", frm.lbl顧客NM.Text)
            ' A blank slip number in a new database is numbered 1, the store field locks, and the
            ' grid opens with one empty row.
            PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
            Assert.Equal("1", frm.txtDenp.Text)
            Assert.Equal(1, frm.mrsMeisai.RowCount)
            Assert.False(frm.txtTenpo.Enabled)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub 既にある伝票番号は断る()
        Using frm = OpenWithHeader("3")
            Sql("INSERT INTO urtzt (kaisya, s_date, tenpo, regno, kubn, kyaku, ddate, denp, dkubn) VALUES (1, 20261215, 1, 905, 1, 1001, 20261215, 3, 0);")
            ' Slip 3 already exists with the same key, so no rows open.
            PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
            Assert.Equal(0, frm.mrsMeisai.RowCount)
            Assert.Contains("既にこの伝票はあります。 処理を中止します。", Messages)
        End Using
    End Sub

    <Fact>
    Public Sub 削除された担当者は一覧に出ずヘッダーの確認で断る()
        Using frm = OpenWithHeader()
            Sql("INSERT INTO tanto (kaisya, cd, nm, deldate) VALUES (1, 4, '退職 四郎', 20260101);")
            subMF_Index_Get_Tanto(frm.cboTanto)
            ' Only code 7, already in the new database, is listed; code 4 has a deldate and is
            ' left out.
            Assert.Equal({"7:売場 一郎"}, frm.cboTanto.Items.Cast(Of String))
            frm.txtTanto.Text = "4"
            PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
            Assert.Equal(0, frm.mrsMeisai.RowCount)
            Assert.Contains("担当者番号の登録がありません", Messages)
        End Using
    End Sub

End Class
