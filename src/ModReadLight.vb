Option Strict Off
Option Explicit On

''' <summary>
''' Globals, small helpers, the scoring stages and the loaders of the word, idiom and abbreviation
''' tables. The stages run in the order frmReadLight calls them, each on what the one before left.
''' </summary>
Module ModReadLight

    Public g_message As String
    Public g_color() As Color

    Public G_MAXPARAGRAPH As Integer        '1段落最大長
    Public G_MAXSENTENCE As Integer         '1文最大長
    Public G_MAXWORD As Integer             '1語 文字数
    Public G_DIFF As Double                 'level of a word the word table lacks
    Public G_PNDIFF As Double               'level of a proper noun
    Public G_NDIFF As Double                'level of a number
    Public G_ASTA As Integer                'most words one "*" of an idiom stands for

    Public g_separate As Integer
    Public g_newdiff As Integer
    Public g_regcurrent As Integer
    Public g_parsen As Integer
    Public g_graphtype As Integer
    Public g_histvarselect As Integer
    Public g_graphdxy As Integer
    Public g_rowcoldisp As Integer
    Public g_loadedit As Integer

    Public g_startpath As String
    Public g_restextdata As String
    Public g_restextcaption As String
    Public g_selfilename3 As String
    Public g_txteval1 As String
    Public g_txteval2 As String
    Public g_rgridcaption As String
    Public g_resgraphcaption As String
    Public g_cteval As Boolean
    Public g_regtext() As String            'registered formulas, 0 is the default
    Public g_regtrans() As String           'their transforms, expressions in DIFF

    Public g_npara As Integer
    Public g_nsent As Integer
    Public g_npsent() As Integer            'sentences of each paragraph; they add up to g_nsent
    Public g_orgsentence() As String        'each sentence as written
    Public g_sentence() As String           'each sentence as the stages change it
    Public g_sword() As Double              'words
    Public g_ssyll() As Double              'syllables
    Public g_sdiff() As Double              'sum of word levels
    Public g_sidiff() As Double             'sum of idiom levels
    Public scalc() As Integer               '1 where the sentence is scored

    Public g_rgridrow As Integer
    Public g_rgridcol As Integer
    Public g_rgriddata(,) As Object
    Public g_resgraphrow As Integer
    Public g_resgraphcol As Integer
    Public g_resgraphdata(,) As Object
    Public g_histdisp As Integer
    Public g_histyear As Integer
    Public g_senfreq(,) As Double           '(year - 1, bin): reference share of sentences

    Public g_frmResultGrid2 As frmResultGrid2
    Public g_frmResultGraph As frmResultGraph
    Public g_frmResultText As frmResultText
    Public PageSetting As New System.Drawing.Printing.PageSettings

    Private s_paragraph() As String
    Private s_word()() As String            'tokens of each sentence, words and punctuation
    Private s_base()() As String            'dictionary form of each token
    Private s_wdic As Dictionary(Of String, Double)
    Private s_abbdic As HashSet(Of String)
    Private s_idiomlevel() As Double
    Private s_idiomword()() As String
    Private s_idiomcount() As Integer       'words of each phrase, gaps and commas left out
    Private s_irregular As Dictionary(Of String, String)

    ' Irregular forms and their dictionary forms, "form=base".
    Private Const IRREGULAR_FORMS As String = "am=be is=be are=be was=be were=be been=be being=be " &
        "has=have had=have having=have does=do did=do done=do went=go gone=go made=make said=say " &
        "saw=see seen=see took=take taken=take came=come got=get gotten=get knew=know known=know " &
        "thought=think gave=give given=give found=find told=tell felt=feel left=leave kept=keep " &
        "began=begin begun=begin brought=bring bought=buy caught=catch taught=teach sought=seek " &
        "fought=fight meant=mean met=meet ran=run sat=sit stood=stand understood=understand " &
        "wrote=write written=write spoke=speak spoken=speak broke=break broken=break chose=choose " &
        "chosen=choose drove=drive driven=drive rode=ride ridden=ride rose=rise risen=rise ate=eat " &
        "eaten=eat fell=fall fallen=fall flew=fly flown=fly drew=draw drawn=draw grew=grow " &
        "grown=grow threw=throw thrown=throw blew=blow blown=blow wore=wear worn=wear tore=tear " &
        "torn=tear swam=swim swum=swim sang=sing sung=sing rang=ring rung=ring drank=drink " &
        "drunk=drink sank=sink sunk=sink forgot=forget forgotten=forget forgave=forgive " &
        "forgiven=forgive hid=hide hidden=hide bit=bite bitten=bite shook=shake shaken=shake " &
        "woke=wake woken=wake froze=freeze frozen=freeze stole=steal stolen=steal became=become " &
        "held=hold built=build sent=send spent=spend lent=lend bent=bend lost=lose slept=sleep " &
        "swept=sweep wept=weep heard=hear paid=pay laid=lay lain=lie lay=lie sold=sell fed=feed " &
        "led=lead fled=flee bled=bleed won=win shot=shoot lit=light dealt=deal dug=dig hung=hang " &
        "stuck=stick struck=strike swung=swing spun=spin strove=strive arose=arise arisen=arise " &
        "bore=bear borne=bear born=bear withdrew=withdraw withdrawn=withdraw overcame=overcome " &
        "undertook=undertake undertaken=undertake mistook=mistake mistaken=mistake " &
        "children=child men=man women=woman feet=foot teeth=tooth mice=mouse geese=goose " &
        "people=person lives=life wives=wife knives=knife leaves=leaf halves=half selves=self " &
        "shelves=shelf wolves=wolf thieves=thief data=datum criteria=criterion phenomena=phenomenon " &
        "analyses=analysis hypotheses=hypothesis theses=thesis crises=crisis bases=basis " &
        "better=good best=good worse=bad worst=bad less=little least=little more=many most=many " &
        "further=far farther=far furthest=far farthest=far elder=old eldest=old"

    ''' <summary>
    ''' Left that gives "" for n &lt;= 0 and the whole string when n passes its length.
    ''' </summary>
    Function SLeft(ByVal st As String, ByVal n As Integer) As String
        If n <= 0 Or st = "" Then Return ""
        If n >= Len(st) Then Return st
        Return Left(st, n)
    End Function

    Function SRight(ByVal st As String, ByVal n As Integer) As String
        If n <= 0 Or st = "" Then Return ""
        If n >= Len(st) Then Return st
        Return Right(st, n)
    End Function

    Function DelSpace(ByVal st As String) As String
        Return Replace(st & "", " ", "")
    End Function

    ''' <summary>
    ''' Length with each full-width (double-byte) character counted twice; half-width katakana
    ''' counts once.
    ''' </summary>
    Function LenGB(ByVal st As String) As Integer
        Dim i, n, c As Integer
        n = 0
        For i = 1 To Len(st)
            c = AscW(Mid(st, i, 1))
            If c > 255 And Not (c >= &HFF61 And c <= &HFF9F) Then
                n = n + 2
            Else
                n = n + 1
            End If
        Next
        Return n
    End Function

    Function smaller(ByVal a As Integer, ByVal b As Integer) As Integer
        If a < b Then Return a
        Return b
    End Function

    Function larger(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then Return a
        Return b
    End Function

    ''' <summary>
    ''' The grid as tab-separated lines: the header line (after an empty corner), then each row
    ''' with its row header first.
    ''' </summary>
    Function dgv_gridtotext(ByVal grid As DataGridView) As String
        Dim row, col As Integer
        Dim st, st1 As String
        st1 = ""
        For col = 0 To grid.ColumnCount - 1
            st1 = st1 & vbTab & CStr(grid.Columns(col).HeaderCell.Value)
        Next
        st = st1 & vbCrLf
        For row = 0 To grid.RowCount - 1
            st1 = CStr(grid.Rows(row).HeaderCell.Value)
            For col = 0 To grid.ColumnCount - 1
                st1 = st1 & vbTab & CStr(grid.Item(col, row).Value)
            Next
            st = st & st1 & vbCrLf
        Next
        Return st
    End Function

    ''' <summary>
    ''' The school year a mean difficulty stands for (g_histyear and the Y.Level row): below 1.8
    ''' year 1, below 2.2 year 2, else Int(mean + 1) (3.4 is year 4), at most year 6.
    ''' </summary>
    Function chk_styear(ByVal mean As Double) As Integer
        Dim y As Integer
        If mean < 1.8 Then
            y = 1
        ElseIf mean < 2.2 Then
            y = 2
        Else
            y = Int(mean + 1)
        End If
        If y > 6 Then y = 6
        Return y
    End Function

#Region "Scoring stages"

    ''' <summary>
    ''' Splits the text into paragraphs at line breaks; blank lines are left out. Text with
    ''' nothing to score returns 1.
    ''' </summary>
    Function separate_paragraph(ByVal text As String) As Integer
        Dim lines() As String
        Dim line As String
        Dim i As Integer
        On Error GoTo ERR0

        g_npara = 0
        ReDim s_paragraph(0)
        lines = Split(Replace(Replace(text & "", vbCrLf, vbLf), vbCr, vbLf), vbLf)
        For i = 0 To UBound(lines)
            line = Trim(Replace(lines(i), vbTab, " "))
            If line <> "" Then
                If Len(lines(i)) > G_MAXPARAGRAPH Then
                    g_message = "A paragraph is longer than " & Format(G_MAXPARAGRAPH, "") & " characters.(separate_paragraph)"
                    Return 1
                End If
                ReDim Preserve s_paragraph(g_npara)
                s_paragraph(g_npara) = line
                g_npara = g_npara + 1
            End If
        Next
        If g_npara = 0 Then
            g_message = "There is no text to score.(separate_paragraph)"
            Return 1
        End If
        Return 0
ERR0:
        g_message = "Warning!(separate_paragraph)"
        Return 1
    End Function

    ''' <summary>
    ''' Splits each paragraph into sentences after ".", "!" or "?" (with any further marks and
    ''' closing quotes), but not inside a number or a word such as 3.5 or U.S, nor after an
    ''' abbreviation of the abbreviation table.
    ''' </summary>
    Function separate_sentence() As Integer
        Dim p, i, j, n, last As Integer
        Dim st, c, token As String
        Dim isend As Boolean
        On Error GoTo ERR0

        g_nsent = 0
        ReDim g_npsent(g_npara - 1)
        ReDim g_orgsentence(0)
        For p = 0 To g_npara - 1
            st = s_paragraph(p)
            n = Len(st)
            last = 1
            i = 1
            Do While i <= n
                c = Mid(st, i, 1)
                isend = False
                If c = "!" Or c = "?" Then
                    isend = True
                ElseIf c = "." Then
                    isend = True
                    If i < n Then
                        If Char.IsLetterOrDigit(Mid(st, i + 1, 1)) Then isend = False
                    End If
                    If isend Then
                        j = InStrRev(st, " ", i)
                        token = Mid(st, j + 1, i - j)
                        Do While token <> "" AndAlso InStr("""'([{" & ChrW(&H201C) & ChrW(&H2018), Left(token, 1)) > 0
                            token = Mid(token, 2)
                        Loop
                        If s_abbdic.Contains(token) Then isend = False
                    End If
                End If
                If isend Then
                    Do While i < n AndAlso InStr(".!?""')]}" & ChrW(&H201D) & ChrW(&H2019), Mid(st, i + 1, 1)) > 0
                        i = i + 1
                    Loop
                    If add_sentence(p, Mid(st, last, i - last + 1)) = 1 Then Return 1
                    last = i + 1
                End If
                i = i + 1
            Loop
            If add_sentence(p, Mid(st, last)) = 1 Then Return 1
        Next
        g_sentence = CType(g_orgsentence.Clone(), String())
        Return 0
ERR0:
        g_message = "Warning!(separate_sentence)"
        Return 1
    End Function

    Private Function add_sentence(ByVal p As Integer, ByVal st As String) As Integer
        st = Trim(st)
        If st = "" Then Return 0
        If Len(st) > G_MAXSENTENCE Then
            g_message = "A sentence is longer than " & Format(G_MAXSENTENCE, "") & " characters.(separate_sentence)"
            Return 1
        End If
        ReDim Preserve g_orgsentence(g_nsent)
        g_orgsentence(g_nsent) = st
        g_nsent = g_nsent + 1
        g_npsent(p) = g_npsent(p) + 1
        Return 0
    End Function

    ''' <summary>
    ''' Sizes the per-sentence figures and counts each sentence's syllables.
    ''' </summary>
    Function set_sylldiff() As Integer
        Dim i As Integer
        Dim w As String
        On Error GoTo ERR0

        ReDim g_sword(g_nsent - 1)
        ReDim g_ssyll(g_nsent - 1)
        ReDim g_sdiff(g_nsent - 1)
        ReDim g_sidiff(g_nsent - 1)
        ReDim scalc(g_nsent - 1)
        For i = 0 To g_nsent - 1
            For Each w In Split(change_text(g_sentence(i)), " ")
                If is_word(w) Then g_ssyll(i) = g_ssyll(i) + count_syll(w)
            Next
        Next
        Return 0
ERR0:
        g_message = "Warning!(set_sylldiff)"
        Return 1
    End Function

    ''' <summary>
    ''' Syllables of one word: groups of vowels (y counts), less a silent final e, at least one.
    ''' A number counts one.
    ''' </summary>
    Private Function count_syll(ByVal w As String) As Integer
        Dim i, n As Integer
        Dim c As String
        Dim invowel As Boolean
        w = LCase(w)
        n = 0
        invowel = False
        For i = 1 To Len(w)
            c = Mid(w, i, 1)
            If InStr("aeiouy", c) > 0 Then
                If Not invowel Then n = n + 1
                invowel = True
            Else
                invowel = False
            End If
        Next
        If n > 1 AndAlso Right(w, 1) = "e" AndAlso Not (Len(w) > 2 AndAlso Right(w, 2) = "le" AndAlso InStr("aeiouy", Mid(w, Len(w) - 2, 1)) = 0) Then
            n = n - 1
        End If
        If n < 1 Then n = 1
        Return n
    End Function

    Private Function is_word(ByVal w As String) As Boolean
        Dim i As Integer
        For i = 1 To Len(w)
            If Char.IsLetterOrDigit(Mid(w, i, 1)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Readies each sentence for splitting: contractions written out, quotes and brackets
    ''' dropped, punctuation set apart from words; commas stay as tokens.
    ''' </summary>
    Function change_sentence() As Integer
        Dim i As Integer
        On Error GoTo ERR0
        For i = 0 To g_nsent - 1
            g_sentence(i) = change_text(g_sentence(i))
        Next
        Return 0
ERR0:
        g_message = "Warning!(change_sentence)"
        Return 1
    End Function

    Private Function change_text(ByVal st As String) As String
        Dim i, j As Integer
        Dim c, w, result As String
        Dim tokens() As String

        st = Replace(Replace(st & "", ChrW(&H2019), "'"), ChrW(&H2018), "'")
        For Each c In New String() {"""", ChrW(&H201C), ChrW(&H201D), "(", ")", "[", "]", "{", "}", vbTab}
            st = Replace(st, c, " ")
        Next
        tokens = Split(st, " ")
        result = ""
        For j = 0 To UBound(tokens)
            w = tokens(j)
            Do While Left(w, 1) = "'"
                w = Mid(w, 2)
            Loop
            Do While Right(w, 1) = "'" OrElse (Len(w) > 1 AndAlso InStr(".,;:!?", Right(w, 1)) > 0 AndAlso Mid(w, Len(w) - 1, 1) = "'")
                If Right(w, 1) = "'" Then
                    w = Left(w, Len(w) - 1)
                Else
                    w = Left(w, Len(w) - 2) & Right(w, 1)
                End If
            Loop
            w = expand_contraction(w)
            If s_abbdic.Contains(w) Then
                result = result & " " & w & " "
            Else
                ' Marks are set apart, but a "." or "," between two digits stays in its number.
                For i = 1 To Len(w)
                    c = Mid(w, i, 1)
                    If InStr(".,;:!?-/" & ChrW(&H2014) & ChrW(&H2013) & ChrW(&H2026), c) > 0 Then
                        If (c = "." Or c = ",") AndAlso i > 1 AndAlso Char.IsDigit(Mid(w, i - 1, 1) & " ", 0) AndAlso Char.IsDigit(Mid(w, i + 1, 1) & " ", 0) Then
                            result = result & c
                        Else
                            result = result & " " & c & " "
                        End If
                    Else
                        result = result & c
                    End If
                Next
                result = result & " "
            End If
        Next
        Return squeeze_spaces(result)
    End Function

    ''' <summary>
    ''' don't to do not, won't to will not, it's to it is, I'm to I am, we've to we have, and
    ''' the like; any other 's is a possessive and is dropped.
    ''' </summary>
    Private Function expand_contraction(ByVal w As String) As String
        Dim lw, stem, mark As String
        Dim p As Integer
        lw = LCase(w)
        If lw = "won't" Then Return Left(w, 1) & "ill not"
        If lw = "can't" Then Return Left(w, 2) & "n not"
        If lw = "shan't" Then Return Left(w, 3) & "ll not"
        If lw = "let's" Then Return Left(w, 3) & " us"
        If Right(lw, 3) = "n't" Then Return Left(w, Len(w) - 3) & " not"
        p = InStrRev(w, "'")
        If p <= 1 Then Return w
        stem = Left(w, p - 1)
        mark = LCase(Mid(w, p + 1))
        Select Case mark
            Case "m"
                Return stem & " am"
            Case "re"
                Return stem & " are"
            Case "ve"
                Return stem & " have"
            Case "ll"
                Return stem & " will"
            Case "d"
                Return stem & " would"
            Case "s"
                Select Case LCase(stem)
                    Case "it", "he", "she", "that", "what", "there", "here", "who", "where", "how", "when", "why", "this", "everyone", "someone", "nobody", "everything", "something", "nothing"
                        Return stem & " is"
                End Select
                Return stem
        End Select
        Return w
    End Function

    ''' <summary>
    ''' Splits each sentence into its tokens; g_sword counts the words, not the punctuation.
    ''' </summary>
    Function separate_words() As Integer
        Dim i, k As Integer
        On Error GoTo ERR0
        ReDim s_word(g_nsent - 1)
        For i = 0 To g_nsent - 1
            If g_sentence(i) = "" Then
                s_word(i) = New String() {}
            Else
                s_word(i) = Split(g_sentence(i), " ")
            End If
            g_sword(i) = 0
            For k = 0 To UBound(s_word(i))
                If Len(s_word(i)(k)) > G_MAXWORD Then
                    g_message = "A word is longer than " & Format(G_MAXWORD, "") & " characters.(separate_words)"
                    Return 1
                End If
                If is_word(s_word(i)(k)) Then g_sword(i) = g_sword(i) + 1
            Next
        Next
        Return 0
ERR0:
        g_message = "Warning!(separate_words)"
        Return 1
    End Function

    ''' <summary>
    ''' Gives each word its dictionary form: lower case, an irregular form to its base, or a
    ''' regular ending taken off where the word table holds the result.
    ''' </summary>
    Function org_trans() As Integer
        Dim i, k As Integer
        On Error GoTo ERR0
        ReDim s_base(g_nsent - 1)
        For i = 0 To g_nsent - 1
            s_base(i) = New String(UBound(s_word(i))) {}
            For k = 0 To UBound(s_word(i))
                s_base(i)(k) = base_form(LCase(s_word(i)(k)))
            Next
        Next
        Return 0
ERR0:
        g_message = "Warning!(org_trans)"
        Return 1
    End Function

    Private Function base_form(ByVal w As String) As String
        Dim c As String
        Dim n As Integer
        ' An irregular form goes to its base first, so that "is" meets the "be" of an idiom.
        If s_irregular.ContainsKey(w) AndAlso s_wdic.ContainsKey(s_irregular(w)) Then Return s_irregular(w)
        If s_wdic.ContainsKey(w) Then Return w
        n = Len(w)
        Dim cands As New List(Of String)
        If n > 3 And (Right(w, 3) = "ies" Or Right(w, 3) = "ied" Or Right(w, 3) = "ier") Then cands.Add(Left(w, n - 3) & "y")
        If n > 4 And Right(w, 4) = "iest" Then cands.Add(Left(w, n - 4) & "y")
        If n > 2 And Right(w, 1) = "s" And Right(w, 2) <> "ss" Then cands.Add(Left(w, n - 1))
        If n > 3 And Right(w, 2) = "es" Then cands.Add(Left(w, n - 2))
        For Each ending As String In New String() {"ed", "er", "est", "ing"}
            Dim m As Integer = n - Len(ending)
            If m >= 2 And Right(w, Len(ending)) = ending Then
                cands.Add(Left(w, m))
                cands.Add(Left(w, m) & "e")
                If Mid(w, m, 1) = Mid(w, m - 1, 1) Then cands.Add(Left(w, m - 1))
            End If
        Next
        For Each c In cands
            If s_wdic.ContainsKey(c) Then Return c
        Next
        Return w
    End Function

    ''' <summary>
    ''' Each word's level from the word table: a number gets G_NDIFF, a capitalised word that is
    ''' not first in its sentence and not in the table G_PNDIFF, any other unknown word G_DIFF.
    ''' </summary>
    Function set_difficult() As Integer
        Dim i, k As Integer
        Dim first As Boolean
        Dim w As String
        On Error GoTo ERR0
        For i = 0 To g_nsent - 1
            g_sdiff(i) = 0
            first = True
            For k = 0 To UBound(s_word(i))
                w = s_word(i)(k)
                If is_word(w) Then
                    If Char.IsDigit(w, 0) Then
                        g_sdiff(i) = g_sdiff(i) + G_NDIFF
                    ElseIf s_wdic.ContainsKey(s_base(i)(k)) Then
                        g_sdiff(i) = g_sdiff(i) + s_wdic(s_base(i)(k))
                    ElseIf Char.IsUpper(w, 0) And Not first Then
                        g_sdiff(i) = g_sdiff(i) + G_PNDIFF
                    Else
                        g_sdiff(i) = g_sdiff(i) + G_DIFF
                    End If
                    first = False
                End If
            Next
        Next
        Return 0
ERR0:
        g_message = "Warning!(set_difficult)"
        Return 1
    End Function

    ''' <summary>
    ''' Finds the idiom table's phrases in each sentence. "*" stands for up to G_ASTA words,
    ''' "*self" for a word ending in self or selves, "*ing" for a word ending in ing, "," for a
    ''' comma. Where found phrases overlap, the one with the most words counts (the earlier entry
    ''' on a tie); the levels of those that count add up in g_sidiff.
    ''' </summary>
    Function chk_idiom() As Integer
        Dim i, k, d, e, best As Integer
        Dim found As List(Of Integer())
        Dim used() As Boolean
        Dim ok As Boolean
        On Error GoTo ERR0
        For i = 0 To g_nsent - 1
            g_sidiff(i) = 0
            found = New List(Of Integer())
            For d = 0 To UBound(s_idiomword)
                For k = 0 To UBound(s_word(i))
                    e = match_idiom(i, k, s_idiomword(d), 0)
                    If e >= 0 Then found.Add(New Integer() {d, k, e})
                Next
            Next
            ' Longest phrases first; a phrase counts when none of its tokens is taken already.
            ReDim used(UBound(s_word(i)) + 1)
            Do While found.Count > 0
                best = 0
                For k = 1 To found.Count - 1
                    If s_idiomcount(found(k)(0)) > s_idiomcount(found(best)(0)) Then best = k
                Next
                ok = True
                For k = found(best)(1) To found(best)(2)
                    If used(k) Then ok = False
                Next
                If ok Then
                    For k = found(best)(1) To found(best)(2)
                        used(k) = True
                    Next
                    g_sidiff(i) = g_sidiff(i) + s_idiomlevel(found(best)(0))
                End If
                found.RemoveAt(best)
            Loop
        Next
        Return 0
ERR0:
        g_message = "Warning!(chk_idiom)"
        Return 1
    End Function

    ''' <summary>
    ''' Matches phrase tokens from q on at token k of sentence i; returns the last token matched,
    ''' or -1.
    ''' </summary>
    Private Function match_idiom(ByVal i As Integer, ByVal k As Integer, ByVal phrase() As String, ByVal q As Integer) As Integer
        Dim skip, e As Integer
        Dim p, w As String
        If q > UBound(phrase) Then Return k - 1
        p = phrase(q)
        If p = "*" Then
            For skip = 0 To G_ASTA
                If skip > 0 Then
                    If k + skip - 1 > UBound(s_word(i)) Then Exit For
                    If Not is_word(s_word(i)(k + skip - 1)) Then Exit For
                End If
                e = match_idiom(i, k + skip, phrase, q + 1)
                If e >= 0 Then Return e
            Next
            Return -1
        End If
        If k > UBound(s_word(i)) Then Return -1
        w = LCase(s_word(i)(k))
        If p = "*self" Then
            If Not (Right(w, 4) = "self" Or Right(w, 6) = "selves") Then Return -1
        ElseIf p = "*ing" Then
            If Not (Len(w) > 3 And Right(w, 3) = "ing") Then Return -1
        ElseIf p <> w And p <> s_base(i)(k) Then
            Return -1
        End If
        Return match_idiom(i, k + 1, phrase, q + 1)
    End Function

    ''' <summary>
    ''' scalc is 1 for a sentence with at least one word, 0 for one without.
    ''' </summary>
    Function set_result() As Integer
        Dim i As Integer
        On Error GoTo ERR0
        For i = 0 To g_nsent - 1
            If g_sword(i) > 0 Then
                scalc(i) = 1
            Else
                scalc(i) = 0
            End If
        Next
        Return 0
ERR0:
        g_message = "Warning!(set_result)"
        Return 1
    End Function

#End Region

#Region "Loading at start"

    ''' <summary>
    ''' Splits an entry "level,text" at its first comma only; returns False when it does not parse.
    ''' </summary>
    Private Function split_entry(ByVal entry As String, ByRef level As Double, ByRef text As String) As Boolean
        Dim p As Integer = InStr(entry & "", ",")
        If p < 2 Then Return False
        If Not Double.TryParse(Left(entry, p - 1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, level) Then Return False
        text = Trim(Mid(entry, p + 1))
        Return text <> ""
    End Function

    Function read_wdic_light() As Integer
        Dim i As Integer
        Dim level As Double
        Dim w As String = ""
        s_wdic = New Dictionary(Of String, Double)
        For i = 0 To g_maxwdicstring - 1
            If Not split_entry(wdicstring(i), level, w) Then
                g_message = "The word table entry """ & wdicstring(i) & """ does not parse.(read_wdic_light)"
                Return 1
            End If
            If Not s_wdic.ContainsKey(LCase(w)) Then s_wdic.Add(LCase(w), level)
        Next
        s_irregular = New Dictionary(Of String, String)
        For Each pair As String In Split(IRREGULAR_FORMS, " ")
            s_irregular(Left(pair, InStr(pair, "=") - 1)) = Mid(pair, InStr(pair, "=") + 1)
        Next
        Return 0
    End Function

    Function read_idic_light() As Integer
        Dim i, k As Integer
        Dim level As Double
        Dim phrase As String = ""
        ReDim s_idiomlevel(g_maxidicstring - 1)
        ReDim s_idiomword(g_maxidicstring - 1)
        ReDim s_idiomcount(g_maxidicstring - 1)
        For i = 0 To g_maxidicstring - 1
            If Not split_entry(idicstring(i), level, phrase) Then
                g_message = "The idiom table entry """ & idicstring(i) & """ does not parse.(read_idic_light)"
                Return 1
            End If
            s_idiomlevel(i) = level
            s_idiomword(i) = Split(squeeze_spaces(LCase(phrase)), " ")
            For k = 0 To UBound(s_idiomword(i))
                If s_idiomword(i)(k) <> "*" And s_idiomword(i)(k) <> "," Then s_idiomcount(i) = s_idiomcount(i) + 1
            Next
        Next
        Return 0
    End Function

    Private Function squeeze_spaces(ByVal st As String) As String
        Do While InStr(st, "  ") > 0
            st = Replace(st, "  ", " ")
        Loop
        Return Trim(st)
    End Function

    Function read_abbdic_light() As Integer
        Dim i As Integer
        s_abbdic = New HashSet(Of String)
        For i = 0 To g_maxadicstring - 1
            If Len(adicstring(i)) < 2 Or Right(adicstring(i) & "", 1) <> "." Or InStr(adicstring(i) & "", " ") > 0 Then
                g_message = "The abbreviation table entry """ & adicstring(i) & """ does not parse.(read_abbdic_light)"
                Return 1
            End If
            s_abbdic.Add(adicstring(i))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The default formula: raw score from words, syllables per word, word level per word and
    ''' idiom levels, then a transform that keeps sentences on the 0..8 scale of the histogram.
    ''' </summary>
    Function read_defdiff_light() As Integer
        ReDim g_regtext(0)
        ReDim g_regtrans(0)
        g_regtext(0) = "-2.4+0.1*words+1.8*syllables+1.2*worddiff+0.15*idiomdiff"
        g_regtrans(0) = "8/(1+EXP(2-DIFF/2))"
        Return 0
    End Function

    ''' <summary>
    ''' For each school year 1 to 6 (index 0 to 5), the reference share of sentences in each
    ''' difficulty bin 0 to 7; each year's shares add up to 1.
    ''' </summary>
    Function read_deffreq_light() As Integer
        g_senfreq = New Double(,) {
            {0.25, 0.45, 0.2, 0.08, 0.02, 0, 0, 0},
            {0.08, 0.3, 0.35, 0.18, 0.07, 0.02, 0, 0},
            {0.03, 0.15, 0.3, 0.3, 0.15, 0.05, 0.02, 0},
            {0.01, 0.07, 0.18, 0.3, 0.26, 0.12, 0.05, 0.01},
            {0, 0.03, 0.1, 0.2, 0.3, 0.22, 0.11, 0.04},
            {0, 0.01, 0.05, 0.14, 0.25, 0.28, 0.18, 0.09}}
        Return 0
    End Function

#End Region

End Module
