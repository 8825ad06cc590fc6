'==========================================================================================
' テスト共通：スキーマからデータベースを作って初期設定をそこへ向け、画面をプログラムと同じ
' 既定インスタンスで開き、開いたダイアログ（メッセージ・保存・帳票画面）に答える
'==========================================================================================
Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module modTestHelper
    ''' <summary>
    ''' Folder of the test run: schema.sql is read from here, SysIni.xml is written here, and the
    ''' program's log is found here.
    ''' </summary>
    Friend ReadOnly gstrDir As String = Application.StartupPath
    ''' <summary>
    ''' Holds the database and every output; each subPrepare recreates it empty.
    ''' </summary>
    Friend ReadOnly gstrWork As String = Path.Combine(Path.GetTempPath, "kikamf_test")
    '会社 1 の 5 行（店舗 3 は TENPO に無い、99999 は全店）と会社 2 の 1 行
    Friend Const gcstrRows As String =
        "INSERT INTO TENPO VALUES (1,1,'本店'),(1,2,'駅前店'),(2,1,'他社店');" &
        "INSERT INTO KIKAMF VALUES (1,2,100,'駅前セール',20260401,20260410,0,0,800,'駅前')," &
        "(1,1,101,'夏の企画',20260701,20260731,NULL,NULL,3500,NULL)," &
        "(1,1,100,'春の企画',20260301,20260331,20260301,20260331,12000,'メモA')," &
        "(1,99999,500,'全店セール',20261201,20261231,0,0,1234567,'全店')," &
        "(1,3,210,'店舗なし企画',20260501,20260531,0,0,0,'')," &
        "(2,1,100,'他社企画',20260101,20260131,0,0,0,'')"

    Friend glstMsg As New List(Of String)        '閉じたメッセージボックスの文言
    Friend gsubAnswer As Action(Of Form)         '次のダイアログへの答え（無ければ閉じる）
    ''' <summary>
    ''' Shared polling timer that answers modal dialogs; the first subPrepare creates it.
    ''' </summary>
    Private mtmrDialog As Timer

    ''' <summary>データベースと初期設定を作り直し、ダイアログ応答を始める</summary>
    Friend Sub subPrepare(ByVal strRows As String)
        '前のテストの画面が残っていれば閉じる（既定インスタンスは次に作り直される）
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            ' ToList copies the list first, because closing forms changes OpenForms.
            frm.Close()
        Next
        ' Wiping the folder removes the previous test's CSV, PDF and print files, so later checks
        ' can count files.
        If Directory.Exists(gstrWork) Then Directory.Delete(gstrWork, True)
        Directory.CreateDirectory(gstrWork)
        Dim strDB As String = Path.Combine(gstrWork, "test.db")
        Using cnn As New SqliteConnection("Data Source=" & strDB)
            cnn.Open()
            ' The schema and rows run as one batch; an empty strRows leaves the tables with no
            ' rows.
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(gstrDir, "schema.sql")) & strRows, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' Company 1, store 1, staff 123, this database, CSV and PDF paths at the work folder, no
        ' last CSV folder, and switch 0.
        File.WriteAllText(Path.Combine(gstrDir, "SysIni.xml"),
            "<cls初期設定><Xml会社>1</Xml会社><Xml店舗>1</Xml店舗><Xml担当者>123</Xml担当者><XmlDB>" & strDB &
            "</XmlDB><XmlCSV_WRITE_PATH>" & gstrWork & "</XmlCSV_WRITE_PATH><XmlCSV_WRITE_PATHLast /><XmlCSV_WRITE_Last>0</XmlCSV_WRITE_Last>" &
            "<XmlPDF_PATH>" & gstrWork & "</XmlPDF_PATH></cls初期設定>")
        glstMsg.Clear()
        gsubAnswer = Nothing
        ' The timer and the ThreadException handler are added only once; a second handler would
        ' record each message twice.
        If mtmrDialog Is Nothing Then
            mtmrDialog = New Timer With {.Interval = 50}
            AddHandler mtmrDialog.Tick, AddressOf subDialog_Tick
            mtmrDialog.Start()
            '画面のイベントで起きた例外もメッセージとして残す（例外ダイアログで止まらない）
            AddHandler Application.ThreadException, Sub(s, e) glstMsg.Add(e.Exception.Message)
        End If
    End Sub

    ''' <summary>
    ''' Ticks on the UI thread whenever a message loop pumps, including a modal dialog's own loop. A
    ''' dialog opened inside an F-key call is therefore answered before that call returns.
    ''' </summary>
    Private Sub subDialog_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Takes modal forms other than the main screen (message boxes, save dialogs, report
        ' screens), copied with ToList because closing changes OpenForms.
        For Each dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso Not TypeOf f Is mFrmKIKAMF_OUT).ToList
            ' A form with a private msgbox_text field is treated as a message box: its text is
            ' recorded and it is closed.
            Dim fld As FieldInfo = dlg.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If fld IsNot Nothing Then
                glstMsg.Add(CStr(fld.GetValue(dlg)))
                dlg.Close()
            ElseIf gsubAnswer IsNot Nothing Then
                ' The answer is cleared before it runs, so it serves one dialog only and any later
                ' dialog falls back to being closed.
                Dim subAnswer As Action(Of Form) = gsubAnswer
                gsubAnswer = Nothing
                subAnswer(dlg)
            Else
                ' Closing without an answer is how the tests cancel a dialog.
                dlg.Close()
            End If
        Next
    End Sub

    ''' <summary>画面を既定インスタンスで開く（最初の検索まで済む）</summary>
    Friend Function fncOpen() As mFrmKIKAMF_OUT
        ' Uses the same default instance as the program; after Close, the next access builds a new
        ' form.
        Dim frm As mFrmKIKAMF_OUT = Global.frmKIKAMF_Out.My.MyProject.Forms.mFrmKIKAMF_OUT
        frm.Show()
        ' Pumping lets Load and the first search run, and lets any startup dialog be answered.
        subPump()
        Return frm
    End Function

    Friend Sub subPump()
        ' Five rounds of DoEvents plus 20 ms each, about 100 ms, giving the 50 ms timer room to
        ' tick.
        For intI As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>一覧の行を "店舗:店舗名:企画コード" で</summary>
    Friend Function fncGrid(ByVal frm As mFrmKIKAMF_OUT) As String()
        ' A blank store name shows as a space, as in "3: :210".
        Return frm.dgvBody.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("TENPO").Value.ToString & ":" & r.Cells("TENPONM").Value.ToString & ":" & r.Cells("CD").Value.ToString).ToArray
    End Function

    ''' <summary>保存ダイアログにファイル名を入れて保存を押す答え</summary>
    Friend Function fncSaveAs(ByVal strFile As String) As Action(Of Form)
        Return Sub(dlg)
                   ' The first drop-down-style combo is taken as the file-name box, and
                   ' AcceptButton then saves.
                   fncControls(dlg).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                   dlg.AcceptButton.PerformClick()
               End Sub
    End Function

    Friend Function fncControls(ByVal ctl As Control) As IEnumerable(Of Control)
        ' Walks depth first, yielding each control before its children.
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(fncControls(c)))
    End Function

    ''' <summary>利用者のように箱に入り、文字を入れて次へ出る（LostFocus が起きる）</summary>
    Friend Sub subEnterLeave(ByVal ctl As Control, ByVal strText As String)
        ctl.Focus()
        ctl.Text = strText
        ' Moves focus on in tab order with wrapping, so ctl raises Leave and LostFocus as it would
        ' when a user tabs out.
        ctl.FindForm.SelectNextControl(ctl, True, True, True, True)
    End Sub

    ''' <summary>利用者の操作でしか起きないイベント（コンボの確定など）を起こす</summary>
    Friend Sub subRaise(ByVal ctl As Control, ByVal strOnEvent As String)
        ' Finds the protected On method by name and calls it with empty EventArgs, raising the
        ' event as the control itself would.
        ctl.GetType.GetMethod(strOnEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub
End Module
