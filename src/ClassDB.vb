Imports Mono.Data.Sqlite

''' <summary>
''' 数据库操作：bmzxdb.MDB（SQLite 数据库）。GetReader 打开的连接由 disp 关闭。
''' 语句中的 @p0、@p1… 依次取 vals 中的值。
''' </summary>
Public Class ClassDB

    ''' <summary>
    ''' Used only when cmd opens a new connection.
    ''' </summary>
    Public Shared constr As String = ""
    ''' <summary>
    ''' cmd opens it on first use, and disp closes it and sets it to Nothing, so the next call
    ''' reopens it.
    ''' </summary>
    Private Shared conn As SqliteConnection

    Private Shared Function cmd(ByVal sql As String, ByVal vals() As Object) As SqliteCommand
        If conn Is Nothing Then
            conn = New SqliteConnection(constr)
            conn.Open()
        End If
        Dim c As New SqliteCommand(sql, conn)
        ' Each value in vals binds to @p plus its index, so two values fill @p0 and @p1, and an
        ' empty vals adds no parameters.
        For i As Integer = 0 To vals.Length - 1
            c.Parameters.AddWithValue("@p" & i, vals(i))
        Next
        Return c
    End Function

    Public Shared Function GetScalar(ByVal sql As String, ByVal ParamArray vals() As Object) As Object
        Dim o As Object = cmd(sql, vals).ExecuteScalar()
        disp()
        Return o
    End Function

    Public Shared Function GetReader(ByVal sql As String, ByVal ParamArray vals() As Object) As SqliteDataReader
        ' The connection stays open for the returned reader, so the caller reads it and then calls
        ' disp.
        Return cmd(sql, vals).ExecuteReader()
    End Function

    Public Shared Function GetDataSet(ByVal sql As String, ByVal ParamArray vals() As Object) As DataTable
        Dim dt As New DataTable
        ' DataTable.Load reads every row before disp closes the connection.
        dt.Load(cmd(sql, vals).ExecuteReader())
        disp()
        Return dt
    End Function

    Public Shared Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray vals() As Object) As Integer
        Dim n As Integer = cmd(sql, vals).ExecuteNonQuery()
        disp()
        Return n
    End Function

    Public Shared Sub disp()
        If conn IsNot Nothing Then
            conn.Close()
            conn = Nothing
        End If
    End Sub

End Class
