' Loads one order slip into the shared order object and checks that it still has open lines, then
' copies those lines into the screen's detail arrays and shows them in the MultiRow grid. It later
' writes the delivered quantity of each line back to the order table, and also counts matching
' sales rows by full key. Slip keys found by order SEQ are passed to fncGet_1受注伝票, whose success
' lets subDisp_1受注伝票 run. That method relies on subToMeisaiFromObjJYTZM to fill gudtMeisai,
' gudtMeisaiMemo and gintReadMax. UpDateJYTZM later reads those same arrays by row index. While a
' detail cell is being edited, key handlers on the editing control limit what can be typed into
' numeric cells.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.MultiRow

Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public XmlMyPrinter As String
        Public Xml区分 As String
        Public Xml納品書印刷 As String
        Public Xml予約番号 As String
        Public Xml店舗 As String
        Public Xml顧客 As String
        Public Xml客層 As String
        Public Xml担当者 As String
        Public Xml備考 As String
        Public Xmlレジ番号 As String
        Public Xml売上日付 As String
        Public Xml伝票番号 As String

        Public Xmlカーソル移動順 As Integer
    End Structure

    ''' <summary>
    ''' Key of one order slip. fncCheckSEQ returns a list of these, one per distinct row of its
    ''' query, and fncGet_1受注伝票 copies the three values into the key of gobjJYTZM.
    ''' </summary>
    Public Class DenpKey
        Public Property s_date As Integer
        Public Property tenpo As Integer
        Public Property seq As Integer
    End Class

    '========================================================================================
    '機能：フルキーで伝票がある。 
    '   名：CheckDenpByFullKey
    '引数：なし
    '戻値：Integer  0:データなし       データあり
    '           -1：エラー
    '機能：キー情報をもとにデータを取得する
    '========================================================================================
    Private Function CheckDenpByFullKey() As Integer

        Dim strSQL As String = ""


        ' Starts at 0, so 0 is the result if the reader yields no row.
        CheckDenpByFullKey = 0

        With gobjURTZ

            strSQL = " SELECT "
            strSQL = strSQL & "    COUNT(*) "
            strSQL = strSQL & " FROM URTZT "
            strSQL = strSQL & " WHERE "
            ' The key values are numbers joined straight into the SQL text from gobjURTZ.mudtKey,
            ' and DELDATE = 0 limits the count to rows that are not deleted.
            strSQL = strSQL & "       KAISYA = " & gintIni会社
            strSQL = strSQL & "   AND S_DATE = " & .mudtKey.intS_DATE
            strSQL = strSQL & "   AND TENPO  = " & .mudtKey.intTENPO
            strSQL = strSQL & "   AND REGNO  = " & .mudtKey.intREGNO
            strSQL = strSQL & "   AND KUBN   = " & .mudtKey.intKUBN
            strSQL = strSQL & "   AND KYAKU  = " & .mudtKey.lngKYAKU
            strSQL = strSQL & "   AND DDATE  = " & .mudtKey.intDDATE
            strSQL = strSQL & "   AND DENP   = " & .mudtKey.intDENP
            strSQL = strSQL & "   AND DELDATE = 0 "

            Try
                '   16.DB権限をVIEWに変更 START
                Using cm As Oracle.DataAccess.Client.OracleCommand = gobjCommDB.mcnnMate.CreateCommand
                    '   16.DB権限をVIEWに変更 E N D
                    cm.CommandType = CommandType.Text
                    cm.CommandText = strSQL

                    Using dr As Oracle.DataAccess.Client.OracleDataReader = cm.ExecuteReader

                        If (dr.Read) Then

                            ' COUNT(*) yields a single row, so the result is the number of
                            ' matching rows, and 0 means no slip.
                            CheckDenpByFullKey = CInt(dr.Item(0))

                        End If

                    End Using
                End Using

            Catch ex As Exception
                ' -1 keeps a database failure apart from the 0 "no data" result, and the failing
                ' SQL is logged.
                CheckDenpByFullKey = -1

                gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)

            End Try

        End With
    End Function

    Private Sub mrsMeisai_EditingControlShowing(sender As Object, e As GrapeCity.Win.MultiRow.EditingControlShowingEventArgs) Handles mrsMeisai.EditingControlShowing

        '編集コントロールがある場合
        Dim txtbox As Control = e.Control
        ' The grid can reuse one editing control for many cells, so each handler is removed before
        ' it is added again. Without the removal, handlers would stack up and run several times
        ' per key.
        If (txtbox IsNot Nothing) Then
            ' KeyDown イベントに任意のハンドラを登録する
            RemoveHandler txtbox.KeyDown, AddressOf EditingControl_KeyDown
            AddHandler txtbox.KeyDown, AddressOf EditingControl_KeyDown
            RemoveHandler txtbox.DoubleClick, AddressOf EditingControl_DoubleClick
            AddHandler txtbox.DoubleClick, AddressOf EditingControl_DoubleClick
            '金額セルの時、キーチェック用のイベントを追加する。
            If TypeOf mrsMeisai.CurrentCell Is NumericUpDownCell Then
                RemoveHandler txtbox.KeyPress, AddressOf EditingControl_KeyPress
                AddHandler txtbox.KeyPress, AddressOf EditingControl_KeyPress
            End If
        End If
    End Sub

    Private Sub EditingControl_KeyPress(sender As Object, e As KeyPressEventArgs)

        Dim objCell As NumericUpDownCell = DirectCast(mrsMeisai.CurrentCell, NumericUpDownCell)
        Dim objctl As Control
        Dim intPos As Integer
        Dim wkValue As String

        ' Backspace and Enter always pass. Setting e.Handled throws the key away, so '-' is
        ' refused when the cell allows no negatives and '.' is refused when it has no decimal
        ' places.
        Select Case e.KeyChar
            Case ControlChars.Back  'キーBackSpace
            Case ControlChars.Cr    'キーReturn
            Case "-"c
                If objCell.Minimum >= 0 Then
                    e.Handled = True
                End If
            Case "."c
                If objCell.DecimalPlaces = 0 Then
                    e.Handled = True
                End If
            Case Else
                ' Every other key goes through a digit-length check, except in the cell named
                ' WARIBIKI, which has no such limit.
                objctl = CType(sender, Control)
                If objctl.Text IsNot Nothing Then
                    '小数点判定
                    If objCell.Name <> "WARIBIKI" Then
                        wkValue = objctl.Text
                        ' Only the part before the decimal point counts, so "12.5" is measured as
                        ' "12".
                        intPos = wkValue.IndexOf("."c)
                        If intPos >= 0 Then
                            wkValue = wkValue.Substring(0, intPos)
                        End If
                        wkValue = wkValue.Replace(",", "")
                        ' Only the integer part counts, with commas removed, against the length of
                        ' Maximum as text. The text is checked before the pressed key is added, so
                        ' a full-length value refuses the key unless part of it is selected.
                        ' Example: Maximum 999 gives a limit of 3, and "123" has 3 integer digits,
                        ' so a fourth digit is refused.
                        If Len(wkValue) >= objCell.Maximum.ToString().Length AndAlso
                           objctl.Controls.OfType(Of TextBoxBase)().All(Function(objTxt) objTxt.SelectionLength = 0) Then
                            e.Handled = True
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' DisabledBackColor is set as well, so the row keeps the same color whether its cells are
    ''' enabled or not.
    ''' </summary>
    Private Sub ChageRowColor(ByVal intMRow As Integer, ByVal color As Color)
        For Each cell As GrapeCity.Win.MultiRow.Cell In mrsMeisai.Rows(intMRow).Cells
            cell.Style.GradientStyle = GrapeCity.Win.MultiRow.GradientStyle.Horizontal
            cell.Style.BackColor = color
            cell.Style.DisabledBackColor = color
        Next
    End Sub

    Private Sub SetForeColor(intMRow As Integer)
        For Each cell As GrapeCity.Win.MultiRow.Cell In mrsMeisai.Rows(intMRow).Cells
            If TypeOf cell Is NumericUpDownCell Then
                ' A negative value turns red and anything else black. An empty value gives
                ' CDec(Nothing) = 0, so it shows black.
                If CDec(cell.Value) < 0 Then
                    cell.Style.ForeColor = Color.Red
                Else
                    cell.Style.ForeColor = Color.Black
                End If
            End If
        Next
    End Sub

    '********************************************************************************
    'Desc : １伝票分のデータを取得
    'Param: jytzKey As DenpKey
    'Return: Boolean
    '********************************************************************************
    Private Function fncGet_1受注伝票(jytzKey As DenpKey) As Boolean
        Dim strMSG As String = ""
        Dim blnRtn As Boolean = False
        Dim intCntUDATE As Integer
        Dim idx As Integer

        ' The key goes into the shared gobjJYTZM, and FncJYTZM_DATA_Get_Main reads the slip into
        ' that same object for the other methods to use.
        gobjJYTZM.mintKaisya = gintIni会社

        With gobjJYTZM.mudtKey
            .intKAISYA = gintIni会社
            .intS_DATE = jytzKey.s_date
            .intTENPO = jytzKey.tenpo
            .intSEQ = jytzKey.seq
        End With

        blnRtn = gobjJYTZM.FncJYTZM_DATA_Get_Main

        If blnRtn Then

            ' A slip with zero detail lines counts as a failure.
            If gobjJYTZM.mintM_Raed_Max = 0 Then
                '明細行がない
                blnRtn = False
            Else
                ' 2012/05/02 ADD-S
                ' キャンセル・返品はけた上げさせずに表示するため削除されていないデータがあるかを調べる。
                intCntUDATE = 0
                ' Counts lines whose UDATE is 0, meaning lines not yet closed. If every line is
                ' closed, the slip is refused just like one with no lines.
                For idx = 1 To gobjJYTZM.mintM_Raed_Max
                    If gobjJYTZM.mudtM(idx).intUDATE = 0 Then
                        intCntUDATE += 1
                    End If
                Next
                If intCntUDATE = 0 Then
                    blnRtn = False
                End If
                ' 2012/05/02 ADD-E
            End If
        End If
        ' A failed load, a slip with no lines and a fully closed slip all show the same warning
        ' and return False.
        If blnRtn = False Then
            strMSG = "この受注伝票の有効な明細行はありません。"
            ' メッセージ表示　2012/05/02 MOD
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return blnRtn
    End Function


    '********************************************************************************
    'Desc : 画面の再表示
    'Param: none
    'Return: none
    '********************************************************************************
    Private Sub subDisp_1受注伝票()

        '2012-05-29 伝票オブジェクトを受注伝票用のオブジェクトから共通処理用の画面表示用に変換
        subToMeisaiFromObjJYTZM(gobjJYTZM, gobjJYTZM.mintM_Raed_Max)

        ' This must come after the conversion above, because gudtMeisai(1) is the first open line.
        ' The customer, though, comes from mudtM(1), the first stored line, whether it is open or
        ' not.
        With Me
            .txtTenpo.Text = gobjJYTZM.mudtKey.intTENPO.ToString
            .lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, gudtMeisai(1).lngTANTO)
            .txtTanto.Text = gudtMeisai(1).lngTANTO.ToString
            .txt顧客.Text = gobjJYTZM.mudtM(1).lngKYAKU.ToString
        End With

        ' gintReadMax was set by the conversion to the number of open lines, so the grid shows
        ' only those.
        Call subDisp_MrsGrid(gobjJYTZM.mudtKey.intTENPO, gintReadMax)
        Call subTotal_Mrs(False)

        Call sub処理区分Fkey設定(genmMode)

        ' Puts the cursor on the quantity column of the first grid row.
        mrsMeisai.CurrentCellPosition = New CellPosition(0, "KOSU")

        Call SelectNextControl(txt受注SEQ, True, True, True, True)

        With Me
            '入力不可
            .cboKUBUN.Enabled = False
            .txt受注SEQ.Enabled = False
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False
            .txt顧客.Enabled = False
        End With

    End Sub

    '========================================================================================
    '機能：明細受注SEQで伝票がある。 
    '   名：fncCheckSEQ
    '引数：intSEQ
    '戻値：List(Of DenpKey)  該当する伝票のキー
    '機能：キー情報をもとにデータを取得する
    '========================================================================================
    Private Function fncCheckSEQ(intSEQ As Integer) As List(Of DenpKey)
        Dim strSQL As String = ""

        ' Finds slips holding the given SEQ on lines that are neither deleted nor closed. The list
        ' can be empty, or hold several slips that differ by date or store.
        strSQL = String.Format("select distinct s_date,tenpo,seq from JYTZM where kaisya={0} and seq={1} and deldate=0 and udate=0 " _
                           , gintIni会社 _
                           , intSEQ)

        Return gobjCommDB.QueryClass(Of DenpKey)(strSQL).ToList()

    End Function


    '------------------------------------------------------------------------------------------
    'ＪＹＴＺＭオブジェクトからグリッドのデータテーブルに移す
    'Parameter  : objJYTZM = 受注クラス
    '           : intReadMax = 受注クラス内の明細件数
    '------------------------------------------------------------------------------------------
    Private Sub subToMeisaiFromObjJYTZM(objJYTZM As clsJYTZM.ClsJYTZM, intReadMax As Integer)

        Dim M As Integer    'frmH0501YS.gudtMeisaiのカウント

        ' Both arrays are rebuilt without Preserve, so any earlier slip is cleared. Filling starts
        ' at index 1 and leaves five spare slots past the line count.
        ReDim gudtMeisai(intReadMax + 5)
        ReDim gudtMeisaiMemo(intReadMax + 5)

        M = 0
        For i As Integer = 1 To intReadMax

            ' Only open lines (UDATE = 0) are copied, and they are renumbered 1, 2, … as M. Grid
            ' row M can therefore come from a different stored line i, which is why
            ' gudtMeisaiMemo(M) keeps the original key and line for the update.
            If objJYTZM.mudtM(i).intUDATE = 0 Then
                M = M + 1
                With gudtMeisaiMemo(M)
                    .JytzmKey = objJYTZM.mudtKey
                    .JytzmM = objJYTZM.mudtM(i)
                    .JYTZM_KOSU = objJYTZM.mudtM(i).decKOSU
                    .JYTZM_DEKOSU = objJYTZM.mudtM(i).decDEKOSU

                End With

                With gudtMeisai(M)
                    .intLine = M      'イコール行カウント又は格納件数
                    .intMKUBN = objJYTZM.mudtM(i).intMKUBN
                    .intGYO = 0         'mudtMytHstに商品マスター行を退避させる
                    .intBGYO = objJYTZM.mudtM(i).intBGYO
                    .lngTANTO = objJYTZM.mudtM(i).lngTANTO
                    .intSIIRE = objJYTZM.mudtM(i).intSIIRE
                    .intMAKER = objJYTZM.mudtM(i).intMAKER
                    .intBUMON = objJYTZM.mudtM(i).intBUMON
                    .intKYKSU = objJYTZM.mudtM(i).intKYKSU
                    .lngJAN = objJYTZM.mudtM(i).lngJAN
                    .intMIX = objJYTZM.mudtM(i).intMIX
                    .intITAK = objJYTZM.mudtM(i).intITAK
                    .intTOKUBAI = objJYTZM.mudtM(i).intTOKUBAI
                    .intTAXKUBN = objJYTZM.mudtM(i).intTAXKUBN
                    ' Shows the quantity still to deliver. For example, 10 ordered with 4
                    ' delivered gives 6.
                    .decKOSU = objJYTZM.mudtM(i).decKOSU - objJYTZM.mudtM(i).decDEKOSU
                    .decDKIN = objJYTZM.mudtM(i).decDKIN
                    .decDKINS = objJYTZM.mudtM(i).decDKINS
                    .decUKIN = objJYTZM.mudtM(i).decUKIN
                    .decUKINS = objJYTZM.mudtM(i).decUKINS
                    .decURKIN = objJYTZM.mudtM(i).decURKIN
                    .decURKINS = objJYTZM.mudtM(i).decURKINS
                    ' The line totals use the remaining quantity. Cost totals are rounded to 2
                    ' decimals and selling totals to 0, each with its own rounding setting, while
                    ' the URKEN/URKES totals are not rounded.
                    .decDKEI = fncRound(.decDKIN * .decKOSU, 2, gintRound原価)
                    .decDKEIS = fncRound(.decDKINS * .decKOSU, 2, gintRound原価)
                    .decUKEI = fncRound(.decUKIN * .decKOSU, 0, gintRound売価)
                    .decUKEIS = fncRound(.decUKINS * .decKOSU, 0, gintRound売価)
                    .decURKEN = .decURKIN * .decKOSU
                    .decURKES = .decURKINS * .decKOSU
                    .intNKUBN = objJYTZM.mudtM(i).intNKUBN
                    .decNEBK = objJYTZM.mudtM(i).decNEBK
                    .decNEBKS = objJYTZM.mudtM(i).decNEBKS
                    .decSKEIANBN = objJYTZM.mudtM(i).decSKEIANBN
                    .decMIXANBN = objJYTZM.mudtM(i).decMIXANBN
                    .decTAXANBN = objJYTZM.mudtM(i).decTAXANBN
                    .intKYKSO = objJYTZM.mudtM(i).intKYKSO          '004
                    .intKYKSO1 = objJYTZM.mudtM(i).intKYKSO1        '015
                    .intUTIME = objJYTZM.mudtM(i).intUTIME
                    .intZKOSIN = objJYTZM.mudtM(i).intZKOSIN
                    .strHINBAN = objJYTZM.mudtM(i).strHINBAN
                    .intCOLONO = objJYTZM.mudtM(i).intCOLONO
                    .intSIZENO = objJYTZM.mudtM(i).intSIZENO
                    .intKISETU = objJYTZM.mudtM(i).intKISETU
                    .strCOLONAME = objJYTZM.mudtM(i).strCOLONAME
                    .strSIZENAME = objJYTZM.mudtM(i).strSIZENAME
                    .intSENDFLAG = objJYTZM.mudtM(i).intSENDFLAG
                    ' These fields are stored under other names: HKUBN, TKUBN, TTIME and JYTANTO
                    ' fill intUriSyumoku, intKyoten, intBusyo and intEigyoTanto.
                    .intUriSyumoku = objJYTZM.mudtM(i).intHKUBN
                    .intKyoten = objJYTZM.mudtM(i).intTKUBN
                    .intBusyo = objJYTZM.mudtM(i).intTTIME
                    .intEigyoTanto = CInt(objJYTZM.mudtM(i).lngJYTANTO)
                    .decTEIKA = objJYTZM.mudtM(i).decTEIKA
                    .intTAXNO = objJYTZM.mudtM(i).intTAXNO
                    .decTAXRATE = objJYTZM.mudtM(i).decTAXRATE
                    .intTAXNO_D = objJYTZM.mudtM(i).intTAXNO_D
                    .decTAXRATE_D = objJYTZM.mudtM(i).decTAXRATE_D
                    .strSYCATA_NM = objJYTZM.mudtM(i).strSYCATA_NM
                    .decRITU = objJYTZM.mudtM(i).decRITU

                    ''更新のキー
                    .JYTZM_S_DATE = objJYTZM.mudtKey.intS_DATE
                    .JYTZM_TENPO = objJYTZM.mudtKey.intTENPO
                    .JYTZM_SEQ = objJYTZM.mudtKey.intSEQ
                    .JYTZM_GYO = objJYTZM.mudtM(i).intGYO

                End With
            End If
        Next

        ' From here on, gintReadMax counts the open lines copied, not intReadMax.
        gintReadMax = M

    End Sub

    Private Function UpDateJYTZM(idx As Integer) As Boolean

        Dim strSQL As String

        ' The key and line number come from the memo row, because the grid row index differs from
        ' the stored line number.
        Dim key As clsJYTZM.ClsJYTZM.Data_Key = gudtMeisaiMemo(idx).JytzmKey.Value
        Dim jytzm_m As clsJYTZM.ClsJYTZM.Data_M = gudtMeisaiMemo(idx).JytzmM.Value

        ' Starts as the ordered quantity. After the branches below it holds what is left to
        ' deliver once this update is done.
        Dim dekosu As Decimal = gudtMeisaiMemo(idx).JYTZM_KOSU

        '------------------------------------------------------------------------------------------
        '受注マスタ更新
        '------------------------------------------------------------------------------------------
        UpDateJYTZM = False

        strSQL = " UPDATE JYTZM SET "

        If genmMode = 処理Mode.新規 OrElse genmMode = 処理Mode.変更 Then
            ' In new or change mode, a row checked for deletion keeps its earlier delivered
            ' quantity, and its link to this slip (SONOTA1/SONOTA2) is cleared.
            If gudtMeisai(idx).intchkDelete <> 0 Then
                'チェックされている行
                dekosu = dekosu - gudtMeisaiMemo(idx).JYTZM_DEKOSU
                strSQL = strSQL & "  DEKOSU  = " & gudtMeisaiMemo(idx).JYTZM_DEKOSU
                strSQL = strSQL & " ,SONOTA1 = " & 0
                strSQL = strSQL & " ,SONOTA2 = " & 0

            Else
                ' Otherwise this slip's quantity is added to the earlier delivered quantity. For
                ' example, 10 ordered, 4 delivered and 6 on this slip give DEKOSU 10 with 0 left.
                ' The slip number and grid row are recorded in SONOTA1 and SONOTA2.
                dekosu = dekosu - (gudtMeisaiMemo(idx).JYTZM_DEKOSU + gudtMeisai(idx).decKOSU)
                strSQL = strSQL & "  DEKOSU  = " & (gudtMeisaiMemo(idx).JYTZM_DEKOSU + gudtMeisai(idx).decKOSU)
                '伝票Noを明細に書き込み
                strSQL = strSQL & " ,SONOTA1 = " & fncCheck_CInt(txtDenp.Text)    '伝票番号
                strSQL = strSQL & " ,SONOTA2 = " & idx
            End If
        Else
            ' In any other mode, the delivered quantity goes back to its earlier value and the
            ' link is cleared.
            dekosu = dekosu - gudtMeisaiMemo(idx).JYTZM_DEKOSU
            strSQL = strSQL & "  DEKOSU  = " & gudtMeisaiMemo(idx).JYTZM_DEKOSU
            strSQL = strSQL & " ,SONOTA1 = " & 0
            strSQL = strSQL & " ,SONOTA2 = " & 0
        End If

        ' When nothing is left, UDATE is set to the slip date, which closes the line. fncCheckSEQ
        ' and the display then skip it. A remainder above 0 writes UDATE 0, which reopens the
        ' line.
        If dekosu <= 0 Then
            strSQL = strSQL & " ,UDATE  = " & fncCheck_CInt(txtDDate.Text)
        Else
            strSQL = strSQL & " ,UDATE  = " & 0 & " "
        End If

        strSQL = strSQL & " ,HENDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " ,KOSTIME = " & Format(Now, "HHmmss")
        strSQL = strSQL & " ,TNMTNO  = " & gintIni端末
        ' The program ID is the only string value, and it is wrapped in quotes.
        strSQL = strSQL & " ,PGMID   = '" & gstrPGMID & "'"

        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & gintIni会社
        strSQL = strSQL & "   AND S_DATE = " & key.intS_DATE
        strSQL = strSQL & "   AND TENPO  = " & key.intTENPO
        strSQL = strSQL & "   AND SEQ    = " & key.intSEQ
        ' The stored line number GYO picks the single line to update within the slip.
        strSQL = strSQL & "   AND GYO    = " & jytzm_m.intGYO
        strSQL = strSQL & "   AND DELDATE= 0 "

        Try

            gobjCommDB.ExecuteCommand(strSQL)
            UpDateJYTZM = True

        Catch ex As Exception
            ' A failure is logged with its SQL and reported to the caller as False.
            gobjCommDB.psbログ出力ERR_LOG(gstrPGMID, strSQL, Nothing)
            UpDateJYTZM = False

        End Try

    End Function


End Class
