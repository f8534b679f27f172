' Stand-in for Oracle Data Provider for .NET (Oracle.DataAccess.Client): data reader and data adapter over the rows Npgsql returned.
Imports Npgsql

Namespace Oracle.DataAccess.Client

    ''' <summary>
    ''' 読み込み結果（全行を保持する）。列名は Oracle と同じく大文字で返す。
    ''' 値の型は PostgreSQL の型による（integer→Integer, bigint→Long, numeric→Decimal, varchar→String, NULL→DBNull）
    ''' </summary>
    Public Class OracleDataReader
        Implements IDisposable

        Private mstrNames() As String
        Friend mtypFields() As Type
        Private mlstRows As New List(Of Object())
        Private mintRow As Integer = -1

        Friend Sub New(ByVal dr As NpgsqlDataReader)
            ReDim mstrNames(dr.FieldCount - 1)
            ReDim mtypFields(dr.FieldCount - 1)
            For i As Integer = 0 To dr.FieldCount - 1
                mstrNames(i) = dr.GetName(i)
                '引用符なしの名前は Oracle では大文字になる
                If mstrNames(i) = mstrNames(i).ToLowerInvariant() Then mstrNames(i) = mstrNames(i).ToUpperInvariant()
                mtypFields(i) = dr.GetFieldType(i)
            Next
            While dr.Read()
                Dim objRow(dr.FieldCount - 1) As Object
                dr.GetValues(objRow)
                mlstRows.Add(objRow)
            End While
        End Sub

        Public Function Read() As Boolean
            If mintRow < mlstRows.Count Then mintRow += 1
            Return mintRow < mlstRows.Count
        End Function

        ''' <summary>
        ''' Only the ordinal indexer exists here; ODP.NET's reader can also be indexed by column
        ''' name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return GetValue(i)
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return mstrNames.Length
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return mstrNames(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            If mintRow < 0 OrElse mintRow >= mlstRows.Count Then Throw New InvalidOperationException("行がありません。")
            Return mlstRows(mintRow)(i)
        End Function

        Public Sub Close()
            mintRow = mlstRows.Count
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' DataTable への読み込み
    ''' </summary>
    Public Class OracleDataAdapter

        Private mcmdSelect As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mcmdSelect = cmd
        End Sub

        ''' <summary>
        ''' 行を追加する（列が無ければ作る。列名は大文字小文字を区別せずに合わせる。主キーがあれば同じキーの行を更新する）
        ''' </summary>
        ''' <returns>読み込んだ行数</returns>
        Public Function Fill(ByVal dtb As DataTable) As Integer
            Dim intCount As Integer = 0
            ' ADO.NET adapters open a closed connection for the fill and close it afterwards; here
            ' ExecuteReader throws unless the connection is already open.
            Using dr As OracleDataReader = mcmdSelect.ExecuteReader()
                Dim intCol(dr.FieldCount - 1) As Integer
                For i As Integer = 0 To dr.FieldCount - 1
                    Dim dtc As DataColumn = dtb.Columns(dr.GetName(i))
                    If dtc Is Nothing Then dtc = dtb.Columns.Add(dr.GetName(i), dr.mtypFields(i))
                    intCol(i) = dtc.Ordinal
                Next
                dtb.BeginLoadData()
                Try
                    While dr.Read()
                        Dim objValues(dtb.Columns.Count - 1) As Object
                        For i As Integer = 0 To dr.FieldCount - 1
                            objValues(intCol(i)) = dr.GetValue(i)
                        Next
                        dtb.LoadDataRow(objValues, True)
                        intCount += 1
                    End While
                Finally
                    dtb.EndLoadData()
                End Try
            End Using
            Return intCount
        End Function
    End Class

End Namespace
