Option Strict Off
Option Explicit On

Imports H0501YS.modH0501YS

''' <summary>
''' 設定画面（Shift+F5）：ヘッダー項目1～11の属性、プリンタ、カーソル移動順を変更する
''' </summary>
Public Class frmH0501YS_設定
    Inherits System.Windows.Forms.Form

#Region "メンバー定数"
    '画面定義XMLの項目順（gudt項目Data の 1～11）
    Private ReadOnly C_項目() As String = {"", "区分", "納品書印刷", "予約番号", "店舗", "顧客", "客層", _
                                           "担当者", "備考", "レジ番号", "売上日付", "伝票番号"}
    '数値で入力する列
    Private ReadOnly C_数値列() As String = {"intLevel", "intInit", "intIndex", "intTabStop", "intFocus"}
#End Region

#Region "メンバー変数"
    ''' <summary>
    ''' Rows 0 to 10 of this grid hold gudt項目Data(1) to (11), so row index + 1 is both the KeyCtrl
    ''' value and the C_項目 index.
    ''' </summary>
    Friend WithEvents dgv項目 As DataGridView
    ''' <summary>
    ''' Its selection is stored in gudt項目Data(0).strName, the slot before item 1, when 更新 is
    ''' clicked.
    ''' </summary>
    Friend cbo印刷 As ComboBox
    Friend cboカーソル移動順 As ComboBox
    Friend WithEvents btnYes As Button
    Friend WithEvents btnCancel As Button
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Builds every control in code instead of a designer file. Columns are added by name, because
    ''' Load, CellValidating and btnYes_Click all look cells up by these names.
    ''' </summary>
    Public Sub New()
        Me.Text = "設定"
        Me.Font = New Font("ＭＳ ゴシック", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(915, 400)

        '項目一覧
        dgv項目 = New DataGridView With {.Location = New Point(10, 10), .Size = New Size(895, 280), .AllowUserToAddRows = False, _
            .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .RowHeadersVisible = False, _
            .SelectionMode = DataGridViewSelectionMode.CellSelect, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize}
        ' No and 項目 are read-only labels. The remaining eight columns match the fields of 項目
        ' except strMemo2, which this dialog never shows or writes.
        sub列追加("No", "No", 35, True)
        sub列追加("項目", "項目", 90, True)
        sub列追加("strName", "表示名", 110)
        sub列追加("intLevel", "ﾚﾍﾞﾙ(0:非表示)", 100)
        sub列追加("intInit", "初期化", 55)
        sub列追加("intIndex", "タブ順", 55)
        sub列追加("intTabStop", "タブ停止", 55)
        sub列追加("intFocus", "初期ﾌｫｰｶｽ", 60)
        sub列追加("strNewSet", "新規設定値", 85)
        sub列追加("strMemo1", "ガイド", 245)

        'プリンタ・カーソル移動順
        cbo印刷 = New ComboBox With {.Location = New Point(150, 305), .Size = New Size(380, 22), .DropDownStyle = ComboBoxStyle.DropDownList}
        ' Only two entries, so the selected index (0 or 1) is written straight into
        ' gintCursorOrderType.
        cboカーソル移動順 = New ComboBox With {.Location = New Point(150, 337), .Size = New Size(380, 22), .DropDownStyle = ComboBoxStyle.DropDownList}
        cboカーソル移動順.Items.AddRange(New Object() {"0:全項目", "1:売上売価・割引率を飛ばす"})

        ' Closes with DialogResult.Yes only after every edited cell passes CellValidating.
        btnYes = New Button With {.Text = "更新(&Y)", .Location = New Point(675, 352), .Size = New Size(110, 36)}
        ' CausesValidation False lets Cancel be clicked without running CellValidating on the cell
        ' being edited, so the dialog can close while an invalid value is shown.
        btnCancel = New Button With {.Text = "キャンセル", .Location = New Point(795, 352), .Size = New Size(110, 36), _
                                     .CausesValidation = False, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {dgv項目, _
            New Label With {.Text = "プリンタ", .Location = New Point(10, 308), .AutoSize = True}, cbo印刷, _
            New Label With {.Text = "カーソル移動順", .Location = New Point(10, 340), .AutoSize = True}, cboカーソル移動順, _
            btnYes, btnCancel})
        ' Esc also triggers Cancel. Nothing is written back to the globals on that path.
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' The column name is the key used by later cell lookups. The header is only display text.
    ''' </summary>
    Private Sub sub列追加(ByVal strName As String, ByVal strHeader As String, ByVal intWidth As Integer, Optional ByVal blnReadOnly As Boolean = False)
        Dim intCol As Integer = dgv項目.Columns.Add(strName, strHeader)
        With dgv項目.Columns(intCol)
            .Width = intWidth
            .ValueType = GetType(String)        '数値も文字で持ち、CellValidating でチェックする
            .ReadOnly = blnReadOnly
            .SortMode = DataGridViewColumnSortMode.NotSortable
            ' Greys read-only columns so they look different from editable ones.
            If blnReadOnly Then .DefaultCellStyle.BackColor = SystemColors.Control
            ' Right-aligns exactly the columns listed in C_数値列, the same list CellValidating uses
            ' for integer checks.
            If Array.IndexOf(C_数値列, strName) >= 0 Then .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
    End Sub
#End Region

#Region "イベント"
    ''' <summary>
    ''' Copies the current globals into the controls. Because rows are only added here, opening the
    ''' dialog again builds a fresh form.
    ''' </summary>
    Private Sub frmH0501YS_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim intI As Integer
        Dim strPrinter As String

        '項目1～11
        For intI = 1 To 11
            ' Each integer is turned into text because every column's ValueType is String.
            With gudt項目Data(intI)
                dgv項目.Rows.Add(CStr(intI), C_項目(intI), .strName, CStr(.intLevel), CStr(.intInit), CStr(.intIndex), _
                                CStr(.intTabStop), CStr(.intFocus), .strNewSet, .strMemo1)
            End With
        Next

        'プリンタ（インストール済み＋現在の設定）
        For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ' The list begins with the installed printers.
            cbo印刷.Items.Add(strPrinter)
        Next
        ' A saved printer that is no longer installed is still offered, at the top of the list, so
        ' reopening and saving does not silently drop it.
        strPrinter = gudt項目Data(0).strName.Trim
        ' Nothing is inserted for a blank setting, and no duplicate is added for an installed one.
        If strPrinter <> "" AndAlso Not cbo印刷.Items.Contains(strPrinter) Then cbo印刷.Items.Insert(0, strPrinter)
        ' A blank setting leaves nothing selected. fncStr then turns that Nothing back into "" on
        ' save.
        cbo印刷.SelectedItem = IIf(strPrinter = "", Nothing, strPrinter)

        ' Any stored value other than 1 shows as 0:全項目. Saving the dialog therefore normalises the
        ' global to 0 or 1.
        cboカーソル移動順.SelectedIndex = IIf(gintCursorOrderType = 1, 1, 0)
    End Sub

    Private Sub frmH0501YS_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Starts editing on row 0's 表示名 cell. This runs in Shown rather than Load because the rows
        ' exist and the form is visible by then.
        dgv項目.CurrentCell = dgv項目.Rows(0).Cells("strName")
        dgv項目.Focus()
    End Sub

    Private Sub dgv項目_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgv項目.CellValidating
        ' FormattedValue is the text as typed, before it is committed to the cell.
        Dim strValue As String = CStr(e.FormattedValue)
        Dim strMsg As String = ""

        ' Read-only cells cannot be edited, so they are skipped.
        If dgv項目.Columns(e.ColumnIndex).ReadOnly Then Exit Sub
        ' The checks form an If/ElseIf chain, so each cell gets at most one message. Numeric
        ' columns are tested first, so a comma there reports the number message instead.
        If Array.IndexOf(C_数値列, dgv項目.Columns(e.ColumnIndex).Name) >= 0 Then
            ' A blank string fails TryParse, so the numeric columns can never be left empty.
            If Not Integer.TryParse(strValue, 0) Then strMsg = "数値を入力してください。"
        ElseIf strValue.Contains(",") Then
            '画面定義XMLはカンマ区切りのため不可
            strMsg = "「,」は入力できません。"
        ElseIf dgv項目.Columns(e.ColumnIndex).Name = "strNewSet" Then
            ' The row index is shifted to 1-based so it matches KeyCtrl. The value is trimmed
            ' before checking.
            strMsg = fnc新規設定値Check(e.RowIndex + 1, strValue.Trim)
        End If
        If strMsg <> "" Then
            ' Cancelling keeps focus in the cell until a valid value is entered.
            e.Cancel = True
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid back into gudt項目Data(1 to 11), the printer into slot 0, and the cursor order
    ''' into gintCursorOrderType.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Dim intI As Integer

        '編集中のセルを確定（不正値はここで止まる）
        If Not dgv項目.EndEdit() Then Exit Sub

        ' Grid row intI-1 maps to item intI.
        For intI = 1 To 11
            With dgv項目.Rows(intI - 1)
                ' Text cells are trimmed, and Nothing becomes "".
                gudt項目Data(intI).strName = fncStr(.Cells("strName").Value)
                ' CInt cannot fail here: these columns only hold text that passed
                ' Integer.TryParse, or values loaded from integers.
                gudt項目Data(intI).intLevel = CInt(.Cells("intLevel").Value)
                gudt項目Data(intI).intInit = CInt(.Cells("intInit").Value)
                gudt項目Data(intI).intIndex = CInt(.Cells("intIndex").Value)
                gudt項目Data(intI).intTabStop = CInt(.Cells("intTabStop").Value)
                gudt項目Data(intI).intFocus = CInt(.Cells("intFocus").Value)
                gudt項目Data(intI).strNewSet = fncStr(.Cells("strNewSet").Value)
                gudt項目Data(intI).strMemo1 = fncStr(.Cells("strMemo1").Value)
            End With
        Next
        ' With no selection, fncStr gives "".
        gudt項目Data(0).strName = fncStr(cbo印刷.SelectedItem)
        ' Always 0 or 1, because Load sets the index and the DropDownList style cannot clear it.
        gintCursorOrderType = cboカーソル移動順.SelectedIndex

        ' Setting DialogResult closes the form anyway; Close makes the shutdown explicit.
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub
#End Region

#Region "処理ロジック"
    ''' <summary>
    ''' 新規設定値のチェック（売上入力画面の初期値セットで変換される項目）
    ''' </summary>
    Private Function fnc新規設定値Check(ByVal intI As Integer, ByVal strValue As String) As String
        ' Items other than 区分, 納品書印刷 and 売上日付 accept any text, so blnOK stays True for them.
        Dim blnOK As Boolean = True
        ' intI is the 1-based row number, compared against KeyCtrl.
        Select Case intI
            Case KeyCtrl.区分          '選択番号
                blnOK = IsNumeric(strValue)
            Case KeyCtrl.納品書印刷    'True/False（0/1）
                ' Accepts numbers and the words True or False in any letter case.
                blnOK = IsNumeric(strValue) OrElse Boolean.TryParse(strValue, False)
            Case KeyCtrl.売上日付      '空白・0 = 日付なし、それ以外 = 当日
                blnOK = (strValue = "") OrElse IsNumeric(strValue)
        End Select
        ' For example, row 10 with "x" returns "売上日付の新規設定値が正しくありません。". An empty 区分 also fails,
        ' because IsNumeric("") is False.
        Return IIf(blnOK, "", C_項目(intI) & "の新規設定値が正しくありません。")
    End Function

    ''' <summary>
    ''' Normalises a cell value or combo item to trimmed text. Nothing and DBNull both become "".
    ''' </summary>
    Private Function fncStr(ByVal objValue As Object) As String
        If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
        Return CStr(objValue).Trim
    End Function
#End Region

End Class
