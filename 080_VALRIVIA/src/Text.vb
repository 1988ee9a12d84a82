' String helpers that shorten text, strip HTML markup and reduce text to ASCII identifier
' characters. CropCharacters and CropWords are shared and need no instance. StripHTML,
' RemoveSpecialCharacters and UnicodeNormalization are instance methods. RemoveSpecialCharacters
' runs UnicodeNormalization first, so accented letters become plain letters instead of being
' dropped. No state is kept between calls.
Imports System.Text.RegularExpressions
Imports System.Environment
Imports System.Text

Public Class Text

    ''' <summary>
    ''' Has no As clause, so it returns Object. The ellipsis is added past the limit: "Hello world",
    ''' 5, True gives "Hello...", which is 8 characters long.
    ''' </summary>
    Public Shared Function CropCharacters(ByVal text As String, ByVal chars As Integer, Optional ByVal dotend As Boolean = False)

        If text.Length > chars Then
            text = text.Substring(0, chars) & If(dotend, "...", "")
        End If

        Return text
    End Function

    ''' <summary>
    ''' A value of -1 or 0 turns off a limit. The chars limit is applied first, and the word limit
    ''' is then applied to that result.
    ''' </summary>
    Public Shared Function CropWords(ByVal text As String, Optional ByVal chars As Integer = -1, Optional ByVal words As Integer = -1, Optional ByVal dotend As Boolean = False) As String

        If (text.Length) > chars And chars > 0 Then
            ' Searching from chars - 10 ends the text at the first space at or after that index.
            ' With chars 20, text is cut at the first space from index 10, so the result may run
            ' past chars. chars below 10 starts the search at index 0.
            Dim index As Integer = text.IndexOf(" ", Math.Max(chars - 10, 0))

            ' IndexOf returns -1 when no space is found, and a result of 0 is also treated as not
            ' found; both fall back to a hard cut at chars.
            If index > 0 Then
                text = text.Substring(0, index) & If(dotend, "...", "")
            Else
                text = text.Substring(0, chars) & If(dotend, "...", "")
            End If
        End If

        ' Words are counted by splitting on single spaces, so a double space adds an empty word.
        ' For "a b c d" with words 2, the first two parts join to "a b" of length 3, and the text
        ' becomes "a b".
        If text.Split(New Char() {" "c}).Length > words And words > 0 Then
            Dim index As Integer = String.Join(" ", text.Split(New Char() {" "c}), 0, words).Length

            text = text.Substring(0, index) & If(dotend, "...", "")
        End If

        Return text
    End Function

    Public Function StripHTML(ByVal text As String) As String


        ' Comments and style blocks are removed first. Singleline lets them span lines, and the
        ' lazy match keeps separate blocks apart. Only a bare <style> tag with no attributes
        ' matches.
        text = Regex.Replace(text, "<!--.+?-->", "", RegexOptions.Singleline)
        text = Regex.Replace(text, "<style>.+?</style>", "", RegexOptions.Singleline)

        ' Clean down CRLFs
        text = text.Trim.Replace(NewLine, "")


        ' Replace commone HTML elements
        text = text.Trim.Replace("<br>", NewLine)
        ' Source newlines were already removed, so only <br> forms end up as line breaks. The Trim
        ' calls also drop a break produced by a trailing <br>.
        text = text.Trim.Replace("<br/>", NewLine)
        text = text.Trim.Replace("<br />", NewLine)
        text = text.Trim.Replace("&nbsp;", " ")
        text = text.Trim.Replace("&gt;", ">")
        text = text.Trim.Replace("&lt;", "<")
        text = text.Trim.Replace("&amp;", "&")
        ' Entities are decoded before tags are stripped, so "&lt;b&gt;" becomes "<b>" and is then
        ' removed. &amp; is decoded last, so "&amp;lt;" ends as "&lt;".
        text = text.Trim.Replace("&#163;", "£")

        ' Strip all HTML Elements
        text = Regex.Replace(text, "<[^>]+>", "")

        Return text
    End Function

    Public Function RemoveSpecialCharacters(ByVal text As String) As String

        ' Normalizing first keeps "Größe 1" as "Groesse1" instead of "Gre1".
        text = UnicodeNormalization(text)
        Dim sb As StringBuilder = New StringBuilder()

        For Each c As Char In text

            ' Only ASCII letters, digits and underscore survive; spaces and punctuation are
            ' dropped.
            If (c >= "0"c And c <= "9"c) Or (c >= "A"c And c <= "Z"c) Or (c >= "a"c And c <= "z"c) Or c = "_"c Then
                sb.Append(c)
            End If

        Next

        Return sb.ToString()
    End Function

    Public Function UnicodeNormalization(ByVal text As String) As String
        ' Matching is case-sensitive. Ä, Ö and Ü expand to two letters, while the other accents
        ' map to one letter. Unlisted characters pass through unchanged.
        text = Regex.Replace(text, "Â|À|Å|Ã", "A")
        text = Regex.Replace(text, "â|à|å|ã", "a")
        text = Regex.Replace(text, "Ä", "AE")
        text = Regex.Replace(text, "ä", "ae")
        text = Regex.Replace(text, "Ç", "C")
        text = Regex.Replace(text, "ç", "c")
        text = Regex.Replace(text, "É|Ê|È|Ë", "E")
        text = Regex.Replace(text, "é|ê|è|ë", "e")
        text = Regex.Replace(text, "Ó|Ô|Ò|Õ|Ø", "O")
        text = Regex.Replace(text, "ó|ô|ò|õ", "o")
        text = Regex.Replace(text, "Ö", "OE")
        text = Regex.Replace(text, "ö", "oe")
        text = Regex.Replace(text, "Š", "S")
        text = Regex.Replace(text, "š", "s")
        text = Regex.Replace(text, "ß", "ss")
        text = Regex.Replace(text, "Ú|Û|Ù", "U")
        text = Regex.Replace(text, "ú|û|ù", "u")
        text = Regex.Replace(text, "Ü", "UE")
        text = Regex.Replace(text, "ü", "ue")
        text = Regex.Replace(text, "Ý|Ÿ", "Y")
        text = Regex.Replace(text, "ý|ÿ", "y")
        text = Regex.Replace(text, "Ž", "Z")
        text = Regex.Replace(text, "ž", "z")

        Return text
    End Function
End Class
