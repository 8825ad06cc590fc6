'==========================================================================================
' スタブ：System.Data.OracleClient の代役
' この環境には Oracle サーバーも Oracle のネイティブクライアントも無いため、プロジェクトの
' コードが呼ぶクラス・メンバーだけを、Mono.Data.Sqlite 経由で接続文字列の Data Source が
' 指す SQLite ファイルに渡す。Oracle の SQL は次のように SQLite で動く形にする。
'   ・NVL、DECODE は SQLite の関数として登録する
'   ・カンマ結合の (+) 条件は FROM 句の LEFT JOIN … ON に書き換える
'==========================================================================================
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OracleClient

    ''' <summary>接続（ConnectionString の Data Source が SQLite ファイル）</summary>
    Public Class OracleConnection
        Public Property ConnectionString As String
        Friend mcnnSqlite As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(NVL))
            SqliteFunction.RegisterFunction(GetType(DECODE))
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If mcnnSqlite Is Nothing Then Return ConnectionState.Closed
                Return mcnnSqlite.State
            End Get
        End Property

        ''' <summary>Data Source のファイルが無ければ、サーバーに繋がらないのと同じくエラー</summary>
        Public Sub Open()
            mcnnSqlite = New SqliteConnection(ConnectionString & ";FailIfMissing=True")
            mcnnSqlite.Open()
        End Sub

        Public Sub Close()
            If mcnnSqlite IsNot Nothing Then mcnnSqlite.Close()
        End Sub
    End Class

    ''' <summary>SQL 文とパラメータ（名前 → 値）</summary>
    Public Class OracleCommand
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New Dictionary(Of String, Object)

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnnMate As OracleConnection)
            CommandText = strSQL
            Connection = cnnMate
        End Sub
    End Class

    ''' <summary>OracleCommand の結果を DataTable に読み込む</summary>
    Public Class OracleDataAdapter
        Private mcmdSelect As OracleCommand

        Public Sub New(ByVal cmdSelect As OracleCommand)
            mcmdSelect = cmdSelect
        End Sub

        Public Function Fill(ByVal dtbTable As DataTable) As Integer
            ' Unlike the library's data adapter, which opens a closed connection for the fill and
            ' closes it again, this stub works only after Open has been called; before that,
            ' mcnnSqlite is Nothing.
            Using cmd As New SqliteCommand(fncSQL_Convert(mcmdSelect.CommandText), mcmdSelect.Connection.mcnnSqlite)
                For Each prm In mcmdSelect.Parameters
                    cmd.Parameters.AddWithValue(":" & prm.Key.TrimStart(":"c), prm.Value)
                Next
                Using adp As New SqliteDataAdapter(cmd)
                    Return adp.Fill(dtbTable)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' "AND 列 = 別名.列(+)" の条件を外し、FROM 句の ", 表 別名" を "LEFT JOIN 表 別名 ON 条件" にする
        ''' </summary>
        Friend Shared Function fncSQL_Convert(ByVal strSQL As String) As String
            ' Only (+) conditions preceded by AND are rewritten, so a (+) condition placed first
            ' after WHERE is left as is, while Oracle accepts it in any position.
            Dim rgxCond As New Regex("\s+AND\s+([\w.]+)\s*=\s*(\w+)\.(\w+)\s*\(\+\)", RegexOptions.IgnoreCase)
            Dim dicOn As New Dictionary(Of String, String)

            For Each mtc As Match In rgxCond.Matches(strSQL)
                Dim strAlias As String = mtc.Groups(2).Value
                Dim strCond As String = mtc.Groups(1).Value & " = " & strAlias & "." & mtc.Groups(3).Value
                dicOn(strAlias) = If(dicOn.ContainsKey(strAlias), dicOn(strAlias) & " AND ", "") & strCond
            Next
            strSQL = rgxCond.Replace(strSQL, "")

            Dim mtcFrom As Match = Regex.Match(strSQL, "\sFROM\s.*?(?=\sWHERE\s|$)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim strFrom As String = mtcFrom.Value
            For Each kv In dicOn
                strFrom = Regex.Replace(strFrom, ",\s*(\w+)\s+" & kv.Key & "\b", " LEFT JOIN $1 " & kv.Key & " ON " & kv.Value, RegexOptions.IgnoreCase)
            Next
            Return strSQL.Substring(0, mtcFrom.Index) & strFrom & strSQL.Substring(mtcFrom.Index + mtcFrom.Length)
        End Function
    End Class

    ''' <summary>NVL(値, 代替値)：値が NULL なら代替値</summary>
    <SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class NVL
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return If(IsDBNull(args(0)), args(1), args(0))
        End Function
    End Class

    ''' <summary>DECODE(式, 検索値1, 結果1, …, [既定値])</summary>
    <SqliteFunction(Name:="DECODE", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Public Class DECODE
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            For i As Integer = 1 To args.Length - 2 Step 2
                If Object.Equals(args(0), args(i)) Then Return args(i + 1)
            Next
            Return If(args.Length Mod 2 = 0, args(args.Length - 1), DBNull.Value)
        End Function
    End Class

End Namespace
