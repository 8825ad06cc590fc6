'==========================================================================================
' 帳票出力画面：一覧（gDBTable）から RptKIKAMF_Out を作り、gintPrintType に従って出力する
'   1:画面に表示（閉じるまで）　2:即印字　3:ＰＤＦ書出し（gobjCommDB.mstrCSV_Write_File_Name）
'==========================================================================================
Imports DataDynamics.ActiveReports

Public Class mFrmRptPrint

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim rpt As New RptKIKAMF_Out
        ' Run is called first because all three outputs need the finished pages.
        rpt.Run()

        Select Case gintPrintType
            Case 1    '表示
                Viewer1.Document = rpt.Document
            Case 2    '即印字
                rpt.Document.Print()
                Me.Close()
            Case 3    'ＰＤＦ書出し
                ' The file name is the one chosen earlier through pfcCSV_Write_Main. Any
                ' gintPrintType other than 1, 2 or 3 leaves the form open and empty.
                Call New PdfExport().Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

End Class
