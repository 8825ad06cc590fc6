'==========================================================================================
' プログラム共通変数
'==========================================================================================
Module modGlobal
    '共通クラス
    Public gobjCommDB As New clsCommDB.clsCommDB
    ''' <summary>
    ''' These objects get their connection and keys assigned elsewhere; nothing in this module sets
    ''' their fields.
    ''' </summary>
    Public gobjKIKAMF As New clsKIKAMF.clsKIKAMF
    Public gobjTENPO As New clsTENPO.clsTENPO
    '一覧の取得データ（帳票・ＣＳＶの元）
    Public gDBTable As New DataTable
    'コンボ用（店舗：CD,CDNM　企画：KIKAKCD,CDNM）
    Public gdtbTENPO As New DataTable
    ''' <summary>
    ''' Reloads go through Clear, so the same table object stays bound.
    ''' </summary>
    Public gdtbKIKAKCD As New DataTable
    'ファンクションキー（帳票の進捗表示用）
    Public gcntFP As cntFkeyPanel86.cntFkeyPanel86
    '帳票出力区分　1:表示　2:即印字　3:ＰＤＦ
    Public gintPrintType As Integer
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public blnDBOpen As Boolean      'pfcDBOpen で接続した（終了時に閉じる）
    '初期設定（XML）
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public glngIni担当者 As Long
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer    '1:前回のＣＳＶフォルダを開く
    Public gstrIniPDF_PATH As String
    'プログラム情報・帳票タイトル
    Public gstrPGMID As String = "KIKAMF_OUT"
    Public gstrVER As String = "1.0.0"
    Public gstrTXT_head As String = "企画マスターリスト"
    '項目名称（添字で引く）
    Public mudtItemNM() As String = {"", "店舗名", "店舗", "企画コード", "企画名", "開始日", "終了日", "販売開始日", "販売終了日", "経費", "メモ"}
End Module
