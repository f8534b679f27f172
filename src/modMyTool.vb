Option Explicit On

''' <summary>
''' 汎用ツール（数値変換・丸め・プリンタ・カレンダー）
''' </summary>
Public Module modMyTool

#Region "数値変換"
    ''' <summary>
    ''' 文字列を Integer へ変換する（カンマ・スラッシュは除く。空白や数値でなければ 0）
    ''' </summary>
    Public Function fncCheck_CInt(ByVal strValue As String) As Integer
        ' Values outside the Integer range make CInt throw OverflowException. Blank and
        ' non-numeric input still give 0.
        Return CInt(fncCheck_CLng(strValue))
    End Function

    ''' <summary>
    ''' 文字列を Long へ変換する（カンマ・スラッシュは除く。空白や数値でなければ 0）
    ''' </summary>
    Public Function fncCheck_CLng(ByVal strValue As String) As Long
        ' Removing separators lets formatted text convert: "1,234" becomes 1234 and "12/34"
        ' becomes 1234. Appending "" handles Nothing.
        Dim strWork As String = Replace(Replace(Trim(strValue & ""), ",", ""), "/", "")
        ' Blank or non-numeric text gives 0, so callers cannot tell it apart from a real zero.
        If strWork = "" OrElse Not IsNumeric(strWork) Then Return 0
        ' CLng rounds decimals half to even: "12.5" gives 12 and "13.5" gives 14.
        Return CLng(strWork)
    End Function
#End Region

#Region "丸め"
    ''' <summary>
    ''' 端数処理（0:切捨て 1:四捨五入 2:切上げ）。負数は絶対値で丸める
    ''' </summary>
    ''' <param name="decValue">値</param>
    ''' <param name="intKeta">小数桁数</param>
    ''' <param name="intMode">端数処理区分</param>
    Public Function fncRound(ByVal decValue As Decimal, ByVal intKeta As Integer, ByVal intMode As Integer) As Decimal
        ' 10 ^ intKeta is computed as Double and then converted, so intKeta 2 gives a multiplier
        ' of 100.
        Dim decBai As Decimal = CDec(10 ^ intKeta)
        ' Rounding works on the absolute value, so negative numbers round the same way as positive
        ' ones, away from or towards zero.
        Dim decAbs As Decimal = Math.Abs(decValue) * decBai
        Select Case intMode
            Case 1
                ' For 2.345 with intKeta 2: 234.5 + 0.5 floors to 235, giving 2.35. For -2.345 the
                ' result is -2.35.
                decAbs = Math.Floor(decAbs + 0.5D)
            Case 2
                ' Rounds up in absolute value: -1.21 with intKeta 1 gives -1.3.
                decAbs = Math.Ceiling(decAbs)
            Case Else
                decAbs = Math.Floor(decAbs)
        End Select
        ' Math.Sign restores the original sign. Zero stays zero.
        Return Math.Sign(decValue) * decAbs / decBai
    End Function
#End Region

#Region "プリンタ"
    ''' <summary>
    ''' 設定のプリンタがあればその名前、無ければ通常使うプリンタの名前を返す
    ''' </summary>
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        ' An exact string match against the installed printer names is required.
        For Each strName As String In Printing.PrinterSettings.InstalledPrinters
            If strName = strPrinter Then Return strPrinter
        Next
        ' A new PrinterSettings starts out pointing at the system default printer.
        Dim objSetting As New Printing.PrinterSettings
        If objSetting.IsValid AndAlso objSetting.PrinterName <> "" Then Return objSetting.PrinterName
        ' When there is no usable default, this message text is returned in place of a printer
        ' name.
        Return "プリンタが設定されていません"
    End Function
#End Region

#Region "カレンダー"
    ''' <summary>
    ''' カレンダーを表示し、選んだ日を yyyy/MM/dd でテキストへ書く。選んだ時 True
    ''' </summary>
    Public Function subShowCalendar(ByVal objBox As Object, ByVal frmOwner As Form) As Boolean
        ' The cast throws unless objBox is a TextBox, so callers must pass a TextBox.
        Dim txtBox As TextBox = CType(objBox, TextBox)
        Dim frmCal As New Form
        Dim calDate As New MonthCalendar
        Dim datValue As Date
        ' Mono は 10.5 ポイント未満の文字では曜日と日付を描かない
        calDate.Font = New Font(calDate.Font.FontFamily, 11.0!)
        With frmCal
            .Text = "日付選択"
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .StartPosition = FormStartPosition.CenterParent
            .ShowInTaskbar = False
            .MaximizeBox = False
            .MinimizeBox = False
            ' KeyPreview lets the form see Enter and Esc before the calendar control handles them.
            .KeyPreview = True
            .Controls.Add(calDate)
            ' The dialog is sized to fit the calendar after its font is enlarged.
            .ClientSize = calDate.Size
        End With
        ' Limits selection to one day, so SelectionStart is the chosen date.
        calDate.MaxSelectionCount = 1
        ' 日付欄は入力中 yyyyMMdd、表示中 yyyy/MM/dd
        If Date.TryParseExact(txtBox.Text, {"yyyyMMdd", "yyyy/MM/dd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, datValue) Then calDate.SetDate(datValue)
        ' Picking a date closes the modal dialog at once with OK.
        AddHandler calDate.DateSelected, Sub() frmCal.DialogResult = DialogResult.OK
        ' Enter accepts the date currently highlighted, and Esc cancels.
        AddHandler frmCal.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                       If e.KeyCode = Keys.Enter Then frmCal.DialogResult = DialogResult.OK
                                       If e.KeyCode = Keys.Escape Then frmCal.DialogResult = DialogResult.Cancel
                                   End Sub
        ' Closing by any other means, including the title bar, leaves the text box unchanged and
        ' returns False.
        If frmCal.ShowDialog(frmOwner) <> DialogResult.OK Then Return False
        ' The date is written with slashes whichever of the two accepted formats was read.
        txtBox.Text = calDate.SelectionStart.ToString("yyyy/MM/dd")
        Return True
    End Function
#End Region

End Module
