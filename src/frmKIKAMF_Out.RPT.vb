' Prints the rows of the shared table gDBTable as an unbound ActiveReports report. The constructor
' loads the layout and binds each section and control. DataInitialize then defines every field,
' fills the header once from shared globals and the form's range boxes, and sets the progress
' maximum. After that FetchData is called repeatedly, copying one row per call into the fields and
' advancing mintI until it signals EOF. Detail_Format runs for each printed row: it adds a
' bookmark and alternates the background using the counter i.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Public Class RptKIKAMF_Out
    Inherits DataDynamics.ActiveReports.ActiveReport
#Region "クラス内変数定義"
    ''' <summary>
    ''' Index of the next gDBTable row for FetchData; it starts at 0 and is only ever increased.
    ''' </summary>
    Private mintI As Integer
    ''' <summary>
    ''' Stripe counter used by Detail_Format; starts at 1, so the first detail row is odd and gets
    ''' White.
    ''' </summary>
    Private i As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Row count captured once, when the instance is constructed. Rows added to gDBTable after that
    ''' are not fetched, and the table must already exist at construction time.
    ''' </summary>
    Private mintDitailMax As Integer = gDBTable.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
#End Region
#Region " ActiveReports 設計工房で生成されたコード "
#Region " ActiveReport のクラス定義をサポートする Windows フォーム デザイナ "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、ActiveReport 設計工房で必要です。
        InitializeReport()

    End Sub
    'この手順は ActiveReport 設計工房で必要です。
    'ActiveReport 設計工房を使用して変更できます。
    'コード エディタを使用して変更しないでください。
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing

    '呼び出すのに必要。
    Public Sub InitializeReport()

        ' Loads the layout from the embedded resource under this name. The sections and controls
        ' picked out below come from that layout.
        LoadLayout(Me.GetType(), "frmKIKAMF_Out.RptKIKAMF_Out.rpx")

        PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are taken by position, not by name. Reordering or inserting controls in the
        ' layout shifts every later index, which breaks these casts or binds the wrong control.
        LineHead = CType(PageHeader.Controls(0), DataDynamics.ActiveReports.Line)
        txtHead = CType(PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        lblDATE = CType(PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Label1 = CType(PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Label3 = CType(PageHeader.Controls(4), DataDynamics.ActiveReports.Label)
        Label4 = CType(PageHeader.Controls(5), DataDynamics.ActiveReports.Label)
        txtPGMID = CType(PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        txtVer = CType(PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        txtSEQ = CType(PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        txtPage = CType(PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        txtTotalPage = CType(PageHeader.Controls(10), DataDynamics.ActiveReports.TextBox)
        Label5 = CType(PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Label6 = CType(PageHeader.Controls(12), DataDynamics.ActiveReports.Label)
        Line1 = CType(PageHeader.Controls(13), DataDynamics.ActiveReports.Line)
        Label12 = CType(PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Label13 = CType(PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Label14 = CType(PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        lblsTENPO = CType(PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Label16 = CType(PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        lbleTENPO = CType(PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Label15 = CType(PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Label17 = CType(PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Label18 = CType(PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Label19 = CType(PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Label20 = CType(PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Label21 = CType(PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        lblH04 = CType(PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        lblH03 = CType(PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        lblH02 = CType(PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        lblH01 = CType(PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        lblH05 = CType(PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        lblH06 = CType(PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        lblH07 = CType(PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        lblH08 = CType(PageHeader.Controls(33), DataDynamics.ActiveReports.Label)

        lblKIKAKCDNM = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        lblKIKAKCD = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        lblTENPONM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        lblTENPO = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Label = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Label2 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Label7 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Label8 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
    End Sub

#End Region

#End Region

#Region " ActiveReports が生成した変数 "
#End Region

#Region " 改善されたレポート イベント "


    ''' <summary>
    ''' Runs once before the first FetchData. Every field must be added here, because the
    ''' Fields(...) assignments below and in FetchData look fields up by these names.
    ''' </summary>
    Private Sub rptKIKAMF_OUT_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        '***** 変数設定
        'タイトル行
        txtHead.Text = gstrTXT_head
        'レポート列設定
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TENPO_S")
        Me.Fields.Add("TENPO_E")
        Me.Fields.Add("KIKAKCD_S")
        Me.Fields.Add("KIKAKCD_E")
        Me.Fields.Add("STRDATE_S")
        Me.Fields.Add("STRDATE_E")
        Me.Fields.Add("TENPO")
        Me.Fields.Add("TENPONM")
        Me.Fields.Add("KIKAKCD")
        Me.Fields.Add("KIKAKCDNM")
        Me.Fields.Add("STRDATE")
        Me.Fields.Add("ENDDATE")
        Me.Fields.Add("HSDATE")
        Me.Fields.Add("HEDATE")
        Me.Fields.Add("KEIHI")
        Me.Fields.Add("MEMO1")

        'クラス内変数初期値設定
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        '***** 見出し部へのデータセット *****
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' "#######0" prints at least one digit and no group separators, e.g. 42 becomes "42" and 0
        ' becomes "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")

        ' The literal prefix is part of the format pattern, so the stamp shows the moment data
        ' initialization ran, not when each page prints.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' The range values are read from the text boxes of the form instance that My.Forms
        ' returns, as they stand when the report initializes.
        Fields("TENPO_S").Value = My.Forms.mFrmKIKAMF_OUT.txtinPnl1_F.Text
        Fields("TENPO_E").Value = My.Forms.mFrmKIKAMF_OUT.txtinPnl1_T.Text
        Fields("KIKAKCD_S").Value = My.Forms.mFrmKIKAMF_OUT.txtinPnl2_F.Text
        Fields("KIKAKCD_E").Value = My.Forms.mFrmKIKAMF_OUT.txtinPnl2_T.Text
        Fields("STRDATE_S").Value = My.Forms.mFrmKIKAMF_OUT.txtinPnl3_F.Text
        Fields("STRDATE_E").Value = My.Forms.mFrmKIKAMF_OUT.txtinPnl3_T.Text
        ' Each header label takes a fixed entry of mudtItemNM: lblH01 takes entry 2 and lblH02
        ' takes entry 1, and entries 7 and 8 are not used.
        lblH01.Text = mudtItemNM(2)
        lblH02.Text = mudtItemNM(1)
        lblH03.Text = mudtItemNM(3)
        lblH04.Text = mudtItemNM(4)
        lblH05.Text = mudtItemNM(5)
        lblH06.Text = mudtItemNM(6)
        lblH07.Text = mudtItemNM(9)
        lblH08.Text = mudtItemNM(10)
        ' Sets the progress maximum to the captured row count; FetchData then reports the current
        ' index against it.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub
    ''' <summary>
    ''' Called by the engine for each record in unbound mode. Setting EOF False means one more
    ''' record is available, and the fields set here feed that record.
    ''' </summary>
    Private Sub rptKIKAMF_OUT_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData


        '***** フィールド設定

        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If
        With gDBTable.Rows(mintI)
            ' The progress display is updated on every record unless gintPrintType is 1.
            If gintPrintType <> 1 Then
                'プログレスバー表示
                gcntFP.mcntFPintPbar(1) = mintI
                gcntFP.cntsubFP_Disp(6)
            End If
            '----------------------------------------------------------------------------------
            '明細セット
            Fields("TENPO").Value = Format(CType(.Item("TENPO"), Integer), "#0")
            Fields("TENPONM").Value = CStr(.Item("TENPONM"))
            Fields("KIKAKCD").Value = Format(CType(.Item("CD"), Integer), "#0")
            Fields("KIKAKCDNM").Value = CStr(.Item("NM"))
            ' The integer is zero-padded to eight digits and slashes are inserted, e.g. 1234
            ' becomes "0000/12/34".
            Fields("STRDATE").Value = Format(CType(.Item("STRDATE"), Integer), "0000/00/00")
            Fields("ENDDATE").Value = Format(CType(.Item("ENDDATE"), Integer), "0000/00/00")
            ' HSDATE and HEDATE are filled from the same STRDATE and ENDDATE columns as the two
            ' fields above.
            Fields("HSDATE").Value = Format(CType(.Item("STRDATE"), Integer), "0000/00/00")
            Fields("HEDATE").Value = Format(CType(.Item("ENDDATE"), Integer), "0000/00/00")
            ' "#,##0" adds group separators, e.g. 1234567 becomes "1,234,567", and 0 becomes "0".
            Fields("KEIHI").Value = Format(CType(.Item("KEIHI"), Integer), "#,##0")
            Fields("MEMO1").Value = CStr(.Item("MEMO1"))
            '----------------------------------------------------------------------------------

        End With

        'インクリメント
        mintI = mintI + 1

        eArgs.EOF = False
    End Sub
#End Region

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format

    End Sub


    ''' <summary>
    ''' Runs for each detail row as it is formatted, reading the text the detail labels hold for the
    ''' current record.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' A backslash separates levels in an ActiveReports bookmark, so each row is filed under
        ' its TENPO entry, with its KIKAKCD entry one level below.
        Me.Detail.AddBookmark(lblTENPO.Text & ":" & lblTENPONM.Text & "\" & lblKIKAKCD.Text & ":" & lblKIKAKCDNM.Text & "\")
        ' Even counts give WhiteSmoke and odd counts White. Because i is never reset, the striping
        ' runs across the whole report rather than restarting on each page.
        If i Mod 2 = 0 Then
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Me.Detail.BackColor = System.Drawing.Color.White
        End If
        i += 1
    End Sub

    ''' <summary>
    ''' These fields stay Nothing until InitializeReport assigns them from the loaded layout.
    ''' </summary>
    Private LineHead As DataDynamics.ActiveReports.Line
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label12 As DataDynamics.ActiveReports.Label
    Private Label13 As DataDynamics.ActiveReports.Label
    Private Label14 As DataDynamics.ActiveReports.Label
    Private lblsTENPO As DataDynamics.ActiveReports.Label
    Private Label16 As DataDynamics.ActiveReports.Label
    Private lbleTENPO As DataDynamics.ActiveReports.Label
    Private Label15 As DataDynamics.ActiveReports.Label
    Private Label17 As DataDynamics.ActiveReports.Label
    Private Label18 As DataDynamics.ActiveReports.Label
    Private Label19 As DataDynamics.ActiveReports.Label
    Private Label20 As DataDynamics.ActiveReports.Label
    Private Label21 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblKIKAKCDNM As DataDynamics.ActiveReports.Label
    Private lblKIKAKCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Label8 As DataDynamics.ActiveReports.Label

End Class
