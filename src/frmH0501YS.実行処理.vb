' Runs the commit side of the slip-entry form: function-key flags for each processing mode,
' staff-code validation, and writing a slip as a new, changed or deleted record. fnc実行処理 checks
' the detail grid, the header keys and duplicate slips, and can ask for confirmation before it
' passes control to fncDbWrite. fncDbWrite adds total and tax lines to the shared gudtGoukei
' array, loads the arrays and keys into gobjURTZ and calls its insert, update or delete routine.
' After a successful write it updates linked order lines, the receivables balance and the
' customer-sub count, and can print. fncPrint loads print rows and a tax table, reshapes the rows
' with gdtbPrintToNorretra and shows a report preview.
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.Export.Pdf
Imports cntFkeyPanel.cntFkeyPanel
Imports H0501YS.modH0501YS
Imports GrapeCity.Win.MultiRow


Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで必要です。"

#End Region

#Region "〇内部変数の定義"

#End Region


#Region "処理区分によりFキーの表示を制御"
    '    機能：処理区分によりＦキーの表示を制御
    '    返値：なし
    '    機能：なし
    Private Sub sub処理区分Fkey設定(ByVal enmMode As modH0501YS.処理Mode)

        ' New and change modes set the same slots to the same values except slot 9. Delete mode
        ' also turns off slot 5 and does not set slots 10 and 21, so those keep whatever the
        ' previous mode left in them. A mode that matches no case changes no flag.
        Select Case enmMode
            Case modH0501YS.処理Mode.新規
                mblnFkeyUse(1) = False     'back
                mblnFkeyUse(3) = True      '前ページ
                mblnFkeyUse(5) = True      '処理実行

                mblnFkeyUse(6) = False     '次ページ
                mblnFkeyUse(7) = False     '削除
                mblnFkeyUse(8) = False     '取消
                mblnFkeyUse(9) = False

                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False

                mblnFkeyUse(17) = False

                mblnFkeyUse(21) = True
                ' Slot 10 is enabled only when gobjCommDB.MultipleTax equals 1; any other value
                ' disables it.
                mblnFkeyUse(10) = gobjCommDB.MultipleTax = 1

            Case modH0501YS.処理Mode.変更
                mblnFkeyUse(1) = False     'back
                mblnFkeyUse(3) = True      '前ページ
                mblnFkeyUse(5) = True      '処理実行

                mblnFkeyUse(6) = False     '次ページ
                mblnFkeyUse(7) = False     '削除
                mblnFkeyUse(8) = False     '取消
                mblnFkeyUse(9) = True

                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False

                mblnFkeyUse(17) = False

                mblnFkeyUse(21) = True
                mblnFkeyUse(10) = gobjCommDB.MultipleTax = 1


        Case modH0501YS.処理Mode.削除
                mblnFkeyUse(1) = False     'back
                mblnFkeyUse(3) = True      '前ページ
                mblnFkeyUse(5) = False      '処理実行

                mblnFkeyUse(6) = False     '次ページ
                mblnFkeyUse(7) = False     '削除
                mblnFkeyUse(8) = False     '取消
                mblnFkeyUse(9) = False

                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True      '処理実行
                mblnFkeyUse(13) = False

                mblnFkeyUse(17) = False

        End Select

        ' Runs after the flags are set, so it sees the values for the current mode; it also runs
        ' when no case matched.
        Call subFkey_Function()

    End Sub
#End Region

#Region "担当者検索処理 TANTO_Get( :ファンクションコード  )"
    '    機能：担当者検索処理 TANTO_Get()
    '    返値：なし
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim blnEXIST As Boolean
        ' The same intMaster value is passed to fnc検索ByMasterGet on both failure paths below.
        Dim intMaster As Integer = -14

        ' The error flag starts set and only subTANTO_OK clears it, so every path that does not
        ' accept the code, including the cancel path, leaves mblnERR_On True.
        mblnERR_On = True
        ' When mblnChk_Cancel is set the lookup is skipped; the flag is reset at the end, so it
        ' suppresses only one call.
        If mblnChk_Cancel = False Then

            Dim lngTANTO As Long = CType(CntHP.mcntHP_NAME(8), Long)
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO
            ' The lookup is keyed by company and code; on success gobjTanto holds the password,
            ' name and level used below.
            blnEXIST = gobjTanto.fncTANTO_Check()


            If blnEXIST = True Then
                ' blnCheck False accepts any registered staff. With True, a stored password of 0
                ' is accepted directly; otherwise the value entered in the password dialog must
                ' match it.
                If blnCheck = False Then
                    Call subTANTO_OK(lngTANTO)
                Else
                    If gobjTanto.mintPassWord = 0 Then
                        Call subTANTO_OK(lngTANTO)
                    Else
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTANTO)
                        Else
                            Dim strMsg As String = "パスワードが違います。担当者入力できません"
                            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            mblnERR_On = True
                            Call fnc検索ByMasterGet(intMaster, Nothing)
                        End If
                    End If
                End If
            Else
                ' An unknown code puts the not-registered message in name slot 9 in place of a
                ' staff name.
                CntHP.mcntHP_NAME(9) = gstrMsg担当者未登録
                mblnERR_On = True
                Call fnc検索ByMasterGet(intMaster, Nothing)
            End If


        End If
        ' Redisplays the header panel on every path, including the cancel path.
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False

    End Sub

    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        ' Writes the numeric text back into slot 8, so any leading zeros typed in the code are
        ' dropped by the Long round trip.
        CntHP.mcntHP_NAME(8) = lngTANTO.ToString()
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        '担当者は Session中だけ使用、次回の為にイニシャル更新
        glngIni担当者 = lngTANTO
        ' Keeps the global level paired with the global code that was just accepted.
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False

    End Sub
#End Region

#Region "処理実行区分による分岐処理"
    '    機能：
    '    返値：Boolean  正常終了 [ TRUE  ]
    '                   エラー   [ False ]
    Private Function fnc実行処理(ByVal enmMode As modH0501YS.処理Mode) As Boolean
        Dim msgRet As DialogResult
        Dim strMsg As String = ""
        Dim strMode As String = ""

        ' Set on entry whatever the outcome, and not reset in this method.
        mblnDoubleAction = True

        ' A grid with only one row is treated as having no detail entered, so the run stops and
        ' focus goes back to the grid.
        If mrsMeisai.RowCount = 1 Then

            strMsg = "データが完全に入力されていません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMeisai.Focus()
            Return False
        End If

        '行入力中にページ切り替え時、ヘッダーチェックが行われるため
        If fncCheck_HeddaKeyValue() = False Then Exit Function


        ' New mode refuses to insert when fncGetDenpCount finds a slip with the current keys. For
        ' change mode, a duplicate caused by changed keys is checked later, inside fncDbWrite.
        If enmMode = modH0501YS.処理Mode.新規 Then
            If 0 < fncGetDenpCount(False) Then
                strMsg = "既にこの伝票はあります。 新規登録処理を中止します。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        ' Confirmation is asked only when gblnIni実行chk is set; a mode outside the three cases
        ' would leave strMode empty.
        If gblnIni実行chk Then

            Select Case enmMode
                Case modH0501YS.処理Mode.新規 : strMode = "　新規登録処理　"
                Case modH0501YS.処理Mode.変更 : strMode = "　変更登録処理　"
                Case modH0501YS.処理Mode.削除 : strMode = "　削除処理　"
            End Select

            strMsg = strMode + "を実行してもいよろしいですか？　"

            msgRet = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msgRet = Windows.Forms.DialogResult.No Then Return False
        End If

        ' Passing True makes fncDbWrite add the total line for screen line gintFunc12.
        Return fncDbWrite(enmMode, True)

    End Function
    Private Function fncDbWrite(ByVal enmMode As modH0501YS.処理Mode, ByVal blnFunc12 As Boolean) As Boolean
        Dim blnFnReturn As Boolean
        Dim strMsg As String = ""

        Me.Cursor = Cursors.WaitCursor


        CntFP.mcntFPstrMsg = "データの更新中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' A negative result aborts before anything is written; every early return clears the
        ' status text and restores the cursor.
        If 0 > fncMake売上Data() Then
            strMsg = "セット商品の該当バラ商品の登録がありません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            Me.Cursor = Cursors.Default
            Return False
        End If
        ' A blank discount box counts as 0.
        Dim dtb合計 As DataTable = subAdd売上合計_区分0(CDec(fncCheck_CLng(Me.txt小計値引.Text)), blnFunc12)
        Dim 画面行 As Integer

        ' The extra total line uses the on-screen total as its amount, with credit type and
        ' instalment count set to zero.
        If blnFunc12 Then
            画面行 = gintFunc12
            Dim udt As T_取引行 = Nothing
            udt.dec取引金額 = CDec(Me.lblTotal.Text)
            udt.intCredit区分 = 0
            udt.intCredit回数 = 0
            subAdd売上合計(画面行, udt)
        End If
        ' Each line is appended by growing the array one slot and using the new index as its line
        ' number; with Length 3, the new entry goes to index 3 with intGYO 3.
        For Each dt As ClsURTZ.ClsURTZ.Data_T In glstData_T28
            Dim iCol As Integer = gudtGoukei.Length
            ReDim Preserve gudtGoukei(iCol)
            With gudtGoukei(iCol)
                .intGYO = iCol
                .intDKUBN = dt.intDKUBN
                .DecDATA1 = dt.DecDATA1
                .DecDATA2 = dt.DecDATA2
                .DecDATA3 = dt.DecDATA3
                .DecDATA4 = dt.DecDATA4
                .DecDATA5 = dt.DecDATA5
                .DecDATA6 = dt.DecDATA6
                .DecDATA7 = dt.DecDATA7
                .DecDATA8 = dt.DecDATA8
                .DecDATA9 = dt.DecDATA9
                .DecDATA10 = dt.DecDATA10
                .DecDATA11 = dt.DecDATA11
                .DecDATA12 = dt.DecDATA12
                .DecDATA13 = dt.DecDATA13
                .strMEMO1 = dt.strMEMO1
                .strMEMO2 = dt.strMEMO2

            End With
        Next
        ' Each tax-rate row becomes a type 101 entry holding rate, tax number, taxed amounts and
        ' taxes in DecDATA1 to DecDATA7, with single-space memos, and is then passed to
        ' ReSetURKEI.
        For Each row As DataRow In dtb合計.Rows
            Dim iCol As Integer = gudtGoukei.Length
            ReDim Preserve gudtGoukei(iCol)
            With gudtGoukei(iCol)
                .intGYO = iCol
                .intDKUBN = 101
                .DecDATA1 = CDec(row("TaxRate"))
                .DecDATA2 = CDec(row("TaxNo"))

                .DecDATA3 = CDec(row("STaxedAmount"))
                .DecDATA4 = CDec(row("UTaxedAmount"))
                .DecDATA5 = CDec(row("STax"))
                .DecDATA6 = CDec(row("UTax"))
                .DecDATA7 = CDec(row("HTaxedAmount"))
                .strMEMO1 = " "
                .strMEMO2 = " "
                ReSetURKEI(gudtGoukei(iCol))

            End With
        Next
        ' Entries from index 2 onward copy lngTANTO, intKYKSO and intUTIME from entry 1, so entry
        ' 1 must be filled before this call; index 0 is left alone.
        For intCol As Integer = 2 To gudtGoukei.Length - 1
            gudtGoukei(intCol).lngTANTO = gudtGoukei(1).lngTANTO
            gudtGoukei(intCol).intKYKSO = gudtGoukei(1).intKYKSO
            gudtGoukei(intCol).intUTIME = gudtGoukei(1).intUTIME
        Next

        Call ReSetBara()

        ' Arrays are reference types, so gobjURTZ shares these arrays rather than holding
        ' snapshots of them.
        gobjURTZ.mudtM = gudtMeisai
        gobjURTZ.mudtT = gudtGoukei

        With gobjURTZ
            .mintTNMTNO = gintIni端末
            .mlngTANTO = CLng(txtTanto.Text)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            ' The max values are last indexes, each a count minus one; gintReadMax is also used
            ' below as the detail max when the old slip is deleted.
            .mintM_udt_Max = mrsMeisai.RowCount - 1
            .mintMB_udt_Max = gobjURTZ.mudtMB.Length - 1
            .mintT_udt_Max = gobjURTZ.mudtT.Length - 1
            .mintM_Raed_Max = gintReadMax
        End With


        Select Case enmMode

            Case modH0501YS.処理Mode.新規
                blnFnReturn = gobjURTZ.FncURTZ_Insert_Syori()
                strMsg = "伝票番号 :   " + txtDenp.Text + " を新規登録しました。"

            Case modH0501YS.処理Mode.変更
                ' When header editing is on and the keys or date have changed, the change is done
                ' as a delete plus an insert. The new keys must not already exist, and mtrnOracle
                ' is committed only if both steps succeed.
                If gblnUpdateHedda AndAlso ChangeKeyValue() Then              '主キー＆日付が変わっていたら
                    If fncGetDenpCount(False) > 0 Then
                        strMsg = "主要項目(画面上部の内容）が変更されていますが、既にこの伝票は在ります。" & vbCrLf & "                         処理を中止します。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        CntFP.mcntFPstrMsg = ""
                        CntFP.cntsubFP_Disp(5)
                        Me.Cursor = Cursors.Default
                        Return False
                    End If
                    ' A positive result is the number of a row whose product or department code is
                    ' missing from the master; nothing is written in that case.
                    Dim curRow As Integer = Check_JanBumon()
                    ' The new key is saved before the delete, which runs under the key and row
                    ' count read earlier; it is then restored, with the grid's row count, for the
                    ' insert.
                    Dim backupKey As ClsURTZ.ClsURTZ.Data_Key = gobjURTZ.mudtKey
                    If curRow > 0 Then
                        blnFnReturn = False
                        strMsg = curRow.ToString & " 行目の 商品コード 又は 部門コードが マスターに在りません。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        gobjURTZ.mudtKey = mudtReadKey
                        gobjURTZ.mintM_udt_Max = gintReadMax
                        blnFnReturn = gobjURTZ.FncURTZ_Delete_Syori(False) '削除
                        If blnFnReturn Then
                            gobjURTZ.mudtKey = backupKey
                            gobjURTZ.mintM_udt_Max = mrsMeisai.RowCount - 1
                            blnFnReturn = gobjURTZ.FncURTZ_Insert_Syori(False, False) '新規明細
                        End If
                        If blnFnReturn Then
                            gobjURTZ.mtrnOracle.Commit()
                        End If
                    End If
                Else
                    blnFnReturn = gobjURTZ.FncURTZ_Update_Syori()
                End If
                ' On failure this text is replaced in the else branch below, so it is shown only
                ' when blnFnReturn is True.
                strMsg = "伝票番号 :   " + txtDenp.Text + " を変更登録しました。"

            Case modH0501YS.処理Mode.削除
                blnFnReturn = gobjURTZ.FncURTZ_Delete_Syori()
                strMsg = "伝票番号 :   " + txtDenp.Text + " を削除しました。"

        End Select

        If blnFnReturn Then
            ' Order lines are updated only for slips with a non-zero order sequence. All lines in
            ' 1 to mintM_udt_Max that have a JytzmKey share one transaction on mcnnMate, which
            ' stops at the first failure and rolls back all of them.
            If fncCheck_CInt(Me.txt受注SEQ.Text) <> 0 Then

                gobjCommDB.mtrnMate = gobjCommDB.mcnnMate.BeginTransaction

                Dim blnReturn As Boolean = True
                For intRow As Integer = 1 To gobjURTZ.mintM_udt_Max
                    If gudtMeisaiMemo(intRow).JytzmKey IsNot Nothing Then    '受注案件更新行
                        If Not UpDateJYTZM(intRow) Then
                            blnReturn = False
                            Exit For
                        End If
                    End If
                Next intRow

                If blnReturn Then
                    gobjCommDB.mtrnMate.Commit()
                Else
                    gobjCommDB.mtrnMate.Rollback()
                    strMsg = "受注データの更新に失敗しました。"
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(5)

            ' Quick print runs when gintPrintMode is 10 or more.
            If gintPrintMode >= 10 Then
                QuickPrint(strMsg)
            End If

            ' Runs only when the feature flag is on and the slip has a customer. Every KMF valid
            ' flag is cleared and only index 59 is set, so the change carries the balance that
            ' Get売掛残 recomputes.
            If gblnKMF売掛残 And gobjURTZ.mudtKey.lngKYAKU > 0 Then     '売掛残更新
                Dim 売掛検索 As New Frm売掛.cls売掛(gobjCommDB.mcnnMate)
                Dim blnFunc売掛残等 As Boolean = False     '売掛残ファンクション実行
                For inti As Integer = 0 To gobjKmf.mbln有効.Length - 1
                    gobjKmf.mbln有効(inti) = False
                Next
                gobjKmf.mbln有効(59) = True
                With gobjKmf.mudtKMF(0)
                    .mintKAISYA = gintIni会社
                    .mlngCCD = gobjURTZ.mudtKey.lngCCD
                    .mintTNMTNO = gintIni端末
                    .mstrPGMID = gstrPGMID
                    .mdecURIZAN = 売掛検索.Get売掛残(gobjURTZ.mudtKey.lngKYAKU, gobjURTZ.mudtKey.lngCCD, 0)
                End With
                If gobjKmf.fnc顧客_変更() Then
                    blnFunc売掛残等 = gobjKmf.Fnc送信顧客ファイル処理(1)
                End If
                ' A failure in either the change or the send shows a warning, but the slip write
                ' is still reported as successful.
                If blnFunc売掛残等 = False Then
                    strMsg = "顧客マスター 売掛残の更新に失敗しました。"
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            ' Runs only for slips with lngCCD above 0 whose intS_DATE, compared as a yyyyMMdd
            ' integer, is not later than today; a slip dated tomorrow is skipped.
            If gblnKMFSUB And gobjURTZ.mudtKey.lngCCD > 0 And gobjURTZ.mudtKey.intS_DATE <= CInt(Today.ToString("yyyyMMdd")) Then
                If gobjKmfSub.fncUpdateVALUE1(gobjURTZ, enmMode) = False Then   '売上個数増減
                    strMsg = "顧客SUBマスターの 売上個数の更新に失敗しました。"
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        Else
            strMsg = "伝票番号 :   " + txtDenp.Text + " の登録(削除)に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If

        Me.Cursor = Cursors.Default
        ' Returns the slip-write result only; failures in the follow-up updates after it only show
        ' messages.
        Return blnFnReturn

    End Function

    ''' <summary>
    ''' Builds one comma-separated line: the name, four integers zero-padded to 4 digits, intFocus
    ''' padded to 5 digits, strNewSet right-aligned to 8 characters, then both memos. A level of 3
    ''' becomes 0003; Format and PadLeft never shorten wider values.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As modH0501YS.項目) As String

        Dim strLine As String

        strLine = udt項目Data.strName

        strLine = strLine + "," + Format(udt項目Data.intLevel, "0000")
        strLine = strLine + "," + Format(udt項目Data.intInit, "0000")
        strLine = strLine + "," + Format(udt項目Data.intIndex, "0000")
        strLine = strLine + "," + Format(udt項目Data.intTabStop, "0000")
        strLine = strLine + "," + Format(udt項目Data.intFocus, "00000")

        strLine = strLine + "," + udt項目Data.strNewSet.PadLeft(8)

        strLine = strLine + "," + udt項目Data.strMemo1
        strLine = strLine + "," + udt項目Data.strMemo2

        fncMake1Line = strLine

    End Function

    '    機能：プリントリスト作成
    '    返値：結果ステータス
    Private Function fncPrint(ByVal strSQL As String, ByVal TaxSql As String) As Boolean
        ' Returns False after a message when no rows are found, without a message when either
        ' query returns a negative count, and also when the preview closes with anything other
        ' than Yes.
        Dim intRecCount As Integer = -1
        Dim rptObj As rptNorretra
        Dim dttb消税額 As DataTable
        Dim strMsg As String = ""

        Me.Cursor = Cursors.WaitCursor

        CntFP.mcntFPstrMsg = " 印刷データ収集中・・・"
        CntFP.cntsubFP_Disp(5)
        Refresh()

        ' The progress bar runs from 0 to a maximum of 100, moving to 30 after the queries and to
        ' 100 after the report runs.
        CntFP.mcntFPintPbar(0) = 100
        CntFP.mcntFPintPbar(1) = 0

        ' gdtbPrint is created once and reused by later calls.
        If gdtbPrint Is Nothing Then gdtbPrint = New DataTable

        intRecCount = gobjURTZ.FncSQL_DataTable_EXEC(strSQL, gdtbPrint)

        If intRecCount = 0 Then
            strMsg = "印刷する伝票はありません。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf intRecCount < 0 Then
            Return False
        End If
        dttb消税額 = CreateSTaxDataTable()
        If gobjURTZ.FncSQL_DataTable_EXEC(TaxSql, dttb消税額) < 0 Then Return False
        CntFP.mcntFPintPbar(1) = 30
        CntFP.cntsubFP_Disp(6)

        gdtbPrint = gdtbPrintToNorretra(gdtbPrint)

        rptObj = New rptNorretra

        ' The tax table is attached before Run so the report has it while it is generated.
        rptObj.STaxDt = dttb消税額
        rptObj.DataSource = gdtbPrint
        rptObj.Run()

        frmViewH0501.Viewer1.Document = rptObj.Document


        CntFP.mcntFPintPbar(1) = 100
        CntFP.cntsubFP_Disp(6)
        If frmViewH0501.ShowDialog() = Windows.Forms.DialogResult.Yes Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Outputs every source row once for each document type 0, 1 and 2 with that type's title, so 2
    ''' rows yield 6. Sorting keeps each slip's rows together, with the three copies in type order.
    ''' </summary>
    Private Function gdtbPrintToNorretra(ByVal src As DataTable) As DataTable
        SetSNAME_NM(src)    '相手先名（SKUBN1～3）
        ' These columns are made writable, and the text ones widened to 256, so the loop below can
        ' overwrite them.
        src.Columns("DENP_TYPE").ReadOnly = False
        src.Columns("TITLE").ReadOnly = False
        src.Columns("TITLE").MaxLength = 256
        src.Columns("KUBN_NM").ReadOnly = False
        src.Columns("KUBN_NM").MaxLength = 256
        src.Columns("TANTO_INI").ReadOnly = False
        src.Columns("TANTO_INI_NM").ReadOnly = False
        src.Columns("TANTO_INI_NM").MaxLength = 256

        ' Clone copies only the schema, including the column changes just made.
        Dim dest As DataTable = src.Clone
        Dim dttSort As DataTable = src.Clone

        Dim dic種類 As New Dictionary(Of Integer, String) From {
                    {0, "納  品  書"},
                    {1, "納  品  書（控）"},
                    {2, "受  領  書"}
                    }

        Dim nounyu As KeyValuePair(Of Integer, String)
        ' The same src rows are overwritten on each pass, and ImportRow copies their current
        ' values, so each copy keeps the values from its own pass.
        For Each nounyu In dic種類
            For Each row As DataRow In src.Rows

                row("DENP_TYPE") = nounyu.Key
                row("TITLE") = nounyu.Value
                ' A KUBN of 1 gives 掛売; any other value gives 掛返.
                If CInt(row("KUBN")) = 1 Then
                    row("KUBN_NM") = "掛売"
                Else
                    row("KUBN_NM") = "掛返"
                End If
                ' Every row gets the staff code and name from the session's current globals.
                row("TANTO_INI") = glngIni担当者
                row("TANTO_INI_NM") = modH0501MF_Get.fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

                dttSort.ImportRow(row)
            Next row

        Next

        ''そのままだとグループ化の効果が無い
        Dim dvNew As DataView = dttSort.DefaultView
        ' dest receives rows in this sort order, so the order of its rows holds the grouping.
        dvNew.Sort = "KUBN,TENPO,KYAKU,DDATE,DENP,DENP_TYPE,GYO"

        For Each drv As DataRowView In dvNew

            dest.ImportRow(drv.Row)

        Next drv

        Return dest

    End Function

#End Region

End Class
