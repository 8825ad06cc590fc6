'==========================================================================================
' 帳票：RptKIKAMF_Out のフィールド・帯・しおり、F5 の表示、F7 の PDF、F6 の印字
'==========================================================================================
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Public Class ReportTests

    <Fact>
    Public Sub Report_OverThreeRows_SetsFieldsBandsAndBookmarks_F5ShowsIt()
        subPrepare(gcstrRows)
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        ' Stores 1 to 2 leave three rows: store 1 codes 100 and 101, and store 2 code 100.
        frm.txtinPnl1_T.Text = "2"
        frm.CntFP.cntFkey_Down_Chk(11)

        ' The report reads the list the form just searched. After Run, its fields hold the range
        ' bounds and the last row's values.
        Dim rpt As New RptKIKAMF_Out
        rpt.Run()
        ' The range fields show stores 1 to 2 and the default plan range; the start date integer
        ' comes out with slashes.
        Assert.Equal("1,2,1,999999,2,駅前店,100,駅前セール,2026/04/01,800",
                     String.Join(",", {"TENPO_S", "TENPO_E", "KIKAKCD_S", "KIKAKCD_E", "TENPO", "TENPONM", "KIKAKCD", "KIKAKCDNM", "STRDATE", "KEIHI"}.Select(Function(s) rpt.Fields(s).Value)))
        ' There is one bookmark per row, store then plan, in list order.
        Assert.Equal({"1:本店\100:春の企画\", "1:本店\101:夏の企画\", "2:駅前店\100:駅前セール\"}, rpt.Document.Bookmarks.Select(Function(b) b.Key))
        '1 行目は白、2 行目は WhiteSmoke（明細は 40 + 152 から 20 ずつ）
        Using bmp As New Bitmap(827, 1169), g As Graphics = Graphics.FromImage(bmp)
            rpt.Document.Pages(0).Draw(g)
            Assert.Equal({Color.White.ToArgb, Color.WhiteSmoke.ToArgb}, {bmp.GetPixel(45, 202).ToArgb, bmp.GetPixel(45, 222).ToArgb})
        End Using

        Dim intPages As Integer = 0
        ' The preview answer records the viewer's page count and then closes it.
        gsubAnswer = Sub(dlg)
                         intPages = CType(dlg, mFrmRptPrint).Viewer1.Document.Pages.Count
                         dlg.Close()
                     End Sub
        frm.CntFP.cntFkey_Down_Chk(5)
        ' Three rows fit on one page.
        Assert.Equal(1, intPages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Pdf_AndPrint_GoOverTwoPagesWithANestedOutline()
        '店舗 1 に 50 企画、店舗 2 に 1 企画：1 ページ 45 行なので 2 ページ
        subPrepare(gcstrRows.Substring(0, gcstrRows.IndexOf("INSERT INTO KIKAMF")) &
                   "WITH RECURSIVE N(I) AS (SELECT 1 UNION ALL SELECT I + 1 FROM N WHERE I < 50) " &
                   "INSERT INTO KIKAMF SELECT 1, 1, I, '企画' || I, 20260101, 20260131, 0, 0, I, '' FROM N;" &
                   "INSERT INTO KIKAMF VALUES (1, 2, 7, '駅前', 20260101, 20260131, 0, 0, 0, '')")
        ' The search run on opening uses the default ranges, so all 51 rows are listed.
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        Dim strPdf As String = Path.Combine(gstrWork, "list.pdf")
        gsubAnswer = fncSaveAs(strPdf)
        ' F7 saves the PDF through the save dialog.
        frm.CntFP.cntFkey_Down_Chk(7)

        Using pdf As PdfDocument = PdfReader.Open(strPdf, PdfDocumentOpenMode.Import)
            Assert.Equal(2, pdf.PageCount)
            ' Top-level outline entries are the stores, and their plans hang beneath them as
            ' code:name.
            Assert.Equal({"1:本店", "2:駅前店"}, pdf.Outlines.Select(Function(o) o.Title))
            Assert.Equal(50, pdf.Outlines(0).Outlines.Count)
            Assert.Equal({"1:企画1", "7:駅前"}, {pdf.Outlines(0).Outlines(0).Title, pdf.Outlines(1).Outlines(0).Title})
        End Using

        '即印字は仮想プリンタのフォルダへ同じページを
        Environment.SetEnvironmentVariable("KIKAMF_PRINTER_DIR", gstrWork)
        frm.CntFP.cntFkey_Down_Chk(6)
        ' subPrepare emptied the work folder and list.pdf does not match Print_*, so Single finds
        ' only the printed file.
        Using pdf As PdfDocument = PdfReader.Open(Directory.GetFiles(gstrWork, "Print_*.pdf").Single, PdfDocumentOpenMode.Import)
            Assert.Equal(2, pdf.PageCount)
        End Using
        frm.Close()
    End Sub

End Class
