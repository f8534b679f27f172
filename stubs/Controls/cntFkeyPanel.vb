' Stand-in for the maker's cntFkeyPanel control: the function-key panel (message line, progress bar, 12 keys; Shift gives keys 13 to 24).
Namespace cntFkeyPanel

    ''' <summary>
    ''' ファンクションキーパネル
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

#Region "公開メンバー"
        Public mcntFPintF_FUNC(24) As Boolean        'キー使用可否
        Public mcntFPstrL_NAME(24) As String         'キー名（F1 等）
        Public mcntFPstrB_NAME(24) As String         'ボタン名称
        Public mcntFPcolBColor(24) As Color          '背景色
        Public mcntFPcolFColor(24) As Color          '文字色
        Public mcntFPstrMsg As String = ""           'メッセージ
        Public mcntFPintPbar(1) As Integer           '0:最大値 1:現在値

        Public btn1 As Button
        Public btn2 As Button
        Public btn3 As Button
        Public btn4 As Button
        Public btn5 As Button
        Public btn6 As Button
        Public btn7 As Button
        Public btn8 As Button
        Public btn9 As Button
        Public btn10 As Button
        Public btn11 As Button
        Public btn12 As Button

        ''' <summary>キー押下（1～24）</summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>マウス押下 True:Down False:Up</summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)
#End Region

        Private mbtnKey(12) As Button
        Private mlblMsg As Label
        Private mpbrBar As ProgressBar
        Private mintDispMode As Integer = 1      '1:通常 2:シフト

        Public Sub New()
            Dim intI As Integer
            Me.Font = New Font("ＭＳ ゴシック", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            Me.BackColor = Color.FromArgb(224, 224, 224)
            Me.Size = New Size(1012, 100)

            mlblMsg = New Label With {.Location = New Point(4, 1), .Size = New Size(1004, 27),
                .BackColor = Color.White, .BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleLeft}
            mpbrBar = New ProgressBar With {.Location = New Point(760, 5), .Size = New Size(244, 19), .Visible = False}
            Me.Controls.Add(mpbrBar)
            Me.Controls.Add(mlblMsg)

            btn1 = New Button : btn2 = New Button : btn3 = New Button : btn4 = New Button
            btn5 = New Button : btn6 = New Button : btn7 = New Button : btn8 = New Button
            btn9 = New Button : btn10 = New Button : btn11 = New Button : btn12 = New Button
            mbtnKey = {Nothing, btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12}
            For intI = 1 To 12
                With mbtnKey(intI)
                    .Name = "btn" & intI
                    .Tag = intI
                    ' 4個ずつ区切って並べる
                    .Location = New Point(4 + (intI - 1) * 82 + ((intI - 1) \ 4) * 12, 30)
                    .Size = New Size(80, 64)
                    .TabStop = False
                    .UseVisualStyleBackColor = False
                    AddHandler .MouseDown, AddressOf subBtn_MouseDown
                    AddHandler .MouseUp, AddressOf subBtn_MouseUp
                    AddHandler .Click, AddressOf subBtn_Click
                End With
                Me.Controls.Add(mbtnKey(intI))
            Next
            mcntFP_Init()
            cntsubFP_Disp(1)
        End Sub

#Region "公開メソッド"
        ''' <summary>
        ''' 全キー定義の初期化
        ''' </summary>
        Public Sub mcntFP_Init()
            Dim intI As Integer
            For intI = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mintDispMode = 1
        End Sub

        ''' <summary>
        ''' 表示切替 1:通常キー 2:シフトキー 5:メッセージ 6:プログレスバー
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintDispMode = intMode
                    subDispKey()
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' 最大値0以下で非表示
                    If mcntFPintPbar(0) <= 0 Then
                        mpbrBar.Visible = False
                    Else
                        mpbrBar.Maximum = mcntFPintPbar(0)
                        mpbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(0), mcntFPintPbar(1)))
                        mpbrBar.Visible = True
                        mpbrBar.Refresh()
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' キー（1～12 の位置）へフォーカスを移す
        ''' </summary>
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            mbtnKey((intKey - 1) Mod 12 + 1).Focus()
        End Sub

        ''' <summary>
        ''' 使用可のキーなら cntFkey_Down を発生させる（シフト表示中の1～12は13～24）
        ''' </summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 12 AndAlso
                (mintDispMode = 2 OrElse (Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
                intKey += 12
            End If
            If intKey < 1 OrElse intKey > 24 Then Exit Sub
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub
#End Region

#Region "内部処理"
        Private Sub subDispKey()
            Dim intI As Integer
            Dim intK As Integer
            For intI = 1 To 12
                intK = intI + If(mintDispMode = 2, 12, 0)
                With mbtnKey(intI)
                    .Text = (mcntFPstrL_NAME(intK) & vbCrLf & mcntFPstrB_NAME(intK)).Trim
                    .BackColor = mcntFPcolBColor(intK)
                    .ForeColor = mcntFPcolFColor(intK)
                    .Enabled = mcntFPintF_FUNC(intK)
                End With
            Next
        End Sub

        Private Function fncKeyNo(ByVal sender As Object) As Integer
            Return CInt(DirectCast(sender, Button).Tag) + If(mintDispMode = 2, 12, 0)
        End Function

        Private Sub subBtn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(True, fncKeyNo(sender))
        End Sub

        Private Sub subBtn_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(False, fncKeyNo(sender))
        End Sub

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(fncKeyNo(sender))
        End Sub
#End Region

    End Class

End Namespace
