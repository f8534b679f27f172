' Builds and drives a sales-slip entry screen: it fills the function-key panel, sets up the detail
' grid, and lays out the header fields from an XML settings file. Setup runs in a fixed order.
' subXml_画面定義_Read deserializes the file into mXml画面定義, subXml_to_項目Data splits each
' comma-separated field definition into gudt項目Data, and sub画面項目セット処理 applies those entries to
' control visibility, tab order and the grid template. Enter-key handlers move focus or load a
' slip by reservation or slip number, and Validated handlers fill name labels from lookup tables.
' Customer validation also sets the shared globals gint端数処理 and gintBKKUBN, and the handlers and
' fncGetNM share the mblnChk_Cancel and mblnERR_On flags.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.MultiRow
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document


Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Funcパネルの初期化
    ''' </summary>
    ''' <param name="blnFkeyUse"></param>
    ''' <remarks></remarks>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        ' Resets the panel, then gives each slot a key label, caption, colours and an enabled
        ' flag; slots 1 to 12 carry F1 to F12 and slots 13 to 24 a second set. Only slots 0, 1,
        ' 13, 15 and 17 start enabled, and slot 12's caption comes from gstrFunc12Nm.
        Dim intCnt As Integer
        With CntFP
            Call .mcntFP_Init()
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .mcntFPcolFColor(1) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(3) = System.Drawing.Color.Red

            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "会計"
            .mcntFPcolBColor(5) = gcolB会計
            .mcntFPcolFColor(5) = gcolF会計

            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(9) = False
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "印刷"
            .mcntFPcolBColor(9) = gcolB印字
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPintF_FUNC(10) = False
            .mcntFPstrL_NAME(10) = "F10"
            .mcntFPstrB_NAME(10) = "税変換"
            .mcntFPcolBColor(10) = gcolB変更
            .mcntFPcolFColor(10) = gcolF変更

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black


            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = gstrFunc12Nm
            .mcntFPcolBColor(12) = Color.WhiteSmoke
            .mcntFPcolFColor(12) = Color.DarkGreen

            .mcntFPintF_FUNC(13) = True
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = True
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

            .mcntFPintF_FUNC(19) = False
            .mcntFPstrL_NAME(19) = "F7"
            .mcntFPstrB_NAME(19) = "商品履歴"
            .mcntFPcolBColor(19) = gcolB変更
            .mcntFPcolFColor(19) = gcolF変更

            .mcntFPintF_FUNC(20) = False
            .mcntFPstrL_NAME(20) = "F8"
            .mcntFPstrB_NAME(20) = "顧客履歴"
            .mcntFPcolBColor(20) = gcolB削除
            .mcntFPcolFColor(20) = gcolF削除

            .mcntFPintF_FUNC(21) = False
            .mcntFPstrL_NAME(21) = "F9"
            .mcntFPstrB_NAME(21) = "緊急登録"
            .mcntFPcolBColor(21) = gcolB印字
            .mcntFPcolFColor(21) = gcolF印字

            ' Copies the enabled flags of slots 1 to 24 into the caller's array, so blnFkeyUse
            ' must reach index 24; slot 0's flag is not copied.
            For intCnt = 1 To 24
                blnFkeyUse(intCnt) = .mcntFPintF_FUNC(intCnt)
            Next intCnt
        End With
    End Sub
    ''' <summary>
    ''' Configures the detail grid: Enter moves to the next cell and starts editing there, and users
    ''' cannot add rows, so rows only appear when code sets RowCount (txtDenp_KeyDown creates the
    ''' first one).
    ''' </summary>
    Private Sub subSet_MrsPropaty()
        With mrsMeisai
            '明細を初期化する
            .AlternatingRowsDefaultCellStyle.GradientColors = {System.Drawing.Color.FromArgb(&HC0, &HFF, &HFF), System.Drawing.Color.FromArgb(&HC0, &HFF, &HFF)}
            .AlternatingRowsDefaultCellStyle.GradientDirection = GradientDirection.Center
            .AlternatingRowsDefaultCellStyle.GradientStyle = GradientStyle.Vertical
            .ShortcutKeyManager.Register(GrapeCity.Win.MultiRow.SelectionActions.MoveToNextCell, Keys.Enter)
            .EditMode = GrapeCity.Win.MultiRow.EditMode.EditOnEnter
            .AllowUserToAddRows = False
        End With
    End Sub
    ' ''' <summary>
    ' ''' 画面定義XMLファイルを読み込む
    ' ''' </summary>
    ' ''' <remarks></remarks>
    Private Sub subXml_画面定義_Read()

        '** XmlReadVal.vb内で定義されている
        Dim sReader As IO.StreamReader = Nothing
        Dim XmlSerial As Xml.Serialization.XmlSerializer
        Dim strPath As String = gstrAPL_PATH & C_FILE_MyXML
        Dim strMsg As String

        XmlSerial = New Xml.Serialization.XmlSerializer(GetType(XmlData))
        ' Any failure while opening or reading the settings or mapping them to the screen ends the
        ' whole program after the message.
        Try
            ' Reads the settings file with the system's default text encoding, so the file must be
            ' saved in that encoding for the Japanese values to deserialize correctly.
            sReader = New IO.StreamReader(strPath, System.Text.Encoding.Default)
            mXml画面定義 = CType(XmlSerial.Deserialize(sReader), XmlData)
            sReader.Close()
            ' Order matters: the mapping reads mXml画面定義 filled just above, and the screen setup
            ' reads the gudt項目Data entries the mapping produces.
            Call subXml_to_項目Data()
            Call sub画面項目セット処理()
        Catch ex As Exception
            ' The reader may already be closed if the failure happened during mapping; closing a
            ' StreamReader twice does no harm.
            If sReader IsNot Nothing Then sReader.Close()
            strMsg = "運用設定情報の取得エラー" & Chr(13) & Chr(10) & "プログラムを終了します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try

    End Sub
    ''' <summary>
    ''' XMLファイルで読んだ項目定義 → 項目Data へ 置き換える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXml_to_項目Data()
        Dim strData() As String

        ' Slot 0 of gudt項目Data stores only the printer name taken from the settings, not a field
        ' definition.
        gudt項目Data(0).strName = mXml画面定義.XmlMyPrinter

        '区分
        strData = Split(mXml画面定義.Xml区分, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.区分)

        '納品書印刷
        strData = Split(mXml画面定義.Xml納品書印刷, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.納品書印刷)

        '予約番号
        strData = Split(mXml画面定義.Xml予約番号, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.予約番号)

        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.店舗)

        '顧客
        strData = Split(mXml画面定義.Xml顧客, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.顧客)

        '客層
        strData = Split(mXml画面定義.Xml客層, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.客層)

        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.担当者)

        '備考
        strData = Split(mXml画面定義.Xml備考, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.備考)

        '画面上のレジ番号
        strData = Split(mXml画面定義.Xmlレジ番号, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.レジ番号)

        '売上日付
        strData = Split(mXml画面定義.Xml売上日付, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.売上日付)

        '伝票番号
        strData = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.伝票番号)

        ' A value of 1 here later takes URKIN and WARIBIKI out of the grid's tab order.
        gintCursorOrderType = mXml画面定義.Xmlカーソル移動順

    End Sub

    ''' <summary>
    ''' Expects at least nine comma-separated parts: name, level, initial value, tab index, tab
    ''' stop, focus, then three text values. For example "得意先,1,0,5,1,0,,," gives strName 得意先,
    ''' intLevel 1, intIndex 5 and intTabStop 1, with empty texts. Fewer parts or a non-numeric
    ''' value in parts 1 to 5 throws, which subXml_画面定義_Read catches by ending the program.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            .strNewSet = strData(6).Trim
            .strMemo1 = strData(7).Trim
            ' Only trailing spaces are removed from the last value, so any leading spaces in it
            ' are kept, unlike the two values above.
            .strMemo2 = strData(8).TrimEnd
        End With
    End Sub
    ''' <summary>
    ''' レベルや有効無効を画面にセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sub画面項目セット処理()
        ' Each call pairs one field definition with its caption label, its input control and, for
        ' coded fields, the label that shows the looked-up name; the print checkbox has no
        ' caption.
        With Me
            Call subSet画面項目属性(KeyCtrl.区分, .lbl区分, .cboKUBUN)
            Call subSet画面項目属性(KeyCtrl.納品書印刷, Nothing, .chkPrint)
            Call subSet画面項目属性(KeyCtrl.予約番号, .lbl受注SEQ, .txt受注SEQ)
            Call subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            Call subSet画面項目属性(KeyCtrl.顧客, .lbl顧客CCD, .txt顧客, .lbl顧客NM)
            Call subSet画面項目属性(KeyCtrl.客層, .lbl客層CD, .txt客層, .lbl客層NM)
            Call subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            Call subSet画面項目属性(KeyCtrl.備考, .lblBiko, .txtBiko)
            Call subSet画面項目属性(KeyCtrl.レジ番号, .lblRegi, .txtRegi)
            Call subSet画面項目属性(KeyCtrl.売上日付, .lblDDate, .txtDDate)
            Call subSet画面項目属性(KeyCtrl.伝票番号, .lblDenp, .txtDenp)
        End With

        ' The template is fetched, changed and assigned back so the grid picks up the new tab
        ' stops.
        Dim template As GrapeCity.Win.MultiRow.Template = mrsMeisai.Template
        If gintCursorOrderType = 1 Then
            template.Row("URKIN").TabStop = False
            template.Row("WARIBIKI").TabStop = False
        Else
            template.Row("URKIN").TabStop = True
            template.Row("WARIBIKI").TabStop = True
        End If
        mrsMeisai.Template = template
    End Sub

    ''' <summary>
    ''' Xmlで設定した項目属性をコントロールへセットする
    ''' </summary>
    ''' <param name="intI"></param>
    ''' <param name="lbl項目名"></param>
    ''' <param name="ctrl項目"></param>
    ''' <remarks></remarks>
    Private Sub subSet画面項目属性 _
        (ByVal intI As Integer _
        , ByVal lbl項目名 As Label _
        , ByVal ctrl項目 As System.Windows.Forms.Control _
        , Optional ByVal lblコメント As System.Windows.Forms.Label = Nothing _
        )

        ' Everything is hidden first and shown again only when intLevel is above 0, so a level of
        ' 0 or less hides the field and leaves its TabIndex and TabStop unchanged.
        If Not lbl項目名 Is Nothing Then
            lbl項目名.Visible = False
        End If
        ctrl項目.Visible = False
        If Not lblコメント Is Nothing Then
            lblコメント.Visible = False
        End If

        With gudt項目Data(intI)
            If .intLevel > 0 Then
                If Not lbl項目名 Is Nothing Then
                    lbl項目名.Visible = True
                End If
                ctrl項目.Visible = True
                If Not lbl項目名 Is Nothing Then
                    lbl項目名.Text = Trim$(.strName)
                End If
                ctrl項目.TabIndex = .intIndex
                ' Under Option Strict Off the integer converts to Boolean: 0 gives False and any
                ' other value gives True.
                ctrl項目.TabStop = .intTabStop
                If Not lblコメント Is Nothing Then
                    lblコメント.Visible = True
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' ENTERキーでのフォーカス移動を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub subNextCtrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles chkPrint.KeyDown, cboKUBUN.KeyDown

        ' Moves forward to the next control that is a tab stop, including nested controls and
        ' wrapping past the last one.
        If e.KeyCode = Keys.Enter Then Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
    End Sub

    Private Sub txt受注SEQ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt受注SEQ.KeyDown

        Dim lst受注伝票 As List(Of DenpKey)
        Dim strMsg As String

        ' Blank or "0" means no reservation lookup: focus goes to the store code if it is enabled,
        ' otherwise to the customer code.
        If e.KeyCode <> Keys.Enter Then Exit Sub

        If (txt受注SEQ.Text = "" OrElse txt受注SEQ.Text = "0") Then
            If txtTenpo.Enabled Then
                txtTenpo.Focus()
                Exit Sub
            End If
            txt顧客.Focus()
            Exit Sub
        End If

        ' The lookup can match several slips. Zero matches and multiple matches each end with a
        ' message (the user must pick through F11 search), and only a single match is loaded and
        ' displayed.
        lst受注伝票 = fncCheckSEQ(fncCheck_CInt(txt受注SEQ.Text))
        If lst受注伝票.Count = 0 Then
            strMsg = "この受注伝票はありません。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf lst受注伝票.Count > 1 Then
            strMsg = "この予約番号の受注伝票は複数あります。     F.11 検索で選択して下さい"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '一件なのでLISTの0番目を対象とする
        If fncGet_1受注伝票(lst受注伝票(0)) Then Call subDisp_1受注伝票()
    End Sub


    Private Sub txtDenp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenp.KeyDown

        Dim strMsg As String = ""

        If e.KeyCode <> Keys.Enter Then Exit Sub

        ' In new mode a blank slip number is auto-numbered, then the header keys are checked and
        ' an existing slip with that number stops processing. In change or delete mode the
        ' existing slip is looked up instead.
        Select Case genmMode
            Case 処理Mode.新規
                '伝票番号の入力がなければ、自動採番する
                If txtDenp.Text = "" Then
                    gobjCommDB.pfcGetUriitzSEQ_999()
                    txtDenp.Text = gobjCommDB.mintUritzSEQ_999.ToString
                    txtDenp.Refresh()
                End If
                If fncCheck_HeddaKeyValue() = False Then Exit Sub
                If fncGetDenpCount(False) > 0 Then
                    strMsg = "既にこの伝票はあります。 処理を中止します。"
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' Once the header is accepted for a new slip, division, store and reservation
                ' number are locked and the subtotal discount is opened for input.
                With Me
                    .cboKUBUN.Enabled = False
                    .txtTenpo.Enabled = False
                    .cboTenpo.Enabled = False
                    .txt小計値引.Enabled = True
                    .txt受注SEQ.Enabled = False
                End With

                'ヘッダセット後、明細を作成する
                If mrsMeisai.RowCount = 0 Then
                    gintBKKUBN = 0
                    lblBKKUBN.Text = String.Empty
                    lblBKKUBNNM.Text = String.Empty

                    '消費税を表示する
                    gobjKmf.mudtKMF(0).mintKAISYA = gintIni会社
                    gobjKmf.mudtKMF(0).mlngCCD = fncCheck_CLng(txt顧客.Text)
                    ' Rounding and the classification shown beside the customer come from the
                    ' customer master when the customer is found; otherwise the system-wide
                    ' rounding setting is used and the classification stays cleared.
                    If gobjKmf.fnc顧客_get2 Then
                        '消費税を取得し、セットする
                        gint端数処理 = gobjKmf.mudtKMF(0).mintTAXCOMP
                        gintBKKUBN = gobjKmf.mudtKMF(0).mintBKKUBN
                        lblBKKUBN.Text = gintBKKUBN.ToString
                        lblBKKUBNNM.Text = fncGetNM_MyTable(gdtbBKKUBN, gintBKKUBN)
                    Else
                        gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
                    End If

                    ' The cancel flag is raised while the first row is created and focus jumps to
                    ' its first cell, so fncGetNM skips checking during that move; it is lowered
                    ' again right after.
                    mblnChk_Cancel = True
                    mrsMeisai.RowCount = 1
                    GrapeCity.Win.MultiRow.SelectionActions.MoveToFirstCell.Execute(mrsMeisai)

                End If
                mblnChk_Cancel = False

                Call sub処理区分Fkey設定(genmMode)
                mrsMeisai.Focus()

            Case 処理Mode.変更, 処理Mode.削除
                If fncCheck_HeddaKey検索() = False Then Exit Sub
                ' Only an empty grid triggers loading the slip; with rows already present Enter
                ' just returns focus to the grid, leaving edits untouched.
                If mrsMeisai.RowCount = 0 Then
                    If fncGet_1伝票() Then Call sub表示_1伝票()
                Else
                    mrsMeisai.Focus()
                End If
        End Select
    End Sub

    Private Sub txtTenpo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.Validated
        lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
        lblTenpoNM.Refresh()
    End Sub
    '
    Private Sub txt顧客_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt顧客.Validated

        Dim blnRtn As Boolean
        Dim lng顧客 As Long
        Dim strMsg As String
        Dim dlgResult As DialogResult

        lng顧客 = fncCheck_CLng(txt顧客.Text)

        ' ラベルＪＡＮの場合の処理
        If gintKYAKU_Lable_CD > 0 Then
            With gobj共通JAN
                .mlngInJAN = lng顧客
                .mintKYAKU_Label_CD = gintKYAKU_Lable_CD
                If .Fnc顧客ラベル処理() Then
                    lng顧客 = .mlngOutJAN
                    txt顧客.Text = .mlngOutJAN.ToString
                Else
                    strMsg = "得意先ｺｰﾄﾞの値が正しくありません。"
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    lbl顧客NM.Text = "得意先コード 未登録"
                    Exit Sub
                End If
            End With

        End If

        ' The classification is cleared before the lookup so a failed lookup never leaves the
        ' previous customer's value on screen.
        gintBKKUBN = 0
        lblBKKUBN.Text = String.Empty
        lblBKKUBNNM.Text = String.Empty
        gobjKmf.mintKaisya = gintIni会社
        gobjKmf.mudtKMF(0).mintKAISYA = gintIni会社
        gobjKmf.mudtKMF(0).mlngCCD = lng顧客
        blnRtn = gobjKmf.fnc顧客_get2
        If blnRtn Then
            '得意先の削除フラグがたっていない
            If gobjKmf.mudtKMF(0).mintDELDATE = 0 Then
                txt顧客.Text = lng顧客.ToString
                lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
                '消費税を取得し、セットする
                gint端数処理 = gobjKmf.mudtKMF(0).mintTAXCOMP
                gintBKKUBN = gobjKmf.mudtKMF(0).mintBKKUBN
                lblBKKUBN.Text = gintBKKUBN.ToString
                lblBKKUBNNM.Text = fncGetNM_MyTable(gdtbBKKUBN, gintBKKUBN)
            Else
                ' The message uses the caption text with asterisks removed; for a caption "*得意先"
                ' and code 123 it reads "得意先 123 は削除されています。" followed by the confirmation
                ' question.
                strMsg = Replace(lbl顧客CCD.Text, "*", "") & " " & Format(lng顧客, "0") & " は削除されています。" & vbCrLf
                strMsg = strMsg & Replace(lbl顧客CCD.Text, "*", "") & " に登録してもいいですか　？"
                dlgResult = MessageBox.Show(strMsg, _
                                            "確認", _
                                            MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button2 _
                                            )
                ' No is the default button. Choosing it resets the code to 0, clears the search
                ' form's returned code and name, and falls back to system rounding; Yes uses the
                ' deleted customer exactly like an active one.
                If dlgResult = Windows.Forms.DialogResult.No Then
                    txt顧客.Text = "0"
                    lbl顧客NM.Text = ""
                    gFrmMs_Get.mlngOutCD = 0
                    gFrmMs_Get.mstrOutNM = ""
                    gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
                Else
                    txt顧客.Text = lng顧客.ToString
                    lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
                    gint端数処理 = gobjKmf.mudtKMF(0).mintTAXCOMP
                    gintBKKUBN = gobjKmf.mudtKMF(0).mintBKKUBN
                    lblBKKUBN.Text = gintBKKUBN.ToString
                    lblBKKUBNNM.Text = fncGetNM_MyTable(gdtbBKKUBN, gintBKKUBN)
                End If
            End If

        Else
            ' Code 0 counts as no customer and leaves the name blank; any other unknown code shows
            ' the not-registered text, and both use system rounding.
            If lng顧客 = 0 Then
                lbl顧客NM.Text = ""
            Else
                lbl顧客NM.Text = "得意先コード 未登録"
            End If
            gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
        End If

    End Sub
    '
    Private Sub txt客層_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt客層.Validated

        lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, _
                                        fncCheck_CInt(txt客層.Text))
        ' The lookup returns "未登録" for unknown codes; a code of 0 is shown with a blank name
        ' instead.
        If lbl客層NM.Text = "未登録" Then
            If fncCheck_CLng(txt客層.Text) = 0 Then lbl客層NM.Text = ""
        End If
        lbl客層NM.Refresh()
    End Sub
    '
    Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
        lblTantoNM.Refresh()
    End Sub


    ''' <summary>
    ''' Returns 1 when the code is found (the name goes back through strNM), -1 when it is not
    ''' found, and 0 when checking is skipped or the box is blank. mblnERR_On starts True and is
    ''' cleared only on a match or an allowed not-found. Under Option Strict Off, sender must be an
    ''' NnsTextBox or the assignment throws.
    ''' </summary>
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, _
                                ByVal sender As Object, ByRef strNM As String, _
                                ByVal dtb As DataTable) As Integer

        Dim txt As NnsTextBox.NnsTextBox
        Dim strNM2 As String
        Dim objValue As Object
        txt = sender
        strNM2 = ""
        fncGetNM = 0
        mblnERR_On = True

        ' A raised cancel flag or the text box's own error state skips all checks, returning 0
        ' with mblnERR_On left True.
        If mblnChk_Cancel Or txt.NnsErrValue Then
        ElseIf txt.Text = "" Then
            'ブランクは通せない
            txt.Focus()
            mblnERR_On = True
        Else
            objValue = txt.Text
            strNM2 = fncGetNM_MyTable(dtb, objValue)
            If strNM2 <> "未登録" Then
                '外部コードから内部コードへ変換 （ｺｰﾄﾞの場合）
                txt.Text = objValue.ToString
                mblnERR_On = False
                '呼び出し元の変数へ設定をする
                strNM = strNM2
                fncGetNM = 1
            Else
                fncGetNM = -1
                ' When not-found codes are disallowed, the text is selected and focus kept so the
                ' user retypes it; when allowed, the -1 result is left for the caller to act on.
                If bln未登録_許可 = True Then
                    mblnERR_On = False
                Else
                    txt.SelectAll()
                    txt.Focus()
                    mblnERR_On = True
                End If
            End If
        End If
        ' Lowering the cancel flag here means one raise suppresses only the next check made
        ' through this function.
        mblnChk_Cancel = False
    End Function
End Class
