'==========================================================================================
' スタブ：帳票エンジンの代役（出来上がった帳票・ビューア・PDF 出力・仮想プリンタ）
' Document.Print は実際のプリンタの代わりに、環境変数 KIKAMF_PRINTER_DIR のフォルダ
' （無ければ一時フォルダ）へ、ページを PDF ファイル Print_日時.pdf として書き出す。
'==========================================================================================
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

''' <summary>Run で出来た帳票（ページとしおり）</summary>
Public Class Document
    Public ReadOnly Property Pages As New List(Of Page)
    ''' <summary>しおり文字列とページ番号（0 から）</summary>
    Public ReadOnly Property Bookmarks As New List(Of KeyValuePair(Of String, Integer))
    Public Property PageWidth As Single
    Public Property PageHeight As Single

    ''' <summary>仮想プリンタへ印刷する</summary>
    Public Sub Print()
        Dim strDir As String = Environment.GetEnvironmentVariable("KIKAMF_PRINTER_DIR")
        If String.IsNullOrEmpty(strDir) Then strDir = Path.GetTempPath
        Call New PdfExport().Export(Me, Path.Combine(strDir, "Print_" & Format(Now, "yyyyMMdd_HHmmss_fff") & ".pdf"))
    End Sub
End Class

''' <summary>1 ページ分の描画</summary>
Public Class Page
    Friend mlstDraw As New List(Of Action(Of Graphics))

    Public Sub Draw(ByVal g As Graphics)
        For Each subDraw In mlstDraw
            subDraw(g)
        Next
    End Sub
End Class

''' <summary>帳票のページを縦に並べて見せるビューア</summary>
Public Class Viewer
    Inherits ScrollableControl
    Private mdoc As Document

    Public Sub New()
        AutoScroll = True
        DoubleBuffered = True
        BackColor = Color.Gray
    End Sub

    Public Property Document As Document
        Get
            Return mdoc
        End Get
        Set(ByVal value As Document)
            mdoc = value
            AutoScrollMinSize = New Size(CInt(mdoc.PageWidth) + 20, (CInt(mdoc.PageHeight) + 10) * mdoc.Pages.Count + 10)
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If mdoc Is Nothing Then Return
        e.Graphics.TranslateTransform(AutoScrollPosition.X + 10, AutoScrollPosition.Y + 10)
        For Each pag As Page In mdoc.Pages
            e.Graphics.FillRectangle(Brushes.White, 0, 0, mdoc.PageWidth, mdoc.PageHeight)
            pag.Draw(e.Graphics)
            e.Graphics.TranslateTransform(0, mdoc.PageHeight + 10)
        Next
    End Sub
End Class

''' <summary>PDF 出力（ページは画像、しおりはアウトライン）</summary>
Public Class PdfExport
    Public Sub Export(ByVal doc As Document, ByVal strFile As String)
        Using pdf As New PdfDocument
            For Each pag As Page In doc.Pages
                Dim pdfPage As PdfPage = pdf.AddPage
                pdfPage.Width = XUnit.FromPoint(doc.PageWidth * 0.72)
                pdfPage.Height = XUnit.FromPoint(doc.PageHeight * 0.72)
                '200dpi の画像に描いて貼る
                Using bmp As New Bitmap(CInt(doc.PageWidth * 2), CInt(doc.PageHeight * 2)), stm As New MemoryStream
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        g.ScaleTransform(2, 2)
                        pag.Draw(g)
                    End Using
                    bmp.Save(stm, ImageFormat.Png)
                    stm.Position = 0
                    Using xg As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        ' Each page is a single picture, so text in the exported PDF cannot be
                        ' selected or searched, unlike the library's PdfExport, which writes real
                        ' text.
                        xg.DrawImage(XImage.FromStream(stm), 0, 0, pdfPage.Width.Point, pdfPage.Height.Point)
                    End Using
                End Using
            Next

            'しおり："\" ごとに一段下げ、同じ見出しはまとめる
            For Each bmk In doc.Bookmarks
                Dim colOutline As PdfOutlineCollection = pdf.Outlines
                For Each strTitle As String In bmk.Key.Split({"\"c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim otl As PdfOutline = colOutline.FirstOrDefault(Function(o) o.Title = strTitle)
                    If otl Is Nothing Then otl = colOutline.Add(strTitle, pdf.Pages(bmk.Value), True)
                    colOutline = otl.Outlines
                Next
            Next
            pdf.Save(strFile)
        End Using
    End Sub
End Class
