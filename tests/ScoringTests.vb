''' <summary>
''' The main window's Result and Analysis, then the rules the nine scoring stages rest on.
''' </summary>
Public Class ScoringTests

    ''' <summary>
    ''' The mean check holds only because the two scored sentences are the same text alone and
    ''' together; the hard sentence only has to land more than 2 above the easy one, so the test
    ''' fixes an order of difficulty, not exact values.
    ''' </summary>
    <Fact>
    Public Sub ResultShowsMeanOfScoredSentencesAndHardTextScoresHigher()
        ' One window serves all three Result calls, and it is disposed in Finally so a failed
        ' assertion does not leave it open.
        Dim f As New frmReadLight
        Try
            Dim a As Double = Result(f, "I like cats.")
            Dim b As Double = Result(f, "We play in the park after school.")
            ' "!!!" has no word, so it is not scored and does not pull the mean down.
            Assert.Equal((a + b) / 2, Result(f, "I like cats. !!!" & vbLf & "We play in the park after school."), 2)
            Dim hard As Double = Result(f, "Although the hypothesis was supported by considerable empirical evidence, " &
                "the methodology employed in the study has been criticized for its inherent limitations.")
            Assert.True(hard > b + 2, hard & " is not well above " & b)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnalysisOpensTableAndHistogramUnderTwentySentences()
        Dim f As New frmReadLight
        Try
            ' Three sentences keep the count under twenty, so both the table and the histogram
            ' open.
            f.txtData.Text = "I like cats. It is a big dog. The methodology employed in the study has been criticized."
            f.cmdAnalysis.PerformClick()
            Dim g As DataGridView = g_frmResultGrid2.grdData
            ' Three sentence rows plus the Mean and Y.Level rows make 5.
            Assert.Equal(5, g.RowCount)
            Assert.Equal({"1", "2", "3", "Mean", "Y.Level"}, (From r As DataGridViewRow In g.Rows Select CStr(r.HeaderCell.Value)).ToArray())
            ' Column 5 of row 1 holds the second sentence, so rows follow the order of the input.
            Assert.Equal("It is a big dog.", g.Item(5, 1).Value)
            Assert.Equal(f.txtResult.Text, g.Item(0, 3).Value)
            ' Y.Level is chk_styear of the numeric result, written with two decimals.
            Assert.Equal(Format(chk_styear(Val(f.txtResult.Text)), "0.00"), g.Item(0, 4).Value)
            Assert.NotNull(g_frmResultGraph)
            ' The histogram counts each sentence in the bin of its difficulty.
            Dim total As Integer = 0
            ' The histogram counts sit in column 1 of g_resgraphdata, in rows 1 to g_resgraphrow.
            For i As Integer = 1 To g_resgraphrow
                total = total + g_resgraphdata(i, 1)
            Next
            Assert.Equal(3, total)

            ' The first graph is closed before the second run, so the Null check below shows that
            ' the second run leaves no graph window.
            g_frmResultGraph.Dispose()
            ' Twenty copies of "We play." make twenty sentences, the count at which the histogram
            ' is not shown.
            f.txtData.Text = String.Join(" ", Enumerable.Repeat("We play.", 20))
            f.cmdAnalysis.PerformClick()
            ' Twenty sentence rows plus Mean and Y.Level make 22.
            Assert.Equal(22, g_frmResultGrid2.grdData.RowCount)
            Assert.Null(g_frmResultGraph)
        Finally
            ' The check is needed because the table window may not exist if the click failed
            ' early.
            If g_frmResultGrid2 IsNot Nothing Then g_frmResultGrid2.Dispose()
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SentencesEndAtMarksButNotAfterAbbreviationsOrInsideNumbers()
        ' The text mixes abbreviations, a decimal point, an ellipsis, a quoted question and a
        ' blank line that starts a second paragraph.
        RunStages("Mr. Smith lives in the U.S. now. He paid 3.5 dollars! Did he? Yes... ""Really?"" she asked." & vbCrLf & vbCrLf & "See e.g. this one")
        ' The last sentence has no end mark and is still kept, because the text ends there.
        Assert.Equal({"Mr. Smith lives in the U.S. now.", "He paid 3.5 dollars!", "Did he?", "Yes...", """Really?""", "she asked.", "See e.g. this one"}, g_orgsentence)
        Assert.Equal(2, g_npara)
        ' Six sentences come before the blank line and one after it.
        Assert.Equal({6, 1}, g_npsent)
    End Sub

    <Fact>
    Public Sub SyllablesAreVowelGroupsLessSilentEAtLeastOneAWord()
        ' the 1, cake 1 (silent e), is 1, on 1, the 1, table 2 (le keeps its e); beautiful 3,
        ' rhythm 1 (y), 42 1.
        RunStages("The cake is on the table. Beautiful rhythm 42.")
        ' Summing the per-word counts in the comment gives 1+1+1+1+1+2 = 7 and 3+1+1 = 5.
        Assert.Equal({7.0, 5.0}, g_ssyll)
    End Sub

    <Fact>
    Public Sub ContractionsAreWrittenOutAndQuotesDropped()
        RunStages("I'm sure it's fine, but we don't know if they'll come. Tom's (old) ""red"" car won't go; we've seen it.")
        ' Punctuation becomes its own token, the possessive 's, brackets and quotes are dropped,
        ' and won't becomes "will not".
        Assert.Equal({"I am sure it is fine , but we do not know if they will come .",
                      "Tom old red car will not go ; we have seen it ."}, g_sentence)
        ' The counts take in the comma, semicolon and period tokens: 15 and 11.
        Assert.Equal({15.0, 11.0}, g_sword)
    End Sub

    <Fact>
    Public Sub WordsTakeTheLevelOfTheirDictionaryForm()
        ' Each line puts an inflected sentence before its base-form twin, so even indexes hold the
        ' inflected sentences.
        RunStages("The cats stopped studying. The cat stop study." & vbLf &
                  "The children went bigger. The child go big." & vbLf &
                  "She is making happier stories. She be make happy story.")
        ' The expected value sums only the base forms' levels, so the plural, past and -ing
        ' endings add nothing.
        Assert.Equal(Level("the") + Level("cat") + Level("stop") + Level("study"), g_sdiff(0))
        Assert.Equal(Level("the") + Level("child") + Level("go") + Level("big"), g_sdiff(2))
        Assert.Equal(Level("she") + Level("be") + Level("make") + Level("happy") + Level("story"), g_sdiff(4))
        ' Stepping by 2 compares each inflected sentence with the base-form sentence that follows
        ' it.
        For i As Integer = 0 To 4 Step 2
            Assert.Equal(g_sdiff(i + 1), g_sdiff(i))
        Next
    End Sub

    <Fact>
    Public Sub ProperNounsNumbersAndUnknownWordsTakeTheirOwnLevels()
        LoadTables()
        ' Distinct powers of two keep the three special levels apart in the sums below.
        RunStagesWith(0.5, 0.25, 0.125, "Zorbia is big. I saw Zorbia in 2020 with zzqx.")
        ' Zorbia first in its sentence is an unknown word, later a proper noun.
        Assert.Equal(0.125 + Level("be") + Level("big"), g_sdiff(0))
        ' 0.5 is Zorbia as a proper noun, 0.25 is 2020 as a number and 0.125 is the unknown zzqx;
        ' "saw" takes the level of "see".
        Assert.Equal(Level("i") + Level("see") + 0.5 + Level("in") + 0.25 + Level("with") + 0.125, g_sdiff(1))
    End Sub

    ''' <summary>
    ''' RunStages runs before the three levels are set, so only the extra set_difficult call scores
    ''' with them; Finally zeros them for later tests.
    ''' </summary>
    Private Sub RunStagesWith(ByVal pn As Double, ByVal n As Double, ByVal d As Double, ByVal text As String)
        Try
            RunStages(text)
            G_PNDIFF = pn : G_NDIFF = n : G_DIFF = d
            Assert.Equal(0, set_difficult())
        Finally
            G_PNDIFF = 0 : G_NDIFF = 0 : G_DIFF = 0
        End Try
    End Sub

    <Fact>
    Public Sub IdiomsMatchGapsSuffixesCommasAndTheLongestOverlap()
        ' The six sentences test a one-word gap, a "*self" suffix, a "*ing" suffix, a comma inside
        ' the pattern, overlapping idioms and a gap of four words.
        RunStages("She is very interested in music. Help yourself to the cake. I cannot help laughing. " &
                  "The more you read, the more you learn. I have no more than ten. " &
                  "She is very very very very interested in music.")
        Assert.Equal(IdiomLevel("be * interested in"), g_sidiff(0))
        Assert.Equal(IdiomLevel("help *self to"), g_sidiff(1))
        Assert.Equal(IdiomLevel("cannot help *ing"), g_sidiff(2))
        Assert.Equal(IdiomLevel("the more * , the more"), g_sidiff(3))
        ' "no more than" overlaps "no more" and "more than"; only the longest counts.
        Assert.Equal(IdiomLevel("no more than"), g_sidiff(4))
        ' Four words are more than one "*" stands for.
        Assert.Equal(0.0, g_sidiff(5))
    End Sub

    <Fact>
    Public Sub SentencesWithoutWordsAreNotScored()
        RunStages("Hello there. !!! ... Good.")
        ' Splitting makes "!!!" and "..." sentences of their own, and scalc marks them 0 because
        ' they hold no word.
        Assert.Equal({1, 0, 0, 1}, scalc)
    End Sub

    <Fact>
    Public Sub TextWithNothingToScoreOrTooLongAWordStopsWithAWarning()
        LoadTables()
        ' g_message is cleared so the Contains checks see only this run's warnings.
        g_message = ""
        ' Text made only of whitespace gives 1 and a "no text" warning.
        Assert.Equal(1, separate_paragraph(" " & vbCrLf & vbTab & vbLf))
        Assert.Contains("no text", g_message)
        ' A 201-character word passes paragraph splitting, and the stages up to separate_words
        ' must run in order before the length check.
        Assert.Equal(0, separate_paragraph("A " & New String("x"c, 201) & " word."))
        separate_sentence() : set_sylldiff() : change_sentence()
        Assert.Equal(1, separate_words())
        Assert.Contains("200", g_message)
    End Sub

End Class
