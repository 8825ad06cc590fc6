' Searches the planning master KIKAMF of one company, joined to store names, and lists the hits in
' a grid, from which a row can be handed back to a calling form or the results can be printed or
' exported as PDF or CSV. Load takes over a caller's open Oracle connection or opens one, then
' hands it and gobjCommDB to the gobjKIKAMF and gobjTENPO helpers; Shown sets up the function keys
' and runs a first search over the default ranges. Each search rebuilds the SQL from the store,
' planning-code and start-date ranges plus an optional code or name LIKE filter, and fcGet_Exec
' loads the rows into the shared gDBTable, which both the grid and the CSV export read. The range
' panels unlock in sequence: equal from and to store codes load that store's planning-code list,
' and equal planning codes then reset the date range. A selection copies the row's store, code and
' name into the public output fields and sets mblnOutFlag for the caller to read.
Option Explicit On
Option Strict Off

Imports ActiveReports
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports clsCommDB
Imports clsTENPO
Imports clsKIKAMF

''' <summary>
''' Callers set the public mIn fields before showing the form and read mblnOutFlag and the mOut
''' fields after it closes; the private fields below hold the parsed ranges and SQL pieces of the
''' current search.
''' </summary>
Public Class mFrmKIKAMF_OUT
    '①====呼出元(画面)へdb接続を渡す変数====
    Public mcnnMate As New OracleConnection
    Private mcmdMate As New OracleCommand
    '===========画面呼出し条件===================
    '検索画面表示モード
    Public mintInMode As Integer = 1      '1:一覧表示のみ許可　0:一覧選択をして戻る
    '0:一覧選択表示　1:マスタ入力へ遷移 2:データコピー　3:商品検索呼び出し 4:優先順入力画面
    Public mintInMaster As Integer
    '会社
    Public mintInKaisya As Integer
    '有効フラグ
    Public mblnIn有効(50) As Boolean
    'パラメータ7： COND_1
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long
    'パラメータ8： COND_2
    Public mblnInCond2_Flag As Boolean
    Public mstrInCond2_Name As String
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long
    'パラメータ9： COND_3
    Public mblnInCond3_Flag As Boolean
    Public mstrInCond3_Name As String
    Public mlngInCond3_From As Long
    Public mlngInCond3_To As Long
    'パラメータ10： 担当者
    Public mlngInTanto As Long
    'パラメータ11： CD
    Public mlngInCd As Long
    'パラメータ12： 選択フラグ　選択フラグ
    Public mbln選択 As Boolean = False
    ''' <summary>
    ''' Set True when a row is selected (subOutData_Set, F12) and False on F1, so after the form
    ''' closes it tells the caller whether mintOutTENPO, mintOutCD and mstrOutNM hold a selected
    ''' row.
    ''' </summary>
    Public mblnOutFlag As Boolean
    'パラメータ20：出力先
    Public mlngOutCond1 As Long
    Public mlngOutCond2 As Long
    ''' <summary>
    ''' Filled from the grid's current row by subOutData_Set, using the TENPO, CD and NM columns
    ''' built in subDataGrid_Set.
    ''' </summary>
    Public mintOutTENPO As Integer
    Public mintOutCD As Integer
    Public mstrOutNM As String
    'グローバル
    Public mbln有効(50) As Boolean
    '===========================================
    '<======メンバー変数>
    Private mstrCD As String    'Cd_Kana選択退避保存用
    ''' <summary>
    ''' pnlCd_Kana_Ctrl resets this to 0; subEdit_Selection sets 1 for a code search or 2 for a name
    ''' search and then uses the value to choose the LIKE clause.
    ''' </summary>
    Private mintSearchMode As Integer  'Function:0 CD:1　KANA:2
    Private mstrSearch1 As String
    Private mstrSearch2 As String
    ''' <summary>
    ''' mstrSQL is the statement fcGet_Exec runs, made as mstrSQL_Main, then mstrSQL_Where when the
    ''' search box has text, then mstrSQL_Order.
    ''' </summary>
    Private mstrSQL As String    'ＳＱＬ文
    Private mstrSQL_Main As String    'ＳＱＬ文
    Private mstrSQL_Where As String    'ＳＱＬ文
    Private mstrSQL_Order As String    'ＳＱＬ文

    ''' <summary>
    ''' Grid columns are built only on the first successful search; Shown clears this flag and
    ''' subDataGrid_Set sets it, so later searches only rebind the data.
    ''' </summary>
    Private blnDataGrid_set As Boolean '一覧データセット済み
    Private mlngCond1_From As Long
    Private mlngCond1_To As Long
    Private mlngCond2_From As Long
    Private mlngCond2_To As Long
    Private mlngCond3_From As Long
    Private mlngCond3_To As Long
    ''' <summary>
    ''' Integer bounds parsed from the range text boxes by subNewSQL_Set and written straight into
    ''' the BETWEEN conditions.
    ''' </summary>
    Private mintTENPO_F As Integer
    Private mintTENPO_T As Integer
    Private mintKIKAKCD_F As Integer
    Private mintKIKAKCD_T As Integer
    Private mintSTRDATE_F As Integer
    Private mintSTRDATE_T As Integer

    ''' <summary>
    ''' Enable flags for the function-key panel, indexed by key number (F1 = 1 to F24 = 24); every
    ''' change must be pushed to CntFP through subFkey_Function before it shows.
    ''' </summary>
    Private Fkey(24) As Boolean
    Private mstrPGMID As String = "mFrmKIKAMF_OUT"    'PGM-ID
    '<=========ファンクションキー（定数）
    Private Const F終了 = 1
    Private Const F中止 = 3
    Private Const F印刷 = 5
    Private Const F即印刷 = 6
    Private Const FＰＤＦ = 7
    Private Const FＣＳＶ = 8
    Private Const F検索 = 11
    Private Const F選択 = 12
    ''' <summary>
    ''' Shared by all four combo boxes: DropDown saves the combo's left edge and width here and
    ''' DropDownClosed restores them, which works because only one list can be open at a time.
    ''' </summary>
    Private intSaveLeft As Integer
    Private intSaveSize As Integer

    '-----------------------------------------------------------------------------------------
    ' (NO.5)  Click で押されたコントロールのテキストを全選択
    '-----------------------------------------------------------------------------------------
    Private Sub subTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Attached in Shown to the six range text boxes, so one click selects the whole entry and
        ' typing replaces it; Option Strict Off allows the implicit cast from sender.
        Dim mctl As TextBox '押されたマウスに該当するコントロール
        mctl = sender
        mctl.SelectAll()
    End Sub

    '=========================================
    '終　了
    '_______________________________________________________
    Private Sub mFrmKIKAMF_OUT_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The CSV folder remembered after a successful export is written back to the XML settings
        ' here, so the next start can offer it when gintIniCSV_WRITE_Last is 1.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        If blnDBOpen = True Then
            '終了
            gobjCommDB.mcnnMate.Close()
        End If

    End Sub

    '=========================================
    '初期処理
    '会社情報グループフレームに会社情報を表示
    '=========================================
    '_______________________________________________________
    Private Sub mfrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '新システムパス取得
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath

        ' gobjCommDB needs the start-up path before pfc共通開始 runs.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。", MsgBoxStyle.OkOnly)
            ' Load ends here after the message and the form closes, so none of the setup in
            ' mfrm_load_sub runs.
            Me.Close()
            Exit Sub
        End If
        ' A connection the caller has already opened is reused; only a closed one makes gobjCommDB
        ' open its own, and a failure closes the form before any setup.
        If Me.mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。", MsgBoxStyle.OkOnly)
                Me.Close()
                Exit Sub
            End If
        Else
            '接続を呼び出し元から受領
            gobjCommDB.mcnnMate = Me.mcnnMate
        End If
        '呼び出し先からclsKIKAMFに接続を渡す
        gobjKIKAMF.mcnnMate = gobjCommDB.mcnnMate
        'clsTENPOに接続を渡す
        gobjTENPO.mcnnMate = gobjCommDB.mcnnMate

        gobjKIKAMF.mobjcommDB = gobjCommDB
        gobjTENPO.mobjcommDB = gobjCommDB

        ' The system date and time are taken once here and kept as the run's start values.
        gobjCommDB.pfcGetSysdate()   'システム日付取得
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Company, store, CSV and PDF folders come from the XML settings; the company becomes
        ' mintInKaisya in mfrm_load_sub and then filters every query.
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH

        '引数が０なら開始ルーチンから呼ばれている（使用者が入力）
        If Me.mlngInTanto = 0 Then
            glngIni担当者 = CInt(gobjCommDB.Xml初期設定.Xml担当者)
        Else
            glngIni担当者 = Me.mlngInTanto
        End If

        Call mfrm_load_sub()

    End Sub
    ''' <summary>
    ''' Runs only after a successful Load; it overwrites mintInKaisya with the configured company,
    ''' so a company set by the caller before Show does not reach the SQL.
    ''' </summary>
    Private Sub mfrm_load_sub()
        '初期処理　
        mintInKaisya = gintIni会社

        'キー操作等の設定
        With Me
            .KeyPreview = True
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        End With

        'gridの設定
        With Me.dgvBody
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            '一行おきに背景色を設定する
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan

        End With

        ' The planning combos are made visible and then hidden again by subパネル設定2(0); they
        ' reappear only when subCobinf finds a single store.
        cboinPnl2_F.Visible = True
        cboinPnl2_T.Visible = True
        Dim int初期 As Integer = 0
        Call subパネル設定1(int初期)
        Call subパネル設定2(int初期)
        Call subパネル設定3(int初期)

        ' The search button is hidden, so searching is done through F11 or the first search in
        ' Shown.
        cmdSearch.Visible = False
        If mintInMode = 0 Then
            lblTITLE.Text = "企画マスタ検索（　一覧表示　）"

        Else
            lblTITLE.Text = "企画マスタ出力処理"
        End If

        'ボタンＯＮ／ＯＦＦ
        Call subChangeState(0)

    End Sub

    ''' <summary>
    ''' Resets the store range to 1–99999 with five-digit entry, clears the name labels, reloads the
    ''' store table and binds both store combos to it; subProc_Cancel calls it again on F3.
    ''' </summary>
    Private Sub subパネル設定1(ByVal int初期 As Integer)

        With lblinPnl1_1
            .BorderStyle = BorderStyle.Fixed3D
        End With
        With txtinPnl1_F
            .Visible = True
            .Enabled = True
            .NnsMaxByte = 5
            .MaxLength = 5
        End With
        With txtinPnl1_T
            .Visible = True
            .Enabled = True
            .NnsMaxByte = 5
            .MaxLength = 5
        End With
        cboinPnl1_F.Enabled = True
        cboinPnl1_T.Enabled = True

        ' mudtItemNM supplies the caption texts; index 2 is also the store column header in the
        ' grid and the CSV title row, so the panel and the outputs carry the same names.
        Me.lblinPnl1_1.Text = mudtItemNM(2)
        Me.lblinPnl1_F.Text = ""
        Me.lblinPnl1_T.Text = ""

        Me.txtinPnl1_F.Text = "1"
        Me.txtinPnl1_T.Text = "99999"

        Call subGetTENPONM()
        Call subSETcob()

    End Sub
    ''' <summary>
    ''' Resets the planning-code range to 1–999999 with six-digit entry; with 0 the planning combos
    ''' are hidden, with 1 (from subCobinf) the list for the store in txtinPnl1_F is loaded and
    ''' bound.
    ''' </summary>
    Private Sub subパネル設定2(ByVal int初期 As Integer)

        With lblinPnl2_1
            .BorderStyle = BorderStyle.Fixed3D
        End With
        With txtinPnl2_F
            .Visible = True
            .Enabled = True
            .NnsMaxByte = 6
            .MaxLength = 6
        End With
        With txtinPnl2_T
            .Visible = True
            .Enabled = True
            .NnsMaxByte = 6
            .MaxLength = 6
        End With
        cboinPnl2_F.Enabled = True
        cboinPnl2_T.Enabled = True

        Me.lblinPnl2_1.Text = mudtItemNM(3)
        Me.lblinPnl2_F.Text = ""
        Me.lblinPnl2_T.Text = ""

        Me.txtinPnl2_F.Text = "1"
        Me.txtinPnl2_T.Text = "999999"

        If int初期 = 0 Then
            cboinPnl2_F.Visible = False
            cboinPnl2_T.Visible = False
        Else
            Call subGetKIKAKNM()
            Call subSETcob2()
        End If
    End Sub
    ''' <summary>
    ''' Resets the start-date range to "0000/00/00"–"9999/99/99"; the ten-character limit fits eight
    ''' digits plus two slashes, and subNewSQL_Set removes the slashes.
    ''' </summary>
    Private Sub subパネル設定3(ByVal int初期 As Integer)

        With lblinPnl3_1
            .BorderStyle = BorderStyle.Fixed3D
        End With
        With txtinPnl3_F
            .Visible = True
            .Enabled = True
            .NnsMaxByte = 10
            .MaxLength = 10
        End With
        With txtinPnl3_T
            .Visible = True
            .Enabled = True
            .NnsMaxByte = 10
            .MaxLength = 10
        End With

        Me.lblinPnl3_1.Text = mudtItemNM(5)

        Me.txtinPnl3_F.Text = "0000/00/00"
        Me.txtinPnl3_T.Text = "9999/99/99"

    End Sub
    '********************************************************
    '初期処理
    '  画面サイズ設定
    '  F-KEY 設定
    '********************************************************
    Private Sub mfrm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Shown can still follow a Close in Load; a form closed at start does no search.
        If Me.IsDisposed Then Exit Sub
        'ファンクションキー表記

        CntFP.mcntFP_Init()

        ' Index 0 and the F1, F5–F8 and F11 keys start enabled; F3 and F12 start disabled until a
        ' search has filled the grid.
        With CntFP
            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
            .mcntFPcolFColor(F終了) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(F中止) = System.Drawing.Color.Red

            .mcntFPintF_FUNC(F印刷) = True
            .mcntFPstrL_NAME(F印刷) = "F5"
            .mcntFPstrB_NAME(F印刷) = "表示"
            .mcntFPcolBColor(F印刷) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F印刷) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(F即印刷) = True
            .mcntFPstrL_NAME(F即印刷) = "F6"
            .mcntFPstrB_NAME(F即印刷) = "即印字"
            .mcntFPcolBColor(F即印刷) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F即印刷) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(FＰＤＦ) = True
            .mcntFPstrL_NAME(FＰＤＦ) = "F7"
            .mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
            .mcntFPcolBColor(FＰＤＦ) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(FＰＤＦ) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(FＣＳＶ) = True
            .mcntFPstrL_NAME(FＣＳＶ) = "F8"
            .mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
            .mcntFPcolBColor(FＣＳＶ) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(FＣＳＶ) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(F検索) = True
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F検索) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(F選択) = False
            .mcntFPstrL_NAME(F選択) = "F12"
            .mcntFPstrB_NAME(F選択) = "選択"
            .mcntFPcolBColor(F選択) = System.Drawing.Color.WhiteSmoke
            .mcntFPcolFColor(F選択) = System.Drawing.Color.DarkGreen

        End With

        ' From here Fkey is the working copy; subChangeState and others change it and
        ' subFkey_Function copies it back into CntFP.
        Fkey = CntFP.mcntFPintF_FUNC
        CntFP.cntsubFP_Disp(1)

        ' Builds the default SQL from the boxes mfrm_load_sub has just reset, so the first search
        ' covers stores 1–99999, codes 1–999999 and dates 0–99999999.
        Call subNewSQL_Set(mintInMaster)
        blnDataGrid_set = False

        'マウスがクリックされたら、テキストを全選択
        AddHandler txtinPnl1_T.MouseClick, AddressOf subTextBox_MouseClick
        AddHandler txtinPnl1_F.MouseClick, AddressOf subTextBox_MouseClick
        AddHandler txtinPnl2_T.MouseClick, AddressOf subTextBox_MouseClick
        AddHandler txtinPnl2_F.MouseClick, AddressOf subTextBox_MouseClick
        AddHandler txtinPnl3_T.MouseClick, AddressOf subTextBox_MouseClick
        AddHandler txtinPnl3_F.MouseClick, AddressOf subTextBox_MouseClick

        ' The first search runs as soon as the form is shown, with the full default ranges and no
        ' text filter. The SQL for it is built by subNewSQL_Set above.
        If fcGet_Exec() = True Then
            ' fcGet_Exec returns True only with at least one row, so Rows(0) exists when the first
            ' cell is selected.
            Call subChangeState(1)
            dgvBody.Select()
            dgvBody.Rows(0).Cells(0).Selected = True
        Else
            ' With no rows, or when the 1000-row warning is declined, the form stays in search
            ' mode with the cursor in the search box.
            NnsTxtSearch.Focus()
        End If


    End Sub

    '表示モードによりFkey設定
    Private Sub subFkey_Function()

        'ファンクションキー表記
        CntFP.mcntFPintF_FUNC = Fkey
        ' Copies the Fkey flags into CntFP and redraws the key panel; subChangeState and
        ' subProc_Cancel call this after changing Fkey.
        CntFP.cntsubFP_Disp(1)

    End Sub

    '   このキープレスイベントは旧画面　関数キー入力
    '=========================================
    Private Sub mfrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'イベント　ファンクション命令
        If (e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24) Then
            ' Keys.F1 to Keys.F24 are consecutive codes, so subtracting Keys.F1 and adding 1 gives
            ' 1 to 24; for example F11 becomes 11, the value of F検索.
            CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If

    End Sub

    ''' <summary>
    ''' Before each key action the progress bar value and message line are cleared; gcntFP receives
    ''' the panel before any action runs.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        gcntFP = CntFP

        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
        CntFP.mcntFPstrMsg = " "
        CntFP.cntsubFP_Disp(5)

        Select Case e

            Case F終了    'F1 ボタン
                mblnOutFlag = False
                Me.Close()

            Case F中止          'F3　中止　表示データクリア
                Call subProc_Cancel()

            Case F印刷          'F5　印刷　│（抽出条件指定のデータｺﾝﾎﾞ選択項目に沿って印刷）
                ' gintPrintType tells mFrmRptPrint which action is wanted (1 display, 2 direct
                ' print, 3 PDF); setting the My.Forms instance to Nothing disposes it, so the next
                ' print creates a fresh form.
                gintPrintType = 1
                My.Forms.mFrmRptPrint.ShowDialog()
                My.Forms.mFrmRptPrint = Nothing

            Case F即印刷          'F6　印刷　│（抽出条件指定のデータｺﾝﾎﾞ選択項目に沿って印刷）
                gintPrintType = 2
                My.Forms.mFrmRptPrint.ShowDialog()
                My.Forms.mFrmRptPrint = Nothing

            Case FＰＤＦ          'F7　ＰＤＦ書出し
                CntFP.mcntFPstrMsg = "ＰＤＦ書出し中です。"
                CntFP.cntsubFP_Disp(5)
                ' subPDFFile_Out only asks for the destination; the report form is opened with
                ' type 3 only when the dialog status is 0.
                Dim intStatus As Integer = subPDFFile_Out()
                If intStatus = 0 Then
                    gintPrintType = 3
                    My.Forms.mFrmRptPrint.ShowDialog()
                    My.Forms.mFrmRptPrint = Nothing
                End If

            Case FＣＳＶ          'F8　ＣＳＶ書出し
                'ＣＳＶ処理
                Call subＣＳＶ書出処理()


            Case F検索        'F11
                Call subSearch_Syori()

            Case F選択        'F12
                Call subOutData_Set()
                mblnOutFlag = True
        End Select
        e = 0
    End Sub

    ''' <summary>
    ''' Rebuilds mstrSQL_Main and mstrSQL_Order from the current range boxes and sets mstrSQL to the
    ''' unfiltered statement; subSearch_Syori may then add the text filter.
    ''' </summary>
    Private Sub subNewSQL_Set(ByVal intMaster As Integer)

        mstrSQL = ""
        mstrSQL_Main = ""
        mstrSQL_Where = ""
        mbln有効 = mblnIn有効

        ' A blank planning from-code is shown as "0", the value it is read as below.
        If txtinPnl2_F.Text = Nothing Then
            txtinPnl2_F.Text = "0"
        End If
        ' Val reads the leading number of the text, so "12a" gives 12 and an empty box 0; the
        ' MaxLength limits keep the values inside Integer.
        mintTENPO_F = CInt(Val(txtinPnl1_F.Text))
        mintTENPO_T = CInt(Val(txtinPnl1_T.Text))

        mintKIKAKCD_F = CInt(Val(txtinPnl2_F.Text))
        mintKIKAKCD_T = CInt(Val(txtinPnl2_T.Text))

        ' Slashes are removed and the digits read as one integer, so "1234/56/78" becomes
        ' 12345678; the defaults "0000/00/00" and "9999/99/99" give 0 and 99999999 and cover every
        ' STRDATE. An empty box reads as 0 through Val.
        mintSTRDATE_F = CInt(Val(Replace(txtinPnl3_F.Text, "/", "")))
        mintSTRDATE_T = CInt(Val(Replace(txtinPnl3_T.Text, "/", "")))

        'SQL-MAIN
        mstrSQL_Main = mstrSQL_Main & " SELECT "
        mstrSQL_Main = mstrSQL_Main & "  NVL(A.TENPO    ,0  ) AS TENPO   "
        mstrSQL_Main = mstrSQL_Main & " ,DECODE(NVL(A.TENPO,0),99999,'全店対象',NVL(B.NM       ,' ')) AS TENPONM "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.CD       ,  0) AS CD      "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NM       ,' ') AS NM      "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.STRDATE  ,0  ) AS STRDATE "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.ENDDATE  ,0  ) AS ENDDATE "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.HSDATE   ,0  ) AS HSDATE  "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.HEDATE   ,0  ) AS HEDATE  "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.KEIHI    ,0  ) AS KEIHI   "
        mstrSQL_Main = mstrSQL_Main & " ,NVL(A.MEMO1    ,' ') AS MEMO1   "

        ' The (+) marks make TENPO an outer join in Oracle, so planning rows without a matching
        ' store, such as store 99999, are still returned, with their name from the DECODE or NVL.
        mstrSQL_Main = mstrSQL_Main & " FROM KIKAMF A , TENPO B "

        mstrSQL_Main = mstrSQL_Main & " WHERE A.KAISYA = " & mintInKaisya

        mstrSQL_Main = mstrSQL_Main & " AND   A.KAISYA =  B.KAISYA(+) "
        mstrSQL_Main = mstrSQL_Main & " AND   A.TENPO  =  B.CD(+) "
        '
        '店コードレンジ
        mstrSQL_Main = mstrSQL_Main & " AND A.TENPO   BETWEEN  " & mintTENPO_F & " AND " & mintTENPO_T
        '企画コードレンジ
        mstrSQL_Main = mstrSQL_Main & " AND A.CD      BETWEEN  " & mintKIKAKCD_F & " AND " & mintKIKAKCD_T
        '企画開始日付レンジ
        mstrSQL_Main = mstrSQL_Main & " AND A.STRDATE BETWEEN  " & mintSTRDATE_F & " AND " & mintSTRDATE_T

        'SQL-ORDER
        mstrSQL_Order = " ORDER BY 1,3,5 "

        'SQL-Total
        mstrSQL = mstrSQL_Main & mstrSQL_Order

    End Sub

    '________________________________________________________________
    Private Sub cmdSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Call subSearch_Syori()
    End Sub
    '________________________________________________________________

    Private Sub subSearch_Syori()


        ' Each search starts again from the current boxes, so changed ranges take effect on F11
        ' without any other reset.
        mbln有効 = mblnIn有効
        mstrSQL = ""
        mstrSQL_Where = ""
        Call subNewSQL_Set(mintInMaster)

        ' An empty search box adds no filter; otherwise the LIKE clause, which begins with AND,
        ' follows the range conditions and comes before ORDER BY.
        If NnsTxtSearch.Text.Length = 0 Then
            mstrSQL = mstrSQL_Main & mstrSQL_Order
        Else
            Call subEdit_Selection()

            mstrSQL = mstrSQL_Main & " " & mstrSQL_Where & mstrSQL_Order
        End If

        ' On failure nothing changes here; fcGet_Exec has already shown a message or reset the
        ' screen.
        If fcGet_Exec() = True Then
            Call subChangeState(1)

            dgvBody.Select()
            dgvBody.Rows(0).Cells(0).Selected = True

        End If

    End Sub

    '終了ボタンクリック
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        mblnOutFlag = False
        Me.Close()

    End Sub

    '中止ボタンクリック
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call subProc_Cancel()
    End Sub
    '_______________________________________________________
    '単項目チェック
    Private Sub NnsTxtSearch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NnsTxtSearch.Validated
        ' In number mode a value of 0 or below is cleared, for example "0" becomes "", so the
        ' search then runs with no code filter.
        If NnsTxtSearch.Text.Trim.Length > 0 Then
            '取り込むコードは１～
            If NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NUMBER_MODE Then
                If CInt(NnsTxtSearch.Text.TrimEnd) <= 0 Then
                    '検索条件が0以下の場合、クリア
                    NnsTxtSearch.Text = ""
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Switching mode raises CheckedChanged on the option being cleared and on the one being
    ''' checked; pnlCd_Kana_Ctrl decides only from rdbCd.Checked, so each run gives the same
    ''' settings.
    ''' </summary>
    Private Sub rdbCd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbCd.CheckedChanged
        Call pnlCd_Kana_Ctrl()
        'Cdから遷移時は、カーソルを「NnsTxtSearchへ
        NnsTxtSearch.Focus()
    End Sub

    Private Sub rdbNm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbNm.CheckedChanged
        Call pnlCd_Kana_Ctrl()
        'Kanaから遷移時は、カーソルを「NnsTxtSearchへ
        NnsTxtSearch.Focus()
    End Sub

    ''' <summary>
    ''' Code mode takes up to six digits with IME off and partial matching; name mode takes up to 20
    ''' characters or bytes with hiragana IME and prefix matching. Both modes clear the search text
    ''' on every switch.
    ''' </summary>
    Private Sub pnlCd_Kana_Ctrl()

        If rdbCd.Checked = True Then
            rdbFront.Checked = False 'KANA（前方一致にチェックを外す）
            rdbPart.Visible = True
            rdbPart.Checked = True   'CD（部分一致にチェックをつける）

            NnsTxtSearch.Text = ""
            NnsTxtSearch.ImeMode = Windows.Forms.ImeMode.Disable
            NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NUMBER_MODE
            NnsTxtSearch.MaxLength = 6
            mintSearchMode = 0

        Else
            rdbFront.Checked = True  'KANA（前方一致にチェックをつける）
            rdbPart.Checked = False  'CD（部分一致にチェックをはずす）
            rdbPart.Visible = True
            NnsTxtSearch.Text = ""
            NnsTxtSearch.ImeMode = System.Windows.Forms.ImeMode.Hiragana
            NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.ANY_MODE
            NnsTxtSearch.NnsFormat = ""
            NnsTxtSearch.MaxLength = 20
            NnsTxtSearch.NnsMaxByte = 20

            mintSearchMode = 0
        End If

    End Sub

    ''' <summary>
    ''' Mode 0 shows the search state with the grid hidden; any other mode shows the grid and
    ''' enables F3, and F12 too when mintInMode is 0. In both cases F5 to F8 follow mbln有効(0).
    ''' </summary>
    Private Sub subChangeState(ByVal mode As Integer)
        '検索SCREEN ＯＮ  検索結果SCREEN OFF　検索キー関連グループ有効
        '検索結果SCREEN ON  検索SCREEN OFF　検索キー関連グループ無効
        If mode = 0 Then

            'Grid
            dgvBody.Visible = False

            Fkey(F中止) = False    'F3 中止
            Fkey(F選択) = False    'F12 選択

            ' rdbFront is set after rdbCd, so any partial-match choice made by the handler rdbCd
            ' triggers is overridden; subEdit_Selection tests rdbFront, so mode 0 leaves prefix
            ' matching in effect.
            rdbCd.Checked = True
            rdbFront.Checked = True
            NnsTxtSearch.Text = ""
            NnsTxtSearch.Focus()

        Else
            'Grid
            dgvBody.Visible = True

            'FKEY
            Fkey(F中止) = True    'F3 中止
            If mintInMode = 0 Then
                Fkey(F選択) = True    'F12 選択
            End If

        End If

        If mbln有効(0) = False Then
            Fkey(F印刷) = True        'F5 印刷
            Fkey(F即印刷) = True        'F6 印刷
            Fkey(FＰＤＦ) = True        'F7 ＰＤＦ
            Fkey(FＣＳＶ) = True        'F8 ＣＳＶ
        Else
            Fkey(F印刷) = False        'F5 印刷
            Fkey(F即印刷) = False        'F6 印刷
            Fkey(FＰＤＦ) = False        'F7 ＰＤＦ
            Fkey(FＣＳＶ) = False        'F8 ＣＳＶ
        End If

        Call subFkey_Function()

    End Sub

    '■<共通ルーチン>＿ＣＳＶ書込みキャンセル画面表示
    Private Sub subProc_Cancel()

        ' F3 hides the grid, disables F12 and puts all three range panels back to their defaults,
        ' which also re-enables the store and planning inputs that subCobinf and subCobinf2
        ' locked; F3 itself stays enabled.
        dgvBody.Visible = False
        NnsTxtSearch.Text = ""
        Fkey(F選択) = False    'F12 選択

        Dim int初期 As Integer = 0
        Call subパネル設定1(int初期)
        Call subパネル設定2(int初期)
        Call subパネル設定3(int初期)

        NnsTxtSearch.Focus()
        Call subFkey_Function()
        ' Clears the progress bar total and the message line on the key panel.
        CntFP.mcntFPintPbar(0) = 0
        CntFP.cntsubFP_Disp(6)
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)

    End Sub

    ''' <summary>
    ''' Builds mstrSQL_Where from the search box; single quotes are doubled so they stay inside the
    ''' SQL literal, for example O'K with prefix match gives LIKE 'O''K%'.
    ''' </summary>
    Private Sub subEdit_Selection()

        mintSearchMode = 0
        mstrSearch1 = ""
        mstrSearch2 = ""

        If rdbCd.Checked = True Then    'CD
            mintSearchMode = 1
            mstrSearch1 = NnsTxtSearch.Text.Trim.Replace("'", "''")
        Else                            'Kana
            mintSearchMode = 2
            mstrSearch2 = NnsTxtSearch.Text.Trim.Replace("'", "''")
        End If

        ' Prefix matching appends "%" and partial matching wraps the text in "%"; for example code
        ' 12 with partial matching gives A.CD LIKE '%12%', which Oracle tests against CD's text
        ' form, so 112 and 120 both match.
        If rdbFront.Checked = True Then
            mstrSearch1 = mstrSearch1 & "%"
            mstrSearch2 = mstrSearch2 & "%"
        Else
            mstrSearch1 = "%" & mstrSearch1 & "%"
            mstrSearch2 = "%" & mstrSearch2 & "%"
        End If

        If mintSearchMode = 1 Then
            mstrSQL_Where = " AND A.CD LIKE '" & mstrSearch1 & "'   "
        Else
            mstrSQL_Where = " AND A.NM  LIKE  '" & mstrSearch2 & "' "
        End If

    End Sub

    ''' <summary>
    ''' Runs mstrSQL through gobjKIKAMF, stores the rows in gDBTable and binds them to the grid;
    ''' returns True only when there is at least one row and the user did not decline the
    ''' large-result warning.
    ''' </summary>
    Private Function fcGet_Exec() As Boolean
        fcGet_Exec = False

        Dim tRecCount As Decimal = 0 'データ件数
        Me.Refresh()

        If gobjKIKAMF.fncSQL_DataTable_EXEC(mstrSQL) = True Then


            gDBTable = gobjKIKAMF.mDBTable

            ' The grid stays hidden here; the caller's subChangeState(1) makes it visible again
            ' after a True result.
            dgvBody.Visible = False

            ' F12 is enabled before the row checks and turned off again when no rows come back.
            If mintInMode = 0 Then
                Fkey(F選択) = True    'F12 選択
            End If

            '選択時にシートを数えると遅いので取得データ数はその前にしておく
            '取得データ数
            tRecCount = gDBTable.Rows.Count

            'データなしは真っ白で終わらせない
            If gDBTable.Rows.Count = 0 Then
                Fkey(F選択) = False    'F12 選択
                MsgBox("対象データは見つかりませんでした")
                NnsTxtSearch.Focus()
                Exit Function
            End If

            '取得数チェック
            If gDBTable.Rows.Count >= 1000 Then

                ' From 1000 rows up the user must confirm; 999 rows show with no question, and
                ' answering No at 1000 resets the screen through subProc_Cancel and returns False.
                If vbYes <> MsgBox("対象データが多すぎます。" & vbNewLine & vbNewLine & _
                    "抽出データ数は  : " & Format(gDBTable.Rows.Count, "0000000") & vbNewLine & _
                    "１０００行を超えました。 絞込みを適切に行ってください。" & vbNewLine & vbNewLine & "このまま表示しますか？？  ", MsgBoxStyle.YesNo, "！！警告！！") _
                 Then
                    '検索条件画面に戻る
                    '取得NO　初期化
                    Call subProc_Cancel()
                    Exit Function
                End If

            End If
            'グリッドのカラム設定
            If blnDataGrid_set = False Then
                Call subDataGrid_Set()
            End If
            '取得データ数
            If tRecCount <= 17 Then
                dgvBody.Width = 771
            Else
                dgvBody.Width = 788
            End If

            ' Each query column has a grid column with the same DataPropertyName, so binding fills
            ' the columns built in subDataGrid_Set.
            dgvBody.DataSource = gDBTable
            dgvBody.Focus()

            Return True
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Removes all existing columns, going from the last index down so every index stays valid,
    ''' then inserts ten bound columns in the SELECT order; the header texts come from mudtItemNM
    ''' with "*" appended.
    ''' </summary>
    Private Sub subDataGrid_Set()
        Dim intCol As Integer
        Dim tColText As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()

        '既存の列を削除する
        For intCol = dgvBody.Columns.Count - 1 To 0 Step -1
            dgvBody.Columns.RemoveAt(intCol)
        Next intCol

        intCol = 0

        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "TENPO"            '列名を設定する()
        tColText.DataPropertyName = "TENPO"
        tColText.HeaderText = mudtItemNM(2)
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 50
        dgvBody.Columns.Insert(intCol, tColText)
        intCol += 1
        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "TENPONM"          '列名を設定する()
        tColText.DataPropertyName = "TENPONM"
        tColText.HeaderText = mudtItemNM(1)
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 100
        dgvBody.Columns.Insert(intCol, tColText)
        tColText = Nothing
        intCol += 1

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "CD"               '列名を設定する()
        tColText.DataPropertyName = "CD"
        tColText.HeaderText = mudtItemNM(3)
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 50
        dgvBody.Columns.Insert(intCol, tColText)
        intCol += 1
        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "NM"               '列名を設定する()
        tColText.DataPropertyName = "NM"
        tColText.HeaderText = mudtItemNM(4)
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 140
        dgvBody.Columns.Insert(intCol, tColText)
        tColText = Nothing
        intCol += 1


        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "STRDATE"               '列名を設定する()
        tColText.DataPropertyName = "STRDATE"
        tColText.HeaderText = mudtItemNM(5)
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        ' The numeric format places literal slashes between the digits, so an STRDATE of 12345678
        ' is shown as "1234/56/78".
        tColText.DefaultCellStyle.Format = "0000/00/00"
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 80
        dgvBody.Columns.Insert(intCol, tColText)
        intCol += 1
        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "ENDDATE"               '列名を設定する()
        tColText.DataPropertyName = "ENDDATE"
        tColText.HeaderText = mudtItemNM(6)
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.DefaultCellStyle.Format = "0000/00/00"
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 80
        dgvBody.Columns.Insert(intCol, tColText)
        tColText = Nothing
        intCol += 1

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "HSDATE"               '列名を設定する()
        tColText.DataPropertyName = "HSDATE"
        tColText.HeaderText = mudtItemNM(7)
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.DefaultCellStyle.Format = "0000/00/00"
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 80
        ' HSDATE and HEDATE are loaded but not shown, and the CSV export does not include them
        ' either.
        tColText.Visible = False
        dgvBody.Columns.Insert(intCol, tColText)
        intCol += 1
        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "HEDATE"               '列名を設定する()
        tColText.DataPropertyName = "HEDATE"
        tColText.HeaderText = mudtItemNM(8)
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.DefaultCellStyle.Format = "0000/00/00"
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 80
        tColText.Visible = False
        dgvBody.Columns.Insert(intCol, tColText)
        intCol += 1
        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "KEIHI"               '列名を設定する()
        tColText.DataPropertyName = "KEIHI"
        tColText.HeaderText = mudtItemNM(9)
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        ' "#,##0" adds thousands separators, so 1234567 is shown as "1,234,567".
        tColText.DefaultCellStyle.Format = "#,##0"
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 60
        dgvBody.Columns.Insert(intCol, tColText)
        intCol += 1
        tColText = Nothing

        tColText = New DataGridViewTextBoxColumn()
        tColText.Name = "MEMO1"               '列名を設定する()
        tColText.DataPropertyName = "MEMO1"
        tColText.HeaderText = mudtItemNM(10)
        tColText.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        tColText.SortMode = DataGridViewColumnSortMode.Automatic
        tColText.HeaderText = tColText.HeaderText & "*"
        tColText.Width = 320
        dgvBody.Columns.Insert(intCol, tColText)


        blnDataGrid_set = True

    End Sub

    ''' <summary>
    ''' Double-click, Enter and a click on column 0 all hand the current row back through
    ''' subOutData_Set.
    ''' </summary>
    Private Sub dgvbody_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellDoubleClick
        Call subOutData_Set()
    End Sub

    Private Sub dgvbody_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvBody.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call subOutData_Set()
        End If
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call subOutData_Set()
    End Sub

    Private Sub dgvBody_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellContentClick

        If e.ColumnIndex = 0 Then
            Call subOutData_Set()

        End If

    End Sub

    ''' <summary>
    ''' Reads the grid's CurrentRow, which is the highlighted row and not necessarily the one
    ''' clicked; the form closes only when mintInMode is 0, otherwise it stays open with the output
    ''' fields set.
    ''' </summary>
    Private Sub subOutData_Set()
        '選択行のデータを呼出元に渡す

        mblnOutFlag = True

        mintOutTENPO = CInt(dgvBody.CurrentRow.Cells("TENPO").Value)
        mintOutCD = CInt(dgvBody.CurrentRow.Cells("CD").Value)
        mstrOutNM = dgvBody.CurrentRow.Cells("NM").Value.ToString

        If mintInMode = 0 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' InitializeComponent creates the designer controls, which every handler and setup routine in
    ''' this class uses.
    ''' </summary>
    Public Sub New()
        'メニュー起動時に使用
        MyBase.New()
        InitializeComponent()
    End Sub
'================================================
' ＣＳＶ書出し処理　
'================================================
    Private Sub subＣＳＶ書出処理()

        ' The title, start folder, default name and filter are left on gobjCommDB for
        ' pfcCSV_Write_Main, which shows the file dialog and reports the result in
        ' mintCSV_Write_Status.
        gobjCommDB.mstrCSV_Write_Title = "企画マスターＣＳＶ書出し"

        ' With gintIniCSV_WRITE_Last set to 1 the dialog opens in the folder used last; otherwise
        ' it opens in the configured CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH

        End If

        gobjCommDB.mstrCSV_Write_Name = "企画MF(KIKAMF).csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"

        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        Dim intStatus As Integer = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus
            Case 0    '書き込み終了（ＣＳＶワーク利用）
                CntFP.mcntFPstrMsg = "ＣＳＶ書出し中です。"
                CntFP.cntsubFP_Disp(5)

                ' The file is written in order: a caption line, the column-title line, then one
                ' line for each row of gDBTable, so the export holds the last search result and
                ' not what is typed in the boxes.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        ' The log line holds the program ID and the operator padded to twelve
                        ' digits, for example 123 becomes 000000000123.
                        gobjCommDB.psbログ出力(mstrPGMID & ",企画マスターcsv出力" & " ,担当者 : " & Format(glngIni担当者, "000000000000"))

                        CntFP.mcntFPstrMsg = "ＣＳＶ書出し終了しました。"
                        CntFP.cntsubFP_Disp(5)

                        ' The folder is remembered only after every row was written; FormClosed
                        ' saves it to the settings.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                    End If
                End If
            Case 1    'キャンセル
                MsgBox("ＣＳＶ書込み　キャンセル　されました。 ", MsgBoxStyle.OkOnly, "キャンセル")
            Case 2    'ＣＳＶじゃない
                MsgBox("ＣＳＶ書込み　ＣＳＶではありません。 ", MsgBoxStyle.OkOnly, "キャンセル")
            Case Else   'エラーの場合
                MsgBox("ＣＳＶ書込み　エラーが検出されました。 ", MsgBoxStyle.OkOnly, "キャンセル")
        End Select

    End Sub

    ''' <summary>
    ''' Writes the caption line with False as the second argument and the later lines with True; a
    ''' failure here stops the export before any rows are written.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strOUTbuf As String

        strOUTbuf = "企画マスター(KIKAMF)" & vbNewLine
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strOUTbuf) = True Then
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If
        Else
            MsgBox("ＣＳＶ書込みでエラーが発生しました")
            Return False

        End If

    End Function

    Private Function fncCSV_Write_Title() As Boolean
        Dim strOUTbuf As String = ""

        ' The title order matches the field order written for each row: store code, store name,
        ' planning code, name, start date, end date, KEIHI, MEMO1, each followed by a comma.
        strOUTbuf += mudtItemNM(2) & ","
        strOUTbuf += mudtItemNM(1) & ","
        strOUTbuf += mudtItemNM(3) & ","
        strOUTbuf += mudtItemNM(4) & ","
        strOUTbuf += mudtItemNM(5) & ","
        strOUTbuf += mudtItemNM(6) & ","
        strOUTbuf += mudtItemNM(9) & ","
        strOUTbuf += mudtItemNM(10) & ","

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strOUTbuf) = True Then

            Return True
        Else
            MsgBox("ＣＳＶ書込みでエラーが発生しました")
            Return False

        End If


    End Function
    ''' <summary>
    ''' Returns True unless a write fails; the first failure shows a message, returns False and
    ''' stops the loop, leaving the rows written so far.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim i As Integer = 0


        Dim drItem As DataRow
        Dim strOUTbuf As String

        ' The progress bar total is the row count and its value rises by one for each row, so 250
        ' rows run from 1 to 250.
        CntFP.mcntFPintPbar(0) = gDBTable.Rows.Count
        CntFP.mcntFPintPbar(1) = i

        fncCSV_Write_Item = True

        For i = 0 To gDBTable.Rows.Count - 1

            CntFP.mcntFPintPbar(1) = i + 1
            CntFP.cntsubFP_Disp(6)

            drItem = gDBTable.Rows(i)

            strOUTbuf = ""

            ' "#0" writes whole numbers with no padding or separators, so 12 becomes "12" and 0
            ' becomes "0"; dates stay as eight plain digits.
            strOUTbuf = strOUTbuf & Format(CInt(drItem("TENPO")), "#0") & ","
            strOUTbuf = strOUTbuf & CStr(drItem("TENPONM")) & ","
            strOUTbuf = strOUTbuf & Format(CInt(drItem("CD")), "#0") & ","
            strOUTbuf = strOUTbuf & CStr(drItem("NM")) & ","
            strOUTbuf = strOUTbuf & Format(CInt(drItem("STRDATE")), "#0") & ","
            strOUTbuf = strOUTbuf & Format(CInt(drItem("ENDDATE")), "#0") & ","
            strOUTbuf = strOUTbuf & Format(CInt(drItem("KEIHI")), "#0") & ","
            strOUTbuf = strOUTbuf & CStr(drItem("MEMO1")) & ","

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strOUTbuf) = True Then
            Else
                MsgBox("ＣＳＶ書込みでエラーが発生しました")
                fncCSV_Write_Item = False
                Exit For

            End If

        Next


    End Function
    '======================================================================================
    '  PDFファイル処理
    '======================================================================================
    Private Function subPDFFile_Out() As Integer
        ' Shows the same save dialog as the CSV export, starting in the configured PDF folder, and
        ' returns its status; unlike the CSV folder, the chosen PDF folder is not remembered.
        Dim intStatus As Integer

        gobjCommDB.mstrCSV_Write_Title = "アイテム企画マスターＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = "アイテム企画MF(KIKAK).PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        intStatus = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus
            Case 0    '書き込み終了
                CntFP.mcntFPstrMsg = "ＰＤＦ書出し終了しました"
                CntFP.cntsubFP_Disp(5)
            Case 1    'キャンセル
                MsgBox("ＰＤＦ書込み　キャンセル　されました。 ", MsgBoxStyle.OkOnly, "キャンセル")
            Case 2    'ＰＤＦじゃない
                MsgBox("ＰＤＦ書込み　ＰＤＦではありません。 ", MsgBoxStyle.OkOnly, "キャンセル")
            Case Else   'エラーの場合
                MsgBox("ＰＤＦ書込み　エラーが検出されました。 ", MsgBoxStyle.OkOnly, "キャンセル")
        End Select
        Return intStatus
    End Function

#Region "    《ＣＯＭＢＯ選択処理（ＣＤ−>ＣＤＮ）" 'NO.50

    ''' <summary>
    ''' 店舗名称の一覧を取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subGetTENPONM()
        ' The schema of the shared gdtbTENPO is created only while the table has no columns, so
        ' calling this again on F3 does not add CD and CDNM a second time; the rows are then
        ' loaded for the configured company.
        Dim dtbColumn() As DataColumn '単項目チェック用

        ReDim dtbColumn(0) '単項目チェック用
        '------------------------------------------------------------------------------------------------------
        '店舗名称
        '------------------------------------------------------------------------------------------------------
        If gdtbTENPO.Columns.Count = 0 Then
            dtbColumn(0) = gdtbTENPO.Columns.Add("CD", GetType(Integer))
            gdtbTENPO.PrimaryKey = dtbColumn '主キー
            gdtbTENPO.Columns.Add("CDNM", GetType(String))
        End If

        With gobjTENPO
            '店舗
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_DataGridIndex_Get(gdtbTENPO)
        End With


    End Sub
    Sub subSETcob()

        ' Both store combos show the CDNM text, and their list positions are the row positions of
        ' gdtbTENPO.
        cboinPnl1_F.DataSource = gdtbTENPO
        cboinPnl1_T.DataSource = gdtbTENPO

        cboinPnl1_F.DisplayMember = "CDNM"
        cboinPnl1_T.DisplayMember = "CDNM"

    End Sub

    '#Region "cboinPnl1_F(開始)"
    ''' <summary>
    ''' 開始確定Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboinPnl1_F_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl1_F.SelectionChangeCommitted
        Dim dbrwTENPONM As DataRow

        ' SelectedIndex is used as the row index, which holds because the combo lists the rows of
        ' gdtbTENPO in table order; the code and name are copied and the cursor moves to the
        ' to-box.
        dbrwTENPONM = gdtbTENPO.Rows(cboinPnl1_F.SelectedIndex)

        txtinPnl1_F.Text = Format(CLng(dbrwTENPONM("CD")), "####0")
        lblinPnl1_F.Text = dbrwTENPONM("CDNM").ToString

        txtinPnl1_T.Focus()

    End Sub

    Private Sub txtinPnl1_F_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinPnl1_F.LostFocus

        Dim strCDNM As String = Nothing  'CD名
        ' An empty box reads as 0 through Val. Formatting with "####0" then drops leading zeros, for
        ' example "00012" becomes "12".
        Call fncTENPO_GetNM(CInt(Val(txtinPnl1_F.Text)), strCDNM)
        txtinPnl1_F.Text = Format(CInt(Val(txtinPnl1_F.Text)), "####0")
        lblinPnl1_F.Text = strCDNM


    End Sub
    Private Sub cboinPnl1_F_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl1_F.DropDown
        Dim cboControl As ComboBox
        cboControl = sender

        intSaveLeft = cboControl.Left
        intSaveSize = cboControl.Width

        ' Widens the combo to the left to start at the text box while keeping its right edge; for
        ' example, with the combo at left 200 and width 120 and the box at left 100, it becomes
        ' left 100, width 220 and still ends at 320.
        cboControl.SetBounds(txtinPnl1_F.Left, cboControl.Top, intSaveLeft - txtinPnl1_F.Left + cboControl.Size.Width, cboControl.Height)
        cboControl.MaxDropDownItems = 10

        cboControl = Nothing

    End Sub
    Private Sub cboinPnl1_F_DropDownClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl1_F.DropDownClosed
        Dim cboControl As ComboBox
        cboControl = sender

        ' Restores the position and width saved when the list opened, then moves focus forward
        ' from the text box to the next tab stop.
        cboControl.SetBounds(intSaveLeft, cboControl.Top, intSaveSize, cboControl.Height)
        cboControl.Refresh()
        cboControl = Nothing
        'フォーカス処理 
        Me.SelectNextControl(txtinPnl1_F, True, True, True, True)

    End Sub
    '#End Region

    '#Region "cboinPnl1_T(終了)"
    ''' <summary>
    ''' 終了確定Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboinPnl1_T_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl1_T.SelectionChangeCommitted
        Dim dbrwTENPONM As DataRow
        dbrwTENPONM = gdtbTENPO.Rows(cboinPnl1_T.SelectedIndex)

        txtinPnl1_T.Text = Format(CLng(dbrwTENPONM("CD")), "####0")
        lblinPnl1_T.Text = dbrwTENPONM("CDNM").ToString


    End Sub

    Private Sub cboinPnl1_T_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl1_T.DropDown

        Dim cboControl As ComboBox
        cboControl = sender

        intSaveLeft = cboControl.Left
        intSaveSize = cboControl.Width

        cboControl.SetBounds(txtinPnl1_T.Left, cboControl.Top, intSaveLeft - txtinPnl1_T.Left + cboControl.Size.Width, cboControl.Height)
        cboControl.MaxDropDownItems = 10
        cboControl = Nothing

    End Sub
    Private Sub cboinPnl1_T_DropDownClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl1_T.DropDownClosed
        Dim cboControl As ComboBox
        cboControl = sender

        cboControl.SetBounds(intSaveLeft, cboControl.Top, intSaveSize, cboControl.Height)
        cboControl.Refresh()
        cboControl = Nothing
        'フォーカス処理
        Me.SelectNextControl(txtinPnl1_T, True, True, True, True)

        ' Closing the to-store list also checks whether a single store has been chosen, the same
        ' way as leaving the to-box.
        Call subCobinf()

    End Sub
    Private Sub txtinPnl1_T_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinPnl1_T.LostFocus

        Dim int開K As Integer, int終K As Integer
        Dim strCDNM As String = Nothing  'CD名
        Call fncTENPO_GetNM(CInt(Val(txtinPnl1_T.Text)), strCDNM)
        txtinPnl1_T.Text = Format(CInt(Val(txtinPnl1_T.Text)), "####0")
        lblinPnl1_T.Text = strCDNM


        ' Both boxes hold plain digits after the "####0" formatting, so CInt reads them; a
        ' from-code above the to-code only shows message 16 and the values are kept.
        int開K = CInt(txtinPnl1_F.Text)
        int終K = CInt(txtinPnl1_T.Text)

        If int開K > int終K Then
            If gobjCommDB.FncGET_MSG(16, 16) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
        End If

        Call subCobinf()

    End Sub

    ''' <summary>
    ''' CDに該当する名称を返す（NOTHING返しあり）
    ''' </summary>
    ''' <param name="intTENPO">CD</param>
    ''' <param name="strNM">該当名称</param>
    ''' <returns>TRUE/FALSE</returns>
    ''' <remarks></remarks>
    Private Function fncTENPO_GetNM(ByVal intTENPO As Integer, ByRef strNM As String) As Boolean
        '戻り値初期化
        fncTENPO_GetNM = Nothing

        With gobjTENPO
            '店舗
            .mintKAISYA = gintIni会社
            .mintCD = intTENPO
            .fncTENPO_Check()
            strNM = gobjTENPO.mstrTENPO_Name
        End With

    End Function
#End Region

    Private Sub subCobinf()

        ' The texts are compared after both boxes have been formatted to "####0", so 00012 and 12
        ' count as the same store. A single store locks the store inputs until F3 and loads that
        ' store's planning codes; otherwise the planning combos stay hidden.
        If Me.txtinPnl1_F.Text = Me.txtinPnl1_T.Text Then
            Me.cboinPnl2_F.Visible = True
            Me.cboinPnl2_T.Visible = True

            cboinPnl1_F.Enabled = False
            cboinPnl1_T.Enabled = False
            txtinPnl1_F.Enabled = False
            txtinPnl1_T.Enabled = False


            Call subパネル設定2(1)
        Else
            Me.cboinPnl2_F.Visible = False
            Me.cboinPnl2_T.Visible = False

        End If

    End Sub
#Region "    《ＣＯＭＢＯ選択処理（ＣＤ−>ＣＤＮ）" 'NO.50

    ''' <summary>
    ''' 企画名称の一覧を取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subGetKIKAKNM()
        ' The same one-time schema pattern as the store table, keyed on KIKAKCD; the list is
        ' loaded for the store in txtinPnl1_F, which equals the to-store when subCobinf calls
        ' this.
        Dim dtbColumn() As DataColumn '単項目チェック用

        ReDim dtbColumn(0) '単項目チェック用
        '------------------------------------------------------------------------------------------------------
        '企画名称
        '------------------------------------------------------------------------------------------------------
        If gdtbKIKAKCD.Columns.Count = 0 Then
            dtbColumn(0) = gdtbKIKAKCD.Columns.Add("KIKAKCD", GetType(Integer))
            gdtbKIKAKCD.PrimaryKey = dtbColumn '主キー
            gdtbKIKAKCD.Columns.Add("CDNM", GetType(String))
        End If

        With gobjKIKAMF
            '企画
            .mintKaisya = gintIni会社
            ' Option Strict Off lets the box text be converted to mintTenpo implicitly.
            .mintTenpo = txtinPnl1_F.Text
            .fncSQL_DataTable_DataGridIndex_Get(gdtbKIKAKCD)
        End With


    End Sub
    Sub subSETcob2()

        cboinPnl2_F.DataSource = gdtbKIKAKCD
        cboinPnl2_T.DataSource = gdtbKIKAKCD

        cboinPnl2_F.DisplayMember = "CDNM"
        cboinPnl2_T.DisplayMember = "CDNM"

    End Sub
    '#Region "cboinPnl2_F(開始)"
    ''' <summary>
    ''' 開始確定Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboinPnl2_F_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl2_F.SelectionChangeCommitted
        Dim dbrwKIKAKCDNM As DataRow

        ' As with the store combos, the combo index is the row index in gdtbKIKAKCD.
        dbrwKIKAKCDNM = gdtbKIKAKCD.Rows(cboinPnl2_F.SelectedIndex)

        txtinPnl2_F.Text = Format(CLng(dbrwKIKAKCDNM("KIKAKCD")), "###0")
        lblinPnl2_F.Text = dbrwKIKAKCDNM("CDNM").ToString

        txtinPnl2_T.Focus()

    End Sub
    Private Sub txtinPnl2_F_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinPnl2_F.LostFocus

        ' The store comes from the from-box, and txtinPnl2_T_LostFocus uses the to-box. The two are
        ' equal whenever subCobinf has opened the planning code combos.
        Dim int店舗 As Integer = CInt(txtinPnl1_F.Text)
        Dim int開K As Integer = CInt(Val(txtinPnl2_F.Text))
        Dim int終K As Integer = 0

        Dim strCDNM As String = Nothing  'CD名

        Call fncKIKAK_GetNM(int店舗, int開K, int終K, strCDNM)
        txtinPnl2_F.Text = Format(CInt(Val(txtinPnl2_F.Text)), "####0")
        lblinPnl2_F.Text = strCDNM

    End Sub
    Private Sub cboinPnl2_F_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl2_F.DropDown
        Dim cboControl As ComboBox
        cboControl = sender

        intSaveLeft = cboControl.Left
        intSaveSize = cboControl.Width

        cboControl.SetBounds(txtinPnl2_F.Left, cboControl.Top, intSaveLeft - txtinPnl2_F.Left + cboControl.Size.Width, cboControl.Height)
        cboControl.MaxDropDownItems = 10
        cboControl = Nothing
    End Sub
    Private Sub cboinPnl2_F_DropDownClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl2_F.DropDownClosed
        Dim cboControl As ComboBox
        cboControl = sender

        cboControl.SetBounds(intSaveLeft, cboControl.Top, intSaveSize, cboControl.Height)
        cboControl.Refresh()
        cboControl = Nothing
        'フォーカス処理 
        Me.SelectNextControl(txtinPnl2_F, True, True, True, True)

    End Sub
    '#End Region

    '#Region "cboinPnl2_T(終了)"
    ''' <summary>
    ''' 終了確定Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboinPnl2_T_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl2_T.SelectionChangeCommitted
        Dim dbrwKIKAKCDNM As DataRow
        dbrwKIKAKCDNM = gdtbKIKAKCD.Rows(cboinPnl2_T.SelectedIndex)

        txtinPnl2_T.Text = Format(CLng(dbrwKIKAKCDNM("KIKAKCD")), "###0")
        lblinPnl2_T.Text = dbrwKIKAKCDNM("CDNM").ToString

    End Sub
    Private Sub cboinPnl2_T_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl2_T.DropDown

        Dim cboControl As ComboBox
        cboControl = sender

        intSaveLeft = cboControl.Left
        intSaveSize = cboControl.Width

        cboControl.SetBounds(txtinPnl2_T.Left, cboControl.Top, intSaveLeft - txtinPnl2_T.Left + cboControl.Size.Width, cboControl.Height)
        cboControl.MaxDropDownItems = 10
        cboControl = Nothing

    End Sub
    Private Sub cboinPnl2_T_DropDownClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboinPnl2_T.DropDownClosed
        Dim cboControl As ComboBox
        cboControl = sender

        cboControl.SetBounds(intSaveLeft, cboControl.Top, intSaveSize, cboControl.Height)
        cboControl.Refresh()
        cboControl = Nothing
        'フォーカス処理
        Me.SelectNextControl(txtinPnl2_T, True, True, True, True)

        ' Closing the to-code list checks for a single planning code, the same way as leaving the
        ' to-box.
        Call subCobinf2()

    End Sub

    Private Sub txtinPnl2_T_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinPnl2_T.LostFocus

        Dim int開K As Integer, int終K As Integer
        Dim int店舗 As Integer = CInt(txtinPnl1_T.Text)
        Dim int企画 As Integer = CInt(Val(txtinPnl2_T.Text))
        Dim strCDNM As String = Nothing  'CD名
        Call fncKIKAK_GetNM(int店舗, int企画, 0, strCDNM)
        txtinPnl2_T.Text = Format(CInt(Val(txtinPnl2_T.Text)), "####0")
        lblinPnl2_T.Text = strCDNM


        ' A from-code above the to-code only shows message 16; the search still uses the values as
        ' typed.
        int開K = CInt(txtinPnl2_F.Text)
        int終K = CInt(txtinPnl2_T.Text)

        If int開K > int終K Then
            If gobjCommDB.FncGET_MSG(16, 16) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
        End If

        Call subCobinf2()

    End Sub

    ''' <summary>
    ''' CDに該当する名称を返す（NOTHING返しあり）
    ''' </summary>
    ''' <param name="intKIKAKCD">CD</param>
    ''' <param name="strNM">該当名称</param>
    ''' <returns>TRUE/FALSE</returns>
    ''' <remarks></remarks>
    Private Function fncKIKAK_GetNM(ByVal intTENPO As Integer, ByVal intKIKAKCD As Integer, ByVal intKIKAKMEIS As Integer, ByRef strNM As String) As Boolean
        '戻り値初期化
        fncKIKAK_GetNM = Nothing

        With gobjKIKAMF
            '企画
            .mintKaisya = gintIni会社
            .mintTenpo = intTENPO
        End With


    End Function
#End Region

    Private Sub subCobinf2()

        ' When one planning code is chosen, for example 5 to 5, the planning inputs are locked
        ' until F3 and subパネル設定3 puts the start-date range back to 0000/00/00–9999/99/99.
        If Me.txtinPnl2_F.Text = Me.txtinPnl2_T.Text Then

            cboinPnl2_F.Enabled = False
            cboinPnl2_T.Enabled = False
            txtinPnl2_F.Enabled = False
            txtinPnl2_T.Enabled = False

            Call subパネル設定3(1)
        End If

    End Sub

End Class
