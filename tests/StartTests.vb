'==========================================================================================
' 開始（My.MyApplication）と、呼出元の検索ダイアログとしての使い方
'==========================================================================================
Public Class StartTests

    <Fact>
    Public Sub Start_ListsTheCompanyRowsWithTheDefaultRanges_F1Closes()
        subPrepare(gcstrRows)
        Dim strRows() As String = Nothing
        Dim strRanges As String = Nothing
        ' MyApplication.Run blocks until the main form closes, so the checks run from a timer tick
        ' inside its message loop.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 tmr.Stop()
                                 ' The default instance is the form that Run shows.
                                 Dim frm As mFrmKIKAMF_OUT = Global.frmKIKAMF_Out.My.MyProject.Forms.mFrmKIKAMF_OUT
                                 strRows = fncGrid(frm)
                                 strRanges = String.Join(",", frm.lblTITLE.Text, frm.txtinPnl1_F.Text, frm.txtinPnl1_T.Text, frm.txtinPnl2_F.Text,
                                                         frm.txtinPnl2_T.Text, frm.txtinPnl3_F.Text, frm.txtinPnl3_T.Text)
                                 ' F1 closes the form, which lets Run return.
                                 frm.CntFP.cntFkey_Down_Chk(1)
                             End Sub
        ' The timer must start before Run, because Run does not return while the form is open.
        tmr.Start()
        'プログラムの開始と同じく（F1 で閉じると戻る）
        Call New Global.frmKIKAMF_Out.My.MyApplication().Run(New String() {})

        ' Title plus default ranges: stores 1 to 99999, plans 1 to 999999, and the widest dates.
        Assert.Equal("企画マスタ出力処理,1,99999,1,999999,0000/00/00,9999/99/99", strRanges)
        ' Rows are sorted by store, then by code.
        Assert.Equal({"1:本店:100", "1:本店:101", "2:駅前店:100", "3: :210", "99999:全店対象:500"}, strRows)
    End Sub

    <Fact>
    Public Sub SearchDialog_Mode0HandsTheCurrentRowBack_Mode1StaysOpen()
        subPrepare(gcstrRows)
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        'mintInMode = 1（既定）：F12 は無効で画面は残る
        frm.dgvBody.CurrentCell = frm.dgvBody.Rows(2).Cells(0)
        frm.CntFP.cntFkey_Down_Chk(12)
        ' Nothing is handed back, and the form stays shown.
        Assert.False(frm.mblnOutFlag)
        Assert.True(frm.Visible)
        frm.Close()

        ' After Close, the default instance is a new form, so mintInMode can be set before it
        ' loads.
        frm = Global.frmKIKAMF_Out.My.MyProject.Forms.mFrmKIKAMF_OUT
        frm.mintInMode = 0
        frm.Show()
        subPump()
        ' Mode 0 switches the title to the search form.
        Assert.Equal("企画マスタ検索（　一覧表示　）", frm.lblTITLE.Text)
        frm.dgvBody.CurrentCell = frm.dgvBody.Rows(2).Cells(0)
        frm.CntFP.cntFkey_Down_Chk(12)
        Assert.True(frm.mblnOutFlag)
        ' Row index 2 is store 2, code 100, and it is handed back through the out fields.
        Assert.Equal("2,100,駅前セール", String.Join(",", frm.mintOutTENPO, frm.mintOutCD, frm.mstrOutNM))
        ' The form is hidden rather than closed, and the out fields remain readable.
        Assert.False(frm.Visible)
    End Sub

End Class
