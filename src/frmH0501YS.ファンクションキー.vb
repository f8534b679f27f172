' Runs the order-entry form's startup, key handling and function-key commands; the order of use
' shows it records slips in new, change and delete modes. Load builds the shared DB object and
' screen layout. Shown then paints the form and loads master data. After that, every F-key press
' or button click goes through CntFP_cntFkey_Down. The form-level mblnFkeyUse array holds which
' keys are enabled, and only reaches the panel when subFkey_Function copies it. genmMode, the
' detail grid and the gudtMeisai/gudtMeisaiMemo arrays are shared state, and sub画面初期化 resets them
' after every completed write.
Option Strict Off
Option Explicit On

Imports H0501YS.modMyTool
Imports H0501YS.modSub
Imports H0501YS.modH0501YS

Imports H0501YS.modH0501MF_Get

Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Element n enables function key Fn for n = 1 to 24; element 0 is never copied to the panel.
	''' </summary>
	Dim mblnFkeyUse(24) As Boolean
	Dim mctrlKey(11) As Control


    '----------------------------------------------------------------------
    ' プロパティ定義
    '----------------------------------------------------------------------
    Dim mblnDoubleAction As Boolean = False     'ダブルアクション防止

    ''' <summary>
    ''' True when gintSYS_TYPE is 1; in that mode F17 settings stays disabled.
    ''' </summary>
    Dim mblnModeASP As Boolean = False

    Dim mstrNextFocus As String = ""
    Dim mblnEOS As Boolean = False
    ''' <summary>
    ''' True only while the F21 emergency product registration dialog is open.
    ''' </summary>
    Dim mbln商品緊急登録 As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because cboKUBUN does not exist before that call.
        cboKUBUN.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    End Sub

#Region "イベント"

	''' <summary>
	''' gobjCommDB must exist before fncStartMain runs, and End stops the whole process when startup
	''' fails. The screen definition XML is read before the header, function panel and grid are set
	''' up from it.
	''' </summary>
	Private Sub frmH0501YS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'共通クラスのインスタンス生成
		gobjCommDB = New clsCommDB.mclsCommDB
		'メインモード設定
		genmMode = 処理Mode.新規
		'初期処理実行<-ここで終了
		If Not fncStartMain() Then
			'固有終了処理は別にない 2011/05/12
			End
		End If

		'Xml画面定義情報
		subXml_画面定義_Read()
		'ヘッダー部初期設定
		subInit_HeadPanel()
		'ファンクションキー初期設定
		subInit_FuncPanel(mblnFkeyUse)

		'グリッド初期設定
		subSet_MrsPropaty()


		' Reset first so the flag is True only when the system type is 1.
		mblnModeASP = False
        If gobjCommDB.gintSYS_TYPE = 1 Then
            mblnModeASP = True
        End If


	End Sub

	''' <summary>
	''' Master loading happens here rather than in Load so the form is already visible.
	''' </summary>
	Private Sub frmH0501YS_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		'画面初期化
		sub画面初期化(True)
		'ファンクション初期表示
		subFkey_Function()
		'ヘッダー部初期表示
		CntHP.mcntHP_Disp()
		' Forces a paint before subInitDB blocks the UI thread.
		Me.Refresh()

		'DB処理(必要な伝票情報を取得する）
		subInitDB()

	End Sub


	''' <summary>
	''' The settings are written into Xml初期設定 before psb共通終了 is called. The connection is closed
	''' last.
	''' </summary>
	Private Sub frmH0501YS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		'■■共通情報設定
		gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
		' Format with "0" gives a plain integer string, for example 3 becomes "3".
		gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
		gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
		gobjCommDB.psb共通終了()
		gobjCommDB.mcnnMate.Close()
	End Sub
#End Region

#Region "初期処理"
	''' <summary>
	''' JAN情報,サブ情報を取得
	''' </summary>
	''' <remarks></remarks>
	Private Sub subInitDB()
		' 2011/05/10 　メッセージ変更
		'■DB操作

		'I: メッセージ表示
		CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
		' Mode 5 shows mcntFPstrMsg. Refresh makes the wait message appear before the long
		' fncInitDB call.
		CntFP.cntsubFP_Disp(5)
		CntFP.Refresh()
		Dim strRet As String
		' An empty string means success; any other text is shown to the user and the program
		' exits.
		strRet = fncInitDB()
		If strRet <> "" Then
			MessageBox.Show(strRet, "確認", MessageBoxButtons.OK, _
				MessageBoxIcon.Exclamation)
			End
		End If
		'
		If gintPrintMode > 10 Then  '納品書・仕入先・店舗別
			chkPrint.Text = "納品書 を印刷する"
		Else
			chkPrint.Text = "納品書 を印刷する"
		End If
		chkPrint.Visible = True


		'コンボボックス設定
		subMF_Index_Get_Tenpo(cboTenpo)
		subMF_Index_Get_Tanto(cboTanto)
		subMF_Index_Get_Bumon()
		subMF_Index_Get_Kyakusou(cbo客層)
		'その他名称 【標準】 や'性別'、'予約区分'、'配達区分'　などの　マスタ内容を取得する
		subMF_Index_Get_その他名(gdtbBKKUBN, 40)

		'プリンタチェック
		lblPrinter.Text = fncCheckPrinter(mXml画面定義.XmlMyPrinter.Trim)

        ' Starts with False, then repeats while the header's person slot is not positive.
        subTANTO_Get(False)

		'情報に不備あり
		CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
		' The loop ends only when CntHP.mcntHP_NAME(8) holds a positive number. Nothing inside the
		' loop except subTANTO_Get can change it.
		Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
			subTANTO_Get(False)
		Loop

		'ヘッダー部初期表示
		CntHP.mcntHP_Disp()

		' False resets inputs, F-key states, the grid and the detail arrays, not only the totals.
		sub画面初期化(False)

		pnlKey.Enabled = True


		' 99999 means no fixed store. Any other value locks both the store code and the combo to
		' that store. Otherwise the default store is filled in and left editable.
		If gintIni処理店舗 <> 99999 Then
			txtTenpo.Text = gintIni処理店舗.ToString
			txtTenpo.Enabled = False
			lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
			cboTenpo.Enabled = False
		Else
			txtTenpo.Text = gintIni店舗.ToString
			lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
		End If

		cboKUBUN.Focus()
		mblnChk_Cancel = False
	End Sub
#End Region

#Region "共通処理"
	''' <summary>
	''' ファンクション画面初期設定
	''' </summary>
	''' <remarks></remarks>
	Private Sub subFkey_Function()
        '0:初期化      1:終了      2:印刷      3:キャンセル
        '4:退避        5:戻す      6:検索      7:更新      8:取消
        '9:行挿入     10:行削除   11:実行     12:項目     13:照会     14:発行    15:
        '16:           17:設定     18:         19:ヘルプ   20:
        '20:次伝票   21:
		Dim intI As Integer
		'ファンクション定義
		For intI = 1 To 24
			' Copies keys 1 to 24 to the panel, and mode 1 redraws it. Changes to mblnFkeyUse show
			' only after this call.
			CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
		Next
		CntFP.cntsubFP_Disp(1)
	End Sub

	''' <summary>
	''' 画面初期化
	''' </summary>
	''' <param name="blnKeyInit"></param>
	''' <remarks></remarks>
	Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

		' Stays True during the reset and is cleared at the end of the method.
		mblnChk_Cancel = True
		'キーオブジェクト位置退避
		subInit_KeyControl(blnKeyInit)


		With Me
			.lblTkosu.Text = "0"
			.lblTURkei.Text = "0"
			.lblTtax.Text = "0"
			.lblTotal.Text = "0"
			.lblTNebiki.Text = "0"
            .txt小計値引.Text = "0"
		End With

		' Applies colours, captions and field locks for the current mode before the fields are
		' re-enabled below.
		sub処理区分画面設定(genmMode)
		' True (from Shown and F17) only lays out the key controls and clears totals. It keeps the
		' F-key states, the grid rows and the arrays.
		If Not blnKeyInit Then
			With Me

				' Re-enables the store fields only when no fixed store is configured.
				If gintIni処理店舗 = 99999 And .txtTenpo.Enabled = False Then
					.txtTenpo.Enabled = True
					.cboTenpo.Enabled = True
				End If
				If .cboKUBUN.Enabled = False Then .cboKUBUN.Enabled = True
				If .txt顧客.Enabled = False Then .txt顧客.Enabled = True
				If .txtDDate.Enabled = False Then .txtDDate.Enabled = True
				If .txtDenp.Enabled = False Then .txtDenp.Enabled = True
				If .txt小計値引.Enabled = True Then .txt小計値引.Enabled = False
			End With
			' Default key set after every reset: F5 accounting and F10 tax toggle start off, and
			' search (F11) stays on.
			mblnFkeyUse(1) = True
            mblnFkeyUse(3) = True
			mblnFkeyUse(6) = True
			mblnFkeyUse(7) = True
			mblnFkeyUse(8) = True
			mblnFkeyUse(9) = True
            mblnFkeyUse(11) = True
            mblnFkeyUse(12) = False
            mblnFkeyUse(13) = True
            ' In ASP mode this disables F17.
            mblnFkeyUse(17) = Not mblnModeASP '注文モードならF17ボタンは使用不可

			mblnFkeyUse(5) = False

            mblnFkeyUse(19) = True  'ヘルプ
            mblnFkeyUse(20) = True  '次伝票
            mblnFkeyUse(21) = False '次伝票
            mblnFkeyUse(10) = False  '会計



            ' Publishes the key states set above.
            subFkey_Function()

			'Renew時以外実行 データグリッドクリア
			If mrsMeisai.RowCount > 0 Then
				mrsMeisai.ClearSelection()
				mrsMeisai.RowCount = 0
			End If

			'配列初期化
			ReDim gudtMeisai(5)
            ReDim gudtMeisaiMemo(5)

		End If
        gint小計値引区分 = 0
		mblnChk_Cancel = False
		'JAN　NO
		glngMrsJAN = 0
		'読込データ
        glstData_T28.Clear()
	End Sub
#End Region

#Region "キー制御"
	'KeyDown
	Private Sub frmH0501YS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

		' Holding Shift switches the panel to display mode 2, and KeyUp returns it to mode 1.
		Select Case e.KeyCode
            Case System.Windows.Forms.Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)
            Case Keys.F1 To Keys.F24
                ' Keys.F1 is 112, so F1 gives 1 and F24 (135) gives 24, matching the panel's key
                ' numbers.
                CntFP.cntFkey_Down_Chk(CInt(e.KeyCode) - 111)
            '↑ボタン   '2012/01/31  項目戻り誤り 対応
            'UpKey受け付け用に追加
        Case Keys.Up
            ' Up moves focus back one tab stop, wrapping, except inside the grid or cboKUBUN.
            If Not Me.ActiveControl Is mrsMeisai AndAlso Not Me.ActiveControl Is cboKUBUN Then
                ' mblnFlgUpKey is True only while SelectNextControl runs.
                mblnFlgUpKey = True   '2007/03/16

                Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
            End If

            ' Cleared on every Up press, whether or not focus moved.
            mblnFlgUpKey = False  '2006/12/04

        Case Keys.Down

            If TypeOf (Me.ActiveControl) Is GrapeCity.Win.MultiRow.NumericUpDownEditingControl Then
            ElseIf Me.ActiveControl Is mrsMeisai Then
			ElseIf Me.ActiveControl Is cboKUBUN OrElse Me.ActiveControl Is txtDenp Then
			Else
            End If



        Case Keys.PageUp


        Case Keys.PageDown

		End Select
	End Sub

	Private Sub frmH0501YS_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		Select Case e.KeyCode
            Case System.Windows.Forms.Keys.ShiftKey
                CntFP.cntsubFP_Disp(1)

        End Select

	End Sub
#End Region

#Region "ファンクションキー操作"

	''' <summary>
	''' ファンクションキーマウス押下時
	''' </summary>
	''' <param name="e"></param>
	''' <param name="intI"></param>
	''' <remarks></remarks>
	Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        ' On mouse down for F1, F3 or F13, exit checking is switched off and mblnChk_Cancel is
        ' set, so leaving a field by clicking those keys runs without that check. Mouse up
        ' restores both.
        If e = False Then    'マウスアップ
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
		Else   'マウスDown
            '照会・キャンセル・終了だけは動作します
            If intI = 1 Or intI = 3 Or intI = 13 Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                mblnChk_Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' ファンクションキークリック時
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim objW As frmH0501YS_会計
        Dim strMsg As String
        '---------------------
        Dim objPW_FORM As FrmPassWard.frmPassW
        '---------------------
        Dim strPrint As String
        Dim strTAX As String
        Dim intE_Day As Integer
        Dim intS_Day As Integer
		' e is the key number 1 to 24. Each case that starts a write or search checks its own
		' preconditions first.
		Select Case e
			Case 1
				Me.Close()
            Case 3
                sub画面初期化(False)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                subSetFocus_KeyControl()
            Case 5
                '■レコードが選択されていないと会計を行わない
                If mrsMeisai.RowCount = 1 Then
                    Dim strEMsg As String
                    strEMsg = "データが完全に入力されていません。 処理を中止します。"
                    MessageBox.Show(strEMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    mrsMeisai.Focus()
                    Exit Sub
                End If

                '■キーチェック
                If fncCheck_HeddaKeyValue() = False Then
                    Exit Sub
                End If
                '新規の場合すでに同一伝票があれば警告
                If genmMode = 処理Mode.新規 AndAlso 0 < fncGetDenpCount(False) Then
                    Dim strEREXIST As String
                    strEREXIST = "既にこの伝票はあります。 新規登録処理を中止します。"
                    MessageBox.Show(strEREXIST, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                '■会計に送る情報を確定する。
                objW = New frmH0501YS_会計(Me)
                With objW
                    ' Commas are stripped before conversion, for example "1,234" becomes 1234.
                    .mdec売価計 = CDec(Replace(lblTURkei.Text, ",", ""))
                    .mdec消費税 = CDec(Replace(lblTtax.Text, ",", ""))
                    .mdec伝票合計 = CDec(Replace(lblTotal.Text, ",", ""))
                    .mdec小計値引 = CDec(fncCheck_CLng(txt小計値引.Text))
                    .mdec小計値引対象額 = fncCheck_CInt(lbl小計値引対象額.Text)
                End With
                objW.ShowDialog()
                Me.Refresh()    '2013/04/27 仕上処理
                ' The form's totals and the database write happen only when the dialog returns
                ' Yes.
                If objW.DialogResult = Windows.Forms.DialogResult.Yes Then
                    ' "#,###,##0" turns 1234567 into "1,234,567" and 0 into "0".
                    lblTotal.Text = Format(objW.mdec伝票合計, "#,###,##0")
                    txt小計値引.Text = Format(objW.mdec小計値引, "#,###,##0")
                    lblTtax.Text = objW.lblTtax.Text    '2016/07/26 消費税計算関連追加

                    Me.Refresh()

                    ' Only a successful write clears the slip number in new mode and resets the
                    ' screen.
                    If fncDbWrite(genmMode, False) Then
                        If genmMode = 処理Mode.新規 Then
                            txtDenp.Text = ""
                            txtDenp.Refresh()
                        End If
                        sub画面初期化(False)
                        gblnFlgGuidMsg残す = True
                        subSetFocus_KeyControl()
                    End If
                End If
                ' Disposed on every path after the dialog closes.
                objW.Dispose()
                objW = Nothing

            ' New mode clears the slip number, enables search and disables accounting until data
            ' is entered.
            Case 6
                genmMode = 処理Mode.新規
                sub処理区分画面設定(genmMode)
                txtDenp.Text = ""

                '2017/11/12 修正依頼No.7  新規モード時検索を使えるようにする start
                mblnFkeyUse(11) = True
                mblnFkeyUse(5) = False
                subFkey_Function()
                '2017/11/12 修正依頼No.7  新規モード時検索を使えるようにする end

                subSetFocus_KeyControl()

            Case 7

                '伝票変更パスワード入力
                objPW_FORM = Nothing
                ' The password dialog appears only when a change password is configured.
                If gintIni伝票変更Pass > 0 Then
                    objPW_FORM = New FrmPassWard.frmPassW
                    objPW_FORM.ShowDialog()
                End If
                '伝票検索&表示
                If gintIni伝票変更Pass = 0 OrElse objPW_FORM.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.変更
                    sub処理区分画面設定(genmMode)
                    '2017/11/12 修正依頼No.21  検索後に更新、取消ボタン押すとエラーになる start
                    mblnFkeyUse(11) = True
                    mblnFkeyUse(5) = False
                    subFkey_Function()
                    '2017/11/12 修正依頼No.21  検索後に更新、取消ボタン押すとエラーになる end

                    subSetFocus_KeyControl()
                End If

            Case 8
                '伝票削除パスワード入力
                objPW_FORM = Nothing
                ' Same password rule as change mode, using the delete password setting.
                If gintIni伝票削除Pass > 0 Then
                    objPW_FORM = New FrmPassWard.frmPassW
                    objPW_FORM.ShowDialog()
                End If
                '伝票検索&表示
                If gintIni伝票削除Pass = 0 OrElse objPW_FORM.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.削除
                    sub処理区分画面設定(genmMode)

                    '2017/11/12 修正依頼No.21  検索後に更新、取消ボタン押すとエラーになる start
                    mblnFkeyUse(11) = True
                    mblnFkeyUse(5) = False
                    subFkey_Function()
                    '2017/11/12 修正依頼No.21  検索後に更新、取消ボタン押すとエラーになる end

                    subSetFocus_KeyControl()

                End If

            Case 9
                '印刷処理

                'SQL 作成
                intE_Day = Format(Today.AddMonths(3), "yyyyMMdd")
                intS_Day = Format(Today.AddMonths(-1), "yyyyMMdd")

                ' New mode prints by date range. The other modes need a displayed slip and print
                ' the current one.
                If genmMode = 処理Mode.新規 Then
                    strPrint = fncMakePrintSQL(intS_Day, intE_Day)
                    strTAX = fncMakePrintTaxSQL(intS_Day, intE_Day) '2016/07/26 消費税計算関連追加
                Else
                    If mrsMeisai.RowCount < 1 Then
                        Dim strEMsg As String
                        strEMsg = "印刷する伝票データを検索、選択し、 表示してから行います。"
                        MessageBox.Show(strEMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    strPrint = fncMakeNowSQL()
                    strTAX = fncMakeNowTaxSQL() '2016/07/26 消費税計算関連追加
                End If

                ' And evaluates fncPrint in every mode. Only the print-flag update depends on new
                ' mode and a True result.
                If fncPrint(strPrint, strTAX) And genmMode = 処理Mode.新規 Then   '印刷実行
                    '印刷フラグ  1 に更新
                    '2013/01/22
                    fncUpdatePrintFlg(intS_Day, intE_Day)
                End If

                ' Resets the cursor, the progress bar (mode 6) and the message line after
                ' printing, whatever the outcome.
                Me.Cursor = Cursors.Default   '2011/05/13 
                CntFP.mcntFPintPbar(0) = 0          '2011/05/13 
                CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""             '2011/05/13 
                CntFP.cntsubFP_Disp(5)              '2011/05/13 
                subSetFocus_KeyControl()
            Case 11
                Dim jytzKey As DenpKey
                jytzKey = Nothing

                '検索ボタン
                If fnc検索_FrmDENP_GET(jytzKey) Then
                    ' In new mode the search key loads a received order to copy. In the other
                    ' modes it loads the existing slip to change or delete.
                    If genmMode = 処理Mode.新規 Then
                        '受注伝票　情報取得
                        If fncGet_1受注伝票(jytzKey) Then   '読込
                            'データグリッドへ表示
                            '金額算出処理
                            subDisp_1受注伝票()
                        End If
                    Else
                        'データグリッドへ表示
                        '金額算出処理
                        If fncGet_1伝票() Then
                            sub表示_1伝票()
                        End If
                    End If
                End If

            Case 12
                ' The flag is checked on entry and always cleared at the end of this case.
                If mblnDoubleAction Then Exit Sub

                '押されたボタンの種類を特定して記事を書き込む
                If fnc実行処理(genmMode) Then
                    sub画面初期化(False)
                    gblnFlgGuidMsg残す = True
                    subSetFocus_KeyControl()

                    ' The slip number is cleared only in new mode, after the reset.
                    If genmMode = 処理Mode.新規 Then
                        txtDenp.Text = ""
                        txtDenp.Refresh()
                    End If
                End If
                mblnDoubleAction = False
            Case 13

                mblnChk_Cancel = False    '強制OFF

                'マスタ検索画面呼出し
                'パラメータ設定 主：店舗コード + 伝票番号 + 伝票日付
                fnc検索ByMasterGet(-14, Nothing)

                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()

            Case 15
                '印刷済フラグ更新

                strMsg = "伝票印刷対象となっているデータを" & vbCrLf & _
                     "　　印刷対象外に変更します。よろしいですか？"
                Dim msgRet As Windows.Forms.DialogResult
                ' Button2 makes No the default answer.
                msgRet = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If msgRet = Windows.Forms.DialogResult.Yes Then


                    Dim intSD As Integer
                    Dim intED As Integer


                    intED = Format(Today, "yyyyMMdd")

                    ' The flag update covers the last 12 months up to today, as yyyyMMdd integers.
                    intSD = Format(Today.AddMonths(-12), "yyyyMMdd")


                    If fncUpdatePrintFlg(intSD, intED) Then
                        CntFP.mcntFPstrMsg = " 伝票印刷対象データを対象外に変更しました"
                    Else
                        CntFP.mcntFPstrMsg = " 印刷済フラグの更新処理に失敗しました"
                    End If

                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()
                End If
                CntFP.cntsubFP_Disp(1)
            Case 17
                '設定を開く

                Dim frmX As frmH0501YS_設定

                'フォームオブジェクト生成
                frmX = New frmH0501YS_設定()

                frmX.ShowDialog()

                ' On Yes, the settings are saved, reread, mapped to item data and reapplied. A
                ' key-init reset then rebuilds the tab order.
                If frmX.DialogResult = Windows.Forms.DialogResult.Yes Then
                    '------------------------------------------
                    '項目設定を適用し画面の項目を再設定する

                    subSaveMyXML()  'xml情報保存

                    subXml_画面定義_Read()  '最新の内容を読み込み
                    subXml_to_項目Data()    '画面定義を項目制御マスタへ
                    lblPrinter.Text = fncCheckPrinter(mXml画面定義.XmlMyPrinter.Trim)

                    sub画面項目セット処理() '項目制御マスタに設定


                    sub画面初期化(True)         'タブインデックス設定
                    subSetFocus_KeyControl()

                End If

                'オブジェクト解放
                frmX = Nothing
                CntFP.cntsubFP_Disp(1)

            Case 19
                'ヘルプ「商品売上履歴」
                Sub商品売上履歴()
                CntFP.cntsubFP_Disp(1)

            Case 20
                '顧客売上履歴
                sub顧客売上履歴()
                CntFP.cntsubFP_Disp(1)

            Case 21
                '商品緊急登録
                If Not mrsMeisai.CurrentRow Is Nothing AndAlso mrsMeisai.CurrentCell.Name = "JAN" Then
                    mbln商品緊急登録 = True
                    ' Focus moves to panel button 9 before the dialog opens.
                    CntFP.cntsubFP_Focus(9)
                    Dim lngJAN As Long? = 商品緊急登録Show()

                    If lngJAN.HasValue Then

                        ' Array element is row index + 1, so grid row 0 updates gudtMeisai(1).
                        gudtMeisai(mrsMeisai.CurrentRow.Index + 1).lngJAN = lngJAN.Value
                        mrsMeisai.Item(mrsMeisai.CurrentRow.Index, "JAN").Value = lngJAN.Value

                    End If
                    Me.ActiveControl = mrsMeisai

                    ' Focus moves to the quantity cell only when a code was returned.
                    If lngJAN.HasValue Then mrsMeisai.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(mrsMeisai.CurrentRow.Index, "KOSU")

                    CntFP.cntsubFP_Disp(1)
                    mbln商品緊急登録 = False

                End If

            Case 10
                ' The tax toggle needs a current row, and a row without a second tax entry is left
                ' unchanged.
                If mrsMeisai.CurrentRow Is Nothing Then Exit Sub
                Dim intRowIndex As Integer = mrsMeisai.CurrentRow.Index

                'マスタを保持していない場合切り替えは行わない。
                If gudtMeisaiMemo(intRowIndex + 1).TaxInfo2 Is Nothing Then Exit Sub

                ' Focus leaves the grid before its values are rewritten.
                CntFP.btn10.Focus() '外す前に次のコントロールをセットする

                '内税外税フラグをトグル
                gudtMeisaiMemo(intRowIndex + 1).TaxSwitchFlag =
                    Not gudtMeisaiMemo(intRowIndex + 1).TaxSwitchFlag
                '消費税情報を入れ替える
                Dim objTaxTemp As clsTAXMF.TaxInfo = gudtMeisaiMemo(intRowIndex + 1).TaxInfo2
                ' TaxInfo1 and TaxInfo2 swap places, so pressing F10 twice restores the original
                ' tax.
                gudtMeisaiMemo(intRowIndex + 1).TaxInfo2 = gudtMeisaiMemo(intRowIndex + 1).TaxInfo1
                gudtMeisaiMemo(intRowIndex + 1).TaxInfo1 = objTaxTemp

                With gudtMeisai(intRowIndex + 1)
                    .intTAXNO = objTaxTemp.CD
                    .decTAXRATE = objTaxTemp.RITU
                    .intTAXSWITCHFLAG = If(gudtMeisaiMemo(intRowIndex + 1).TaxSwitchFlag, 1, 0)

                    Dim decTemp As Decimal

                    ' Rows with a product code take the tax-included (K2) or plain prices from the
                    ' product, then line amount = price × quantity rounded with gintRound売価, for
                    ' example 100 × 3 = 300. Rows without a code recompute from the HKIN cell.
                    If .lngJAN > 0 Then
                        If gudtMeisaiMemo(intRowIndex + 1).TaxSwitchFlag = True Then
                            '内税の場合、内税換算後単価をセット
                            .decUKIN = gudtMeisaiMemo(intRowIndex + 1).syohn.mdecUKIN_K2
                            .decUKINS = gudtMeisaiMemo(intRowIndex + 1).syohn.mdecUKINS_K2
                        Else
                            .decUKIN = gudtMeisaiMemo(intRowIndex + 1).syohn.mdecUKIN
                            .decUKINS = gudtMeisaiMemo(intRowIndex + 1).syohn.mdecUKINS
                        End If
                        .decUKEI = fncRound(.decUKIN * .decKOSU, 0, gintRound売価)
                        .decUKEIS = fncRound(.decUKINS * .decKOSU, 0, gintRound売価)
                    Else
                        decTemp = mrsMeisai(intRowIndex, "HKIN").Value
                        .decUKIN = 0
                        .decUKINS = 0
                        fncCell_HKIN(intRowIndex, decTemp)

                    End If

                    .decURKIN = 0
                    .decURKINS = 0
                    ' The sales amount is resubmitted as whole-number text ("#0"), for example
                    ' 1500.4 becomes "1500", so it is recalculated under the new tax.
                    decTemp = mrsMeisai(intRowIndex, "URKIN").Value
                    fncCheckSet_URKIN(decTemp.ToString("#0"), intRowIndex)

                    mrsMeisai(intRowIndex, "TAX").Value = fncGetTaxName(.intTAXKUBN, .decTAXRATE)

                    subDisp_MeisaiArray(intRowIndex)

                    ' Grid totals are recalculated after the row is redisplayed.
                    subTotal_Mrs(False)

                    mrsMeisai.Focus()
                End With

        End Select

	End Sub

#End Region
    ''' <summary>
    ''' Serializes mXml画面定義 to gstrAPL_PATH &amp; C_FILE_MyXML. The file is overwritten rather than
    ''' appended to, using the system default encoding.
    ''' </summary>
    Private Sub subSaveMyXML()

        'メイン画面レイアウト情報保持ファイル名
        Dim m_XMLファイル名 As String
        Dim m_XmlWriter As System.IO.StreamWriter
        Dim m_XmlSerializer As System.Xml.Serialization.XmlSerializer

        '----------------------------------------------
        m_XMLファイル名 = gstrAPL_PATH & C_FILE_MyXML

        m_XmlWriter = New System.IO.StreamWriter(m_XMLファイル名, False, System.Text.Encoding.Default)
        m_XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

        '-----------------------------------------
        '項目情報作成
        mXml画面定義.Xml区分 = fncMake1Line(gudt項目Data(KeyCtrl.区分))
        mXml画面定義.Xml納品書印刷 = fncMake1Line(gudt項目Data(KeyCtrl.納品書印刷))
        mXml画面定義.Xml予約番号 = fncMake1Line(gudt項目Data(KeyCtrl.予約番号))
        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目Data(KeyCtrl.店舗))
        mXml画面定義.Xml顧客 = fncMake1Line(gudt項目Data(KeyCtrl.顧客))
        mXml画面定義.Xml客層 = fncMake1Line(gudt項目Data(KeyCtrl.客層))
        mXml画面定義.Xml担当者 = fncMake1Line(gudt項目Data(KeyCtrl.担当者))
        mXml画面定義.Xml備考 = fncMake1Line(gudt項目Data(KeyCtrl.備考))
        mXml画面定義.Xmlレジ番号 = fncMake1Line(gudt項目Data(KeyCtrl.レジ番号))
        mXml画面定義.Xml売上日付 = fncMake1Line(gudt項目Data(KeyCtrl.売上日付))
        mXml画面定義.Xml伝票番号 = fncMake1Line(gudt項目Data(KeyCtrl.伝票番号))

        ' Item slot 0 holds the printer name, not a screen field.
        mXml画面定義.XmlMyPrinter = gudt項目Data(0).strName
        mXml画面定義.Xmlカーソル移動順 = gintCursorOrderType


        m_XmlSerializer.Serialize(m_XmlWriter, mXml画面定義)
        m_XmlWriter.Close()

    End Sub

#Region "処理ロジック"
    '21.7.13

    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)

        ' Each mode sets its own colours and caption. Delete mode makes the grid read-only and
        ' labels F12 "実行".
        Select Case enmMode
            Case 処理Mode.新規
                Me.BackColor = gcolB新規
                Me.pnlKey.BackColor = gcolB新規
                Me.pnlTAIL.BackColor = gcolB新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF新規
                Me.lbl処理区分.Text = gstr新規処理

                Me.mrsMeisai.ReadOnly = False
                CntFP.mcntFPstrB_NAME(12) = gstrFunc12Nm   '12 'F12

                ' In new mode the register number is 900 + terminal number, for example terminal 3
                ' gives "903", and it cannot be edited.
                Me.txtRegi.Text = (900 + gintIni端末).ToString
                Me.txtRegi.Enabled = False
                ' The received-order sequence can be entered only in new mode.
                Me.txt受注SEQ.Enabled = True

            Case 処理Mode.変更
                Me.BackColor = gcolB変更
                Me.pnlKey.BackColor = gcolB変更
                Me.pnlTAIL.BackColor = gcolB変更
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF変更
                Me.lbl処理区分.Text = gstr変更処理

                Me.mrsMeisai.ReadOnly = False
                CntFP.mcntFPstrB_NAME(12) = gstrFunc12Nm   '12 'F12

                ' Change mode unlocks the register number and locks the received-order sequence.
                Me.txtRegi.Enabled = True
                Me.txt受注SEQ.Enabled = False

            Case 処理Mode.削除
                Me.BackColor = gcolB削除
                Me.pnlKey.BackColor = gcolB削除
                Me.pnlTAIL.BackColor = gcolB削除
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF削除
                Me.lbl処理区分.Text = gstr削除処理

                Me.mrsMeisai.ReadOnly = True
                CntFP.mcntFPstrB_NAME(12) = "実行"

                ' Delete mode uses the same field locks as change mode.
                Me.txtRegi.Enabled = True
                Me.txt受注SEQ.Enabled = False
        End Select

    End Sub

#End Region

End Class
