''' <summary>
''' Tests of the memorable-password library. One class, so that the tests that swap the shared lists
''' run alone.
''' </summary>
Public Class PasswordGeneratorTests

    ' A pattern for any of the list's words, written as the library writes them: first letter upper,
    ' the rest lower.
    Private Shared Function AnyOf(words() As String) As String
        ' Each word becomes its first letter upper-cased plus the rest lower-cased, so "rED"
        ' becomes "Red". The results are joined into one non-capturing alternation that can sit
        ' anywhere inside a larger pattern.
        Return "(?:" & String.Join("|", words.Select(Function(w) w.Substring(0, 1).ToUpper & w.Substring(1).ToLower)) & ")"
    End Function

    ''' <summary>
    ''' Noun ends in "s" because every noun is expected in plural form.
    ''' </summary>
    Private Shared ReadOnly Noun As String = AnyOf(strSimpleNouns) & "s"
    Private Shared ReadOnly Connector As String = AnyOf(strConnectors)
    Private Shared ReadOnly Adj As String = AnyOf(strSimpleAdj)
    Private Shared ReadOnly Color As String = AnyOf(strSimpleColors)

    Private Shared Sub AssertWhole(pattern As String, value As String)
        ' The anchors make the whole output match, so stray text before or after a matching part
        ' still fails.
        Assert.Matches("^" & pattern & "$", value)
    End Sub

    ' The distinct characters of a string that pass the filter, sorted.
    Private Shared Function CharsOf(value As String, Optional keep As Func(Of Char, Boolean) = Nothing) As String
        ' With no filter every character is kept. For example, CharsOf("b2a2", AddressOf
        ' Char.IsDigit) gives "2", and CharsOf("b2a2") gives "2ab".
        Return String.Concat(value.Where(If(keep, Function(c) True)).Distinct().OrderBy(Function(c) c))
    End Function

    <Fact>
    Public Sub GeneratePhrasePasswordAbbreviatesOneOfThePhrases()
        Dim result() As String = GeneratePhrasePassword()

        Assert.Equal(2, result.Length)
        Assert.Contains(result(1), strPhrases)
        Assert.NotEqual("", result(0))
    End Sub

    ''' <summary>
    ''' The rows fix the abbreviation rules. "two", "to" and "too" become 2, "and" and "plus" become
    ''' +, and "not" and "don't" become !. Other words keep their first letter with its case, "-"
    ''' survives and "Dr." gives D. The dots between symbols appear in the first two rows but not in
    ''' the others.
    ''' </summary>
    <Theory>
    <InlineData("Two to too and plus not don't", "2.2.2.+.+.!.!")>
    <InlineData("Between a Rock and a Hard Place", "B.a.R.+.a.H.P")>
    <InlineData("What Goes Up Must Come Down Two Times", "WGUMCD2T")>
    <InlineData("Don't cry because it's over, smile because it happened. - Dr. Seuss", "!cbiosbih-DS")>
    Public Sub PhraseAbbreviationFollowsItsRules(phrase As String, expected As String)
        ' strPhrases is shared by every caller, so it is restored in Finally even when an
        ' assertion throws. Otherwise later tests would draw from the swapped list.
        Dim saved() As String = strPhrases
        ' The pick leaves the list's last entry out, so the phrase under test is the only one drawn.
        strPhrases = {phrase, "Opps"}
        Try
            Dim result() As String = GeneratePhrasePassword()

            Assert.Equal(expected, result(0))
            Assert.Equal(phrase, result(1))
        Finally
            strPhrases = saved
        End Try
    End Sub

    <Fact>
    Public Sub GenerateSimplePasswordGivesOneOfTheStyles()
        Dim digits As String = "[2-9]{1,3}"
        ' A group is a colour, an adjective or one to three digits, followed by a plural noun.
        Dim group As String = "(?:" & Color & "|" & Adj & "|" & digits & ")" & Noun
        Dim styles As String = String.Join("|", {Connector & digits & Noun, digits & Noun & Connector & digits & Noun, digits & Adj & Color & Noun, group & Connector & group})

        ' Output is random, so twenty draws give each style a chance to appear, and every single
        ' draw must match one of the four styles.
        For i As Integer = 1 To 20
            AssertWhole("(?:" & styles & ")", GenerateSimplePassword())
        Next
    End Sub

    <Fact>
    Public Sub ColorNounPasswordPutsTheConnectorBeforeTheLastGroupOnly()
        ' The second argument 3 fixes the digits in a group at exactly three.
        Dim group As String = "(?:" & Color & "|" & Adj & "|[2-9]{3})" & Noun

        AssertWhole(group & group & Connector & group, GenerateSimpleColorNounPassword(3, 3))
        AssertWhole(Connector & group, GenerateSimpleColorNounPassword(1, 3))
        ' Zero groups gives an empty string, with no connector either.
        Assert.Equal("", GenerateSimpleColorNounPassword(0))
    End Sub

    <Fact>
    Public Sub AdjColorNounPasswordIsDigitsAdjectiveColourAndPluralNoun()
        AssertWhole("[2-9]{2}" & Adj & Color & Noun, GenerateSimpleAdjColorNounPassword())
        ' The default call puts two digits in front, while an argument of 0 leaves the digits out.
        AssertWhole(Adj & Color & Noun, GenerateSimpleAdjColorNounPassword(0))
    End Sub

    <Fact>
    Public Sub NounPasswordPutsTheConnectorBeforeTheLastGroupOnly()
        AssertWhole("[2-9]{2}" & Noun & "[2-9]{2}" & Noun & Connector & "[2-9]{2}" & Noun, GenerateSimpleNounPassword_x_(3))
        ' The second argument raises the digits in a group from the default two to four.
        AssertWhole(Connector & "[2-9]{4}" & Noun, GenerateSimpleNounPassword_x_(1, 4))
    End Sub

    <Fact>
    Public Sub WordPasswordJoinsCapitalisedWordsThenDigits()
        ' By default the output is four capitalised words followed by four digits.
        AssertWhole(AnyOf(strWordsSimple) & "{4}[0-9]{4}", GenerateSimpleWordPassword_x_())
    End Sub

    <Fact>
    Public Sub EachGeneratorPicksTheLastEntryOfEveryListItUses()
        ' All five shared lists are kept in one jagged array so that Finally can put each one
        ' back.
        Dim saved()() As String = {strSimpleNouns, strSimpleAdj, strSimpleColors, strConnectors, strWordsSimple}
        ' Two entries a list; with no digits asked for, a "1" comes only from a list's last entry.
        strSimpleNouns = {"n0", "n1"}
        strSimpleAdj = {"a0", "a1"}
        strSimpleColors = {"c0", "c1"}
        strConnectors = {"k0", "k1"}
        strWordsSimple = {"w0", "w1"}
        Try
            ' One hundred draws are joined into one string, so a pick that can occur but never
            ' does shows up as a missing "1" entry.
            Dim drawn = Function(generate As Func(Of String)) String.Concat(Enumerable.Range(1, 100).Select(Function(i) generate()))
            ' Passing 0 digits means any "1" in the output comes from a list entry. The expected
            ' entries are upper-case because the generators capitalise words.
            Dim colorNoun As String = drawn(Function() GenerateSimpleColorNounPassword(2, 0))
            Dim adjColorNoun As String = drawn(Function() GenerateSimpleAdjColorNounPassword(0))
            Dim noun As String = drawn(Function() GenerateSimpleNounPassword_x_(1, 0))

            Assert.All({"K1", "A1", "C1", "N1"}, Sub(last) Assert.Contains(last, colorNoun))
            Assert.All({"A1", "C1", "N1"}, Sub(last) Assert.Contains(last, adjColorNoun))
            Assert.All({"K1", "N1"}, Sub(last) Assert.Contains(last, noun))
            Assert.Contains("W1", drawn(Function() GenerateSimpleWordPassword_x_(1, 0)))
        Finally
            strSimpleNouns = saved(0)
            strSimpleAdj = saved(1)
            strSimpleColors = saved(2)
            strConnectors = saved(3)
            strWordsSimple = saved(4)
        End Try
    End Sub

    <Fact>
    Public Sub DigitsAreTwoToNineInNounAndColourStylesAndZeroToNineAfterWords()
        Dim digit As Func(Of Char, Boolean) = AddressOf Char.IsDigit

        ' 300 digits make it near certain that each of 2 to 9 appears, and 0 and 1 must never
        ' appear.
        Assert.Equal("23456789", CharsOf(GenerateSimpleNounPassword_x_(1, 300), digit))
        Assert.Equal("23456789", CharsOf(GenerateSimpleAdjColorNounPassword(300), digit))
        ' A quarter of the colour-noun groups take digits; of 100 groups, some surely do.
        Assert.Equal("23456789", CharsOf(GenerateSimpleColorNounPassword(100, 10), digit))
        Assert.Equal("0123456789", CharsOf(GenerateSimpleWordPassword_x_(1, 300), digit))
    End Sub

    <Fact>
    Public Sub GetRandomPasswordDrawsItsLengthFromTheGivenOrDefaultSet()
        ' CharsOf sorts and de-duplicates both sides, so the order of this set does not matter.
        Dim defaultSet As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ1234567809+/~!@#$%^&*()_="
        Dim fromDefault As String = GetRandomPassword_x_(2000)
        Dim fromGiven As String = GetRandomPassword_x_(100, "xy")

        Assert.Equal(2000, fromDefault.Length)
        ' Every character of the set, the last one included, is drawn.
        Assert.Equal(CharsOf(defaultSet), CharsOf(fromDefault))
        Assert.Equal(100, fromGiven.Length)
        Assert.Equal("xy", CharsOf(fromGiven))
        ' A length of zero yields an empty string.
        Assert.Equal("", GetRandomPassword_x_(0))
    End Sub

    <Theory>
    <InlineData("hello", 1, "h31!0")>
    <InlineData("hello", -1, "h3110")>
    <InlineData("HELLO", -1, "HELLO")>
    Public Sub ConvertToLeetReplacesUpToTheGivenMatchesOfEachLowerCaseLetter(password As String, maxMatches As Long, expected As String)
        ' The rows show that -1 sets no limit, so both l's become 1. A limit of 1 turns only the
        ' first l into 1 and the second into !. Upper-case letters are left alone.
        Assert.Equal(expected, ConvertToLeet_x_(password, maxMatches))
    End Sub

    <Fact>
    Public Sub ConvertToSpecialPutsTheSameSymbolOnBothSides()
        ' The backreference \1 requires the closing symbol to equal the opening one, and the class
        ' lists the symbols allowed, with "-" escaped.
        Assert.Matches("^([@#$!%\-=+])abc\1$", ConvertToSpecial_x_("abc"))
    End Sub
End Class
