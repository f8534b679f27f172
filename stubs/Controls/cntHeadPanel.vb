' Stand-in for the maker's cntHaedPanel control: the header panel (title, program id, version, store, terminal, clerk).
Namespace cntHaedPanel

    ''' <summary>
    ''' ヘッダーパネル
    ''' mcntHP_NAME  0:タイトル 1:プログラムID 2:バージョン 3:店舗見出し 4:店舗番号
    '''              5:端末見出し 6:端末番号 7:担当者見出し 8:担当者コード 9:担当者名
    ''' </summary>
    Public Class cntHeadPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(9) As String

        Private mlblTitle As Label
        Private mlblPGM As Label
        Private mlblTenpo As Label
        Private mlblTanmatu As Label
        Private mlblTanto As Label

        Public Sub New()
            Me.Size = New Size(1012, 96)
            Me.BackColor = Color.FromArgb(0, 64, 128)
            Me.ForeColor = Color.White
            Me.Font = New Font("ＭＳ ゴシック", 12.0!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            mlblTitle = fncNewLabel(8, 2, 640, 46, 20.25!)
            mlblPGM = fncNewLabel(656, 4, 348, 24, 9.75!)
            mlblPGM.TextAlign = ContentAlignment.MiddleRight
            ' 下段左側はフォームのプリンター・処理区分表示が重なるため、右側に並べる
            mlblTenpo = fncNewLabel(300, 60, 190, 28, 12.0!)
            mlblTanmatu = fncNewLabel(496, 60, 170, 28, 12.0!)
            mlblTanto = fncNewLabel(672, 60, 336, 28, 12.0!)
            mcntHP_Init()
        End Sub

        ''' <summary>
        ''' 表示項目の初期化
        ''' </summary>
        Public Sub mcntHP_Init()
            Dim intI As Integer
            For intI = 0 To mcntHP_NAME.Length - 1
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        ''' <summary>
        ''' 表示項目を画面に表示する
        ''' </summary>
        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblPGM.Text = (mcntHP_NAME(1) & "  " & mcntHP_NAME(2)).Trim
            mlblTenpo.Text = (mcntHP_NAME(3) & " " & mcntHP_NAME(4)).Trim
            mlblTanmatu.Text = (mcntHP_NAME(5) & " " & mcntHP_NAME(6)).Trim
            mlblTanto.Text = (mcntHP_NAME(7) & " " & mcntHP_NAME(8) & " " & mcntHP_NAME(9)).Trim
            Me.Refresh()
        End Sub

        Private Function fncNewLabel(ByVal intX As Integer, ByVal intY As Integer, ByVal intW As Integer,
                                     ByVal intH As Integer, ByVal sngSize As Single) As Label
            Dim lbl As New Label With {.Location = New Point(intX, intY), .Size = New Size(intW, intH),
                .AutoSize = False, .BackColor = Color.Transparent, .TextAlign = ContentAlignment.MiddleLeft,
                .Font = New Font("ＭＳ ゴシック", sngSize, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))}
            Me.Controls.Add(lbl)
            Return lbl
        End Function

    End Class

End Namespace
