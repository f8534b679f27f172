' Stand-in for GrapeCity's MultiRow grid library (GrapeCity.Win.MultiRow): テンプレート、セクション、セルスタイルと列挙型
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace GrapeCity.Win.MultiRow

#Region "列挙型"
    '文字配置（値は DataGridViewContentAlignment と同じ）
    Public Enum MultiRowContentAlignment
        ''' <summary>
        ''' Only NotSet and the three middle positions are defined here, using the
        ''' DataGridViewContentAlignment values, whereas MultiRow's own enumeration also has the top
        ''' and bottom positions.
        ''' </summary>
        NotSet = 0
        MiddleLeft = 16
        MiddleCenter = 32
        MiddleRight = 64
    End Enum

    Public Enum MultiRowTriState
        NotSet
        [True]
        [False]
    End Enum

    ''' <summary>
    ''' Only three styles are defined in this stub, whereas MultiRow's LineStyle also offers other
    ''' line weights and dash patterns.
    ''' </summary>
    Public Enum LineStyle
        None
        Thin
        [Double]
    End Enum

    Public Enum GradientStyle
        None
        Horizontal
        Vertical
    End Enum

    Public Enum GradientDirection
        Forward
        Center
    End Enum

    Public Enum TextEffect
        NotSet
        Flat
    End Enum

    Public Enum MultiRowTextImageRelation
        NotSet
        Overlay
    End Enum

    Public Enum ImeSentenceMode
        NotSet
        NoControl
    End Enum

    Public Enum HoverDirection
        NotSet
        None
    End Enum

    Public Enum ResizeMode
        NotSet
        None
    End Enum

    Public Enum MultiRowSelectionMode
        NotSet
        None
        Row
    End Enum

    Public Enum CellButtonVisibility
        NotSet
        NotShown
    End Enum

    '編集開始の方法（EditOnEnter：セルに入ると編集開始）
    Public Enum EditMode
        ''' <summary>
        ''' Only these two modes exist in this stub, whereas MultiRow also has modes that start
        ''' editing on a keystroke or on F2.
        ''' </summary>
        EditOnEnter
        EditProgrammatically
    End Enum
#End Region

#Region "罫線（受け取るだけで描画は DataGridView の格子線）"
    Public Class Line
        Public Style As LineStyle
        Public Color As Color
        Public Sub New(ByVal enmStyle As LineStyle, ByVal colLine As Color)
            Style = enmStyle
            Color = colLine
        End Sub
    End Class

    Public Class Border
        Public Outline As Line
        Public Top As Line
        Public Bottom As Line
        Public Left As Line
        Public Right As Line
    End Class
#End Region

#Region "セルスタイル"
    ''' <summary>
    ''' セルの見た目。BackColor / ForeColor / Font / TextAlign は描画と編集コントロールに反映する。
    ''' GradientStyle を指定したセルは交互行スタイルより自分の BackColor を優先する。他は受け取るだけ。
    ''' </summary>
    Public Class CellStyle
        Friend mobjOwner As Cell                     'このスタイルを持つセル（変更したら描き直す）
        Private mcolBack As Color = Color.Empty
        Private mcolFore As Color = Color.Empty
        Private mobjFont As Font
        Private menmAlign As MultiRowContentAlignment = MultiRowContentAlignment.NotSet
        Private menmGradient As GradientStyle = GradientStyle.None

        Public Property BackColor As Color
            Get
                Return mcolBack
            End Get
            Set(ByVal colValue As Color)
                mcolBack = colValue
                subChanged()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return mcolFore
            End Get
            Set(ByVal colValue As Color)
                mcolFore = colValue
                subChanged()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mobjFont
            End Get
            Set(ByVal objValue As Font)
                mobjFont = objValue
                subChanged()
            End Set
        End Property

        Public Property TextAlign As MultiRowContentAlignment
            Get
                Return menmAlign
            End Get
            Set(ByVal enmValue As MultiRowContentAlignment)
                menmAlign = enmValue
                subChanged()
            End Set
        End Property

        Public Property GradientStyle As GradientStyle
            Get
                Return menmGradient
            End Get
            Set(ByVal enmValue As GradientStyle)
                menmGradient = enmValue
                subChanged()
            End Set
        End Property

        Public ImageAlign As MultiRowContentAlignment
        Public TextAngle As Single
        Public TextEffect As TextEffect
        Public TextImageRelation As MultiRowTextImageRelation
        Public TextIndent As Integer
        Public WordWrap As MultiRowTriState
        Public Multiline As MultiRowTriState
        Public Border As Border
        Public DisabledForeColor As Color = Color.Empty
        Public DisabledBackColor As Color = Color.Empty
        Public ImeMode As ImeMode = ImeMode.NoControl
        Public ImeSentenceMode As ImeSentenceMode
        Public GradientColors As Color()
        Public GradientDirection As GradientDirection

        Private Sub subChanged()
            If mobjOwner IsNot Nothing Then mobjOwner.subRefresh()
        End Sub

        Friend Function fncClone() As CellStyle
            Return DirectCast(MemberwiseClone(), CellStyle)
        End Function
    End Class
#End Region

#Region "テンプレートとセクション"
    ''' <summary>セルの並び。追加順がセル番号（CellIndex）になる。</summary>
    Public Class CellCollection
        Inherits Collection(Of Cell)

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Cell)
            MyBase.InsertItem(index, item)
            For intI As Integer = 0 To Count - 1
                Me.Items(intI).mintIndex = intI
            Next
        End Sub
    End Class

    Public Class Section
        Inherits Component

        Public ReadOnly Property Cells As New CellCollection
        Public Property Name As String = ""
        Public Property Height As Integer
        Public Property Width As Integer
        Public Property Border As Border

        '名前でセルを取得する
        Default Public ReadOnly Property Item(ByVal cellName As String) As Cell
            Get
                For Each objCell As Cell In Cells
                    If objCell.Name = cellName Then Return objCell
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class Row
        Inherits Section
    End Class

    Public Class ColumnHeaderSection
        Inherits Section
    End Class

    ''' <summary>
    ''' 行のレイアウト。GcMultiRow.Template に設定すると Row のセルがそのままの順と幅で列になり、
    ''' 列見出しは ColumnHeaders のセルのうち位置が重なるものの文字になる。
    ''' </summary>
    Public Class Template
        Inherits Component

        Public ReadOnly Property Row As New Row
        Public ReadOnly Property ColumnHeaders As New List(Of ColumnHeaderSection)
        Public Property Height As Integer
        Public Property Width As Integer
    End Class
#End Region

End Namespace
