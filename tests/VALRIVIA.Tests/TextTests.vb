Imports Xunit

Public Class TextTests
    <Fact>
    Public Sub CropCharacters_CutsAndAddsDots()
        ' Three characters are kept and "..." is added because the last argument is True: "abcdef"
        ' becomes "abc...".
        Assert.Equal("abc...", VALRIVIA.Text.CropCharacters("abcdef", 3, True))
    End Sub

    <Fact>
    Public Sub CropWords_EndsAtTheNextSpace()
        Assert.Equal("The quick brown...", VALRIVIA.Text.CropWords("The quick brown fox jumps over the lazy dog", 20, -1, True))
    End Sub

    <Fact>
    Public Sub CropWords_ShortLimitSearchesFromTheStart()
        ' With a limit of 8 the first eight characters are "Hello bi"; the partial word is dropped
        ' at the space after "Hello", giving "Hello...".
        Assert.Equal("Hello...", VALRIVIA.Text.CropWords("Hello big world", 8, -1, True))
    End Sub

    <Fact>
    Public Sub CropWords_KeepsTheGivenNumberOfWords()
        ' A character limit of -1 with a word count of 2 keeps "The quick" and adds the dots.
        Assert.Equal("The quick...", VALRIVIA.Text.CropWords("The quick brown fox", -1, 2, True))
    End Sub

    <Fact>
    Public Sub StripHTML_KeepsTextAndLineBreaks()
        Dim text As New VALRIVIA.Text()

        ' The <br/> becomes Environment.NewLine, &amp; is decoded to &, and the HTML comment is
        ' removed entirely.
        Assert.Equal("Fish & chips" & Environment.NewLine & "today", text.StripHTML("<p>Fish &amp; chips<br/>today</p><!-- note -->"))
    End Sub

    <Fact>
    Public Sub RemoveSpecialCharacters_SpellsOutAccents()
        Dim text As New VALRIVIA.Text()

        ' ü becomes ue, Ö becomes OE and é becomes e; the hyphen is dropped while the underscore
        ' stays.
        Assert.Equal("MuellerOE_cafe", text.RemoveSpecialCharacters("Müller-Ö_café"))
    End Sub
End Class
