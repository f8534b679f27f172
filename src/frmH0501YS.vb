' Partial form that releases its designer component container on dispose, holds per-screen state
' fields, and opens two modal history dialogs. Each history routine copies the shared database
' object and store globals into a new dialog, takes its own store code from txtTenpo, shows the
' dialog modally, disposes it and repaints this form.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not from a finalizer, and only
        ' when one was created; the base dispose runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "メンバー定数"
    Private Const C_FILE_MyXML As String = "\INI\H0501YS_売上入力.xml"
#End Region

#Region "メンバー変数"

    Private mblnChk_Cancel As Boolean       'Ｆ10処理済フラグ
    Private mblnERR_On As Boolean           'エラーフラグ
    Private mblnFlgUpKey As Boolean         'アップロード中フラグ
    Private mXml画面定義 As XmlData

    Private mudtReadKey As clsURTZ.ClsURTZ.Data_Key

    Private mintPrintTenpo As Integer       'プリンタを制御する処理店舗CD
    Private mblnFlgMrsNG As Boolean         '明細のチェック結果
    Private mobjDENP_Get As New FrmDENP_Get.mFrmDENP_Get   '伝票検索画面

#End Region

#Region "画面制御"


    '-------------------------------------------------------------------------------
    ' 関連画面遷移
    '-------------------------------------------------------------------------------
    Private Sub Sub商品売上履歴()
        Dim ofrm As Frm商品売上履歴.mFrm商品売上履歴

        CntFP.cntsubFP_Focus(7)

        ' A zero global item code means there is nothing to show, so the dialog is skipped, but
        ' focus still goes back to mrsMeisai.
        If glngMrsJAN <> 0 Then
            ofrm = New Frm商品売上履歴.mFrm商品売上履歴
            With ofrm
                .CommDB = gobjCommDB
                .lngJAN = glngMrsJAN
                .intSyohnTenpoLock = gintSyohnTenpoLock
                .intSyoriTenpo = gintIni処理店舗
                ' CInt throws if the store text box is blank or not numeric.
                .intMyTenpo = CInt(Me.txtTenpo.Text)
            End With

            ofrm.ShowDialog()
            ofrm.Dispose()

            Me.Refresh()
        End If
        Me.ActiveControl = Me.mrsMeisai
    End Sub

    Private Sub sub顧客売上履歴()
        Dim lngCCD As Long
        Dim ofrm As Frm顧客売上履歴.mFrm顧客売上履歴

        ' Comparing Text with Nothing in VB is true for an empty string, so a blank box exits
        ' before CLng, which would throw.
        If Me.txt顧客.Text = Nothing Then
            Exit Sub
        End If

        lngCCD = CLng(Me.txt顧客.Text)
        ' Nothing compares as 0 here, so a customer code such as "0" also exits.
        If lngCCD = Nothing Then
            Exit Sub
        End If

        ofrm = New Frm顧客売上履歴.mFrm顧客売上履歴
        With ofrm
            .CommDB = gobjCommDB
            .lngCCD = lngCCD
            .intSyohnTenpoLock = gintSyohnTenpoLock
            .intSyoriTenpo = gintIni処理店舗
            .intMyTenpo = CInt(Me.txtTenpo.Text)
        End With
        ofrm.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        ofrm.Dispose()
        Me.Refresh()

    End Sub

#End Region

End Class
