''' <summary>
''' 起動：DB 接続、設定の読込、ヘッダー・コンボ・担当者の確認
''' </summary>
<Collection("画面")>
Public Class StartTests

    <Fact>
    Public Sub 起動するとヘッダーに店舗と担当者の名前が出てコンボが埋まる()
        ' A fresh database and settings must show store 1, staff 7 and register 905; the combo
        ' counts line up with the two tenpo, one tanto and two sname rows NewDatabase inserts.
        NewDatabase()
        WriteSettings()
        Using frm = OpenForm()
            Assert.Equal("売場 一郎", frm.CntHP.mcntHP_NAME(9))
            Assert.Equal("1", frm.txtTenpo.Text)
            Assert.Equal("本店", frm.lblTenpoNM.Text)
            Assert.Equal(2, frm.cboTenpo.Items.Count)
            Assert.Equal(1, frm.cboTanto.Items.Count)
            Assert.Equal(2, frm.cbo客層.Items.Count)
            Assert.Equal("905", frm.txtRegi.Text)
        End Using
    End Sub

End Class
