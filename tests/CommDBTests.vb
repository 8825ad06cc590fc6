'==========================================================================================
' 共通クラス clsCommDB：ＣＳＶ書出し、初期設定の読み書き、初期設定が無い時
'==========================================================================================
Public Class CommDBTests

    <Fact>
    Public Sub Csv_WritesTheListAndTheFolderIsRememberedAfterRestart()
        ' Company 1 sample rows, with the CSV path in the settings file pointing at the work
        ' folder.
        subPrepare(gcstrRows)
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        ' A store range of 1 to 1 keeps only the two store 1 plans that are written below.
        frm.txtinPnl1_T.Text = "1"
        frm.CntFP.cntFkey_Down_Chk(11)
        ' A new sub-folder differs from the configured CSV path. Finding it again after reopening
        ' therefore proves it was stored as the last folder.
        Dim strDir As String = Directory.CreateDirectory(Path.Combine(gstrWork, "csv")).FullName
        gsubAnswer = fncSaveAs(Path.Combine(strDir, "out.csv"))
        ' F8 writes the CSV through the save dialog, which the queued answer fills in.
        frm.CntFP.cntFkey_Down_Chk(8)

        ' The second plan has a null memo, and it is written as a single space.
        Assert.Equal({"企画マスター(KIKAMF)", "", "店舗,店舗名,企画コード,企画名,開始日,終了日,経費,メモ,",
                      "1,本店,100,春の企画,20260301,20260331,12000,メモA,", "1,本店,101,夏の企画,20260701,20260731,3500, ,"},
                     File.ReadAllLines(Path.Combine(strDir, "out.csv"), Encoding.GetEncoding("shift_jis")))
        ' The staff code 123 from the settings file is logged zero-padded to twelve digits.
        Assert.EndsWith(",mFrmKIKAMF_OUT,企画マスターcsv出力 ,担当者 : 000000000123", File.ReadAllLines(Path.Combine(gstrDir, "KIKAMF_OUT.log")).Last)
        Assert.Equal("ＣＳＶ書出し終了しました。", frm.CntFP.mcntFPstrMsg)
        frm.Close()
        ' Clearing the in-memory value means the next check can only pass if the folder was read
        ' back from SysIni.xml.
        gstrIniCSV_WRITE_PATHLast = Nothing    '新しいプロセスと同じく

        '次の開始：前回フォルダが初期設定に残り、切替 1 ならダイアログはそこで開く
        frm = fncOpen()
        Assert.Equal(strDir, gstrIniCSV_WRITE_PATHLast)
        gintIniCSV_WRITE_Last = 1
        ' No answer is queued, so the helper timer just closes the save dialog; that produces the
        ' cancel message asserted below.
        frm.CntFP.cntFkey_Down_Chk(8)
        Assert.Equal(strDir, gobjCommDB.mstrCSV_Write_Path)
        'キャンセルと拡張子違いはメッセージだけでファイルは無い
        gsubAnswer = fncSaveAs(Path.Combine(strDir, "out.txt"))
        frm.CntFP.cntFkey_Down_Chk(8)
        Assert.Equal({"ＣＳＶ書込み　キャンセル　されました。 ", "ＣＳＶ書込み　ＣＳＶではありません。 "}, glstMsg)
        ' Choosing the .txt name wrote nothing.
        Assert.Equal({"out.csv"}, Directory.GetFiles(strDir).Select(Function(f) Path.GetFileName(f)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Start_WithoutTheSettingsFileOrTheDatabase_SaysItCannotStartAndCloses()
        subPrepare(gcstrRows)
        File.Delete(Path.Combine(gstrDir, "SysIni.xml"))
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        ' The form shows its message and disposes, and the missing settings file is not recreated.
        Assert.Equal("プログラム開始できませんでした。強制終了いたします。", glstMsg.First)
        Assert.True(frm.IsDisposed)
        Assert.False(File.Exists(Path.Combine(gstrDir, "SysIni.xml")))

        subPrepare(gcstrRows)
        File.Delete(Path.Combine(gstrWork, "test.db"))
        frm = fncOpen()
        ' With only the database gone, exactly one message appears.
        Assert.Equal({"データベースに接続できませんでした。強制終了いたします。"}, glstMsg)
        Assert.True(frm.IsDisposed)
    End Sub

End Class
