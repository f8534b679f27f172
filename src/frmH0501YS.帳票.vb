Option Explicit On

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.Win.MultiRow

Partial Public Class frmH0501YS

#Region " 帳票：売上伝票（納品書）"

#Region " データセット設定"
#End Region

#Region " ページヘッダー設定"
#End Region

#Region " グループヘッダー設定"
#End Region

#Region " 明細設定"
#End Region

#Region " グループフッター設定"
#End Region

#Region " ページフッター設定　"
#End Region

#End Region

End Class
