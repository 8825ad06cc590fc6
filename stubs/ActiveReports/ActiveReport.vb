'==========================================================================================
' スタブ：帳票エンジン（DataDynamics.ActiveReports）の代役
' 市販の帳票エンジンはどのレジストリにも無いため、プロジェクトが呼ぶメンバーだけを持つ簡易な
' 描画エンジンに置き換える。レイアウト（.rpx）は本スタブ独自の簡易 XML で、単位は 1/100 インチ。
' Run はページごとにページヘッダ、明細（FetchData のたびにフィールドをバインド → Format）、
' ページフッタを組み、明細がページに入り切らなくなったら改ページする。
' 表示は Viewer、PDF 出力は PdfExport（PDFsharp）、印刷は仮想プリンタ（Document.Print）が行う。
'==========================================================================================
Imports System.Xml.Linq

''' <summary>レポート本体</summary>
Public Class ActiveReport
    Public Event DataInitialize As EventHandler
    Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

    Public Class FetchEventArgs
        Inherits EventArgs
        Public Property EOF As Boolean = True
    End Class

    Public ReadOnly Property Sections As New Dictionary(Of String, Section)
    Public ReadOnly Property Fields As New FieldCollection
    Public ReadOnly Property Document As New Document
    Friend Margin As Single

    ''' <summary>埋め込みリソースのレイアウトを読み込み、セクションとコントロールを作る</summary>
    Public Sub LoadLayout(ByVal typReport As Type, ByVal strResource As String)
        Dim xRoot As XElement
        Using stm As Stream = typReport.Assembly.GetManifestResourceStream(strResource)
            xRoot = XDocument.Load(stm).Root
        End Using
        Document.PageWidth = CSng(xRoot.@PageWidth)
        Document.PageHeight = CSng(xRoot.@PageHeight)
        Margin = CSng(xRoot.@Margin)

        For Each xSec As XElement In xRoot.Elements
            Dim sec As Section = CType(Activator.CreateInstance(Type.GetType(GetType(Section).Namespace & "." & xSec.Name.LocalName)), Section)
            sec.Height = CSng(xSec.@Height)
            sec.mdocParent = Document
            For Each xCtl As XElement In xSec.Elements
                Dim ctl As ARControl = CType(Activator.CreateInstance(Type.GetType(GetType(Section).Namespace & "." & xCtl.Name.LocalName)), ARControl)
                ctl.Text = If(xCtl.@Text, "")
                ctl.DataField = If(xCtl.@DataField, "")
                ctl.Summary = xCtl.@Summary
                ctl.Left = CSng(xCtl.@Left)
                ctl.Top = CSng(xCtl.@Top)
                ctl.Width = CSng(xCtl.@Width)
                ctl.Height = CSng(xCtl.@Height)
                ctl.FontSize = CSng(If(xCtl.@FontSize, "9"))
                ctl.Bold = (xCtl.@Bold = "True")
                ctl.Align = CType([Enum].Parse(GetType(StringAlignment), If(xCtl.@Align, "Near")), StringAlignment)
                sec.Controls.Add(ctl)
            Next
            Sections.Add(xSec.@Name, sec)
        Next
    End Sub

    ''' <summary>データを読み切るまで明細を並べてページを作る</summary>
    Public Sub Run()
        ' First throws if the layout lacks a PageHeader, Detail or PageFooter section, whereas an
        ' ActiveReports report can run without a page header or footer.
        Dim secHead As Section = Sections.Values.OfType(Of PageHeader).First
        Dim secDetail As Section = Sections.Values.OfType(Of Detail).First
        Dim secFoot As Section = Sections.Values.OfType(Of PageFooter).First
        Dim sngBottom As Single = Document.PageHeight - Margin - secFoot.Height
        Dim pag As Page = Nothing
        Dim sngY As Single

        RaiseEvent DataInitialize(Me, EventArgs.Empty)
        Do
            Dim eArgs As New FetchEventArgs
            RaiseEvent FetchData(Me, eArgs)
            If eArgs.EOF Then Exit Do
            If pag Is Nothing OrElse sngY + secDetail.Height > sngBottom Then
                pag = New Page
                Document.Pages.Add(pag)
                sngY = Margin + secHead.Height
            End If
            secDetail.subPrint(Me, pag, sngY)
            sngY += secDetail.Height
        Loop
        If Document.Pages.Count = 0 Then Document.Pages.Add(New Page)

        'ヘッダ・フッタは総ページ数が決まってから
        For intPage As Integer = 1 To Document.Pages.Count
            ' Only page-header controls get the page number and page count here. A footer control
            ' with such a Summary keeps its layout text, unlike ActiveReports, where these
            ' summaries also work in the page footer.
            For Each ctl As ARControl In secHead.Controls
                If ctl.Summary = "PageNumber" Then ctl.Text = intPage.ToString
                If ctl.Summary = "PageCount" Then ctl.Text = Document.Pages.Count.ToString
            Next
            secHead.subPrint(Me, Document.Pages(intPage - 1), Margin)
            secFoot.subPrint(Me, Document.Pages(intPage - 1), sngBottom)
        Next
    End Sub
End Class

''' <summary>フィールド（名前で引く）</summary>
Public Class FieldCollection
    Inherits Dictionary(Of String, Field)
    Public Overloads Sub Add(ByVal strName As String)
        MyBase.Add(strName, New Field)
    End Sub
End Class

Public Class Field
    Public Property Value As Object
End Class

''' <summary>セクション（ページヘッダ・明細・ページフッタ）</summary>
Public Class Section
    Public Event Format As EventHandler
    Public Property Height As Single
    Public Property BackColor As Color = Color.Transparent
    Public ReadOnly Property Controls As New List(Of ARControl)
    Friend mdocParent As Document

    ''' <summary>フィールドをバインドし、Format の後の姿をページに描き込む</summary>
    Friend Sub subPrint(ByVal rpt As ActiveReport, ByVal pag As Page, ByVal sngTop As Single)
        For Each ctl As ARControl In Controls
            If ctl.DataField <> "" Then ctl.Text = CStr(rpt.Fields(ctl.DataField).Value)
        Next
        RaiseEvent Format(Me, EventArgs.Empty)

        Dim brsBack As New SolidBrush(BackColor)
        Dim rctBand As New RectangleF(rpt.Margin, sngTop, mdocParent.PageWidth - rpt.Margin * 2, Height)
        pag.mlstDraw.Add(Sub(g) g.FillRectangle(brsBack, rctBand))
        For Each ctl As ARControl In Controls
            pag.mlstDraw.Add(ctl.fncDraw(rpt.Margin, sngTop))
        Next
    End Sub
End Class

Public Class PageHeader
    Inherits Section
End Class

Public Class Detail
    Inherits Section
    ''' <summary>しおり（"\" で階層）を今のページに付ける</summary>
    Public Sub AddBookmark(ByVal strLabel As String)
        mdocParent.Bookmarks.Add(New KeyValuePair(Of String, Integer)(strLabel, mdocParent.Pages.Count - 1))
    End Sub
End Class

Public Class PageFooter
    Inherits Section
End Class

''' <summary>コントロール（位置はセクション内、単位 1/100 インチ）</summary>
Public MustInherit Class ARControl
    Public Property Text As String
    Public Property DataField As String
    Friend Left, Top, Width, Height, FontSize As Single
    Friend Bold As Boolean
    Friend Align As StringAlignment
    Friend Summary As String

    ''' <summary>今の文字で描く処理（ページに積む）</summary>
    Friend Overridable Function fncDraw(ByVal sngX As Single, ByVal sngY As Single) As Action(Of Graphics)
        Dim strText As String = Text
        Dim rct As New RectangleF(Left + sngX, Top + sngY, Width, Height)
        ' The font face is fixed, so every control draws in this one face, whereas ActiveReports
        ' controls carry their own Font.
        Dim fnt As New Font("ＭＳ ゴシック", FontSize * 100 / 72, If(Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World)
        Dim sfm As New StringFormat With {.Alignment = Align, .LineAlignment = StringAlignment.Center}
        Return Sub(g) g.DrawString(strText, fnt, Brushes.Black, rct, sfm)
    End Function
End Class

Public Class TextBox
    Inherits ARControl
End Class

Public Class Label
    Inherits ARControl
End Class

''' <summary>線（Left, Top から Width, Height だけ先まで）</summary>
Public Class Line
    Inherits ARControl
    Friend Overrides Function fncDraw(ByVal sngX As Single, ByVal sngY As Single) As Action(Of Graphics)
        Dim ptf1 As New PointF(Left + sngX, Top + sngY)
        Dim ptf2 As New PointF(Left + Width + sngX, Top + Height + sngY)
        Return Sub(g) g.DrawLine(Pens.Black, ptf1, ptf2)
    End Function
End Class
