' Stand-in for the maker's clsTANTO library: the staff master (TANTO), existence check with name, password and level.
Imports Oracle.DataAccess.Client

Namespace clsTANTO

    Public Class mclsTANTO

        Private mcnn As OracleConnection
        Public mintKAISYA As Integer        '会社コード
        Public mlngCD As Long               '担当者コード
        Public mstrTANTO_Name As String     '担当者名
        Public mintPassWord As Integer      'パスワード（0=なし）
        Public mintLevel As Integer         '担当レベル

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>担当者チェック：mintKAISYA・mlngCD の担当者が居れば名前・パスワード・レベルをセットして True</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT NM, PASSWORD, KENGEN FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD AND DELDATE = 0",
                                             "KAISYA", mintKAISYA, "CD", mlngCD)
            mstrTANTO_Name = ""
            mintPassWord = 0
            mintLevel = 0
            If dtb.Rows.Count = 0 Then Return False
            With dtb.Rows(0)
                mstrTANTO_Name = If(IsDBNull(.Item("NM")), "", CStr(.Item("NM")))
                mintPassWord = If(IsDBNull(.Item("PASSWORD")), 0, CInt(.Item("PASSWORD")))
                mintLevel = If(IsDBNull(.Item("KENGEN")), 0, CInt(.Item("KENGEN")))
            End With
            Return True
        End Function

    End Class

End Namespace
