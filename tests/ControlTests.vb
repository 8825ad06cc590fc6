'==========================================================================================
' 自社コントロール：ファンクションキーバーと NnsTextBox
'==========================================================================================
Public Class ControlTests

    <Fact>
    Public Sub FkeyBar_DisabledKeysRaiseNothing_EnabledKeyRaisesItsNumber()
        ' With no plan rows, the search that fncOpen runs already shows one not-found message.
        subPrepare("")
        Dim frm As mFrmKIKAMF_OUT = fncOpen()
        Dim lstKey As New List(Of Integer)
        ' Records each key number the bar raises.
        AddHandler frm.CntFP.cntFkey_Down, Sub(e) lstKey.Add(e)
        '検索前の F3、一覧表示モードの F12 は無効
        frm.CntFP.cntFkey_Down_Chk(3)
        frm.CntFP.cntFkey_Down_Chk(12)
        ' Clicks the bar's button tagged 11, going through the button rather than
        ' cntFkey_Down_Chk.
        fncControls(frm.CntFP).OfType(Of Button).Single(Function(b) CInt(b.Tag) = 11).PerformClick()
        Assert.Equal({11}, lstKey)
        ' One message comes from opening and one from the click; the disabled keys added none.
        Assert.Equal({"対象データは見つかりませんでした", "対象データは見つかりませんでした"}, glstMsg)
        frm.Close()
    End Sub

    ''' <summary>キー入力を受け付けたか（OnKeyPress をそのまま通す）</summary>
    Private Class NnsProbe
        Inherits NnsTextBox.NnsTextBox
        ''' <summary>
        ''' Returns True when OnKeyPress left the key unhandled, meaning the box accepted it.
        ''' </summary>
        Public Function fncType(ByVal chrKey As Char) As Boolean
            Dim e As New KeyPressEventArgs(chrKey)
            ' Calling the protected handler directly needs no window or focus.
            OnKeyPress(e)
            Return Not e.Handled
        End Function
    End Class

    <Fact>
    Public Sub NnsTextBox_RefusesLettersInNumberAndDateMode_CountsFullWidthAsTwoBytes()
        Dim txt As New NnsProbe With {.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NUMBER_MODE}
        Assert.Equal({False, True, False}, {txt.fncType("a"c), txt.fncType("5"c), txt.fncType("/"c)})
        txt.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE_MODE
        Assert.Equal({False, True, True}, {txt.fncType("a"c), txt.fncType("5"c), txt.fncType("/"c)})

        txt.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.ANY_MODE
        txt.NnsMaxByte = 5
        txt.Text = "abc"
        ' "abc" is 3 bytes and a full-width character counts as 2, so the total of 5 fits
        ' NnsMaxByte.
        Assert.True(txt.fncType("あ"c))
        txt.Text = "abcd"
        ' With "abcd" (4 bytes), a full-width character would make 6 and is refused, while "e"
        ' makes 5 and is accepted.
        Assert.Equal({False, True}, {txt.fncType("あ"c), txt.fncType("e"c)})
    End Sub

End Class
