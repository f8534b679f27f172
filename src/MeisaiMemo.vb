' Holds the working data for one line item: the product record, tax details before and after plus
' their difference, the prior rate and discount when editing, and an optional order key and detail
' with quantities.
Imports clsTAXMF

Public Structure MeisaiMemo
#Region "品物取得"
    '消費税対応で項目を追加
    Public syohn As clsSYOHN.mclsSYOHN.Data     '商品マスタデータ
#End Region
    '　[ 消費税対応 改修 ] 20190920
    '消費税対応
    Public TaxInfo1 As TaxInfo      'データ用前
    Public TaxInfo2 As TaxInfo      'データ用後
    Public TaxInfoD As TaxInfo      '差額
    Public TaxSwitchFlag As Boolean '前後で消費税率が異なるならTrue
    '　[ 編集対応 ]
    Public RituOld As Decimal       '税率（編集元データ）
    Public WaribikiOld As Decimal   '割引額
#Region "受注データクラス"
    ''' <summary>受注データクラス</summary>
    Public JytzmKey As Nullable(Of clsJYTZM.ClsJYTZM.Data_Key)
    Public JytzmM As Nullable(Of clsJYTZM.ClsJYTZM.Data_M)
    Public JYTZM_KOSU As Decimal
    Public JYTZM_DEKOSU As Decimal
#End Region
End Structure
