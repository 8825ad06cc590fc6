'==========================================================================================
' 企画マスタ（KIKAMF）クラス：一覧の検索と、1 店舗の企画一覧の取得
'==========================================================================================
Imports System.Data.OracleClient

Namespace Global.clsKIKAMF

    ''' <summary>
    ''' mcnnMate, mintKaisya and mintTenpo must be set before the methods run; nothing in this class
    ''' assigns them.
    ''' </summary>
    Public Class clsKIKAMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mDBTable As DataTable

        ''' <summary>画面の SQL で一覧を mDBTable に読み込む</summary>
        Public Function fncSQL_DataTable_EXEC(ByVal strSQL As String) As Boolean
            ' A new table is made on each call, so earlier results are dropped even when the read
            ' fails.
            mDBTable = New DataTable
            ' strSQL runs as given, without parameters.
            Return clsCommDB.clsCommDB.pfcSQL_Fill(New OracleCommand(strSQL, mcnnMate), mDBTable)
        End Function

        ''' <summary>1 店舗の企画一覧（KIKAKCD, CDNM）をコード順に表へ読み込む（読み直しは入れ替え）</summary>
        Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dtbKIKAKCD As DataTable) As Boolean
            ' GROUP BY gives one row per code. For example, two rows with CD 10 and names "A" and
            ' "B" become one row, 10 with "B", which is the MAX.
            Dim cmd As New OracleCommand("SELECT CD AS KIKAKCD, MAX(NM) AS CDNM FROM KIKAMF WHERE KAISYA = :KAISYA AND TENPO = :TENPO GROUP BY CD ORDER BY CD", mcnnMate)
            cmd.Parameters.Add("KAISYA", mintKaisya)
            cmd.Parameters.Add("TENPO", mintTenpo)
            ' Clear keeps the columns, so anything bound to the table sees it emptied and
            ' refilled.
            dtbKIKAKCD.Clear()
            Return clsCommDB.clsCommDB.pfcSQL_Fill(cmd, dtbKIKAKCD)
        End Function
    End Class

End Namespace
