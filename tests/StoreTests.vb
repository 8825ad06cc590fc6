'==========================================================================================
' 店舗・企画クラスと範囲パネル：コンボ、名称の引当て、企画コンボ、F3 での読み直し
'==========================================================================================
Public Class StoreTests

    <Fact>
    Public Sub StorePanel_PicksLooksUpOpensPlansAndRefillsAfterF3()
        subPrepare(gcstrRows)
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        ' Only company 1's stores are loaded; the company 2 store is left out.
        Assert.Equal({"1:本店", "2:駅前店"}, gdtbTENPO.Rows.Cast(Of DataRow).Select(Function(r) r("CD").ToString & ":" & r("CDNM").ToString))

        frm.cboinPnl1_F.SelectedIndex = 0
        ' SelectionChangeCommitted only comes from a user action, so subRaise invokes it. The
        ' chosen code and name fill the box and label.
        subRaise(frm.cboinPnl1_F, "OnSelectionChangeCommitted")
        Assert.Equal("1:本店", frm.txtinPnl1_F.Text & ":" & frm.lblinPnl1_F.Text)
        ' Store 7 is not in TENPO, so the name label stays empty.
        subEnterLeave(frm.txtinPnl1_T, "7")
        Assert.Equal("", frm.lblinPnl1_T.Text)

        '同じ店舗：店舗はロックされ、その店舗の企画がコンボに出る
        subEnterLeave(frm.txtinPnl1_T, "1")
        Assert.Equal("本店", frm.lblinPnl1_T.Text)
        ' From and to are the same store, so the from box is disabled.
        Assert.False(frm.txtinPnl1_F.Enabled)
        Assert.True(frm.cboinPnl2_F.Visible)
        ' The plan combo holds only store 1's plans.
        Assert.Equal({"100:春の企画", "101:夏の企画"}, gdtbKIKAKCD.Rows.Cast(Of DataRow).Select(Function(r) r("KIKAKCD").ToString & ":" & r("CDNM").ToString))
        frm.cboinPnl2_F.Focus()
        frm.cboinPnl2_F.SelectedIndex = 1
        subRaise(frm.cboinPnl2_F, "OnSelectionChangeCommitted")
        frm.cboinPnl2_T.Focus()
        frm.cboinPnl2_T.SelectedIndex = 1
        subRaise(frm.cboinPnl2_T, "OnSelectionChangeCommitted")
        ' Entering and leaving the to box runs its lookup.
        subEnterLeave(frm.txtinPnl2_T, frm.txtinPnl2_T.Text)
        ' Both plan combos picked index 1, which is code 101.
        Assert.Equal("101:夏の企画:101", frm.txtinPnl2_F.Text & ":" & frm.lblinPnl2_F.Text & ":" & frm.txtinPnl2_T.Text)
        Assert.False(frm.txtinPnl2_F.Enabled)
        frm.CntFP.cntFkey_Down_Chk(11)
        ' The search is narrowed to store 1, plan 101.
        Assert.Equal({"1:本店:101"}, fncGrid(frm))

        'F3：範囲は既定に戻り、読み直しても一覧は倍にならない
        frm.CntFP.cntFkey_Down_Chk(3)
        ' F3 restores the default ranges.
        Assert.Equal("1,99999,1,999999", String.Join(",", frm.txtinPnl1_F.Text, frm.txtinPnl1_T.Text, frm.txtinPnl2_F.Text, frm.txtinPnl2_T.Text))
        Assert.True(frm.txtinPnl1_F.Enabled)
        ' Still two stores after reloading, not four.
        Assert.Equal(2, gdtbTENPO.Rows.Count)
        frm.txtinPnl1_F.Text = "2"
        subEnterLeave(frm.txtinPnl1_T, "2")
        ' Store 2 lists only its plan 100.
        Assert.Equal({100}, gdtbKIKAKCD.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("KIKAKCD"))))

        '逆転した範囲はメッセージ（16,16）
        frm.CntFP.cntFkey_Down_Chk(3)
        frm.txtinPnl1_F.Text = "5"
        subEnterLeave(frm.txtinPnl1_T, "3")
        ' 5 is greater than 3, and this is the only message shown.
        Assert.Equal({"開始コードが終了コードより大きくなっています。"}, glstMsg)

        '空にして離れると 0 として引き当てる
        subEnterLeave(frm.txtinPnl1_F, "")
        subEnterLeave(frm.txtinPnl2_F, "")
        ' An empty store box becomes 0 with a blank name, and the plan box also becomes 0.
        Assert.Equal("0,,0", String.Join(",", frm.txtinPnl1_F.Text, frm.lblinPnl1_F.Text, frm.txtinPnl2_F.Text))
        frm.Close()
    End Sub

End Class
