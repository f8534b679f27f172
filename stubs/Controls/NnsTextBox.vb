' Stand-in for the maker's NnsTextBox control: a TextBox with input kind, range check, format and Enter-to-next.
Namespace NnsTextBox

    ''' <summary>
    ''' 入力チェック付きテキストボックス
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public Enum USE_MODE
            すべて = 0
            半角数字のみ = 1
            年月日 = 2
        End Enum

        Public Enum CHAR_MODE
            英数字記号 = 0
        End Enum

        ''' <summary>False の間は全テキストボックスの離脱チェックを行わない（終了・中止ボタン押下中）</summary>
        Public Shared NnsExitCheckSh As Boolean = True

#Region "プロパティ"
        Public Property NnsMode As USE_MODE = USE_MODE.すべて
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.英数字記号
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = Decimal.MaxValue
        Public Property NnsMinValue As Decimal = Decimal.MinValue
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean = False
#End Region

#Region "イベント処理"
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            ' 編集中は書式（, /）を外す
            If NnsFormat <> "" Then MyBase.Text = fncRawText(MyBase.Text)
            MyBase.OnEnter(e)
            If NnsSelAll Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                If NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(e.KeyChar) < 0 Then
                    e.Handled = True
                Else
                    Select Case NnsMode
                        Case USE_MODE.半角数字のみ
                            If Not ((e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) OrElse
                                    (e.KeyChar = "-"c AndAlso Nnsﾏｲﾅｽ) OrElse
                                    (e.KeyChar = "."c AndAlso NnsDecimal > 0)) Then e.Handled = True
                        Case USE_MODE.年月日
                            If Not ((e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) OrElse e.KeyChar = "/"c) Then e.Handled = True
                    End Select
                End If
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Enter で次の項目へ（フォーム側の KeyDown 処理の後）
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled Then
                e.Handled = True
                e.SuppressKeyPress = True
                Dim frm As Form = Me.FindForm()
                If frm IsNot Nothing Then frm.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            If NnsExitCheck AndAlso NnsExitCheckSh Then
                If MyBase.Text = "" AndAlso NnsDefault <> "" Then MyBase.Text = NnsDefault
                NnsErrValue = Not fncCheckValue()
                If NnsErrValue Then
                    e.Cancel = True
                    If NnsMsg <> "" Then MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.SelectAll()
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        Protected Overrides Sub OnValidated(ByVal e As EventArgs)
            ' 離脱時に書式を付ける
            Dim decValue As Decimal
            If NnsFormat <> "" AndAlso Decimal.TryParse(fncRawText(MyBase.Text), decValue) Then
                MyBase.Text = Format(decValue, NnsFormat)
            End If
            MyBase.OnValidated(e)
        End Sub
#End Region

#Region "内部処理"
        Private Function fncRawText(ByVal strText As String) As String
            Return strText.Replace(",", "").Replace("/", "")
        End Function

        ''' <summary>
        ''' 入力値チェック（空欄は可）
        ''' </summary>
        Private Function fncCheckValue() As Boolean
            Dim strRaw As String = fncRawText(MyBase.Text).Trim
            Dim decValue As Decimal
            Dim dteDate As Date
            If strRaw = "" Then Return True
            Select Case NnsMode
                Case USE_MODE.半角数字のみ
                    If Not Decimal.TryParse(strRaw, decValue) Then Return False
                    Return NnsMinValue <= decValue AndAlso decValue <= NnsMaxValue
                Case USE_MODE.年月日
                    Return strRaw.Length = 8 AndAlso
                        Date.TryParseExact(strRaw, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture,
                                           Globalization.DateTimeStyles.None, dteDate)
            End Select
            Return True
        End Function
#End Region

    End Class

End Namespace
