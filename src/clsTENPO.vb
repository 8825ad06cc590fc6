'==========================================================================================
' 店舗マスタ（TENPO）クラス：店舗一覧と店舗名の取得
'==========================================================================================
Imports System.Data.OracleClient

Namespace Global.clsTENPO

    ''' <summary>
    ''' mcnnMate, mintKAISYA and, for fncTENPO_Check, mintCD must be set before the calls.
    ''' </summary>
    Public Class clsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrTENPO_Name As String

        ''' <summary>会社の店舗一覧（CD, CDNM）をコード順に表へ読み込む（読み直しは入れ替え）</summary>
        Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dtbTENPO As DataTable) As Boolean
            Dim cmd As New OracleCommand("SELECT CD, NM AS CDNM FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD", mcnnMate)
            cmd.Parameters.Add("KAISYA", mintKAISYA)
            ' The table is emptied first because pfcSQL_Fill appends rows.
            dtbTENPO.Clear()
            Return clsCommDB.clsCommDB.pfcSQL_Fill(cmd, dtbTENPO)
        End Function

        ''' <summary>mintCD の店舗名を mstrTENPO_Name に（無ければ空）</summary>
        Public Function fncTENPO_Check() As Boolean
            Dim cmd As New OracleCommand("SELECT NM FROM TENPO WHERE KAISYA = :KAISYA AND CD = :CD", mcnnMate)
            Dim dtb As New DataTable
            cmd.Parameters.Add("KAISYA", mintKAISYA)
            cmd.Parameters.Add("CD", mintCD)
            ' The name is cleared before the query, so a failed read or a missing store leaves ""
            ' rather than the previous store's name.
            mstrTENPO_Name = ""
            If clsCommDB.clsCommDB.pfcSQL_Fill(cmd, dtb) = False OrElse dtb.Rows.Count = 0 Then Return False
            ' If several rows match, only the first is used.
            mstrTENPO_Name = CStr(dtb.Rows(0)("NM"))
            Return True
        End Function
    End Class

End Namespace
