' Stand-in for Oracle Data Provider for .NET (Oracle.DataAccess.Client): connection and transaction, handing on to Npgsql (PostgreSQL).
Imports Npgsql

Namespace Oracle.DataAccess.Client

    ''' <summary>
    ''' 接続（Oracle EZConnect 形式の接続文字列を PostgreSQL 接続に読み替える）
    ''' </summary>
    Public Class OracleConnection
        Implements IDisposable

        Private mstrConnectionString As String = ""
        Friend mcnnNpg As NpgsqlConnection
        Friend mtrnActive As OracleTransaction      '実行中のトランザクション

#Region "[　生成　]"
        Public Sub New(ByVal strConnectionString As String)
            mstrConnectionString = strConnectionString
        End Sub
#End Region

#Region "[　属性　]"
        Public ReadOnly Property State As ConnectionState
            Get
                If mcnnNpg Is Nothing Then Return ConnectionState.Closed
                Return mcnnNpg.State
            End Get
        End Property
#End Region

#Region "[　処理　]"
        Public Sub Open()
            If mcnnNpg Is Nothing Then mcnnNpg = New NpgsqlConnection(fncToNpgsql(mstrConnectionString))
            mcnnNpg.Open()
        End Sub

        Public Sub Close()
            mtrnActive = Nothing
            If mcnnNpg IsNot Nothing Then
                mcnnNpg.Dispose()
                mcnnNpg = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OracleCommand
            Return New OracleCommand("", Me)
        End Function

        Public Function BeginTransaction() As OracleTransaction
            mtrnActive = New OracleTransaction(Me, mcnnNpg.BeginTransaction())
            Return mtrnActive
        End Function
#End Region

#Region "[　内部　]"
        ''' <summary>
        ''' "Data Source=host[:port]/DB;User Id=..;Password=.." を Npgsql の接続文字列に変換する
        ''' </summary>
        Private Shared Function fncToNpgsql(ByVal strOra As String) As String
            Dim objBld As New NpgsqlConnectionStringBuilder()
            objBld.Port = NpgsqlConnection.DefaultPort
            ' Only Data Source, User Id and Password are read here; ODP.NET also honours other
            ' keys such as Pooling or Connection Timeout, which this stub drops.
            For Each strPart As String In strOra.Split(";"c)
                Dim intEq As Integer = strPart.IndexOf("="c)
                If intEq < 0 Then Continue For
                Dim strKey As String = strPart.Substring(0, intEq).Trim().ToUpperInvariant()
                Dim strVal As String = strPart.Substring(intEq + 1).Trim()
                Select Case strKey
                    Case "DATA SOURCE"
                        Dim strSrc As String = strVal.TrimStart("/"c)
                        Dim intSl As Integer = strSrc.IndexOf("/"c)
                        If intSl >= 0 Then
                            objBld.Database = strSrc.Substring(intSl + 1)
                            strSrc = strSrc.Substring(0, intSl)
                        End If
                        Dim intCol As Integer = strSrc.IndexOf(":"c)
                        If intCol >= 0 Then
                            objBld.Port = CInt(strSrc.Substring(intCol + 1))
                            strSrc = strSrc.Substring(0, intCol)
                        End If
                        ' A Data Source given as a net service name with no slash ends up as the
                        ' host name here, while ODP.NET resolves such a name through its naming
                        ' configuration.
                        objBld.Host = strSrc
                    Case "USER ID"
                        objBld.Username = strVal
                    Case "PASSWORD"
                        objBld.Password = strVal
                End Select
            Next
            objBld.SslMode = SslMode.Disable
            Return objBld.ConnectionString
        End Function
#End Region

    End Class

    ''' <summary>
    ''' トランザクション
    ''' </summary>
    Public Class OracleTransaction
        Implements IDisposable

        Private mcnnOra As OracleConnection
        Friend mtrnNpg As NpgsqlTransaction

        Friend Sub New(ByVal cnn As OracleConnection, ByVal trn As NpgsqlTransaction)
            mcnnOra = cnn
            mtrnNpg = trn
        End Sub

        Public Sub Commit()
            mtrnNpg.Commit()
            subEnd()
        End Sub

        Public Sub Rollback()
            mtrnNpg.Rollback()
            subEnd()
        End Sub

        ''' <summary>確定も取消もされていなければ取消す</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            mtrnNpg.Dispose()
            subEnd()
        End Sub

        Private Sub subEnd()
            If mcnnOra IsNot Nothing AndAlso mcnnOra.mtrnActive Is Me Then mcnnOra.mtrnActive = Nothing
        End Sub
    End Class

End Namespace
