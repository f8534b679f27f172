Option Strict Off
Option Explicit On

Imports H0501YS.modH0501YS

''' <summary>
''' 会計画面（F5）：売価計・消費税・伝票合計・小計値引を表示し、小計値引を確定する
''' </summary>
Public Class frmH0501YS_会計
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"
    '呼び出し元（売上入力画面）から設定される値
    Public mdec売価計 As Decimal
    ''' <summary>
    ''' Shown on the dialog and replaced with the owner's recalculated tax whenever a changed
    ''' discount is accepted.
    ''' </summary>
    Public mdec消費税 As Decimal
    Public mdec伝票合計 As Decimal
    Public mdec小計値引 As Decimal
    ''' <summary>
    ''' Upper limit for the subtotal discount; an entry equal to it is still accepted.
    ''' </summary>
    Public mdec小計値引対象額 As Decimal

    '消費税表示（呼び出し元が Text を複写する）
    Friend lblTtax As Label
    Friend WithEvents txt小計値引 As TextBox
    Friend WithEvents btnYes As Button
    Friend WithEvents btnCancel As Button
    Private lblTURkei As Label
    Private lblTotal As Label
    Private lbl小計値引対象額 As Label

    ''' <summary>
    ''' Kept so that the owner's GetTaxKin can recompute the tax when the discount changes.
    ''' </summary>
    Private mfrmOwner As frmH0501YS     '税額計算を行う売上入力画面
#End Region

#Region "コンストラクタ"
    Public Sub New(ByVal owner As frmH0501YS)
        mfrmOwner = owner

        Me.Text = "会計"
        Me.Font = New Font("ＭＳ ゴシック", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.KeyPreview = True
        Me.ClientSize = New Size(380, 260)

        '項目（見出し＋金額）を上から並べる
        lblTURkei = fnc金額行("売価計", 0)
        lblTtax = fnc金額行("消費税", 1)
        txt小計値引 = New TextBox With {.TextAlign = HorizontalAlignment.Right, .MaxLength = 13}
        fnc金額行("小計値引", 2, txt小計値引)
        lbl小計値引対象額 = fnc金額行("小計値引対象額", 3)
        lblTotal = fnc金額行("伝票合計", 4)
        lblTotal.Font = New Font(Me.Font, FontStyle.Bold)

        btnYes = New Button With {.Text = "会計(&Y)", .Location = New Point(130, 205), .Size = New Size(110, 36), .TabIndex = 1}
        ' CausesValidation False lets the cancel button take focus and close the dialog without
        ' running the discount check.
        btnCancel = New Button With {.Text = "キャンセル", .Location = New Point(255, 205), .Size = New Size(110, 36), _
                                     .TabIndex = 2, .CausesValidation = False, .DialogResult = DialogResult.Cancel}
        txt小計値引.TabIndex = 0
        Me.Controls.AddRange(New Control() {btnYes, btnCancel})
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' 見出しと金額欄を intRow 行目に置く（ctl 未指定時は金額ラベルを作る）
    ''' </summary>
    Private Function fnc金額行(ByVal strCaption As String, ByVal intRow As Integer, Optional ByVal ctl As Control = Nothing) As Label
        ' Rows are 36 pixels apart from y = 15; for example, row 2 (小計値引) sits at y = 87, with its
        ' value box at x = 175 on the same line.
        Dim lbl見出し As New Label With {.Text = strCaption, .Location = New Point(15, 15 + intRow * 36), .Size = New Size(150, 26), _
                                        .TextAlign = ContentAlignment.MiddleLeft}
        Dim lbl金額 As Label = Nothing
        If ctl Is Nothing Then
            lbl金額 = New Label With {.BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleRight, .BackColor = Color.White}
            ctl = lbl金額
        End If
        ctl.Location = New Point(175, 15 + intRow * 36)
        ctl.Size = New Size(190, 26)
        Me.Controls.AddRange(New Control() {lbl見出し, ctl})
        ' Returns Nothing when a control is passed in, so the 小計値引 call has no label to keep.
        Return lbl金額
    End Function
#End Region

#Region "イベント"
    Private Sub frmH0501YS_会計_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The format puts a 0 in the units place, so a zero amount shows as "0" rather than blank.
        lbl小計値引対象額.Text = Format(mdec小計値引対象額, "##,###,###,##0")
        txt小計値引.Text = Format(mdec小計値引, "##,###,###,##0")
        sub金額表示()
    End Sub

    Private Sub frmH0501YS_会計_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txt小計値引.Focus()
        txt小計値引.SelectAll()
    End Sub

    Private Sub txt小計値引_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt小計値引.KeyDown
        'Enterで確定し会計ボタンへ
        If e.KeyCode = Keys.Return Then
            ' Stops the Enter key from going on to the text box. Moving focus to btnYes then fires
            ' Validating on the text box.
            e.SuppressKeyPress = True
            btnYes.Focus()
        End If
    End Sub

    Private Sub txt小計値引_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt小計値引.Validating
        Dim dec値引 As Decimal

        ' NumberStyles.Number with no provider parses using the current culture, so "1,500" is
        ' read as 1500. A value with a fractional part such as 1500.5 fails the Truncate
        ' comparison and is refused, as is text that does not parse.
        If Not Decimal.TryParse(txt小計値引.Text.Trim, Globalization.NumberStyles.Number, Nothing, dec値引) _
           OrElse dec値引 <> Decimal.Truncate(dec値引) Then
            e.Cancel = True
            MessageBox.Show("小計値引額を正しく入力してください。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        '対象額を超える値引は不可
        If mdec小計値引対象額 < dec値引 Then
            e.Cancel = True
            MessageBox.Show("小計値引対象商品の総額 " + mdec小計値引対象額.ToString("#,##0") + " より大きな金額です。", _
                            "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        '変更時は税額・合計を売上入力画面の計算で出し直す
        If dec値引 <> mdec小計値引 Then
            mdec小計値引 = dec値引
            mdec消費税 = mfrmOwner.GetTaxKin(mdec小計値引, mdec小計値引対象額)
        End If
        ' Rewrites the entry in grouped form, so "1500" becomes "1,500".
        txt小計値引.Text = Format(mdec小計値引, "##,###,###,##0")
        sub金額表示()
    End Sub

    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
        '小計値引の確定（不正時はボタンに来る前に Validating で止まる）
        If Not Me.ValidateChildren() Then Exit Sub
        '合計行を新しく作る（前の伝票の入金・税率別行を残さない）
        ReDim gudtGoukei(1)
        ' Yes, not OK, is the result that marks a confirmed checkout. FormClosing tests for it.
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub frmH0501YS_会計_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        '会計以外で閉じる時は入力途中の値引が不正でも閉じる
        If Me.DialogResult <> DialogResult.Yes Then e.Cancel = False
    End Sub
#End Region

#Region "処理ロジック"
    ''' <summary>
    ''' 伝票合計 = 売価計 + 消費税 - 小計値引 を求めて表示する
    ''' </summary>
    Private Sub sub金額表示()
        ' With 10,000 in sales, 800 in tax and a 500 discount, the total is 10,000 + 800 − 500 =
        ' 10,300. It is recomputed on load and after each validation.
        mdec伝票合計 = mdec売価計 + mdec消費税 - mdec小計値引
        lblTURkei.Text = Format(mdec売価計, "##,###,###,##0")
        lblTtax.Text = Format(mdec消費税, "##,###,###,##0")
        lblTotal.Text = Format(mdec伝票合計, "##,###,###,##0")
    End Sub
#End Region

End Class
