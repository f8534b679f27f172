' Stand-in for Oracle Data Provider for .NET (Oracle.DataAccess.Client): command and parameters, running the translated SQL through Npgsql.
Imports Npgsql
Imports NpgsqlTypes

Namespace Oracle.DataAccess.Client

    ''' <summary>
    ''' SQL コマンド（CommandText は OraSql で PostgreSQL 方言に読み替えてから実行する）
    ''' </summary>
    Public Class OracleCommand
        Implements IDisposable

        Private Const mcstrSavePoint As String = "ora_stmt"

        Friend Property Connection As OracleConnection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        ''' <summary>
        ''' Never read by this stub, so parameters always go to Npgsql by name; ODP.NET binds them
        ''' by position unless this is True.
        ''' </summary>
        Public Property BindByName As Boolean
        Public ReadOnly Property Parameters As New OracleParameterCollection

#Region "[　生成　]"
        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub
#End Region

#Region "[　実行　]"
        ''' <summary>結果は全行読み込んでから返す（同じ接続で続けて別のコマンドを実行できる）</summary>
        Public Function ExecuteReader() As OracleDataReader
            ' Unlike ODP.NET, whose reader fetches rows from the server as Read is called, every
            ' row is copied into the reader before it is returned.
            Return fncRun(Function(cmd)
                              Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                                  Return New OracleDataReader(dr)
                              End Using
                          End Function)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return fncRun(Function(cmd) cmd.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Using dr As OracleDataReader = ExecuteReader()
                If dr.Read() Then Return dr.GetValue(0)
                Return Nothing
            End Using
        End Function

        ''' <summary>
        ''' Empty here, whereas disposing an ODP.NET command frees its resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
#End Region

#Region "[　内部　]"
        ''' <summary>
        ''' トランザクション中は文単位で取消せるようセーブポイントを置く
        ''' （Oracle ではエラーの文だけが取消され、トランザクションは続けられる）
        ''' </summary>
        Private Function fncRun(Of T)(ByVal fnc As Func(Of NpgsqlCommand, T)) As T
            If Connection Is Nothing OrElse Connection.mcnnNpg Is Nothing Then Throw New InvalidOperationException("接続が開かれていません。")
            Using cmd As New NpgsqlCommand(OraSql.Translate(CommandText), Connection.mcnnNpg)
                For Each prm As OracleParameter In Parameters.mlstItems
                    cmd.Parameters.Add(prm.ToNpgsql())
                Next
                Dim trn As OracleTransaction = Connection.mtrnActive
                If trn Is Nothing Then Return fnc(cmd)
                cmd.Transaction = trn.mtrnNpg
                trn.mtrnNpg.Save(mcstrSavePoint)
                Try
                    Dim objRet As T = fnc(cmd)
                    trn.mtrnNpg.Release(mcstrSavePoint)
                    Return objRet
                Catch
                    Try
                        trn.mtrnNpg.Rollback(mcstrSavePoint)
                    Catch
                    End Try
                    Throw
                End Try
            End Using
        End Function
#End Region

    End Class

    ''' <summary>
    ''' パラメータ（:NAME）
    ''' </summary>
    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal strName As String, ByVal objValue As Object)
            ParameterName = strName
            Value = objValue
        End Sub

        ''' <summary>
        ''' 文字列は型を決めずに渡し、列の型に合わせて変換させる（Oracle の暗黙変換と同じ）。
        ''' 空文字列は Oracle と同じく NULL とする。
        ''' </summary>
        Friend Function ToNpgsql() As NpgsqlParameter
            Dim prm As New NpgsqlParameter()
            prm.ParameterName = ParameterName.TrimStart(":"c)
            If Value Is Nothing OrElse TypeOf Value Is String AndAlso CStr(Value) = "" Then
                prm.Value = DBNull.Value
            ElseIf TypeOf Value Is String Then
                prm.NpgsqlDbType = NpgsqlDbType.Unknown
                prm.Value = Value
            Else
                prm.Value = Value
            End If
            Return prm
        End Function
    End Class

    ''' <summary>
    ''' パラメータ一覧
    ''' </summary>
    Public Class OracleParameterCollection
        Friend ReadOnly mlstItems As New List(Of OracleParameter)

        Public Function Add(ByVal strName As String, ByVal objValue As Object) As OracleParameter
            Dim prm As New OracleParameter(strName, objValue)
            mlstItems.Add(prm)
            Return prm
        End Function
    End Class

End Namespace
