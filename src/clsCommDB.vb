'==========================================================================================
' 共通クラス：初期設定（XML）、データベース接続、システム日付、メッセージ、
'             ＣＳＶ（ＰＤＦ）書出しダイアログとＣＳＶ書込み、ログ出力
'==========================================================================================
Imports System.Data.OracleClient
Imports System.Xml.Serialization

Namespace Global.clsCommDB

    Public Class clsCommDB
        Private Const mcstrIniFile As String = "SysIni.xml"    '初期設定（実行ファイルと同じフォルダ）

        ''' <summary>
        ''' mstrPATH must be set before pfc共通開始, pfcDBOpen or psbログ出力, because Path.Combine throws
        ''' on Nothing.
        ''' </summary>
        Public mstrPATH As String
        Public Xml初期設定 As New cls初期設定
        ''' <summary>
        ''' This flag is true only after a successful read. psb共通終了 checks it, so a failed read
        ''' never overwrites the file with default values.
        ''' </summary>
        Private mblnIni読込 As Boolean
        ''' <summary>
        ''' One connection is shared by every method here that builds a command on it. FncGET_MSG
        ''' needs it open, which pfcDBOpen does.
        ''' </summary>
        Public mcnnMate As New OracleConnection
        ''' <summary>
        ''' The yyyymmdd form tops out at 99991231, so it always fits an Integer.
        ''' </summary>
        Public mintSYSDATE As Integer          'yyyymmdd
        Public mintSYSDATE_Time As Integer     'hhmmss
        Public mintPrintSEQ_999 As Integer
        Public mstrMsg_1 As String
        'ＣＳＶ（ＰＤＦ）書出しダイアログ
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer   '0:選択　1:キャンセル　2:拡張子違い　9:エラー

        ''' <summary>初期設定ファイルの項目</summary>
        Public Class cls初期設定
            Public Xml会社 As Integer
            Public Xml店舗 As Integer
            Public Xml担当者 As Long
            Public XmlDB As String            'データベース（Data Source、相対なら実行フォルダから）
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As Integer
            Public XmlPDF_PATH As String
        End Class

        ''' <summary>共通開始：初期設定を読む（読めなければ False、objPara は呼出元の引数で未使用）</summary>
        Public Function pfc共通開始(ByVal objPara As Object) As Boolean
            ' The flag is reset first so that a failed re-read also blocks the write-back.
            mblnIni読込 = False
            Try
                Using sr As New StreamReader(Path.Combine(mstrPATH, mcstrIniFile))
                    ' A missing file or bad XML lands in the empty Catch. Xml初期設定 then keeps its
                    ' previous object, because the assignment is never reached.
                    Xml初期設定 = CType(New XmlSerializer(GetType(cls初期設定)).Deserialize(sr), cls初期設定)
                End Using
                mblnIni読込 = True
            Catch ex As Exception
            End Try
            Return mblnIni読込
        End Function

        ''' <summary>共通終了：読んだ初期設定を書き戻す</summary>
        Public Sub psb共通終了()
            If mblnIni読込 = False Then Exit Sub
            ' There is no Try here, so a write error goes to the caller.
            Using sw As New StreamWriter(Path.Combine(mstrPATH, mcstrIniFile))
                Call New XmlSerializer(GetType(cls初期設定)).Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>初期設定のデータベースに接続</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' When XmlDB is an absolute path, Path.Combine returns it unchanged. A relative
                ' name is resolved under mstrPATH.
                mcnnMate.ConnectionString = "Data Source=" & Path.Combine(mstrPATH, Xml初期設定.XmlDB)
                mcnnMate.Open()
                ' This line runs only after Open returns, so the flag is set only for a connection
                ' that opened.
                frmKIKAMF_Out.blnDBOpen = True
                Return True
            Catch ex As Exception
                psbログ出力(ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>システム日付・時刻</summary>
        Public Function pfcGetSysdate() As Boolean
            ' Now is read once so the date and the time come from the same instant. Two separate
            ' reads could straddle midnight.
            Dim dtmNow As Date = Now
            mintSYSDATE = CInt(Format(dtmNow, "yyyyMMdd"))
            ' Leading zeros drop in the Integer. For example, 09:05:00 becomes 90500 and 14:05:09
            ' becomes 140509.
            mintSYSDATE_Time = CInt(Format(dtmNow, "HHmmss"))
            Return True
        End Function

        ''' <summary>メッセージマスタの文言を mstrMsg_1 に（無ければ False）</summary>
        Public Function FncGET_MSG(ByVal intKBN As Integer, ByVal intNO As Integer) As Boolean
            Dim cmd As New OracleCommand("SELECT MSG FROM MSGMF WHERE MSGKBN = :KBN AND MSGNO = :NO", mcnnMate)
            Dim dtb As New DataTable
            cmd.Parameters.Add("KBN", intKBN)
            cmd.Parameters.Add("NO", intNO)
            ' A database error has already been shown by pfcSQL_Fill. When no row is found, the
            ' method returns False silently and mstrMsg_1 keeps the previous message.
            If pfcSQL_Fill(cmd, dtb) = False OrElse dtb.Rows.Count = 0 Then Return False
            ' A NULL MSG makes CStr throw.
            mstrMsg_1 = CStr(dtb.Rows(0)("MSG"))
            Return True
        End Function

        ''' <summary>SQL の結果を表に読み込む（エラーは表示して False）</summary>
        Public Shared Function pfcSQL_Fill(ByVal cmd As OracleCommand, ByVal dtb As DataTable) As Boolean
            Try
                Call New OracleDataAdapter(cmd).Fill(dtb)
                Return True
            Catch ex As Exception
                MsgBox("データベースの読込みでエラーが発生しました。" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function

        ''' <summary>保存ダイアログで書出しファイルを選ぶ（結果は mintCSV_Write_Status）</summary>
        Public Function pfcCSV_Write_Main() As Boolean
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    ' On cancel, mstrCSV_Write_File_Name and mstrCSV_Write_Path keep their earlier
                    ' values.
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf String.Compare(Path.GetExtension(dlg.FileName), mstrCSV_Write_Filter_Chk, True) <> 0 Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        ' The chosen folder is remembered, so the next dialog opens there.
                        mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                psbログ出力(ex.Message)
                mintCSV_Write_Status = 9
            End Try
            Return mintCSV_Write_Status = 0
        End Function

        ''' <summary>選んだファイルに 1 行書く（blnAppend False で新規）</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                ' With blnAppend False, an existing file is overwritten. Each call opens and
                ' closes the file for one line.
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Encoding.GetEncoding("shift_jis"))
                    sw.WriteLine(strText)
                End Using
                Return True
            Catch ex As Exception
                ' The program ID is prefixed so the log shows which caller failed.
                psbログ出力(strPGMID & "," & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>ログファイル（実行フォルダの プログラムID.log）に日時付きで 1 行</summary>
        Public Sub psbログ出力(ByVal strMsg As String)
            ' Nothing catches errors here, so a failed log write escapes from the Catch blocks
            ' that call this method.
            File.AppendAllText(Path.Combine(mstrPATH, frmKIKAMF_Out.gstrPGMID & ".log"), Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strMsg & vbNewLine)
        End Sub
    End Class

End Namespace
