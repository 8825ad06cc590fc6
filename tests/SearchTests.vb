'==========================================================================================
' 画面の SQL（NVL・DECODE・(+) 結合）がスタブ経由で検索する規則
'==========================================================================================
Public Class SearchTests

    <Fact>
    Public Sub Search_RangesJoinAllStoresAndLikeNarrowTheList()
        ' The settings select company 1, so the company 2 row never appears.
        subPrepare(gcstrRows)
        Dim frm As mFrmKIKAMF_OUT = fncOpen()

        '開始日と店舗の範囲（店舗 3 は TENPO に無くても名称空白で出る）
        frm.txtinPnl3_F.Text = "2026/03/01"
        frm.txtinPnl3_T.Text = "2026/05/31"
        frm.CntFP.cntFkey_Down_Chk(11)
        ' The date range drops store 1 code 101 and store 99999, whose start dates fall outside
        ' it.
        Assert.Equal({"1:本店:100", "2:駅前店:100", "3: :210"}, fncGrid(frm))
        ' Stores 2 to 99999 with the widest dates; store 99999 shows a fixed all-stores name
        ' instead of a TENPO name.
        frm.txtinPnl1_F.Text = "2"
        frm.txtinPnl1_T.Text = "99999"
        frm.txtinPnl3_F.Text = "0000/00/00"
        frm.txtinPnl3_T.Text = "9999/99/99"
        frm.CntFP.cntFkey_Down_Chk(11)
        Assert.Equal({"2:駅前店:100", "3: :210", "99999:全店対象:500"}, fncGrid(frm))
        '空の店舗・開始日は 0 から
        frm.txtinPnl1_F.Text = ""
        frm.txtinPnl3_F.Text = ""
        frm.CntFP.cntFkey_Down_Chk(11)
        ' A range from 0 to 99999 takes all five company 1 rows.
        Assert.Equal(5, fncGrid(frm).Length)

        'コード検索：部分一致と前方一致
        frm.txtinPnl1_F.Text = "1"
        frm.NnsTxtSearch.Text = "10"
        frm.rdbPart.Checked = True
        frm.CntFP.cntFkey_Down_Chk(11)
        ' "10" anywhere matches 100, 101 and 210, but not 500.
        Assert.Equal({"1:本店:100", "1:本店:101", "2:駅前店:100", "3: :210"}, fncGrid(frm))
        frm.rdbFront.Checked = True
        frm.CntFP.cntFkey_Down_Chk(11)
        ' Only codes that begin with "10" remain.
        Assert.Equal({"1:本店:100", "1:本店:101", "2:駅前店:100"}, fncGrid(frm))

        '名称検索：前方一致と部分一致、見つからない時
        frm.rdbNm.Checked = True
        ' rdbFront is still checked, so only the name starting with 春 matches.
        frm.NnsTxtSearch.Text = "春"
        frm.CntFP.cntFkey_Down_Chk(11)
        Assert.Equal({"1:本店:100"}, fncGrid(frm))
        frm.NnsTxtSearch.Text = "企画"
        frm.rdbPart.Checked = True
        frm.CntFP.cntFkey_Down_Chk(11)
        ' A partial name match finds every name containing 企画, store 3 included.
        Assert.Equal({"1:本店:100", "1:本店:101", "3: :210"}, fncGrid(frm))
        frm.NnsTxtSearch.Text = "無い"
        frm.CntFP.cntFkey_Down_Chk(11)
        ' The not-found box is the only message across all of this test's searches.
        Assert.Equal({"対象データは見つかりませんでした"}, glstMsg)
        frm.Close()
    End Sub

End Class
