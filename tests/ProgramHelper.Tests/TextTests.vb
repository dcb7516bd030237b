' Shift_JIS byte strings and restricted input.
Public Class TextTests

    <Fact>
    Sub ByteLengthCountsShiftJisBytes()
        ' In Shift_JIS, half-width ｱ and "1" take one byte each and あ takes two, so the total is
        ' 1+2+1=4.
        Assert.Equal(4L, basCF.plGetLenB("ｱあ1"))
    End Sub

    <Fact>
    Sub MidAndLeftCountBytesAndDropASplitCharacter()
        ' The start is one-based and counted in bytes: い occupies bytes 3 and 4 of あいう.
        Assert.Equal("い", basCF.psGetMidB("あいう", 3, 2))
        Assert.Equal("cあ", basCF.psGetMidB("abcあ", 3))
        Assert.Equal("bc", basCF.psGetMidB("abc", 2, 9))
        ' Taking two bytes of "aあ" would end inside あ, so that character is dropped.
        Assert.Equal("a", basCF.psGetLeftB("aあ", 2))
    End Sub

    <Theory>
    <InlineData(basCD.KEY_TYPE.KANA, "ｱ", "a")>
    <InlineData(basCD.KEY_TYPE.POST, "-", "a")>
    <InlineData(basCD.KEY_TYPE.TEL, "(", "+")>
    <InlineData(basCD.KEY_TYPE.CODE, "9", "-")>
    <InlineData(basCD.KEY_TYPE.CURRENCY, "\", ".")>
    <InlineData(basCD.KEY_TYPE.DATE_FMT, "/", "-")>
    <InlineData(basCD.KEY_TYPE.IPAD, ".", ",")>
    <InlineData(basCD.KEY_TYPE.BIT, "1", "2")>
    <InlineData(basCD.KEY_TYPE.HEX, "F", "f")>
    <InlineData(basCD.KEY_TYPE.COMMA, ",", " ")>
    Sub SetKeyPassesControlCodesAndTheTypesCharacters(type As basCD.KEY_TYPE, accepted As String, refused As String)
        ' False means the key is accepted and True means it is refused. Backspace, ChrW(8), passes
        ' for every type.
        Assert.False(basCF.pbSetKey(ChrW(8), type))
        Assert.False(basCF.pbSetKey(accepted, type))
        Assert.True(basCF.pbSetKey(refused, type))
    End Sub

    <Fact>
    Sub SetMaxLengthDropsRefusedCharactersEvenForKana()
        Using t As New TextBox With {.Text = "ｱa1ｲ"}
            Assert.True(basCF.pbSetMaxLength(t))
            Assert.Equal("ｱa1ｲ", t.Text)
            ' In KANA mode the characters that type refuses, here "a" and "1", are removed.
            Assert.True(basCF.pbSetMaxLength(t, basCD.KEY_TYPE.KANA))
            Assert.Equal("ｱｲ", t.Text)
        End Using
    End Sub

    <Fact>
    Sub SetMaxLengthCutsBytesWithoutSplittingACharacter()
        Using t As New TextBox With {.MaxLength = 3, .Text = "aaあ"}
            basCF.pbSetMaxLength(t)
            ' MaxLength counts bytes. "aaあ" is 4 bytes, and a cut at 3 would split あ, so "aa" is
            ' left; "aあい" keeps "aあ", exactly 3 bytes.
            Assert.Equal("aa", t.Text)
            t.Text = "aあい"
            basCF.pbSetMaxLength(t)
            Assert.Equal("aあ", t.Text)
        End Using
    End Sub
End Class
