' Stand-in helper for the maker's master libraries, compiled into the dialog library too: runs parameterised SQL and fills the m... structures by column name.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Oracle.DataAccess.Client

Friend Module modMasters

#Region "SQL実行"
    ''' <summary>
    ''' SELECT を実行して DataTable で返す（objPrm は 名前, 値, 名前, 値 ... の順）
    ''' </summary>
    Friend Function fncSelect(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As DataTable
        Dim dtb As New DataTable
        Using cmd As OracleCommand = fncCommand(cnn, strSQL, objPrm)
            Call New OracleDataAdapter(cmd).Fill(dtb)
        End Using
        Return dtb
    End Function

    ''' <summary>
    ''' 更新系 SQL を実行して件数を返す
    ''' </summary>
    Friend Function fncExecute(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As Integer
        Using cmd As OracleCommand = fncCommand(cnn, strSQL, objPrm)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function fncCommand(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal objPrm() As Object) As OracleCommand
        Dim cmd As OracleCommand = cnn.CreateCommand()
        cmd.CommandText = strSQL
        cmd.BindByName = True
        For intI As Integer = 0 To objPrm.Length - 2 Step 2
            cmd.Parameters.Add(CStr(objPrm(intI)), objPrm(intI + 1))
        Next
        Return cmd
    End Function
#End Region

#Region "構造体へ転送"
    ''' <summary>
    ''' 行の列を構造体の m... 項目へ（mintKAISYA ← KAISYA のように接頭辞を外した名前で）
    ''' NULL と無い列は既定値のまま
    ''' </summary>
    Friend Function fncToData(Of T As Structure)(ByVal dtr As DataRow) As T
        Dim objData As ValueType = New T    'ValueType で持つ（Object だと SetValue に写しが渡る）
        For Each fld As FieldInfo In GetType(T).GetFields()
            Dim strCol As String = Regex.Replace(fld.Name, "^m(int|lng|str|dec|bln)", "")
            If strCol <> fld.Name AndAlso dtr.Table.Columns.Contains(strCol) AndAlso Not IsDBNull(dtr(strCol)) Then
                fld.SetValue(objData, Convert.ChangeType(dtr(strCol), fld.FieldType))
            End If
        Next
        Return CType(objData, T)
    End Function
#End Region

End Module
