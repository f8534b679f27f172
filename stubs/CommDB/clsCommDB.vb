' Stand-in for the maker's clsCommDB library: common settings file, database connection, queries mapped to fields, slip numbering and the error log.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    ''' <summary>
    ''' 共通設定ファイル（NnsCommon.xml）の内容
    ''' </summary>
    <XmlRoot("XmlCommon")>
    Public Class XmlCommon
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml端末 As String
        Public Xml担当者 As String
        Public Xml担当Level As String
        Public Xml処理店舗 As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlDataSource As String
        Public XmlUserId As String
        Public XmlPassword As String
        Public XmlSYS_TYPE As String
        Public XmlMultipleTax As String
        Public XmlPrintMode As String
        Public XmlLogPath As String
    End Class

    ''' <summary>
    ''' 共通ＤＢクラス
    ''' </summary>
    Public Class mclsCommDB

#Region "〇公開変数"
        Public Xml初期設定 As New XmlCommon
        Public mcnnMate As OracleConnection
        Public mtrnMate As OracleTransaction
        Public gintSYS_TYPE As Integer          'システム区分
        Public MultipleTax As Integer           '1:複数税率
        Public mintUritzSEQ_999 As Integer      '採番した売上伝票番号
#End Region

        Private mstrXmlPath As String = ""
        Private mstrErr As String = ""          '最後のエラー内容（ログ出力まで保持）
        Friend Shared mobjCommDB As mclsCommDB  'ログ出力先（共通開始したインスタンス）

#Region "共通開始・終了"
        '    機能：共通設定ファイルを読み、ＤＢに接続する
        '    返値：True 正常 / False 異常（メッセージ表示済）
        Public Function psb共通開始(ByVal strPGMID As String) As Boolean
            mstrXmlPath = Environment.GetEnvironmentVariable("NNS_COMMON_XML")
            If String.IsNullOrEmpty(mstrXmlPath) Then mstrXmlPath = Application.StartupPath & "\INI\NnsCommon.xml"
            mstrXmlPath = fncPath(mstrXmlPath)
            Try
                Using sr As New StreamReader(mstrXmlPath, Encoding.UTF8)
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlCommon)).Deserialize(sr), XmlCommon)
                End Using
                With Xml初期設定
                    gintSYS_TYPE = CInt(Val(.XmlSYS_TYPE & ""))
                    MultipleTax = CInt(Val(.XmlMultipleTax & ""))
                    mcnnMate = New OracleConnection("Data Source=" & .XmlDataSource & ";User Id=" & .XmlUserId & ";Password=" & .XmlPassword)
                End With
                mcnnMate.Open()
                mobjCommDB = Me
                Return True
            Catch ex As Exception
                MessageBox.Show("共通設定の読込、又はデータベースの接続に失敗しました。" & vbCrLf & mstrXmlPath & vbCrLf & ex.Message,
                                strPGMID, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        '    機能：共通設定を同じファイルに書き戻す
        Public Sub psb共通終了()
            If mstrXmlPath = "" Then Exit Sub
            Using sw As New StreamWriter(mstrXmlPath, False, New UTF8Encoding(False))
                Call New XmlSerializer(GetType(XmlCommon)).Serialize(sw, Xml初期設定)
            End Using
        End Sub
#End Region

#Region "ＳＱＬ実行"
        '    機能：ＳＱＬの結果を構造体のリストにする（列名＝接頭辞を除いたメンバー名）
        Public Function QueryStructure(Of T As Structure)(ByVal strSQL As String) As List(Of T)
            Return fncQuery(Of T)(strSQL)
        End Function

        '    機能：ＳＱＬの結果をクラスのリストにする
        Public Function QueryClass(Of T As {Class, New})(ByVal strSQL As String) As List(Of T)
            Return fncQuery(Of T)(strSQL)
        End Function

        Private Function fncQuery(Of T)(ByVal strSQL As String) As List(Of T)
            Try
                Return fncDB読込(Of T)(mcnnMate, strSQL, Nothing)
            Catch ex As Exception
                mstrErr = ex.Message
                Throw
            End Try
        End Function

        '    機能：更新ＳＱＬを実行する（mtrnMate が開いていればその中で実行される）
        '    返値：処理件数
        Public Function ExecuteCommand(ByVal strSQL As String) As Integer
            Try
                Using cmd As OracleCommand = mcnnMate.CreateCommand()
                    cmd.CommandText = strSQL
                    Return cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                mstrErr = ex.Message
                Throw
            End Try
        End Function
#End Region

#Region "売上伝票番号の採番"
        '    機能：会社・店舗ごとの採番テーブル URTZSEQ から次の売上伝票番号を取り mintUritzSEQ_999 に入れる
        Public Function pfcGetUriitzSEQ_999() As Integer
            Dim intKAISYA As Integer = CInt(Val(Xml初期設定.Xml会社 & ""))
            Dim intTENPO As Integer = CInt(Val(Xml初期設定.Xml店舗 & ""))
            Dim strSQL As String = "UPDATE URTZSEQ SET SEQ = SEQ + 1 WHERE KAISYA = :KAISYA AND TENPO = :TENPO RETURNING SEQ"
            Try
                Using cmd As OracleCommand = mcnnMate.CreateCommand()
                    cmd.CommandText = strSQL
                    cmd.Parameters.Add("KAISYA", intKAISYA)
                    cmd.Parameters.Add("TENPO", intTENPO)
                    Dim obj As Object = cmd.ExecuteScalar()
                    If obj Is Nothing OrElse IsDBNull(obj) Then
                        '初回は 1 から
                        strSQL = "INSERT INTO URTZSEQ (KAISYA, TENPO, SEQ) VALUES (:KAISYA, :TENPO, 1)"
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()
                        obj = 1
                    End If
                    mintUritzSEQ_999 = CInt(obj)
                End Using
            Catch ex As Exception
                mstrErr = ex.Message
                psbログ出力ERR_LOG("CommDB", strSQL, ex)
                mintUritzSEQ_999 = 0
            End Try
            Return mintUritzSEQ_999
        End Function
#End Region

#Region "エラーログ"
        '    機能：エラーログ出力
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal objEx As Exception)
            psbログ出力ERR_LOG(strPGMID, strSQL, objEx)
        End Sub

        '    機能：日時・プログラムID・ＳＱＬ・エラー内容をログファイルに追記する
        '          （XmlLogPath、無ければ 実行フォルダ\LOG\error.log）
        Public Sub psbログ出力ERR_LOG(ByVal strPGMID As String, ByVal strSQL As String, ByVal objEx As Exception)
            Dim strPath As String = Xml初期設定.XmlLogPath & ""
            If strPath.Trim = "" Then strPath = Application.StartupPath & "\LOG\error.log"
            strPath = fncPath(strPath)
            Dim strErr As String = If(objEx IsNot Nothing, objEx.Message, mstrErr)
            mstrErr = ""
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(strPath)))
                File.AppendAllText(strPath, Format(Now, "yyyy/MM/dd HH:mm:ss") & vbTab & strPGMID & vbTab &
                                   Regex.Replace(strSQL & "", "\s*[\r\n]+\s*", " ") & vbTab & Regex.Replace(strErr & "", "\s*[\r\n]+\s*", " ") & vbCrLf, Encoding.UTF8)
            Catch
            End Try
        End Sub

        ''' <summary>他クラス（伝票クラス等）からのログ出力</summary>
        Friend Shared Sub subLog(ByVal strPGMID As String, ByVal strSQL As String, ByVal objEx As Exception)
            If mobjCommDB Is Nothing Then mobjCommDB = New mclsCommDB
            mobjCommDB.psbログ出力ERR_LOG(strPGMID, strSQL, objEx)
        End Sub
#End Region

        ''' <summary>Windows 形式のパス区切りをこの環境の区切りにする</summary>
        Friend Shared Function fncPath(ByVal strPath As String) As String
            If Path.DirectorySeparatorChar = "\"c Then Return strPath
            Return strPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

    End Class

    ''' <summary>
    ''' 列名とメンバー（フィールド・プロパティ）の対応付け
    ''' 列名はメンバー名そのもの、又はハンガリアン接頭辞（m/g + int,lng,dec,str…）を除いた名前と大文字小文字を区別せずに一致させる
    ''' </summary>
    Friend Module modDBMap

        Private ReadOnly mregPrefix As New Regex("^(?i:[mg]?(int|lng|dec|str|bln|dbl|sng|dtm|byt|sht|cur|obj|udt))(?=[A-Z0-9_])")

        ''' <summary>接頭辞を除いたメンバー名</summary>
        Friend Function fncBaseName(ByVal strName As String) As String
            Return mregPrefix.Replace(strName, "")
        End Function

        ''' <summary>列名に当たるメンバー（dicAlias：列名→メンバー名の読替え）</summary>
        Friend Function fncMember(ByVal typ As Type, ByVal strCol As String, Optional ByVal dicAlias As Dictionary(Of String, String) = Nothing) As MemberInfo
            Dim strName As String = Nothing
            Dim blnAlias As Boolean = dicAlias IsNot Nothing AndAlso dicAlias.TryGetValue(strCol.ToUpperInvariant(), strName)
            If blnAlias Then strCol = strName
            Dim lstMI = typ.GetMembers(BindingFlags.Public Or BindingFlags.Instance).
                Where(Function(m) TypeOf m Is FieldInfo OrElse (TypeOf m Is PropertyInfo AndAlso DirectCast(m, PropertyInfo).CanWrite)).ToList()
            Dim mi = lstMI.FirstOrDefault(Function(m) String.Equals(m.Name, strCol, StringComparison.OrdinalIgnoreCase))
            If mi Is Nothing Then mi = lstMI.FirstOrDefault(Function(m) String.Equals(fncBaseName(m.Name), strCol, StringComparison.OrdinalIgnoreCase))
            '読替え先のメンバーは読替え元の列だけに対応させる
            If mi IsNot Nothing AndAlso Not blnAlias AndAlso dicAlias IsNot Nothing AndAlso dicAlias.ContainsValue(mi.Name) Then Return Nothing
            Return mi
        End Function

        ''' <summary>メンバーに値を入れる（クラス）</summary>
        Friend Sub subSetValue(ByVal mi As MemberInfo, ByVal objData As Object, ByVal objValue As Object)
            If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Exit Sub
            If TypeOf mi Is FieldInfo Then
                DirectCast(mi, FieldInfo).SetValue(objData, fncConvert(mi, objValue))
            Else
                DirectCast(mi, PropertyInfo).SetValue(objData, fncConvert(mi, objValue), Nothing)
            End If
        End Sub

        ''' <summary>メンバーに値を入れる（箱詰めした構造体。Object 型で渡すと VB が複写するため ValueType で受ける）</summary>
        Friend Sub subSetValue(ByVal mi As MemberInfo, ByVal vtData As ValueType, ByVal objValue As Object)
            If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Exit Sub
            If TypeOf mi Is FieldInfo Then
                DirectCast(mi, FieldInfo).SetValue(vtData, fncConvert(mi, objValue))
            Else
                DirectCast(mi, PropertyInfo).SetValue(vtData, fncConvert(mi, objValue), Nothing)
            End If
        End Sub

        Private Function fncConvert(ByVal mi As MemberInfo, ByVal objValue As Object) As Object
            Dim typ As Type = If(TypeOf mi Is FieldInfo, DirectCast(mi, FieldInfo).FieldType, DirectCast(mi, PropertyInfo).PropertyType)
            typ = If(Nullable.GetUnderlyingType(typ), typ)
            If typ Is GetType(Boolean) Then Return CBool(objValue)
            Return Convert.ChangeType(objValue, typ)
        End Function

        ''' <summary>メンバーの値（Nothing の文字列は空文字）</summary>
        Friend Function fncGetValue(ByVal mi As MemberInfo, ByVal objData As Object) As Object
            Dim obj As Object = If(TypeOf mi Is FieldInfo, DirectCast(mi, FieldInfo).GetValue(objData), DirectCast(mi, PropertyInfo).GetValue(objData, Nothing))
            If obj Is Nothing Then Return ""
            Return obj
        End Function

        ''' <summary>バインド変数を付ける（名前,値,名前,値…）</summary>
        Friend Sub subParams(ByVal cmd As OracleCommand, ParamArray objParam() As Object)
            For i As Integer = 0 To objParam.Length - 2 Step 2
                cmd.Parameters.Add(CStr(objParam(i)), objParam(i + 1))
            Next
        End Sub

        ''' <summary>
        ''' ＳＱＬを実行し、各行を T に詰めたリストを返す
        ''' objParam：バインド変数 名前,値,名前,値…
        ''' </summary>
        Friend Function fncDB読込(Of T)(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal dicAlias As Dictionary(Of String, String), ParamArray objParam() As Object) As List(Of T)
            Dim lst As New List(Of T)
            Using cmd As OracleCommand = cnn.CreateCommand()
                cmd.CommandText = strSQL
                subParams(cmd, objParam)
                Using dr As OracleDataReader = cmd.ExecuteReader()
                    Dim miCol(dr.FieldCount - 1) As MemberInfo
                    For i As Integer = 0 To dr.FieldCount - 1
                        miCol(i) = fncMember(GetType(T), dr.GetName(i), dicAlias)
                    Next
                    While dr.Read()
                        Dim objData As Object = Activator.CreateInstance(GetType(T))
                        Dim vtData As ValueType = TryCast(objData, ValueType)
                        For i As Integer = 0 To miCol.Length - 1
                            If miCol(i) Is Nothing Then Continue For
                            If vtData IsNot Nothing Then
                                subSetValue(miCol(i), vtData, dr.GetValue(i))
                            Else
                                subSetValue(miCol(i), objData, dr.GetValue(i))
                            End If
                        Next
                        lst.Add(DirectCast(If(vtData, objData), T))
                    End While
                End Using
            End Using
            Return lst
        End Function

    End Module

End Namespace
