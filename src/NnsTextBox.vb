'==========================================================================================
' 入力テキストボックス（NnsTextBox）
'   NUMBER_MODE は数字のみ、DATE_MODE は数字と "/" のみ受け付ける（画面が CInt で読むため）
'   NnsMaxByte は Shift-JIS のバイト数（全角 2 バイト）で入力を抑える
'   NnsNextFocus：Enter で次のコントロールへ　NnsSelAll：入った時に全選択
'==========================================================================================
Namespace Global.NnsTextBox

    ''' <summary>
    ''' Of the properties below, only NnsMode, NnsMaxByte, NnsNextFocus and NnsSelAll are read in
    ''' this class; the others are only stored.
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public Enum USE_MODE
            ANY_MODE
            NUMBER_MODE
            DATE_MODE
        End Enum

        Public Enum CHAR_MODE
            Both
        End Enum

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' Control characters such as Backspace skip both checks, so deleting is never blocked
            ' by the mode or the byte limit.
            If Not Char.IsControl(e.KeyChar) Then
                Dim blnDigit As Boolean = (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c)
                Select Case NnsMode
                    Case USE_MODE.NUMBER_MODE
                        e.Handled = Not blnDigit
                    Case USE_MODE.DATE_MODE
                        e.Handled = Not (blnDigit OrElse e.KeyChar = "/"c)
                End Select
                '選択部分を置き換えた後のバイト数
                Dim strNew As String = Text.Remove(SelectionStart, SelectionLength) & e.KeyChar
                If Encoding.GetEncoding("shift_jis").GetByteCount(strNew) > NnsMaxByte Then e.Handled = True
            End If
            ' The base call comes after Handled is set, so KeyPress handlers outside the class
            ' still see the key and can read or change the refusal.
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus Then
                ' This keeps the Enter key from also producing a KeyPress character in the box.
                e.SuppressKeyPress = True
                FindForm().SelectNextControl(Me, True, True, True, True)
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            If NnsSelAll Then SelectAll()
            MyBase.OnEnter(e)
        End Sub
    End Class

End Namespace
