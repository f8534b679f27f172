' Stand-in for the maker's cls共通JAN library: turns a customer label barcode into the customer code.
Imports Oracle.DataAccess.Client

Namespace cls共通JAN

    Public Class mcls共通JAN

        Public mlngInJAN As Long                '入力コード
        Public mintKYAKU_Label_CD As Integer    '顧客ラベルのフラグ（先頭桁）
        Public mlngOutJAN As Long               '顧客コード

        Public Sub New(ByVal cnn As OracleConnection)
        End Sub

        ''' <summary>
        ''' 顧客ラベル処理：13桁の顧客ラベル（フラグ ＋ 顧客コード ＋ チェックデジット）なら顧客コードを、
        ''' 12桁以下ならそのままを mlngOutJAN へ。13桁でフラグ・チェックデジットが合わなければ False
        ''' 例）フラグ 29、顧客 123 → 2900000001236
        ''' </summary>
        Public Function Fnc顧客ラベル処理() As Boolean
            Dim strJAN As String = mlngInJAN.ToString
            mlngOutJAN = mlngInJAN
            If strJAN.Length < 13 Then Return True
            Dim strFLG As String = mintKYAKU_Label_CD.ToString
            If strJAN.Length > 13 OrElse Not strJAN.StartsWith(strFLG) Then Return False

            'チェックデジット（モジュラス10 ウェイト3・1）
            Dim intSUM As Integer = 0
            For intI As Integer = 0 To 11
                intSUM += CInt(strJAN.Substring(intI, 1)) * If(intI Mod 2 = 0, 1, 3)
            Next
            If (10 - intSUM Mod 10) Mod 10 <> CInt(strJAN.Substring(12, 1)) Then Return False

            mlngOutJAN = CLng(strJAN.Substring(strFLG.Length, 12 - strFLG.Length))
            Return True
        End Function

    End Class

End Namespace
