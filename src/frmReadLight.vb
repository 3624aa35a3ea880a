''' <summary>
''' A form that takes English text typed or pasted into txtData and scores each sentence's reading
''' difficulty. Load reads dictionaries and settings once. cmdResult and cmdAnalysis then run the
''' same chain of module-level steps in a fixed order; each step returns 1 on failure and leaves a
''' message in g_message for the MsgBox. The last steps are set_formula, which fills param;
''' set_eval, which computes raw formula, Flesch and Flesch-Kincaid values per sentence; and
''' set_eval2, which turns the raw value into myval and the means. cmdAnalysis also shows these
''' results as a per-sentence grid and, for fewer than 20 counted sentences, as an 8-bin histogram
''' of difficulty.
''' </summary>
Public Class frmReadLight
    ''' <summary>
    ''' Final per-sentence difficulty, indexed by sentence number. set_eval2 fills it by putting
    ''' myeval into the g_txteval2 expression.
    ''' </summary>
    Private myval() As Double
    ''' <summary>
    ''' Raw per-sentence value of the linear formula in param.
    ''' </summary>
    Private myeval() As Double
    ''' <summary>
    ''' Flesch reading ease per sentence, clamped to 0..100.
    ''' </summary>
    Private feval() As Double
    ''' <summary>
    ''' Flesch-Kincaid grade per sentence, clamped to 0..12.
    ''' </summary>
    Private fkeval() As Double
    ''' <summary>
    ''' Per-paragraph averages of myeval, feval and fkeval. Every sentence of the paragraph is
    ''' included.
    ''' </summary>
    Private pmyeval() As Double
    Private pfeval() As Double
    Private pfkeval() As Double
    ''' <summary>
    ''' Means over the sentences that pass the scalc and non-empty filter in set_eval2. If no
    ''' sentence passes, they keep the values of the previous run.
    ''' </summary>
    Private mean_myval As Double
    Private mean_feval As Double
    Private mean_fkeval As Double
    Private sentno As Integer
    ''' <summary>
    ''' Coefficients read from g_txteval1: 0 constant, 1 words, 2 syllables per word, 3 word
    ''' difficulty per word, 4 idiom difficulty.
    ''' </summary>
    Private param(4) As Double

    Private s_fn() As Integer
    Private s_fdiv() As Integer
    Private s_maxdiv As Integer
    ''' <summary>
    ''' Frequency table indexed (variable, bin, kind). Kind 0 is the count, 1 the relative %, 2 the
    ''' cumulative count and 3 the cumulative %.
    ''' </summary>
    Private s_fdata(,,) As Object
    ''' <summary>
    ''' Lower edge of the first bin (s_finit) and the bin width (s_fdx).
    ''' </summary>
    Private s_finit As Double
    Private s_fdx As Double

    Public Sub New()
        InitializeComponent()

        ' Creating the form also displays it.
        Me.Show()

    End Sub

    Private Sub frmReadLight_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rest As Integer
        ' Any runtime error in the setup below drops to ERR0 and shows the current g_message.
        On Error GoTo ERR0

        g_message = "Warning!(frmReadLight)"

        'Set Color
        ReDim g_color(15)
        g_color(0) = Color.Black         'Main Color
        g_color(1) = Color.DarkBlue     'Title Color
        g_color(2) = Color.DarkGreen    'Title Sub Color
        g_color(3) = Color.DarkCyan
        g_color(4) = Color.DarkRed
        g_color(5) = Color.DarkMagenta
        g_color(6) = Color.YellowGreen
        g_color(7) = Color.White         'Result Back Color
        g_color(8) = Color.Gray          'Select Back Color
        g_color(9) = Color.Blue          'Select Point Color
        g_color(10) = Color.Green    'Not Select Point Color
        g_color(11) = Color.Cyan
        g_color(12) = Color.Red
        g_color(13) = Color.Magenta
        g_color(14) = Color.Yellow
        g_color(15) = Color.Silver

        Me.Left = 500
        Me.Top = 200

        txtData.Left = 0
        txtData.Top = 0
        txtData.Height = Me.ClientRectangle.Height
        txtData.Width = Me.ClientRectangle.Width - pnlMenu.Width - 5

        G_MAXPARAGRAPH = 10000          '1段落最大長
        G_MAXSENTENCE = 30000           '1文最大長
        G_MAXWORD = 200                 '1語 文字数

        G_DIFF = 0
        G_PNDIFF = 0
        G_NDIFF = 0
        G_ASTA = 3

        g_separate = 1
        g_newdiff = 1

        g_restextdata = ""

        g_regcurrent = 0
        g_startpath = CurDir()

        Call set_wdicstring()
        Call set_idicstring()
        Call set_adicstring()

        ' The dictionaries are read in this order; a return value of 1 stops the load and shows
        ' the message.
        rest = read_wdic_light()
        If rest = 1 Then GoTo ERR0
        rest = read_idic_light()
        If rest = 1 Then GoTo ERR0
        rest = read_abbdic_light()
        If rest = 1 Then GoTo ERR0

        rest = read_defdiff_light()
        If rest = 1 Then GoTo ERR0

        '追加  2009/2/26
        g_txteval1 = g_regtext(0)
        ' With the line above, this takes the first registered formula and its transform
        ' expression as the ones set_formula and set_eval2 use.
        g_txteval2 = g_regtrans(0)
        g_cteval = True
        rest = read_deffreq_light()
        If rest = 1 Then GoTo ERR0


        Exit Sub
ERR0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        cmdPaste.Focus()

    End Sub


    ''' <summary>
    ''' Keeps txtData filling the client area to the left of pnlMenu, with a 5-pixel gap, using the
    ''' same layout as Load.
    ''' </summary>
    Private Sub frmReadLight_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        txtData.Left = 0
        txtData.Top = 0
        txtData.Height = Me.ClientRectangle.Height
        txtData.Width = Me.ClientRectangle.Width - pnlMenu.Width - 5
    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        Dim st As String
        Dim iData As IDataObject
        st = ""

        ' If the clipboard holds no text, st stays empty and the box is cleared.
        iData = Clipboard.GetDataObject
        If iData.GetDataPresent(DataFormats.Text) Then
            st = iData.GetData(DataFormats.Text).ToString()
        End If
        txtData.Text = st

    End Sub


    Private Sub cmdResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResult.Click
        Dim rest As Integer
        Dim st As String

        On Error GoTo ERR0

        g_message = "Warning!(cmdResult)"

        ' A non-empty selection is analysed on its own; otherwise the whole text is.
        st = txtData.SelectedText

        If st <> "" Then
            rest = separate_paragraph(st)
        Else
            rest = separate_paragraph(txtData.Text)
        End If
        If rest = 1 Then GoTo ERR0

        ' Each step reads the module state left by the one before it, so the order must not
        ' change.
        rest = separate_sentence()
        If rest = 1 Then GoTo ERR0

        rest = set_sylldiff()
        If rest = 1 Then GoTo ERR0

        rest = change_sentence()
        If rest = 1 Then GoTo ERR0

        rest = separate_words()
        If rest = 1 Then GoTo ERR0

        rest = org_trans()
        If rest = 1 Then GoTo ERR0

        rest = set_difficult()
        If rest = 1 Then GoTo ERR0

        rest = chk_idiom()
        If rest = 1 Then GoTo ERR0

        ' set_formula must run before set_eval, which reads param. set_eval must run before
        ' set_eval2, which reads myeval, feval and fkeval.
        rest = set_result()
        If rest = 1 Then GoTo ERR0

        rest = set_formula()
        If rest = 1 Then GoTo ERR0

        rest = set_eval()
        If rest = 1 Then GoTo ERR0

        g_parsen = 1
        rest = set_eval2()
        If rest = 1 Then GoTo ERR0

        ' Only the mean of myval is shown; the Flesch means are kept but not displayed here.
        txtResult.Text = Format(mean_myval, "0.00")

        Exit Sub
ERR0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnalysis.Click
        Dim rest As Integer
        Dim st As String
        On Error GoTo ERR0

        g_message = "Warning!(cmdAnalysis)"

        st = txtData.SelectedText

        If st <> "" Then
            rest = separate_paragraph(st)
        Else
            rest = separate_paragraph(txtData.Text)
        End If
        If rest = 1 Then GoTo ERR0

        rest = separate_sentence()
        If rest = 1 Then GoTo ERR0

        rest = set_sylldiff()
        If rest = 1 Then GoTo ERR0

        rest = change_sentence()
        If rest = 1 Then GoTo ERR0

        rest = separate_words()
        If rest = 1 Then GoTo ERR0

        rest = org_trans()
        If rest = 1 Then GoTo ERR0

        rest = set_difficult()
        If rest = 1 Then GoTo ERR0

        rest = chk_idiom()
        If rest = 1 Then GoTo ERR0

        rest = set_result()
        If rest = 1 Then GoTo ERR0

        rest = set_formula()
        If rest = 1 Then GoTo ERR0

        rest = set_eval()
        If rest = 1 Then GoTo ERR0

        g_parsen = 1
        rest = set_eval2()
        If rest = 1 Then GoTo ERR0


        ' The grid must be built first, because set_histogram counts rows from g_rgriddata and
        ' g_rgridrow.
        rest = set_resgrid()
        If rest = 1 Then GoTo ERR0
        ' g_rgridrow is the counted sentences plus 2, so the histogram appears only for fewer than
        ' 20 sentences.
        If g_rgridrow - 2 < 20 Then
            rest = set_histogram()
            If rest = 1 Then GoTo ERR0
        End If

        txtResult.Text = Format(mean_myval, "0.00")

        Exit Sub
ERR0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fills g_rgriddata with header row 0, one row per counted sentence, then a Mean row and a
    ''' Y.Level row, and opens a new result grid form.
    ''' </summary>
    Private Function set_resgrid() As Integer
        Dim retcode As Integer
        Dim totalwidth As Integer
        Dim i, j As Integer
        Dim nsent As Integer
        Dim sword As Double
        Dim ssyll As Double
        Dim sdiff As Double
        Dim sidiff As Double

        On Error GoTo ERR0
        ' The first pass only counts the rows so the array can be sized. It uses the same filter
        ' as the second pass.
        nsent = 0
        For j = 0 To g_nsent - 1
            If scalc(j) = 1 And g_orgsentence(j) <> "" And g_orgsentence(j) <> ControlChars.Cr Then
                nsent = nsent + 1
            End If
        Next
        g_rgridcol = 6
        g_rgridrow = nsent + 2


        ' The bounds are (nsent+2, 6), so rows 0..nsent+2 fit the header, the data rows, Mean and
        ' Y.Level.
        ReDim g_rgriddata(g_rgridrow, g_rgridcol)
        g_rgriddata(0, 1) = "Diff"
        g_rgriddata(0, 2) = "Words/S"
        g_rgriddata(0, 3) = "Syll/W"
        g_rgriddata(0, 4) = "WDiff/W"
        g_rgriddata(0, 5) = "IDif/S"
        g_rgriddata(0, 6) = "Sentences"

        nsent = 0
        sword = 0
        ssyll = 0
        sdiff = 0
        sidiff = 0
        For j = 0 To g_nsent - 1
            If scalc(j) = 1 And g_orgsentence(j) <> "" And g_orgsentence(j) <> ControlChars.Cr Then
                ' Column 0 holds the 1-based sentence number, so skipped sentences leave gaps in
                ' the numbering.
                g_rgriddata(nsent + 1, 0) = Format(j + 1, "")
                g_rgriddata(nsent + 1, 1) = Format(myval(j), "0.00")
                g_rgriddata(nsent + 1, 2) = Format(g_sword(j), "0")
                sword = sword + g_sword(j)
                ' The means below average the per-sentence ratios rather than dividing totals. For
                ' example, 15/10 and 24/20 give a mean of 1.35, not 39/30 = 1.3.
                g_rgriddata(nsent + 1, 3) = Format(g_ssyll(j) / g_sword(j), "0.00")
                ssyll = ssyll + g_ssyll(j) / g_sword(j)
                g_rgriddata(nsent + 1, 4) = Format(g_sdiff(j) / g_sword(j), "0.00")
                sdiff = sdiff + g_sdiff(j) / g_sword(j)
                g_rgriddata(nsent + 1, 5) = Format(g_sidiff(j), "0.00")
                sidiff = sidiff + g_sidiff(j)
                g_rgriddata(nsent + 1, 6) = g_orgsentence(j)
                nsent = nsent + 1
            End If
        Next
        g_rgriddata(nsent + 1, 0) = "Mean"

        g_rgriddata(nsent + 2, 0) = "Y.Level"

        ' With no counted sentences, the Mean and Y.Level rows keep only their labels.
        If nsent > 0 Then
            g_rgriddata(nsent + 1, 1) = Format(mean_myval, "0.00")
            g_rgriddata(nsent + 1, 2) = Format(sword / nsent, "0.00")
            g_rgriddata(nsent + 1, 3) = Format(ssyll / nsent, "0.00")
            g_rgriddata(nsent + 1, 4) = Format(sdiff / nsent, "0.00")
            g_rgriddata(nsent + 1, 5) = Format(sidiff / nsent, "0.00")
            g_rgriddata(nsent + 2, 1) = Format(chk_styear(mean_myval), "0.00")
        End If

        g_loadedit = 0
        g_rgridcaption = "Sentence Difficulty"
        ' Disposes any earlier grid form so that only one is open.
        If Not IsNothing(g_frmResultGrid2) Then
            g_frmResultGrid2.Dispose()
        End If
        g_frmResultGrid2 = New frmResultGrid2
        g_frmResultGrid2.grdData.RowHeadersWidth = 70
        ' The row header and five columns take 70 + 5×65 = 395 pixels. The sixth column gets the
        ' rest of the grid width minus 20.
        totalwidth = 70
        For i = 0 To 4
            g_frmResultGrid2.grdData.Columns(i).Width = 65
            totalwidth = totalwidth + 65
        Next
        g_frmResultGrid2.grdData.Columns(5).Width = g_frmResultGrid2.grdData.Width - totalwidth - 20

        Return 0

ERR0:
        retcode = 1
        g_message = "Warning!(set_resgrid)"

        Return retcode


    End Function

    Private Function set_histogram() As Integer
        Dim varno, retcode As Integer
        Dim min, max As Double
        Dim st As String
        Dim i As Integer

        On Error GoTo ERR0
        '度数分布作成量変数選択
        ReDim gs_pvardata(0)
        gs_pvarnumber = 1
        gs_pvardata(0) = 2

        ' Bins the Diff column of the grid into s_fdata before the graph data is copied from it.
        retcode = set_freq_ez(1)
        If retcode = 1 Then GoTo ERR0

        g_resgraphcaption = "Histogram"
        g_graphtype = 4      '4:Histogram

        ' One graph row per bin, 8 in all. Row 0 holds the header.
        g_resgraphrow = s_maxdiv
        g_resgraphcol = 1

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "度数"

        max = s_finit + s_fdx * g_resgraphrow
        If max > 100 Then
            st = "0"
        ElseIf max > 10 Then
            st = "0.0"
        ElseIf max > 1 Then
            st = "0.00"
        Else
            st = "0.000"
        End If

        ' Row i gets the lower edge of bin i-1 and its count. With s_finit 0 and s_fdx 1, row 4
        ' gets lower edge 3 and the count for [3,4).
        For i = 1 To g_resgraphrow
            min = s_finit + s_fdx * (i - 1)
            max = s_finit + s_fdx * i
            g_resgraphdata(i, 0) = min
            g_resgraphdata(i, 1) = s_fdata(0, i - 1, 0)
        Next

        g_histdisp = 2           '2:表とグラフを表示
        g_histvarselect = varno
        ' A mean below 1.8 gives 1 and below 2.2 gives 2. Otherwise the result is Int(mean + 1),
        ' so a mean of 3.4 gives 4, and at most 6, the last year of g_senfreq.
        g_histyear = chk_styear(mean_myval)
        ' Disposes any earlier graph form before a new one is built from g_resgraph* and g_hist*.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        Return 0

ERR0:
        retcode = 1
        g_message = "Warning!(set_histogram)"

        Return retcode


    End Function

    ''' <summary>
    ''' Counts the Diff values into 8 fixed bins of width 1 starting at 0, then derives the relative
    ''' and cumulative columns.
    ''' </summary>
    Private Function set_freq_ez(ByVal obs As Integer) As Integer
        Dim max, min As Double
        Dim i, j As Integer

        On Error GoTo ERR0

        obs = 1
        ' The bin layout is fixed rather than computed from the data.
        s_finit = 0
        s_fdx = 1
        ReDim s_fn(0)
        s_fn(0) = g_rgridrow - 2
        s_maxdiv = 8


        ' Only the count column is zeroed here. The other three are written in full by the loop
        ' after counting.
        ReDim s_fdata(0, s_maxdiv - 1, 3)
        For i = 0 To s_maxdiv - 1
            s_fdata(0, i, 0) = 0
        Next
        ' s_fn(0) equals the number of sentence rows, because g_rgridrow is that number plus 2.
        For j = 0 To s_fn(0) - 1
            For i = 0 To s_maxdiv - 1
                ' Both bin edges are scaled by (1 - g_err0). Values below 0 or at or above the top
                ' edge, 8×(1 - g_err0), fall in no bin.
                min = (s_finit + s_fdx * i) * (1 - g_err0)
                max = (s_finit + s_fdx * (i + 1)) * (1 - g_err0)
                ' Values are read back from grid text, so they are already rounded to two places.
                ' 3.456 is stored as "3.46" and falls in bin 3 when g_err0 is 0.
                If Val(g_rgriddata(j + 1, 1)) >= min And Val(g_rgriddata(j + 1, 1)) < max Then     'MOD  0813 2003
                    '度数
                    s_fdata(0, i, 0) = s_fdata(0, i, 0) + 1
                End If
            Next
        Next

        For j = 0 To s_maxdiv - 1
            '相対度数
            s_fdata(0, j, 1) = s_fdata(0, j, 0) / s_fn(0) * 100
            '累積度数
            If j = 0 Then
                ' Cumulative count: counts 2 and 3 in the first two bins give 2 and 5. With 10
                ' sentences, that is 20% and 50% cumulative.
                s_fdata(0, j, 2) = s_fdata(0, j, 0)
            Else
                s_fdata(0, j, 2) = s_fdata(0, j - 1, 2) + s_fdata(0, j, 0)
            End If
            '累積相対度数
            s_fdata(0, j, 3) = s_fdata(0, j, 2) / s_fn(0) * 100
        Next

        Return 0
ERR0:
        g_message = "度数分布の設定に問題があります。(set_freq_ez)"
        Return 1
    End Function


    Private Function set_eval() As Integer
        Dim i, ic, j As Integer
        Dim s1, s2, s3 As Double

        On Error GoTo ERR0

        ReDim myeval(g_nsent - 1)
        ReDim feval(g_nsent - 1)
        ReDim fkeval(g_nsent - 1)
        ReDim pmyeval(g_npara - 1)
        ReDim pfeval(g_npara - 1)
        ReDim pfkeval(g_npara - 1)

        For i = 0 To g_nsent - 1
            ' Example: param = 1, 0.1, 2, 0, 0 with 20 words and 30 syllables gives 1 + 2 + 2×1.5
            ' = 6.
            myeval(i) = param(0) + param(1) * g_sword(i) + param(2) * g_ssyll(i) / g_sword(i) + param(3) * g_sdiff(i) / g_sword(i) + param(4) * g_sidiff(i)
            ' Flesch reading ease: 20 words and 30 syllables give 206.835 - 20.3 - 126.9 = 59.635.
            feval(i) = -1.015 * g_sword(i) - 84.6 * g_ssyll(i) / g_sword(i) + 206.835
            If feval(i) < 0 Then
                feval(i) = 0
            ElseIf feval(i) > 100 Then
                feval(i) = 100
            End If

            ' Flesch-Kincaid grade: 20 words and 30 syllables give 7.8 + 17.7 - 15.59 = 9.91.
            fkeval(i) = 0.39 * g_sword(i) + 11.8 * g_ssyll(i) / g_sword(i) - 15.59
            If fkeval(i) < 0 Then
                fkeval(i) = 0
            ElseIf fkeval(i) > 12 Then
                fkeval(i) = 12
            End If
        Next
        ' j runs through sentences across all paragraphs. This relies on g_npsent listing each
        ' paragraph's sentence count in sentence order.
        j = 0
        For i = 0 To g_npara - 1
            s1 = 0
            s2 = 0
            s3 = 0
            For ic = 0 To g_npsent(i) - 1
                s1 = s1 + myeval(j)
                s2 = s2 + feval(j)
                s3 = s3 + fkeval(j)
                j = j + 1
            Next
            pmyeval(i) = s1 / g_npsent(i)
            pfeval(i) = s2 / g_npsent(i)
            pfkeval(i) = s3 / g_npsent(i)
        Next

        Return 0
ERR0:
        g_message = "Warning!(set_eval)"
        Return 1

    End Function

    ''' <summary>
    ''' Evaluates g_txteval2 for each sentence, with DIFF replaced by that sentence's myeval, to get
    ''' myval. It then averages myval, feval and fkeval over the counted sentences.
    ''' </summary>
    Private Function set_eval2() As Integer
        Dim retcode As Integer
        Dim i As Integer
        Dim soriginal As String
        Dim s, sr2, sr3 As Double
        Dim seval As Integer
        Dim s_param() As Double
        Dim s_symbol() As String
        Dim st As String

        ReDim myval(g_nsent - 1)
        ReDim s_symbol(0)
        ReDim s_param(0)
        soriginal = g_txteval2

        s_symbol(0) = "DIFF"   '計算に使う要素以外の記号があればここで設定
        ' The expression is prepared once. Only the DIFF substitution and the evaluation repeat
        ' for each sentence.
        soriginal = set_exp(soriginal)
        st = soriginal

        'set difficulty
        For i = 0 To g_nsent - 1  '1文目〜 "g_nsent - 1"の0からスタート文数
            ' Slot 0 of s_param matches symbol "DIFF" in s_symbol.
            s_param(0) = myeval(i)
            soriginal = set_param(st, 1, s_symbol, s_param)   '浮動小数点か整数かわからないため、DOUBLEに
            myval(i) = valexp2(0, soriginal)           'SETされたmyval(i)とsoriginalが渡される
        Next

        seval = 0
        For i = 0 To g_nsent - 1
            ' Same filter as set_resgrid, except that here the text tested comes from g_sentence.
            If scalc(i) = 1 And g_sentence(i) <> "" And g_sentence(i) <> ControlChars.Cr Then
                s = s + myval(i)
                sr2 = sr2 + feval(i)                         'flesch計算値
                sr3 = sr3 + fkeval(i)                        'flesch-kincade計算値
                seval = seval + 1
            End If
        Next

        sentno = seval
        ' Skips the division when no sentence passes, leaving the previous means unchanged.
        If seval > 0 Then
            mean_myval = s / seval
            mean_feval = sr2 / seval
            mean_fkeval = sr3 / seval
        End If

        Return retcode

    End Function
    ''' <summary>
    ''' Parses one signed term. Text before "*" is the coefficient and text after it is the variable
    ''' name, e.g. "-0.5*words" sets param(1) to -0.5.
    ''' </summary>
    Private Sub set_param2(ByVal st As String)
        Dim ptr As Integer
        Dim sno As String
        Dim s_item As String

        sno = ""
        s_item = ""
        ptr = InStr(1, st, "*")
        If ptr > 0 Then               '該当の単語を取得
            sno = SLeft(st, ptr - 1)
            s_item = SRight(st, Len(st) - ptr)
        ElseIf ptr = 0 Then           '該当無し、1を取得
            ' With no "*", the coefficient is the sign plus "1", so "-words" gives -1.
            sno = SLeft(st, 1) & "1"
            s_item = SRight(st, Len(st) - 1)
        End If

        ' A later term for the same name overwrites an earlier one rather than adding to it.
        If LCase(s_item) = "words" Then
            param(1) = Val(sno)
        ElseIf LCase(s_item) = "syllables" Then
            param(2) = Val(sno)
        ElseIf LCase(s_item) = "worddiff" Then
            param(3) = Val(sno)
        ElseIf LCase(s_item) = "idiomdiff" Then
            param(4) = Val(sno)
        Else
            ' Anything else, such as "+3.2", is treated as the constant and Val of the whole term
            ' goes to param(0).
            param(0) = Val(st)
        End If

    End Sub

    ''' <summary>
    ''' Resets param, then splits g_txteval1 into signed terms and hands each term to set_param2.
    ''' </summary>
    Private Function set_formula() As Integer
        Dim ptr As Integer
        Dim i As Integer
        Dim st, curterm As String

        On Error GoTo ERR0
        For i = 0 To 4
            param(i) = 0
        Next

        st = g_txteval1
        st = DelSpace(st)
        st = LCase(st)
        ' Adds a leading sign so that every term, including the first, starts with + or -.
        If SLeft(st, 1) <> "-" Then
            st = "+" & st
        End If

        ptr = 0
        ' The search starts at position 2 so that the term's own leading sign is skipped. The
        ' nearer of + and - ends the current term.
        Dim ptr1 As Integer = InStr(2, st, "+")
        Dim ptr2 As Integer = InStr(2, st, "-")
        If ptr1 = 0 And ptr2 = 0 Then
            ptr = 0
        ElseIf ptr1 > 0 And ptr2 = 0 Then
            ptr = ptr1
        ElseIf ptr1 = 0 And ptr2 > 0 Then
            ptr = ptr2
        ElseIf ptr1 < ptr2 Then
            ptr = ptr1
        ElseIf ptr1 > ptr2 Then
            ptr = ptr2
        End If

        If ptr = 0 Then
            Call set_param2(st)
        Else
            Do While ptr > 0
                ' Example: "+2+0.3*words-1.5*syllables" yields "+2", then "+0.3*words", then
                ' "-1.5*syllables".
                curterm = SLeft(st, ptr - 1)
                '次の要素を実行
                Call set_param2(curterm)

                '次をセット
                st = SRight(st, Len(st) - ptr + 1)
                ' st now starts with the next term's sign, so the search again starts at position
                ' 2.
                ptr1 = InStr(2, st, "+")
                ptr2 = InStr(2, st, "-")
                If ptr1 = 0 And ptr2 = 0 Then
                    ptr = 0
                ElseIf ptr1 > 0 And ptr2 = 0 Then
                    ptr = ptr1
                ElseIf ptr1 = 0 And ptr2 > 0 Then
                    ptr = ptr2
                ElseIf ptr1 < ptr2 Then
                    ptr = ptr1
                ElseIf ptr1 > ptr2 Then
                    ptr = ptr2
                End If
            Loop
            ' The loop ends before handling the last term, so it is parsed here.
            If st <> "" Then
                Call set_param2(st)
            End If
        End If

        Return 0
ERR0:
        g_message = "Warning!(set_formula)"
        Return 1
    End Function

    Private Sub cmdCls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCls.Click
        txtData.Text = ""

    End Sub
End Class
