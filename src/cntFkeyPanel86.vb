'==========================================================================================
' ファンクションキーバー（cntFkeyPanel86）
'   F1～F12 のボタン（mcntFPstrL_NAME / mcntFPstrB_NAME の表記、mcntFPcolBColor / FColor の色、
'   mcntFPintF_FUNC で有効）、メッセージ行（mcntFPstrMsg）、プログレスバー（mcntFPintPbar(0) 最大、(1) 値）
'   有効なキーが押される（cntFkey_Down_Chk、ボタンのクリック）と cntFkey_Down(キー番号) を起こす
'==========================================================================================
Namespace Global.cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits UserControl

        Public Event cntFkey_Down(ByVal e As Integer)

        ''' <summary>
        ''' Slots 0 to 24 exist, but this class shows and checks only 1 to 12. Other indexes in that
        ''' range stay False unless set.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer

        ''' <summary>
        ''' Index 0 is left unused, so the array index equals the key number.
        ''' </summary>
        Private mbtnKey(12) As Button
        Private mlblMsg As New Label With {.Bounds = New Rectangle(0, 48, 788, 20), .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Private mpgbBar As New ProgressBar With {.Bounds = New Rectangle(0, 71, 788, 18)}

        Public Sub New()
            For intKey As Integer = 1 To 12
                '4 キーごとに間を空ける
                mbtnKey(intKey) = New Button With {.Tag = intKey, .TabStop = False, .Bounds = New Rectangle((intKey - 1) * 64 + (intKey - 1) \ 4 * 10, 0, 62, 44)}
                ' The Tag carries the key number, so a click goes through the same enabled check
                ' as a key press.
                AddHandler mbtnKey(intKey).Click, Sub(sender, e) cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
                Controls.Add(mbtnKey(intKey))
            Next
            Controls.Add(mlblMsg)
            Controls.Add(mpgbBar)
        End Sub

        ''' <summary>キー・メッセージ・プログレスバーの設定をクリア</summary>
        Public Sub mcntFP_Init()
            ' ReDim without Preserve resets every slot to False, Nothing or an empty Color. The
            ' buttons change only at the next cntsubFP_Disp(1).
            ReDim mcntFPintF_FUNC(24)
            ReDim mcntFPstrL_NAME(24)
            ReDim mcntFPstrB_NAME(24)
            ReDim mcntFPcolBColor(24)
            ReDim mcntFPcolFColor(24)
            ReDim mcntFPintPbar(1)
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>表示　1:キー　5:メッセージ　6:プログレスバー</summary>
        Public Sub cntsubFP_Disp(ByVal intKBN As Integer)
            ' Values other than 1, 5 and 6 do nothing.
            Select Case intKBN
                Case 1
                    For intKey As Integer = 1 To 12
                        With mbtnKey(intKey)
                            .Text = mcntFPstrL_NAME(intKey) & vbNewLine & mcntFPstrB_NAME(intKey)
                            .BackColor = mcntFPcolBColor(intKey)
                            .ForeColor = mcntFPcolFColor(intKey)
                            .Enabled = mcntFPintF_FUNC(intKey)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    ' Refresh paints at once, so the message shows even while a long loop keeps
                    ' the window from processing paint messages.
                    mlblMsg.Refresh()
                Case 6
                    ' Maximum is set before Value because a ProgressBar throws for a Value outside
                    ' its range. Negative maxima become 0.
                    mpgbBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    ' For example, with a maximum of 100, a value of 150 shows as 100 and a value
                    ' of -3 shows as 0.
                    mpgbBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpgbBar.Maximum)
                    mpgbBar.Refresh()
            End Select
        End Sub

        ''' <summary>キー n が有効なら cntFkey_Down(n)</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' A key outside 0 to 24 throws. A disabled key raises nothing.
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub
    End Class

End Namespace
