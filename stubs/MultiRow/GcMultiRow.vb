' Stand-in for GrapeCity's MultiRow grid library (GrapeCity.Win.MultiRow): グリッド本体 GcMultiRow と位置・イベント・アクション
Imports System.ComponentModel

Namespace GrapeCity.Win.MultiRow

#Region "位置・イベント引数"
    Public Structure CellPosition
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellIndex As Integer
        Public ReadOnly Property CellName As String

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer)
            Me.RowIndex = rowIndex
            Me.CellIndex = cellIndex
        End Sub

        Public Sub New(ByVal rowIndex As Integer, ByVal cellName As String)
            Me.RowIndex = rowIndex
            Me.CellIndex = -1
            Me.CellName = cellName
        End Sub
    End Structure

    Public Class CellEventArgs
        Inherits EventArgs

        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellIndex As Integer
        Public ReadOnly Property CellName As String

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer, ByVal cellName As String)
            Me.RowIndex = rowIndex
            Me.CellIndex = cellIndex
            Me.CellName = cellName
        End Sub
    End Class

    ''' <summary>FormattedValue は編集中の文字（編集していなければ表示文字）。Cancel でセルに留まる。</summary>
    Public Class CellValidatingEventArgs
        Inherits CellEventArgs

        Public ReadOnly Property FormattedValue As Object
        Public Property Cancel As Boolean

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer, ByVal cellName As String, ByVal formattedValue As Object)
            MyBase.New(rowIndex, cellIndex, cellName)
            Me.FormattedValue = formattedValue
        End Sub
    End Class

    Public Class EditingControlShowingEventArgs
        Inherits EventArgs

        Public ReadOnly Property Control As Control

        Public Sub New(ByVal objControl As Control)
            Control = objControl
        End Sub
    End Class
#End Region

#Region "アクションとショートカットキー"
    Public Interface IAction
        Sub Execute(ByVal target As GcMultiRow)
    End Interface

    Friend Enum 移動種別
        次セル
        前セル
        先頭セル
        前行
        次行
    End Enum

    Friend Class SelectionAction
        Implements IAction

        Private ReadOnly menm種別 As 移動種別

        Public Sub New(ByVal enm種別 As 移動種別)
            menm種別 = enm種別
        End Sub

        Public Sub Execute(ByVal target As GcMultiRow) Implements IAction.Execute
            target.subMove(menm種別)
        End Sub
    End Class

    Public NotInheritable Class SelectionActions
        Public Shared ReadOnly Property MoveToNextCell As IAction = New SelectionAction(移動種別.次セル)
        Public Shared ReadOnly Property MoveToPreviousCell As IAction = New SelectionAction(移動種別.前セル)
        Public Shared ReadOnly Property MoveToFirstCell As IAction = New SelectionAction(移動種別.先頭セル)
        Public Shared ReadOnly Property MoveToPreviousRow As IAction = New SelectionAction(移動種別.前行)
        Public Shared ReadOnly Property MoveToNextRow As IAction = New SelectionAction(移動種別.次行)
    End Class

    ''' <summary>キーとアクションの対応。初期値は Tab / Shift+Tab / ↑ / ↓。</summary>
    Public Class ShortcutKeyManager
        Private ReadOnly mdicKeys As New Dictionary(Of Keys, IAction)

        Public Sub Register(ByVal action As IAction, ByVal keys As Keys)
            mdicKeys(keys) = action
        End Sub

        Friend Function fncFind(ByVal keys As Keys) As IAction
            Dim objAction As IAction = Nothing
            mdicKeys.TryGetValue(keys, objAction)
            Return objAction
        End Function
    End Class
#End Region

    ''' <summary>
    ''' MultiRow グリッドの代わり。DataGridView に Template の Row のセルを 1 列ずつ並べる（2 段の配置は 1 段に展開）。
    ''' カーソル移動・検証・編集はこのクラスが行い、DataGridView 自身の編集とキー移動は使わない。
    ''' セルを離れるとき（移動・フォーカスが外れるとき）CellValidating、入るとき CellEnter、
    ''' EditOnEnter なら続けて編集コントロールを出して EditingControlShowing を起こす。
    ''' </summary>
    Public Class GcMultiRow
        Inherits DataGridView

#Region "イベント"
        Public Shadows Event CellValidating As EventHandler(Of CellValidatingEventArgs)
        Public Shadows Event CellEnter As EventHandler(Of CellEventArgs)
        Public Shadows Event CellContentClick As EventHandler(Of CellEventArgs)
        Public Shadows Event EditingControlShowing As EventHandler(Of EditingControlShowingEventArgs)
#End Region

#Region "変数"
        Private mobjTemplate As Template
        Private ReadOnly mlstTabOrder As New List(Of Integer)     'Enter/Tab で止まるセル番号（TabIndex 順）
        Private mintTabKey() As Integer = {}                     'セル番号ごとの並び順キー
        Private mintRow As Integer = -1                          'カレントセル
        Private mintCol As Integer = -1
        Private mblnActive As Boolean                            'カレントセルに入っている（CellEnter 済み）
        Private mblnValidating As Boolean
        Private mblnFocusOut As Boolean                          'フォーカスが外へ出る途中
        Private mblnMouse As Boolean
        Private mblnReadOnly As Boolean
        Private mintSeq As Integer                               'セル移動の通番（CellEnter 中の移動の検出）
        Private mobjEditor As Control
        Private mobjTextEditor As TextBoxEditingControl
        Private mobjNumEditor As NumericUpDownEditingControl
        Private ReadOnly mobjKeys As New ShortcutKeyManager
        Private ReadOnly mobjAltStyle As New CellStyle
#End Region

        Public Sub New()
            MyBase.New()
            RowHeadersVisible = False
            MyBase.EditMode = DataGridViewEditMode.EditProgrammatically
            MyBase.ReadOnly = True
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            AllowUserToResizeRows = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            EnableHeadersVisualStyles = False
            MyBase.ScrollBars = System.Windows.Forms.ScrollBars.Both
            ' Only these four keys get an action in this stub, so the left and right arrows move
            ' nothing, while MultiRow binds them to cell moves by default.
            mobjKeys.Register(SelectionActions.MoveToNextCell, Keys.Tab)
            mobjKeys.Register(SelectionActions.MoveToPreviousCell, Keys.Tab Or Keys.Shift)
            mobjKeys.Register(SelectionActions.MoveToPreviousRow, Keys.Up)
            mobjKeys.Register(SelectionActions.MoveToNextRow, Keys.Down)
        End Sub

#Region "プロパティ"
        ''' <summary>
        ''' subBeginEdit returns at once for any mode but EditOnEnter, so any other mode leaves
        ''' every cell uneditable here, while MultiRow opens the editor on the keystroke or shortcut
        ''' key that mode names.
        ''' </summary>
        Public Shadows Property EditMode As EditMode = EditMode.EditOnEnter
        ''' <summary>
        ''' Only stored; it does not change resizing here, unlike MultiRow, where it decides whether
        ''' the user may resize cells.
        ''' </summary>
        Public Property AllowUserToResize As Boolean

        '横に長いので横スクロールは常に出す（設定値は受け取るだけ）
        Public Shadows Property ScrollBars As ScrollBars = ScrollBars.Both

        Public ReadOnly Property ShortcutKeyManager As ShortcutKeyManager
            Get
                Return mobjKeys
            End Get
        End Property

        Public Shadows ReadOnly Property AlternatingRowsDefaultCellStyle As CellStyle
            Get
                Return mobjAltStyle
            End Get
        End Property

        Public Shadows Property [ReadOnly] As Boolean
            Get
                Return mblnReadOnly
            End Get
            Set(ByVal blnValue As Boolean)
                mblnReadOnly = blnValue
                If blnValue Then subEndEdit(True)
            End Set
        End Property

        Public Property Template As Template
            Get
                Return mobjTemplate
            End Get
            Set(ByVal objTemplate As Template)
                mobjTemplate = objTemplate
                subBuildColumns()
            End Set
        End Property

        Public Shadows Property RowCount As Integer
            Get
                Return MyBase.RowCount
            End Get
            Set(ByVal intCount As Integer)
                If intCount < 0 Then intCount = 0
                If mintRow >= intCount Then
                    subEndEdit(False)
                    mblnActive = False
                    mintRow = -1
                    mintCol = -1
                End If
                If ColumnCount = 0 Then Return
                Dim intOld As Integer = MyBase.RowCount
                MyBase.RowCount = intCount
                For intR As Integer = intOld To intCount - 1
                    MyBase.Rows(intR).Height = RowTemplate.Height
                Next
                If mintRow < 0 AndAlso intCount > 0 Then
                    '先頭行の最初のセルをカレントにする（イベントは起こさない）
                    mintRow = 0
                    mintCol = Math.Max(fncFirstCell(0), 0)
                End If
                subSyncBase()
            End Set
        End Property

        Default Public Shadows ReadOnly Property Item(ByVal rowIndex As Integer, ByVal cellName As String) As Cell
            Get
                Return DirectCast(MyBase.Rows(rowIndex).Cells(cellName), Cell)
            End Get
        End Property

        Default Public Shadows ReadOnly Property Item(ByVal rowIndex As Integer, ByVal cellIndex As Integer) As Cell
            Get
                Return DirectCast(MyBase.Rows(rowIndex).Cells(cellIndex), Cell)
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentCell As Cell
            Get
                If mintRow < 0 OrElse mintRow >= MyBase.RowCount Then Return Nothing
                Return Me(mintRow, mintCol)
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentRow As DataGridViewRow
            Get
                If mintRow < 0 OrElse mintRow >= MyBase.RowCount Then Return Nothing
                Return MyBase.Rows(mintRow)
            End Get
        End Property

        '設定するとセルを離れる検証のあと移動する
        Public Property CurrentCellPosition As CellPosition
            Get
                Return New CellPosition(mintRow, mintCol)
            End Get
            Set(ByVal objPos As CellPosition)
                Dim intCol As Integer = objPos.CellIndex
                If objPos.CellName IsNot Nothing Then
                    If Not Columns.Contains(objPos.CellName) Then Return
                    intCol = Columns(objPos.CellName).Index
                End If
                subMoveTo(objPos.RowIndex, intCol)
            End Set
        End Property

        Public Shadows ReadOnly Property EditingControl As Control
            Get
                Return mobjEditor
            End Get
        End Property
#End Region

#Region "テンプレートから列を作る"
        Private Sub subBuildColumns()
            '行が残っていれば値と Selectable を名前で控えて作り直す
            Dim lstSave As New List(Of Dictionary(Of String, Cell))
            For intR As Integer = 0 To MyBase.RowCount - 1
                Dim dicRow As New Dictionary(Of String, Cell)
                For Each objCell As Cell In MyBase.Rows(intR).Cells
                    dicRow(objCell.Name) = objCell
                Next
                lstSave.Add(dicRow)
            Next
            subEndEdit(True)
            mblnActive = False
            mintRow = -1
            mintCol = -1
            MyBase.Rows.Clear()
            Columns.Clear()
            mlstTabOrder.Clear()
            If mobjTemplate Is Nothing Then Return

            Dim objRow As Row = mobjTemplate.Row
            Dim objHeader As ColumnHeaderSection = If(mobjTemplate.ColumnHeaders.Count > 0, mobjTemplate.ColumnHeaders(0), Nothing)
            Dim intHeight As Integer = 0
            ReDim mintTabKey(objRow.Cells.Count - 1)
            For Each objCell As Cell In objRow.Cells
                Dim objCol As New DataGridViewColumn(DirectCast(objCell.Clone(), Cell))
                objCol.Name = objCell.Name
                objCol.Width = Math.Max(objCell.Size.Width, 5)
                objCol.SortMode = DataGridViewColumnSortMode.NotSortable
                Dim objHead As Cell = fncHeaderCell(objHeader, objRow, objCell)
                If objHead IsNot Nothing Then
                    objCol.HeaderText = Convert.ToString(objHead.Value)
                    With objCol.HeaderCell.Style
                        If Not objHead.Style.BackColor.IsEmpty Then .BackColor = objHead.Style.BackColor
                        If Not objHead.Style.ForeColor.IsEmpty Then .ForeColor = objHead.Style.ForeColor
                        If objHead.Style.Font IsNot Nothing Then .Font = objHead.Style.Font
                        .Alignment = DataGridViewContentAlignment.MiddleCenter
                        .WrapMode = DataGridViewTriState.True
                    End With
                End If
                Columns.Add(objCol)
                mintTabKey(objCell.mintIndex) = objCell.TabIndex * 10000 + objCell.mintIndex
                If objCell.TabStop Then mlstTabOrder.Add(objCell.mintIndex)
                If Not TypeOf objCell Is RowHeaderCell Then intHeight = Math.Max(intHeight, objCell.Size.Height)
            Next
            mlstTabOrder.Sort(Function(a, b) mintTabKey(a).CompareTo(mintTabKey(b)))
            ColumnHeadersHeight = 28
            RowTemplate.Height = Math.Max(intHeight, 18) + 4

            If lstSave.Count > 0 Then
                RowCount = lstSave.Count
                For intR As Integer = 0 To lstSave.Count - 1
                    For Each objCell As Cell In MyBase.Rows(intR).Cells
                        If lstSave(intR).ContainsKey(objCell.Name) Then
                            objCell.Value = lstSave(intR)(objCell.Name).Value
                            objCell.Selectable = lstSave(intR)(objCell.Name).Selectable
                        End If
                    Next
                Next
            End If
        End Sub

        '行のセルと位置が重なる見出しセル（行の高さと見出しの高さの比で縦位置を合わせる）
        Private Function fncHeaderCell(ByVal objHeader As ColumnHeaderSection, ByVal objRow As Row, ByVal objCell As Cell) As Cell
            If objHeader Is Nothing OrElse objRow.Height <= 0 Then Return Nothing
            Dim intX As Integer = objCell.Location.X + 1
            Dim intY As Integer = (objCell.Location.Y + objCell.Size.Height \ 2) * objHeader.Height \ objRow.Height
            For Each objHead As Cell In objHeader.Cells
                If New Rectangle(objHead.Location, objHead.Size).Contains(intX, intY) Then Return objHead
            Next
            Return Nothing
        End Function
#End Region

#Region "カーソル移動"
        'アクションの実行
        Friend Sub subMove(ByVal enm種別 As 移動種別)
            If mintRow < 0 Then Return
            Dim intCol As Integer
            Select Case enm種別
                Case 移動種別.次セル, 移動種別.前セル
                    '検証で行が増えることがあるので、移動先は検証のあとに決める
                    If Not fncLeave() Then Return
                    Dim intNewRow As Integer = mintRow
                    Dim intNewCol As Integer = mintCol
                    fncNextCell(enm種別 = 移動種別.次セル, intNewRow, intNewCol)
                    subEnterCell(intNewRow, intNewCol)
                Case 移動種別.先頭セル
                    subMoveTo(mintRow, fncFirstCell(mintRow))
                Case 移動種別.前行, 移動種別.次行
                    Dim intNewRow As Integer = mintRow + If(enm種別 = 移動種別.前行, -1, 1)
                    If intNewRow < 0 OrElse intNewRow >= MyBase.RowCount Then Return
                    intCol = mintCol
                    If Not Me(intNewRow, intCol).Selectable Then intCol = fncFirstCell(intNewRow)
                    subMoveTo(intNewRow, intCol)
            End Select
        End Sub

        '検証してから指定のセルへ移る
        Private Sub subMoveTo(ByVal intRow As Integer, ByVal intCol As Integer)
            If intRow < 0 OrElse intRow >= MyBase.RowCount OrElse intCol < 0 OrElse intCol >= ColumnCount Then Return
            If Not Me(intRow, intCol).Selectable Then Return
            If intRow = mintRow AndAlso intCol = mintCol Then
                If Not mblnActive AndAlso ContainsFocus Then subActivate()
                Return
            End If
            If Not fncLeave() Then Return
            subEnterCell(intRow, intCol)
        End Sub

        'タブ順で次（前）の止まれるセル。なければ False で位置はそのまま。
        Private Function fncNextCell(ByVal blnForward As Boolean, ByRef intRow As Integer, ByRef intCol As Integer) As Boolean
            Dim intKey As Integer = mintTabKey(intCol)
            Dim lstOrder As New List(Of Integer)(mlstTabOrder)
            If Not blnForward Then lstOrder.Reverse()
            Dim intR As Integer = intRow
            Do While intR >= 0 AndAlso intR < MyBase.RowCount
                For Each intC As Integer In lstOrder
                    If intR = intRow AndAlso If(blnForward, mintTabKey(intC) <= intKey, mintTabKey(intC) >= intKey) Then Continue For
                    If Me(intR, intC).Selectable Then
                        intRow = intR
                        intCol = intC
                        Return True
                    End If
                Next
                intR += If(blnForward, 1, -1)
            Loop
            Return False
        End Function

        '行の最初の止まれるセル（なければ -1）
        Private Function fncFirstCell(ByVal intRow As Integer) As Integer
            For Each intC As Integer In mlstTabOrder
                If Me(intRow, intC).Selectable Then Return intC
            Next
            Return -1
        End Function

        'カレントセルを離れる：入っていれば CellValidating、通れば編集を確定する（blnFocusOut：フォーカスが外へ出るとき）
        Private Function fncLeave(Optional ByVal blnFocusOut As Boolean = False) As Boolean
            If mintRow >= 0 AndAlso mblnActive Then
                If mblnValidating Then Return False
                Dim objCell As Cell = CurrentCell
                Dim strText As String = If(mobjEditor IsNot Nothing, mobjEditor.Text, objCell.fncText(mintRow))
                Dim objArgs As New CellValidatingEventArgs(mintRow, mintCol, objCell.Name, strText)
                mblnValidating = True
                Try
                    RaiseEvent CellValidating(Me, objArgs)
                Finally
                    mblnValidating = False
                End Try
                If objArgs.Cancel Then Return False
            End If
            mblnActive = False
            subEndEdit(True, Not blnFocusOut)
            Return True
        End Function

        '位置を移し、フォーカスがあれば CellEnter と編集開始
        Private Sub subEnterCell(ByVal intRow As Integer, ByVal intCol As Integer)
            mintRow = intRow
            mintCol = intCol
            subSyncBase()
            mblnActive = False
            If ContainsFocus Then subActivate()
        End Sub

        Private Sub subActivate()
            If mintRow < 0 OrElse mintRow >= MyBase.RowCount Then Return
            If Not mblnActive Then
                mblnActive = True
                mintSeq += 1
                Dim intSeq As Integer = mintSeq
                RaiseEvent CellEnter(Me, New CellEventArgs(mintRow, mintCol, CurrentCell.Name))
                'CellEnter の中で別のセルへ移ったときは、移った先で編集が始まっている
                If intSeq <> mintSeq Then Return
            End If
            subBeginEdit()
        End Sub

        'DataGridView 側のカレントセル（強調表示とスクロール）を合わせる
        Private Sub subSyncBase()
            If mintRow < 0 OrElse mintRow >= MyBase.RowCount Then Return
            Dim objCell As DataGridViewCell = MyBase.Rows(mintRow).Cells(mintCol)
            If MyBase.CurrentCell IsNot objCell Then MyBase.CurrentCell = objCell
        End Sub
#End Region

#Region "編集"
        Friend Function fncTextEditor() As TextBoxEditingControl
            If mobjTextEditor Is Nothing Then mobjTextEditor = New TextBoxEditingControl With {.Visible = False}
            Return mobjTextEditor
        End Function

        Friend Function fncNumericEditor() As NumericUpDownEditingControl
            If mobjNumEditor Is Nothing Then mobjNumEditor = New NumericUpDownEditingControl With {.Visible = False}
            Return mobjNumEditor
        End Function

        Private Sub subBeginEdit()
            If mobjEditor IsNot Nothing Then
                If Not mobjEditor.ContainsFocus Then mobjEditor.Focus()
                Return
            End If
            If mblnReadOnly OrElse EditMode <> EditMode.EditOnEnter Then Return
            Dim objCell As Cell = CurrentCell
            If objCell Is Nothing OrElse Not objCell.Selectable Then Return
            Dim objEditor As Control = objCell.fncEditor(Me)
            If objEditor Is Nothing Then Return
            mobjEditor = objEditor
            If objEditor.Parent IsNot Me Then Controls.Add(objEditor)
            subPlaceEditor()
            objEditor.Visible = True
            objEditor.BringToFront()
            RaiseEvent EditingControlShowing(Me, New EditingControlShowingEventArgs(objEditor))
            If mobjEditor Is objEditor Then
                objEditor.Focus()
                If TypeOf objEditor Is TextBox Then
                    DirectCast(objEditor, TextBox).SelectAll()
                Else
                    DirectCast(objEditor, NumericUpDown).Select(0, objEditor.Text.Length)
                End If
            End If
        End Sub

        Private Sub subPlaceEditor()
            If mobjEditor Is Nothing Then Return
            Dim rctCell As Rectangle = GetCellDisplayRectangle(mintCol, mintRow, False)
            mobjEditor.SetBounds(rctCell.X + 1, rctCell.Y + 1, Math.Max(rctCell.Width - 2, 1), Math.Max(rctCell.Height - 2, 1))
        End Sub

        '編集を終える（blnCommit なら文字を値に戻す。編集コントロールにフォーカスがあればグリッドへ移す）
        Private Sub subEndEdit(ByVal blnCommit As Boolean, Optional ByVal blnFocusGrid As Boolean = True)
            Dim objEditor As Control = mobjEditor
            If objEditor Is Nothing Then Return
            mobjEditor = Nothing
            If blnCommit AndAlso mintRow >= 0 AndAlso mintRow < MyBase.RowCount Then CurrentCell.subCommit(objEditor)
            If blnFocusGrid AndAlso Not mblnFocusOut AndAlso objEditor.ContainsFocus Then MyBase.Focus()
            objEditor.Visible = False
        End Sub

        '編集中の文字をセルの値にして編集を終える（検証はしない）
        Public Shadows Function EndEdit() As Boolean
            subEndEdit(True)
            Return True
        End Function
#End Region

#Region "キー・マウス・フォーカス"
        '登録したキー（Enter など）は編集コントロールより先にアクションとして処理する
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim objAction As IAction = mobjKeys.fncFind(keyData)
            If objAction IsNot Nothing AndAlso mintRow >= 0 Then
                objAction.Execute(Me)
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        'DataGridView 自身のキー移動は使わない
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            e.Handled = True
        End Sub

        'クリックしたセルへ移る。チェックボックスなら CellContentClick。
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim objHit As HitTestInfo = HitTest(e.X, e.Y)
            If objHit.Type <> DataGridViewHitTestType.Cell OrElse e.Button <> MouseButtons.Left Then Return
            Dim objCell As Cell = Me(objHit.RowIndex, objHit.ColumnIndex)
            If Not objCell.Selectable Then Return
            If Not ContainsFocus Then
                mblnMouse = True
                Try
                    Focus()
                Finally
                    mblnMouse = False
                End Try
            End If
            subMoveTo(objHit.RowIndex, objHit.ColumnIndex)
            If Not mblnActive AndAlso ContainsFocus Then subActivate()
            If mintRow = objHit.RowIndex AndAlso mintCol = objHit.ColumnIndex AndAlso TypeOf objCell Is CheckBoxCell Then
                RaiseEvent CellContentClick(Me, New CellEventArgs(mintRow, mintCol, objCell.Name))
            End If
        End Sub

        'フォーカスが入ったらカレントセルに入る（CellEnter・編集開始）
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            subSyncBase()
            If Not mblnMouse Then subActivate()
        End Sub

        'グリッド自身がフォーカスを受けたら、編集中の編集コントロールへ渡す
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If mobjEditor IsNot Nothing AndAlso mobjEditor.Visible Then mobjEditor.Focus()
        End Sub

        'フォーカスが外れるときはカレントセルを検証する（Cancel なら留まる）
        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If mblnActive AndAlso Not mblnValidating Then
                mblnFocusOut = True
                Try
                    If Not fncLeave(True) Then
                        e.Cancel = True
                        Return
                    End If
                Finally
                    mblnFocusOut = False
                End Try
            End If
            MyBase.OnValidating(e)
        End Sub

        Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
            MyBase.OnScroll(e)
            subPlaceEditor()
        End Sub
#End Region

    End Class

End Namespace
