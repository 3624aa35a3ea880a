Public Class StatTests

    ' Result table: A and B named, the third header blank. s2 has "*" in B, "@x" is a marked
    ' row, s4 has A blank, the sixth row has no name, s7 has B blank.
    Private Shared ReadOnly Grid(,) As String = {
        {Nothing, "A", "B", ""},
        {"s1", "2", "10", "1"},
        {"s2", "4", "*", "2"},
        {"@x", "6", "30", "3"},
        {"s4", "", "40", "4"},
        {"s5", "8", "50", "5"},
        {"", "9", "60", "6"},
        {"s7", "12", "", "7"}}

    Private Shared Sub LoadGrid(cells(,) As String, ParamArray cols() As Integer)
        stat_init()
        g_rgridrow = cells.GetUpperBound(0)
        g_rgridcol = cells.GetUpperBound(1)
        ReDim g_rgriddata(g_rgridrow, g_rgridcol)
        For i As Integer = 0 To g_rgridrow
            For j As Integer = 0 To g_rgridcol
                If i > 0 Or j > 0 Then g_rgriddata(i, j) = cells(i, j)
            Next
        Next
        gs_pvarnumber = cols.Length
        gs_pvardata = cols
    End Sub

    Private Shared Function Column(j As Integer) As String()
        Dim r(gs_recnumber(j) - 1) As String
        For i As Integer = 0 To gs_recnumber(j) - 1
            r(i) = CStr(gs_data(i, j))
        Next
        Return r
    End Function

    Private Shared Sub SetData(ParamArray cols()() As String)
        stat_init()
        gs_varnumber = cols.Length
        ReDim gs_recnumber(gs_varnumber - 1)
        Dim n As Integer = 0
        For Each c In cols
            n = Math.Max(n, c.Length)
        Next
        ReDim gs_data(n - 1, gs_varnumber - 1)
        For j As Integer = 0 To gs_varnumber - 1
            gs_recnumber(j) = cols(j).Length
            For i As Integer = 0 To cols(j).Length - 1
                gs_data(i, j) = cols(j)(i)
            Next
        Next
    End Sub

    <Fact>
    Public Sub ListwiseLoadDropsRowsWithAnyMissingCell()
        ' Only s1 and s5 have A, B and a name; "@x" is skipped.
        For Each missing As Integer In {0, 1}
            LoadGrid(Grid, 1, 2)
            gs_missing = missing
            Assert.Equal(0, stat_makedata(2))
            Assert.Equal(New Integer() {1, 2}, gs_vardata)
            Assert.Equal(New Integer() {2, 2}, gs_recnumber)
            Assert.Equal(New String() {"2", "8"}, Column(0))
            Assert.Equal(New String() {"10", "50"}, Column(1))
            Assert.Equal("s1", gs_recname1(0))
            Assert.Equal("s5", gs_recname1(1))
            Assert.Equal(New Object() {"A", "B"}, gs_varname)
        Next
        ' Mode 4 loads listwise whatever gs_missing was, and leaves it 0.
        LoadGrid(Grid, 1, 2)
        gs_missing = 2
        Assert.Equal(0, stat_makedata(4))
        Assert.Equal(0, gs_missing)
        Assert.Equal(New String() {"2", "8"}, Column(0))
        ' Mode 10 takes the row mean off each cell; two variables leave (A - B)/2:
        ' (2 - 10)/2 = -4 and (8 - 50)/2 = -21.
        LoadGrid(Grid, 1, 2)
        Assert.Equal(0, stat_makedata(10))
        Assert.Equal(1, gs_varnumber)
        Assert.Equal("A-B", gs_varname(0))
        Assert.Equal(-4.0, CDbl(gs_data(0, 0)), 12)
        Assert.Equal(-21.0, CDbl(gs_data(1, 0)), 12)
    End Sub

    <Fact>
    Public Sub PerVariableLoadKeepsEachColumnsOwnCells()
        ' A: s1 2, s2 4, s5 8, s7 12 (s4 blank, unnamed row dropped). B: s1 10, s4 40, s5 50.
        LoadGrid(Grid, 1, 2)
        gs_missing = 2
        Assert.Equal(0, stat_makedata(2))
        Assert.Equal(New Integer() {4, 3}, gs_recnumber)
        Assert.Equal(New String() {"2", "4", "8", "12"}, Column(0))
        Assert.Equal(New String() {"10", "40", "50"}, Column(1))
        ' Mode 3 treats gs_missing 0 as per variable too.
        LoadGrid(Grid, 1, 2)
        gs_missing = 0
        Assert.Equal(0, stat_makedata(3))
        Assert.Equal(New Integer() {4, 3}, gs_recnumber)
        Assert.Equal(New String() {"10", "40", "50"}, Column(1))
    End Sub

    <Fact>
    Public Sub Mode100KeepsRowsInPlaceAndStatMeanSkipsBlanks()
        LoadGrid(Grid, 1, 3)
        Assert.Equal(0, stat_makedata(100))
        Assert.Equal(New Integer() {7, 7}, gs_recnumber)
        ' Missing cells and every cell of the unnamed row become "".
        Assert.Equal(New String() {"2", "4", "6", "", "8", "", "12"}, Column(0))
        Assert.Equal(New String() {"1", "2", "3", "4", "5", "", "7"}, Column(1))
        Assert.Equal("@x", gs_recname1(2))
        ' A blank header falls back to "var" and the grid column.
        Assert.Equal("var3", gs_varname(1))

        Assert.Equal(0, stat_mean())
        ' A: 2, 4, 6, 8, 12: mean 6.4, squared deviations 19.36+5.76+0.16+2.56+31.36 = 59.2, /4 = 14.8.
        Assert.Equal(New Integer() {5, 6}, gs_no)
        Assert.Equal(6.4, gs_mean(0), 12)
        Assert.Equal(14.8, gs_var(0), 10)
        ' var3: 1, 2, 3, 4, 5, 7: mean 22/6, squared deviations 210/9, /5 = 14/3.
        Assert.Equal(22.0 / 6.0, gs_mean(1), 12)
        Assert.Equal(14.0 / 3.0, gs_var(1), 10)
        ' One usable value has no variance.
        SetData({"", "5", "*"})
        Assert.Equal(0, stat_mean())
        Assert.Equal(1, gs_no(0))
        Assert.Equal(5.0, gs_mean(0), 12)
        Assert.Equal(G_DATAERROR, gs_var(0))
    End Sub

    <Fact>
    Public Sub Mode0ReshapesByTheFirstVariablesGroups()
        Dim cells(,) As String = {
            {Nothing, "G", "X"},
            {"n1", "b", "5"},
            {"n2", "a", "1"},
            {"n3", "a", "3"},
            {"n4", "b", "*"},
            {"n5", "", "7"},
            {"n6", "b", "9"}}
        ' gs_missing 0 checks only G, so n4 is loaded and n5 dropped. The groups are sorted
        ' (a, b) and "*" is skipped when the columns are packed: a-X = 1, 3 and b-X = 5, 9.
        LoadGrid(cells, 1, 2)
        Assert.Equal(0, stat_makedata(0))
        Assert.Equal(2, gs_category)
        Assert.Equal(New Object() {"a", "b"}, gs_catname1)
        Assert.Equal(New Integer() {2, 3}, gs_cat)
        Assert.Equal(2, gs_varnumber)
        Assert.Equal(New Object() {"a-X", "b-X"}, gs_varname)
        Assert.Equal(New String() {"1", "3"}, Column(0))
        Assert.Equal(New String() {"5", "9"}, Column(1))
        ' The categories of a grid column take its last row too.
        cells(6, 1) = "c"
        LoadGrid(cells, 1, 2)
        Assert.Equal(0, stat_getcategory(1))
        Assert.Equal(New Object() {"a", "b", "c"}, gs_catname1)
    End Sub

    <Fact>
    Public Sub PrimaryGivesMomentsMedianAndRange()
        ' Column 0 is 2, 4, 4, 4, 5, 5, 7, 9 unsorted. Column 1 would sort wrongly as text.
        SetData({"9", "4", "2", "5", "4", "7", "4", "5"}, {"10", "9", "2"}, {"5"})
        Assert.Equal(0, stat_primary())
        Dim p As StatPrim = gs_prim(0)
        Assert.Equal(8, p.no)
        Assert.Equal(5.0, p.mean, 12)
        ' Middle pair 4 and 5.
        Assert.Equal(4.5, p.median, 12)
        Assert.Equal(9.0, p.max, 12)
        Assert.Equal(2.0, p.min, 12)
        Assert.Equal(7.0, p.range, 12)
        ' Sum of squares 232: 232/8 - 25 = 4, and 4 * 8/7 = 32/7.
        Assert.Equal(4.0, p.var1, 12)
        Assert.Equal(2.0, p.std1, 12)
        Assert.Equal(32.0 / 7.0, p.var2, 12)
        Assert.Equal(Math.Sqrt(32.0 / 7.0), p.std2, 12)
        ' z = -1.5, -0.5 x3, 0, 0, 1, 2: cubes sum 5.25, fourth powers 22.25, each /8.
        Assert.Equal(0.65625, p.skew, 12)
        Assert.Equal(2.78125, p.kurt, 12)
        ' 10, 9, 2 compared as numbers: max 10, median 9, mean 7, var1 (9+4+25)/3, var2 38/2.
        p = gs_prim(1)
        Assert.Equal(10.0, p.max, 12)
        Assert.Equal(9.0, p.median, 12)
        Assert.Equal(7.0, p.mean, 12)
        Assert.Equal(38.0 / 3.0, p.var1, 12)
        Assert.Equal(19.0, p.var2, 12)
        ' One value: no unbiased variance, and zero spread gives no skew or kurtosis.
        p = gs_prim(2)
        Assert.Equal(5.0, p.median, 12)
        Assert.Equal(G_DATAERROR, p.var2)
        Assert.Equal(G_DATAERROR, p.std2)
        Assert.Equal(G_DATAERROR, p.skew)
        Assert.Equal(G_DATAERROR, p.kurt)
    End Sub

    <Fact>
    Public Sub CorrelGivesUnbiasedCovarianceAndPearsonR()
        ' x; y = 2x + 1; z = 10 - x; w = 2, 1, 4, 3.
        SetData({"1", "2", "3", "4"}, {"3", "5", "7", "9"}, {"9", "8", "7", "6"}, {"2", "1", "4", "3"})
        Assert.Equal(0, stat_correl())
        Assert.Equal(2.5, gs_mean(0), 12)
        Assert.Equal(6.0, gs_mean(1), 12)
        ' x deviations -1.5, -0.5, 0.5, 1.5: Sxx = 5, var = 5/3.
        Assert.Equal(5.0 / 3.0, gs_covar(0, 0), 12)
        Assert.Equal(10.0 / 3.0, gs_covar(0, 1), 12)
        ' w deviations -0.5, -1.5, 1.5, 0.5: Sxw = 0.75 * 4 = 3, cov = 1, r = 3/sqrt(5*5) = 0.6.
        Assert.Equal(1.0, gs_covar(0, 3), 12)
        Assert.Equal(1.0, gs_correl(0, 1), 12)
        Assert.Equal(-1.0, gs_correl(0, 2), 12)
        Assert.Equal(0.6, gs_correl(0, 3), 12)
        Assert.Equal(0.6, gs_correl(3, 0), 12)
        Assert.Equal(1.0, gs_correl(3, 3), 12)
    End Sub

    <Fact>
    Public Sub ScalePicksStepFromRangeAndGridEnds()
        ' Range 44: em = 2, er = 0.44 <= 0.5, step 5; 0 is the multiple below 3, 50 the first at or above 47.
        Assert.Equal(0, stat_scale(3, 47))
        Assert.Equal(5.0, gs_div, 12)
        Assert.Equal(0.0, gs_init, 12)
        Assert.Equal(50.0, gs_end, 12)
        ' Range 42 from -12: the start is -15, the end exactly 30.
        Assert.Equal(0, stat_scale(-12, 30))
        Assert.Equal(5.0, gs_div, 12)
        Assert.Equal(-15.0, gs_init, 12)
        Assert.Equal(30.0, gs_end, 12)
        ' Range 1.5: em = 1, er = 0.15 <= 0.2, step 0.02 * 10 = 0.2.
        Assert.Equal(0, stat_scale(1, 2.5))
        Assert.Equal(0.2, gs_div, 12)
        ' Range 0.6: em = 0, er = 0.6 > 0.5, step 0.1.
        Assert.Equal(0, stat_scale(0.3, 0.9))
        Assert.Equal(0.1, gs_div, 12)
        ' The graph calls stat_scale(0, max): max 23 gives step 5 and a top of 25.
        Assert.Equal(0, stat_scale(0, 23))
        Assert.Equal(5.0, gs_div, 12)
        Assert.Equal(25.0, gs_end, 12)
        ' A zero range gives step 1.
        Assert.Equal(0, stat_scale(5, 5))
        Assert.Equal(1.0, gs_div, 12)
    End Sub

End Class
