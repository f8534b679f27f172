' Stand-in for GrapeCity's MultiRow grid library (GrapeCity.Win.MultiRow): セルの種類と編集コントロール
Imports System.ComponentModel

Namespace GrapeCity.Win.MultiRow

#Region "セル（基本）"
    ''' <summary>
    ''' MultiRow のセル。DataGridView のセルとして行に並び、値は自分で持つ（新しい行はテンプレートの値で始まる）。
    ''' Selectable=False のセルはカーソルが止まらず編集もできない。TabStop は Enter/Tab での移動順に入るかどうか。
    ''' </summary>
    Public Class Cell
        Inherits DataGridViewTextBoxCell

        Friend mintIndex As Integer = -1
        Private mobjValue As Object
        Private mobjStyle As New CellStyle With {.mobjOwner = Me}

        Public Property Name As String = ""
        Public Property Location As Point
        Public Shadows Property Size As Size
        Public Property TabIndex As Integer
        Public Property TabStop As Boolean = True
        Public Property Selectable As Boolean = True

        Public Shadows Property Style As CellStyle
            Get
                Return mobjStyle
            End Get
            Set(ByVal objStyle As CellStyle)
                mobjStyle = If(objStyle, New CellStyle)
                mobjStyle.mobjOwner = Me
                subRefresh()
            End Set
        End Property

        '値はセル自身が持つ（DataGridViewCell.Value もここを通る）
        Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
            Return mobjValue
        End Function

        Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal objValue As Object) As Boolean
            mobjValue = objValue
            subRefresh()
            Return True
        End Function

        'テンプレート上ではセクション内の番号、グリッド上では列番号（同じ値）
        Public ReadOnly Property CellIndex As Integer
            Get
                If DataGridView IsNot Nothing Then Return ColumnIndex
                Return mintIndex
            End Get
        End Property

        Friend Sub subRefresh()
            If DataGridView IsNot Nothing AndAlso RowIndex >= 0 Then DataGridView.InvalidateCell(Me)
        End Sub

        '表示する文字列（CellValidating の FormattedValue にも使う）
        Friend Overridable Function fncText(ByVal intRow As Integer) As String
            If mobjValue Is Nothing OrElse IsDBNull(mobjValue) Then Return ""
            Return Convert.ToString(mobjValue)
        End Function

        '編集コントロールを用意する（編集しないセルは Nothing）
        Friend Overridable Function fncEditor(ByVal objGrid As GcMultiRow) As Control
            Return Nothing
        End Function

        '編集結果を値に戻す
        Friend Overridable Sub subCommit(ByVal objEditor As Control)
        End Sub

        '編集コントロールに色とフォントを移す
        Protected Sub subStyleEditor(ByVal objEditor As Control, ByVal objGrid As GcMultiRow)
            objEditor.Font = If(mobjStyle.Font, objGrid.Font)
            objEditor.BackColor = If(mobjStyle.BackColor.IsEmpty, SystemColors.Window, mobjStyle.BackColor)
            objEditor.ForeColor = If(mobjStyle.ForeColor.IsEmpty, SystemColors.WindowText, mobjStyle.ForeColor)
        End Sub

        Protected Function fncHAlign() As HorizontalAlignment
            Select Case mobjStyle.TextAlign
                Case MultiRowContentAlignment.MiddleCenter : Return HorizontalAlignment.Center
                Case MultiRowContentAlignment.MiddleRight : Return HorizontalAlignment.Right
                Case Else : Return HorizontalAlignment.Left
            End Select
        End Function

        Public Overrides Function Clone() As Object
            Dim objCell As Cell = DirectCast(MyBase.Clone(), Cell)
            objCell.Name = Name
            objCell.Location = Location
            objCell.Size = Size
            objCell.TabIndex = TabIndex
            objCell.TabStop = TabStop
            objCell.Selectable = Selectable
            objCell.mintIndex = mintIndex
            objCell.mobjValue = mobjValue
            objCell.mobjStyle = mobjStyle.fncClone()
            objCell.mobjStyle.mobjOwner = objCell
            Return objCell
        End Function

        '色・フォント・配置を反映して描く。交互行は自分で GradientStyle を持たないセルだけ色を変える。
        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
                                      ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal objValue As Object,
                                      ByVal objFormatted As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
                                      ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            If Not mobjStyle.BackColor.IsEmpty Then cellStyle.BackColor = mobjStyle.BackColor
            Dim objGrid As GcMultiRow = TryCast(DataGridView, GcMultiRow)
            If objGrid IsNot Nothing AndAlso rowIndex Mod 2 = 1 AndAlso Not TypeOf Me Is RowHeaderCell AndAlso mobjStyle.GradientStyle = GradientStyle.None Then
                Dim objAlt As CellStyle = objGrid.AlternatingRowsDefaultCellStyle
                ' Only the first gradient colour is used, as a flat fill, whereas MultiRow paints
                ' the gradient itself; a cell's own GradientStyle is likewise never painted here
                ' and only keeps that cell out of row alternation.
                If objAlt.GradientStyle <> GradientStyle.None AndAlso objAlt.GradientColors IsNot Nothing AndAlso objAlt.GradientColors.Length > 0 Then
                    cellStyle.BackColor = objAlt.GradientColors(0)
                ElseIf Not objAlt.BackColor.IsEmpty Then
                    cellStyle.BackColor = objAlt.BackColor
                End If
            End If
            If Not mobjStyle.ForeColor.IsEmpty Then cellStyle.ForeColor = mobjStyle.ForeColor
            If mobjStyle.Font IsNot Nothing Then cellStyle.Font = mobjStyle.Font
            If mobjStyle.TextAlign <> MultiRowContentAlignment.NotSet Then cellStyle.Alignment = CType(mobjStyle.TextAlign, DataGridViewContentAlignment)
            cellStyle.WrapMode = DataGridViewTriState.False
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, objValue, fncText(rowIndex), errorText, cellStyle, advancedBorderStyle, paintParts)
        End Sub
    End Class
#End Region

#Region "セルの種類"
    Public Class TextBoxCell
        Inherits Cell

        Public Property MaxLength As Integer
        ''' <summary>
        ''' HighlightText is only stored: the editor selects all its text at every edit start,
        ''' whereas MultiRow selects it only when this is True.
        ''' </summary>
        Public Property HighlightText As Boolean

        Public Overrides Function Clone() As Object
            Dim objCell As TextBoxCell = DirectCast(MyBase.Clone(), TextBoxCell)
            objCell.MaxLength = MaxLength
            Return objCell
        End Function

        Friend Overrides Function fncEditor(ByVal objGrid As GcMultiRow) As Control
            Dim objEditor As TextBoxEditingControl = objGrid.fncTextEditor()
            subStyleEditor(objEditor, objGrid)
            objEditor.TextAlign = fncHAlign()
            objEditor.MaxLength = If(MaxLength > 0, MaxLength, 32767)
            objEditor.Text = fncText(RowIndex)
            Return objEditor
        End Function

        Friend Overrides Sub subCommit(ByVal objEditor As Control)
            Value = objEditor.Text
        End Sub
    End Class

    ''' <summary>数値セル。値は Decimal（空は Nothing）、表示は DecimalPlaces 桁、ThousandsSeparator で桁区切り。</summary>
    Public Class NumericUpDownCell
        Inherits Cell

        Public Property DecimalPlaces As Integer
        Public Property Minimum As Decimal = 0D
        Public Property Maximum As Decimal = 100D
        Public Property ThousandsSeparator As Boolean
        Public Property HighlightText As Boolean
        Public Property Increment As Decimal = 1D
        Public Property InterceptArrowKeys As Boolean = True
        ''' <summary>
        ''' ShowSpinButton and ShowSpinButtonInEditState are only stored: the editor hides its spin
        ''' buttons in every case, unlike MultiRow, where these properties decide when the buttons
        ''' appear.
        ''' </summary>
        Public Property ShowSpinButton As CellButtonVisibility
        Public Property ShowSpinButtonInEditState As Boolean

        Public Overrides Function Clone() As Object
            Dim objCell As NumericUpDownCell = DirectCast(MyBase.Clone(), NumericUpDownCell)
            objCell.DecimalPlaces = DecimalPlaces
            objCell.Minimum = Minimum
            objCell.Maximum = Maximum
            objCell.ThousandsSeparator = ThousandsSeparator
            Return objCell
        End Function

        Friend Overrides Function fncText(ByVal intRow As Integer) As String
            Dim strText As String = MyBase.fncText(intRow)
            If strText = "" Then Return ""
            Try
                Return Convert.ToDecimal(Value).ToString(If(ThousandsSeparator, "N", "F") & DecimalPlaces.ToString)
            Catch ex As Exception
                Return strText
            End Try
        End Function

        Friend Overrides Function fncEditor(ByVal objGrid As GcMultiRow) As Control
            Dim objEditor As NumericUpDownEditingControl = objGrid.fncNumericEditor()
            subStyleEditor(objEditor, objGrid)
            objEditor.TextAlign = fncHAlign()
            objEditor.Minimum = Decimal.MinValue
            objEditor.Maximum = Decimal.MaxValue
            objEditor.DecimalPlaces = DecimalPlaces
            objEditor.ThousandsSeparator = ThousandsSeparator
            objEditor.Minimum = Minimum
            objEditor.Maximum = Maximum
            objEditor.subSetValue(Value)
            Return objEditor
        End Function

        Friend Overrides Sub subCommit(ByVal objEditor As Control)
            If objEditor.Text.Trim = "" Then
                Value = Nothing
            Else
                Value = DirectCast(objEditor, NumericUpDownEditingControl).Value
            End If
        End Sub
    End Class

    Public Class LabelCell
        Inherits Cell
    End Class

    ''' <summary>チェックボックス。値は数値（0 以外でチェック）。クリックは CellContentClick を起こすだけで値はフォームが切り替える。</summary>
    Public Class CheckBoxCell
        Inherits Cell

        ''' <summary>
        ''' CheckAlign and Text are only stored: the box is always drawn centred with no caption,
        ''' while MultiRow places the box by CheckAlign and draws Text beside it.
        ''' </summary>
        Public Property CheckAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property Text As String = ""

        Friend Overrides Function fncText(ByVal intRow As Integer) As String
            Return ""
        End Function

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
                                      ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal objValue As Object,
                                      ByVal objFormatted As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
                                      ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, objValue, objFormatted, errorText, cellStyle, advancedBorderStyle, paintParts)
            Dim blnChecked As Boolean
            Try
                blnChecked = (Convert.ToDecimal(Value) <> 0D)
            Catch ex As Exception
                blnChecked = False
            End Try
            Dim rctBox As New Rectangle(cellBounds.X + (cellBounds.Width - 13) \ 2, cellBounds.Y + (cellBounds.Height - 13) \ 2, 13, 13)
            ControlPaint.DrawCheckBox(graphics, rctBox, If(blnChecked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
        End Sub
    End Class

    ''' <summary>行見出し。行番号（1 から）を出す。</summary>
    Public Class RowHeaderCell
        Inherits Cell

        Public Property ShowIndicator As Boolean = True
        Public Property ValueFormat As String = ""

        Public Sub New()
            Selectable = False
        End Sub

        ''' <summary>
        ''' ValueFormat and ShowIndicator are ignored here, so the header always shows the plain
        ''' 1-based row number, whereas MultiRow builds the text from ValueFormat and can draw a
        ''' current-row indicator.
        ''' </summary>
        Friend Overrides Function fncText(ByVal intRow As Integer) As String
            Return (intRow + 1).ToString
        End Function
    End Class

    ''' <summary>列見出しのセル。Value が見出し文字。</summary>
    Public Class ColumnHeaderCell
        Inherits Cell

        ''' <summary>
        ''' These four settings have no effect in this stub, unlike MultiRow, where they govern the
        ''' header's look, hover highlight, resizing and selection on click.
        ''' </summary>
        Public Property FlatStyle As FlatStyle
        Public Property HoverDirection As HoverDirection
        Public Property ResizeMode As ResizeMode
        Public Property SelectionMode As MultiRowSelectionMode

        Public Sub New()
            Selectable = False
        End Sub
    End Class
#End Region

#Region "編集コントロール"
    ''' <summary>文字セルの編集コントロール。</summary>
    <ToolboxItem(False)>
    Public Class TextBoxEditingControl
        Inherits TextBox

        Public Sub New()
            BorderStyle = BorderStyle.None
        End Sub
    End Class

    ''' <summary>数値セルの編集コントロール（スピンボタンは出さない）。</summary>
    <ToolboxItem(False)>
    Public Class NumericUpDownEditingControl
        Inherits NumericUpDown

        Public Sub New()
            BorderStyle = BorderStyle.None
            InterceptArrowKeys = False
            For Each objCtl As Control In Controls
                If Not TypeOf objCtl Is TextBoxBase Then
                    objCtl.Visible = False
                ElseIf Type.GetType("Mono.Runtime") IsNot Nothing Then
                    'Mono の NumericUpDown は中の文字欄のダブルクリックを自分の DoubleClick にしないので渡す
                    AddHandler objCtl.DoubleClick, Sub(sender As Object, e As EventArgs) OnDoubleClick(e)
                End If
            Next
        End Sub

        '入力した文字を Value が必ず読み取るようにする
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            UserEdit = True
        End Sub

        'セルの値を表示する（空は空欄）
        Friend Sub subSetValue(ByVal objValue As Object)
            If objValue Is Nothing OrElse IsDBNull(objValue) OrElse Convert.ToString(objValue).Trim = "" Then
                Text = ""
                Return
            End If
            Dim decValue As Decimal
            Try
                decValue = Convert.ToDecimal(objValue)
            Catch ex As Exception
                Text = Convert.ToString(objValue)
                Return
            End Try
            Value = Math.Max(Minimum, Math.Min(Maximum, decValue))
            UpdateEditText()
        End Sub
    End Class
#End Region

End Namespace
