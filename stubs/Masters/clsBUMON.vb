' Stand-in for the maker's clsBUMON library: the department master (BUMON) with tax kind, tax numbers and cost ratio.
Imports Oracle.DataAccess.Client

Namespace clsBUMON

    Public Class mclsBUMON

#Region "構造体"
        ''' <summary>部門マスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer        '会社コード
            Public mintCD As Integer            '部門コード
            Public mstrNM As String             '部門名
            Public mintURITAX As Integer        '課税区分 0,1,2
            Public mintNKUBN2 As Integer        '販売区分2
            Public mintIKUBN As Integer         '委託区分
            Public mdecGENKARITU As Decimal     '原価率(%)（0=売上実績から算出）
            Public mintTAXNO1 As Integer        '税番号1
            Public mintTAXNO2 As Integer        '税番号2（切替先。0=なし）

            Public ReadOnly Property EffectiveTaxNo1 As Integer
                Get
                    Return mintTAXNO1
                End Get
            End Property
            Public ReadOnly Property EffectiveTaxNo2 As Integer
                Get
                    Return mintTAXNO2
                End Get
            End Property
            ''' <summary>部門取消用（部門自身の税番号1）</summary>
            Public ReadOnly Property EffectiveTaxNoD As Integer
                Get
                    Return mintTAXNO1
                End Get
            End Property
        End Structure
#End Region

#Region "クラス変数"
        Private mcnn As OracleConnection
        Public mudtBUMON() As Data = New Data(0) {}
#End Region

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

#Region "部門取得"
        ''' <summary>部門マスター取得：mudtBUMON(0) の会社・部門コードで読む（削除済みは無し）</summary>
        Public Function fnc部門_get() As Boolean
            Dim dtb As DataTable
            With mudtBUMON(0)
                dtb = fncSelect(mcnn, "SELECT * FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD AND DELDATE = 0", "KAISYA", .mintKAISYA, "CD", .mintCD)
            End With
            If dtb.Rows.Count = 0 Then Return False
            mudtBUMON(0) = fncToData(Of Data)(dtb.Rows(0))
            Return True
        End Function
#End Region

    End Class

End Namespace
