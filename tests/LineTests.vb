Imports GrapeCity.Win.MultiRow

''' <summary>
''' 3. 明細入力：JAN（顧客単価・掛率・商品マスタ）、部門行、数量、合計と税率別の税
''' </summary>
<Collection("画面")>
Public Class LineTests

    ''' <summary>明細のセルへ値を入れて Enter（次のセルへ）を押す</summary>
    Friend Shared Sub EnterCell(ByVal frm As frmH0501YS, ByVal intRow As Integer, ByVal strCell As String, ByVal strValue As String)
        frm.mrsMeisai.Focus()
        frm.mrsMeisai.CurrentCellPosition = New CellPosition(intRow, strCell)
        Pump()
        frm.mrsMeisai.EditingControl.Text = strValue
        SelectionActions.MoveToNextCell.Execute(frm.mrsMeisai)
        Pump()
    End Sub

    ''' <summary>部門 10（10%）・20（軽減 8%）と商品、顧客 1001 の単価・掛率区分 1 の掛率を入れて明細を開く</summary>
    Friend Shared Function OpenLines() As frmH0501YS
        Dim frm = HeaderTests.OpenWithHeader()
        Sql("INSERT INTO bumon (kaisya, cd, nm, genkaritu, taxno1) VALUES (1, 10, '雑貨', 60, 1), (1, 20, '食品', 70, 2);" &
            "INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, uritax, ukin, ukins, dkin, dkins) VALUES " &
            "(1, 0, 4901234567894, '湯呑', 500, 10, 0, 400, 440, 200, 220), (1, 0, 4901234567801, '煎茶', 1000, 20, 0, 900, 972, 500, 540);" &
            "INSERT INTO tanka (kaisya, tenpo, kyaku, jan, btanka1) VALUES (1, 1, 1001, 4901234567894, 300);" &
            "INSERT INTO syritu (kaisya, main, sub, ritu) VALUES (1, 4901234567801, 1, 80);")
        PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
        Return frm
    End Function

    <Fact>
    Public Sub 顧客単価と掛率と部門の行で合計と税率別の税が出る()
        Dim frm = OpenLines()
        Try
            EnterCell(frm, 0, "JAN", "4901234567894")
            Dim lst As New List(Of String)
            For i = 0 To frm.mrsMeisai.Rows(0).Cells.Count - 1
                lst.Add(frm.mrsMeisai(0, i).Name & "=" & CStr(frm.mrsMeisai(0, i).Value))
            Next
            IO.File.WriteAllText("/tmp/out.txt", String.Join(" ", lst) & " | " & frm.lblTURkei.Text & " " & frm.lblTtax.Text & " " & frm.lblTotal.Text & " msgs:" & String.Join(";", Messages) & " cur:" & frm.mrsMeisai.CurrentCell.Name)
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
