Option Explicit On

''' <summary>
''' 納品書プレビュー（印刷で Yes を返す）
''' </summary>
Public Class frmViewH0501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the document that the caller loads into it.
    ''' </summary>
    Friend WithEvents Viewer1 As GrapeCity.ActiveReports.Viewer.Win.Viewer
    Friend WithEvents pnlButton As Panel
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnClose As Button

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "画面構成"
    Private Sub InitializeComponent()
        Me.Viewer1 = New GrapeCity.ActiveReports.Viewer.Win.Viewer()
        Me.pnlButton = New Panel()
        Me.btnPrint = New Button()
        Me.btnClose = New Button()
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'Viewer1
        '
        Me.Viewer1.Dock = DockStyle.Fill
        Me.Viewer1.Name = "Viewer1"
        '
        'btnPrint
        '
        Me.btnPrint.Font = New Font("ＭＳ ゴシック", 12.0!, FontStyle.Bold)
        Me.btnPrint.Location = New Point(8, 8)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New Size(120, 36)
        Me.btnPrint.Text = "印刷"
        '
        'btnClose
        '
        Me.btnClose.Font = New Font("ＭＳ ゴシック", 12.0!, FontStyle.Bold)
        Me.btnClose.Location = New Point(136, 8)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New Size(120, 36)
        Me.btnClose.Text = "閉じる"
        Me.btnClose.DialogResult = DialogResult.Cancel
        '
        'pnlButton
        '
        Me.pnlButton.Dock = DockStyle.Top
        Me.pnlButton.Height = 52
        Me.pnlButton.Controls.Add(Me.btnPrint)
        Me.pnlButton.Controls.Add(Me.btnClose)
        '
        'frmViewH0501
        '
        Me.ClientSize = New Size(900, 700)
        Me.Controls.Add(Me.Viewer1)
        Me.Controls.Add(Me.pnlButton)
        Me.CancelButton = Me.btnClose
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "frmViewH0501"
        Me.Text = "納品書 印刷プレビュー"
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region "イベント"
    ''' <summary>
    ''' 印刷：表示中の帳票をプリンターへ出力し Yes で閉じる
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        ' Does nothing when no document is loaded or it has no pages, so the form stays open.
        If Viewer1.Document Is Nothing OrElse Viewer1.Document.Pages.Count = 0 Then Exit Sub
        Try
            ' Any exception from printing is caught below.
            GrapeCity.ActiveReports.PrintExtension.Print(Viewer1.Document, False, False, True)
        Catch ex As Exception
            ' After a failure the preview stays open and DialogResult is left unset, so the caller
            ' does not get Yes.
            MessageBox.Show("印刷できませんでした。" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        ' Setting DialogResult on a modal form closes it. Yes tells the caller that printing went
        ' through. 閉じる returns Cancel instead.
        Me.DialogResult = DialogResult.Yes
    End Sub
#End Region

End Class
