''' <summary>
''' The loaders of the word, idiom and abbreviation tables, and the reference shares.
''' </summary>
Public Class TableTests

    ''' <summary>
    ''' Each bad entry replaces slot 5 of the word table; the loader must return 1 and quote the
    ''' entry in g_message.
    ''' </summary>
    <Fact>
    Public Sub AnEntryThatDoesNotParseFailsItsLoader()
        Try
            LoadTables()
            ' The entries are a level with no word, a level that is not a number, and a level
            ' followed by an empty word.
            For Each bad As String In {"1.00", "x,cat", "1.00,"}
                wdicstring(5) = bad
                g_message = ""
                Assert.Equal(1, read_wdic_light())
                Assert.Contains("""" & bad & """", g_message)
            Next
            idicstring(7) = "look * at"
            Assert.Equal(1, read_idic_light())
            Assert.Contains("look * at", g_message)
            adicstring(0) = "Mr"
            Assert.Equal(1, read_abbdic_light())
            Assert.Contains("""Mr""", g_message)
        Finally
            ' Reloading in Finally restores the tables that the other tests depend on.
            LoadTables()
        End Try
    End Sub

    <Fact>
    Public Sub AnIdiomEntryIsSplitAtItsFirstCommaOnly()
        Try
            LoadTables()
            ' The idiom table is cut to one entry whose pattern itself holds a comma.
            g_maxidicstring = 1
            idicstring = {"5.00,one * , the other"}
            Assert.Equal(0, read_idic_light())
            RunStages("One is red, the other is blue. One is red the other is blue.", False)
            ' Only the first sentence has the comma, so only it scores 5.00.
            Assert.Equal({5.0, 0.0}, g_sidiff)
        Finally
            LoadTables()
        End Try
    End Sub

    <Fact>
    Public Sub EachYearsReferenceSharesAddUpToOneAndPeakLaterWithTheYear()
        ' g_senfreq holds six years, each with eight bins.
        Assert.Equal(0, read_deffreq_light())
        Dim peak As Integer = 0
        For y As Integer = 0 To 5
            Dim sum As Double = 0
            Dim top As Integer = 0
            For b As Integer = 0 To 7
                sum = sum + g_senfreq(y, b)
                If g_senfreq(y, b) > g_senfreq(y, top) Then top = b
            Next
            Assert.Equal(1.0, sum, 9)
            ' Each year's largest bin sits at or after the previous year's.
            Assert.True(top >= peak)
            peak = top
        Next
        Assert.True(peak > 2)
    End Sub

End Class
