' Stand-in for GrapeCity ActiveReports (SectionReport, document, viewer, printing): pages are drawn with System.Drawing and printed as PNG files.
Imports System.IO

Namespace GrapeCity.ActiveReports

    ''' <summary>
    ''' 帳票の基底クラス。派生クラスは MakePages で AddPage が返す Graphics（座標・フォント・ペン幅とも mm）に各ページを描く。
    ''' </summary>
    Public MustInherit Class SectionReport
        Inherits System.ComponentModel.Component

        Public Const PAGE_DPI As Integer = 150

        Public Property DataSource As Object
        ''' <summary>用紙サイズ（mm、既定は A4 縦）</summary>
        Public Property PaperSizeMM As SizeF = New SizeF(210.0!, 297.0!)

        Private mobjDocument As New Document.SectionDocument
        Private mgrpPage As Graphics

        Public ReadOnly Property Document As Document.SectionDocument
            Get
                Return mobjDocument
            End Get
        End Property

        ''' <summary>
        ''' ページを作成する（前回の結果は破棄）
        ''' </summary>
        Public Sub Run()
            mobjDocument.Pages.Clear()
            Try
                MakePages()
            Finally
                If mgrpPage IsNot Nothing Then mgrpPage.Dispose()
                mgrpPage = Nothing
            End Try
        End Sub

        ''' <summary>全ページを描く</summary>
        Protected MustOverride Sub MakePages()

        ''' <summary>
        ''' 白紙のページを追加し、その描画先（1単位 = 1mm）を返す
        ''' </summary>
        Protected Function AddPage() As Graphics
            If mgrpPage IsNot Nothing Then mgrpPage.Dispose()
            Dim bmp As New Bitmap(CInt(PaperSizeMM.Width / 25.4! * PAGE_DPI), CInt(PaperSizeMM.Height / 25.4! * PAGE_DPI))
            bmp.SetResolution(PAGE_DPI, PAGE_DPI)
            mgrpPage = Graphics.FromImage(bmp)
            mgrpPage.Clear(Color.White)
            ' 座標は mm（フォントは GraphicsUnit.World で mm 指定、ペン幅も mm）
            mgrpPage.ScaleTransform(PAGE_DPI / 25.4!, PAGE_DPI / 25.4!)
            mgrpPage.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            mobjDocument.Pages.Add(bmp)
            Return mgrpPage
        End Function

    End Class

    ''' <summary>
    ''' 印刷：各ページをプリンターフォルダー（NNS_PRINTER_DIR、既定は実行フォルダーの PRINTER）に PNG で書き出す
    ''' </summary>
    Public NotInheritable Class PrintExtension

        Private Shared mintJob As Integer = 0

        ''' <summary>
        ''' Unlike ActiveReports, which sends the document to a printer, this stub only saves each
        ''' page as a PNG file in a folder. It ignores showPrintDialog, showPrintProgressDialog and
        ''' usePrintingThread, and returns True whenever no exception is thrown.
        ''' </summary>
        Public Shared Function Print(ByVal document As Document.SectionDocument, ByVal showPrintDialog As Boolean,
                                     ByVal showPrintProgressDialog As Boolean, ByVal usePrintingThread As Boolean) As Boolean
            Dim strDir As String = Environment.GetEnvironmentVariable("NNS_PRINTER_DIR")
            If String.IsNullOrEmpty(strDir) Then strDir = Path.Combine(Application.StartupPath, "PRINTER")
            Directory.CreateDirectory(strDir)

            Dim strPrinter As String = If(document.Printer.PrinterName, "").Trim
            For Each chr As Char In Path.GetInvalidFileNameChars()
                strPrinter = strPrinter.Replace(chr, "_"c)
            Next
            mintJob += 1
            Dim strJob As String = Now.ToString("yyyyMMddHHmmssfff") & "_" & mintJob.ToString("000")
            If strPrinter <> "" Then strJob &= "_" & strPrinter

            Dim intI As Integer
            For intI = 0 To document.Pages.Count - 1
                document.Pages(intI).Save(Path.Combine(strDir, strJob & "_p" & (intI + 1).ToString("000") & ".png"),
                                          Imaging.ImageFormat.Png)
            Next
            Return True
        End Function

    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Document

    ''' <summary>作成済みの帳票（ページ画像）</summary>
    Public Class SectionDocument
        Public ReadOnly Property Pages As New List(Of Bitmap)
        Public ReadOnly Property Printer As New Printer
    End Class

    ''' <summary>出力先（既定は通常使うプリンタ）</summary>
    Public Class Printer
        Public Property PrinterName As String = New Printing.PrinterSettings().PrinterName
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win

    ''' <summary>
    ''' 帳票ビューア：ページを縦に並べ、幅に合わせて縮小表示する
    ''' </summary>
    Public Class Viewer
        Inherits System.Windows.Forms.UserControl

        Private Const PAGE_GAP As Integer = 12
        Private mobjDocument As GrapeCity.ActiveReports.Document.SectionDocument

        Public Sub New()
            Me.AutoScroll = True
            Me.DoubleBuffered = True
            Me.BackColor = Color.DimGray
        End Sub

        Public Property Document As GrapeCity.ActiveReports.Document.SectionDocument
            Get
                Return mobjDocument
            End Get
            Set(ByVal value As GrapeCity.ActiveReports.Document.SectionDocument)
                mobjDocument = value
                Me.AutoScrollPosition = New Point(0, 0)
                subLayout()
            End Set
        End Property

        Private Function fncZoom(ByVal bmp As Bitmap) As Single
            Dim intW As Integer = Me.ClientSize.Width - PAGE_GAP * 2 - SystemInformation.VerticalScrollBarWidth
            Return Math.Min(1.0!, Math.Max(0.1!, CSng(intW) / bmp.Width))
        End Function

        Private Sub subLayout()
            Dim intH As Integer = PAGE_GAP
            If mobjDocument IsNot Nothing Then
                For Each bmp As Bitmap In mobjDocument.Pages
                    intH += CInt(bmp.Height * fncZoom(bmp)) + PAGE_GAP
                Next
            End If
            Me.AutoScrollMinSize = New Size(0, intH)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            subLayout()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mobjDocument Is Nothing Then Exit Sub
            Dim intY As Integer = PAGE_GAP + Me.AutoScrollPosition.Y
            e.Graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            For Each bmp As Bitmap In mobjDocument.Pages
                Dim sngZoom As Single = fncZoom(bmp)
                Dim rct As New Rectangle(PAGE_GAP, intY, CInt(bmp.Width * sngZoom), CInt(bmp.Height * sngZoom))
                If rct.IntersectsWith(e.ClipRectangle) Then e.Graphics.DrawImage(bmp, rct)
                intY += rct.Height + PAGE_GAP
            Next
        End Sub

    End Class

End Namespace
