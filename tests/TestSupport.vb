''' <summary>
''' Loads the tables as frmReadLight_Load does and runs the nine scoring stages on a text.
''' </summary>
Friend Module TestSupport

    Friend Sub LoadTables()
        set_wdicstring() : set_idicstring() : set_adicstring()
        Assert.Equal(0, read_wdic_light())
        Assert.Equal(0, read_idic_light())
        Assert.Equal(0, read_abbdic_light())
        G_MAXPARAGRAPH = 10000 : G_MAXSENTENCE = 30000 : G_MAXWORD = 200
        G_DIFF = 0 : G_PNDIFF = 0 : G_NDIFF = 0 : G_ASTA = 3
    End Sub

    Friend Sub RunStages(ByVal text As String, Optional ByVal load As Boolean = True)
        If load Then LoadTables()
        Assert.Equal(0, separate_paragraph(text))
        Assert.Equal(0, separate_sentence())
        Assert.Equal(0, set_sylldiff())
        Assert.Equal(0, change_sentence())
        Assert.Equal(0, separate_words())
        Assert.Equal(0, org_trans())
        Assert.Equal(0, set_difficult())
        Assert.Equal(0, chk_idiom())
        Assert.Equal(0, set_result())
    End Sub

    ''' <summary>The level the word table gives a word.</summary>
    Friend Function Level(ByVal word As String) As Double
        Return TableLevel(wdicstring, word)
    End Function

    ''' <summary>The level the idiom table gives a phrase.</summary>
    Friend Function IdiomLevel(ByVal phrase As String) As Double
        Return TableLevel(idicstring, phrase)
    End Function

    Private Function TableLevel(ByVal table() As String, ByVal text As String) As Double
        For Each entry As String In table
            If Mid(entry, InStr(entry, ",") + 1) = text Then Return Val(entry)
        Next
        Throw New ArgumentException(text & " is not in the table")
    End Function

    ''' <summary>Scores a text with the main window's Result button and returns the Mean box.</summary>
    Friend Function Result(ByVal f As frmReadLight, ByVal text As String) As Double
        f.txtData.Text = text
        f.cmdResult.PerformClick()
        Return Val(f.txtResult.Text)
    End Function

End Module
