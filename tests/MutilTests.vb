Public Class MutilTests

    <Fact>
    Public Sub SetExpTurnsInfixIntoPostfixWithPrecedenceAndUnaryMinus()
        Assert.Equal("2 X 1 + * ", set_exp("2*(X+1)"))
        Assert.Equal("1 2 3 * + ", set_exp("1+2*3"))
        Assert.Equal("1 2 + 3 * ", set_exp("(1+2)*3"))
        ' "-" and "^" both group from the left.
        Assert.Equal("8 3 - 2 - ", set_exp("8-3-2"))
        Assert.Equal("2 3 ^ 2 ^ ", set_exp("2^3^2"))
        ' Spaces are dropped and names upper-cased; a function follows its argument.
        Assert.Equal("X SIN 1 + ", set_exp("sin( x )+1"))
        ' add0 puts a 0 before a leading minus and before a minus after "(".
        Assert.Equal("0-X", add0("-X"))
        Assert.Equal("2*(0-3)", add0("2*(-3)"))
        Assert.Equal("(0-1)*(0-2)", add0("(-1)*(-2)"))
        Assert.Equal("1-X", add0("1-X"))
        Assert.Equal("0 X - ", set_exp("-X"))
        Assert.Equal("2 0 3 - * ", set_exp("2*(-3)"))
    End Sub

    <Fact>
    Public Sub ValExp2EvaluatesOperatorsFunctionsAndNames()
        ' The first value popped is the right operand.
        Assert.Equal(4.0, valexp2(0, "8 2 / "), 12)
        Assert.Equal(6.0, valexp2(0, "10 4 - "), 12)
        Assert.Equal(64.0, valexp2(0, "2 3 ^ 2 ^ "), 12)
        Assert.Equal(11.5, valexp2(0, set_exp("2*(3+4)-10/4")), 12)
        Assert.Equal(-6.0, valexp2(0, set_exp("2*(-3)")), 12)
        Assert.Equal(1.0, valexp2(0, "PI 2 / SIN "), 10)
        Assert.Equal(-1.0, valexp2(0, "PI COS "), 10)
        Assert.Equal(1.0, valexp2(0, "0 EXP "), 12)
        ' ln of EP (2.718281828459) is 1 to about 1E-13.
        Assert.Equal(1.0, valexp2(0, "EP LOG "), 10)
        Assert.Equal(3.0, valexp2(0, "1000 LOG10 "), 10)
        ' INT floors, so -2.5 gives -3.
        Assert.Equal(-3.0, valexp2(0, "-2.5 INT "), 12)
        Assert.Equal(2.5, valexp2(0, "-2.5 ABS "), 12)
        Assert.Equal(10.0, valexp2(5, "IVAL 2 * "), 12)
        ' Unknown names, and DIFF when i = 0, read as 0.
        Assert.Equal(3.0, valexp2(0, "FOO 3 + "), 12)
        Assert.Equal(0.0, valexp2(0, "DIFF "), 12)
        ' An operator short of an operand, or a missing ")", is an error and not a number.
        Assert.Equal(G_DATAERROR, valexp2(0, set_exp("2+")))
        Assert.Equal(G_DATAERROR, valexp2(0, set_exp("(2+3")))
    End Sub

    <Fact>
    Public Sub TransformFormulaIsEvaluatedWithDiffFilledIn()
        Dim st As String = set_exp("8/(1+EXP(2-DIFF/2))")
        Assert.Equal("8 1 2 DIFF 2 / - EXP + / ", st)
        ' DIFF = 4: 2 - 4/2 = 0, EXP(0) = 1, 8/(1+1) = 4.
        Dim st2 As String = set_param(st, 1, {"DIFF"}, {4.0})
        Assert.Equal("8 1 2 4 2 / - EXP + / ", st2)
        Assert.Equal(4.0, valexp2(0, st2), 12)
        ' DIFF = 6: 8/(1+e^-1) = 8/1.3678794 = 5.848469.
        Assert.Equal(5.848469, valexp2(0, set_param(st, 1, {"DIFF"}, {6.0})), 6)
        ' Left unfilled, DIFF is 0: 8/(1+e^2) = 8/8.3890561 = 0.953623.
        Assert.Equal(0.953623, valexp2(0, st), 6)
        ' Every whole token is replaced, a longer name is not; negative values keep their sign.
        st = set_exp("DIFF*DIFF-DIFFX")
        Assert.Equal("-1.5 -1.5 * DIFFX - ", set_param(st, 1, {"DIFF"}, {-1.5}))
        Assert.Equal(2.25, valexp2(0, set_param(st, 1, {"DIFF"}, {-1.5})), 12)
        ' Several names at once: 2*3+5 = 11.
        st = set_param(set_exp("A*X+B"), 3, {"A", "B", "X"}, {2.0, 5.0, 3.0})
        Assert.Equal(11.0, valexp2(0, st), 12)
    End Sub

    <Fact>
    Public Sub NormalUpperTailAndItsInverse()
        ' pnorm_dist is P(Z > u); the approximation is good to about 1E-7.
        Assert.Equal(0.5, pnorm_dist(0), 12)
        Assert.Equal(0.05, pnorm_dist(1.644854), 6)
        Assert.Equal(0.025, pnorm_dist(1.959964), 6)
        Assert.Equal(0.158655, pnorm_dist(1), 6)
        Assert.Equal(0.975, pnorm_dist(-1.959964), 6)
        Assert.Equal(1.644854, vnorm_dist(0.05), 5)
        Assert.Equal(1.959964, vnorm_dist(0.025), 5)
        Assert.Equal(-1.959964, vnorm_dist(0.975), 5)
        Assert.Equal(0.0, vnorm_dist(0.5), 8)
        Assert.Equal(1.2, vnorm_dist(pnorm_dist(1.2)), 5)
        ' al must lie strictly between 0 and 1.
        Assert.Equal(G_DATAERROR, vnorm_dist(0))
        Assert.Equal(G_DATAERROR, vnorm_dist(1))
    End Sub

    <Fact>
    Public Sub ChiSquareUpperTailAndItsInverse()
        ' Table 5% points: df 1 3.841459, df 2 5.991465, df 3 7.814728, df 4 9.487729, df 5 11.070498.
        Assert.Equal(0.05, pchi2_dist(1, 3.841459), 6)
        Assert.Equal(0.05, pchi2_dist(2, 5.991465), 6)
        Assert.Equal(0.05, pchi2_dist(3, 7.814728), 6)
        Assert.Equal(0.05, pchi2_dist(4, 9.487729), 6)
        ' df 2 is exactly exp(-x/2): exp(-1) = 0.367879.
        Assert.Equal(0.367879, pchi2_dist(2, 2), 6)
        ' Above df 40 the cube-root normal approximation is good to about 1E-3.
        Assert.Equal(0.05, pchi2_dist(50, 67.504807), 3)
        Assert.Equal(3.841459, vchi2_dist(1, 0.05), 5)
        Assert.Equal(5.991465, vchi2_dist(2, 0.05), 5)
        Assert.Equal(11.070498, vchi2_dist(5, 0.05), 4)
        Assert.Equal(0.1, pchi2_dist(7, vchi2_dist(7, 0.1)), 8)
        Assert.Equal(G_DATAERROR, pchi2_dist(0, 1))
        Assert.Equal(G_DATAERROR, vchi2_dist(3, 1.5))
    End Sub

    <Fact>
    Public Sub TUpperTailIsOneSidedAndInverseMatchesTable()
        ' t(10) table: two-sided 5% is 2.228139, so the one-sided upper tail there is 0.025.
        Assert.Equal(0.025, pt_dist(10, 2.228139), 6)
        Assert.Equal(0.975, pt_dist(10, -2.228139), 6)
        Assert.Equal(0.5, pt_dist(10, 0), 10)
        ' df 1 is Cauchy: P(T > 1) = 1/4.
        Assert.Equal(0.25, pt_dist(1, 1), 10)
        ' vt_dist takes the one-sided upper tail; the 1/df series is good to about 1E-5 at df 10.
        Assert.Equal(2.228139, vt_dist(10, 0.025), 4)
        Assert.Equal(1.812461, vt_dist(10, 0.05), 4)
        Assert.Equal(0.05, pt_dist(30, vt_dist(30, 0.05)), 5)
        Assert.Equal(G_DATAERROR, pt_dist(0, 1))
    End Sub

    <Fact>
    Public Sub FUpperTailAndItsInverse()
        ' F(2,10) 5% point 4.102821; F(1,10) is t(10) squared: 2.228139^2 = 4.964603.
        Assert.Equal(0.05, pf_dist(2, 10, 4.102821), 6)
        Assert.Equal(0.05, pf_dist(1, 10, 4.964603), 6)
        Assert.Equal(0.05, pf_dist(3, 7, 4.346831), 6)
        ' df1 = df2 puts the median at 1.
        Assert.Equal(0.5, pf_dist(2, 2, 1), 10)
        Assert.Equal(0.5, pf_dist(5, 5, 1), 10)
        Assert.Equal(4.102821, vf_dist(2, 10, 0.05), 5)
        ' Both df above 30 use an approximation; the table value for F(40,40) is 1.692797.
        Assert.Equal(1.6928, vf_dist(40, 40, 0.05), 3)
        Assert.Equal(0.01, pf_dist(4, 9, vf_dist(4, 9, 0.01)), 8)
        Assert.Equal(G_DATAERROR, pf_dist(0, 2, 1))
    End Sub

    <Fact>
    Public Sub MatDetGivesSignedDeterminantAndZeroWhenSingular()
        ' 3*2 - 1*4 = 2; the first pivot needs a row swap.
        Assert.Equal(2.0, mat_det({{3.0, 1.0}, {4.0, 2.0}}, 2), 12)
        ' 2(12-1) - 1(4-0) + 0 = 18, no swaps.
        Assert.Equal(18.0, mat_det({{2.0, 1.0, 0.0}, {1.0, 3.0, 1.0}, {0.0, 1.0, 4.0}}, 3), 12)
        ' 0 - 1(1*8 - 3*4) + 2(1*(-3) - 0*4) = 4 - 6 = -2, with two swaps.
        Assert.Equal(-2.0, mat_det({{0.0, 1.0, 2.0}, {1.0, 0.0, 3.0}, {4.0, -3.0, 8.0}}, 3), 12)
        Assert.Equal(0.0, mat_det({{1.0, 2.0}, {2.0, 4.0}}, 2))
        Assert.Equal(0.0, mat_det({{1.0, 2.0, 3.0}, {4.0, 5.0, 6.0}, {7.0, 8.0, 9.0}}, 3))
    End Sub

    <Fact>
    Public Sub MatInvReturnsInverseOrZeroForSingular()
        Dim r(1, 1) As Double
        ' det = 24 - 14 = 10, inverse = {{6, -7}, {-2, 4}} / 10.
        Assert.Equal(-1, mat_inv({{4.0, 7.0}, {2.0, 6.0}}, 2, r))
        Assert.Equal(0.6, r(0, 0), 12)
        Assert.Equal(-0.7, r(0, 1), 12)
        Assert.Equal(-0.2, r(1, 0), 12)
        Assert.Equal(0.4, r(1, 1), 12)
        ' A zero first pivot forces a swap: inverse of {{0,2},{4,0}} is {{0,1/4},{1/2,0}}.
        Assert.Equal(-1, mat_inv({{0.0, 2.0}, {4.0, 0.0}}, 2, r))
        Assert.Equal(0.0, r(0, 0), 12)
        Assert.Equal(0.25, r(0, 1), 12)
        Assert.Equal(0.5, r(1, 0), 12)
        Assert.Equal(0.0, r(1, 1), 12)
        g_message = ""
        Assert.Equal(0, mat_inv({{1.0, 2.0}, {2.0, 4.0}}, 2, r))
        Assert.EndsWith("(mat_inv)", g_message)
    End Sub

    <Fact>
    Public Sub MatTriFactorsPositiveDefiniteMatrix()
        Dim a(,) As Double = {{4.0, 2.0, 2.0}, {2.0, 5.0, 3.0}, {2.0, 3.0, 6.0}}
        Dim l(2, 2) As Double
        ' L11 = 2, L21 = L31 = 2/2 = 1, L22 = sqrt(5-1) = 2, L32 = (3-1)/2 = 1, L33 = sqrt(6-1-1) = 2.
        Dim expected(,) As Double = {{2.0, 0.0, 0.0}, {1.0, 2.0, 0.0}, {1.0, 1.0, 2.0}}
        Assert.Equal(-1, mat_tri(a, 3, l))
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                Assert.Equal(expected(i, j), l(i, j), 12)
                Dim s As Double = 0
                For k As Integer = 0 To 2
                    s += l(i, k) * l(j, k)
                Next
                Assert.Equal(a(i, j), s, 12)
            Next
        Next
        ' Comment example: {{4,2},{2,3}} gives L22 = sqrt(3-1) = 1.414214.
        Dim l2(1, 1) As Double
        Assert.Equal(-1, mat_tri({{4.0, 2.0}, {2.0, 3.0}}, 2, l2))
        Assert.Equal(1.414214, l2(1, 1), 6)
        ' A zero pivot (singular, semidefinite) stops the factorisation.
        Assert.Equal(0, mat_tri({{1.0, 1.0, 0.0}, {1.0, 1.0, 0.0}, {0.0, 0.0, 1.0}}, 3, l))
    End Sub

    <Fact>
    Public Sub EigenvaluesByPowerIterationAndJacobi()
        Dim v(1) As Double
        Dim lam As Double
        ' {{2,1},{1,2}} has eigenvalues 3 and 1; the vector for 3 is (1,1)/sqrt2.
        Assert.Equal(-1, igen_vector1({{2.0, 1.0}, {1.0, 2.0}}, 2, lam, v))
        Assert.Equal(3.0, lam, 5)
        Assert.Equal(0.707107, Math.Abs(v(0)), 5)
        Assert.Equal(0.707107, Math.Abs(v(1)), 5)
        Assert.True(v(0) * v(1) > 0)
        ' The largest magnitude keeps its sign: diag(-4, 1) gives -4 and (1, 0).
        Assert.Equal(-1, igen_vector1({{-4.0, 0.0}, {0.0, 1.0}}, 2, lam, v))
        Assert.Equal(-4.0, lam, 5)
        Assert.Equal(1.0, Math.Abs(v(0)), 5)
        Assert.Equal(0.0, v(1), 5)

        Dim vals(1) As Double
        Dim vecs(1, 1) As Double
        ' b = c, so one 45 degree rotation: cos = sin = 0.707107.
        Assert.Equal(-1, igen_vector2({{2.0, 1.0}, {1.0, 2.0}}, 2, vals, vecs))
        Assert.Equal(3.0, vals(0), 12)
        Assert.Equal(1.0, vals(1), 12)
        Assert.Equal(0.707107, vecs(0, 0), 6)
        Assert.Equal(0.707107, vecs(1, 0), 6)
        Assert.Equal(-0.707107, vecs(0, 1), 6)
        Assert.Equal(0.707107, vecs(1, 1), 6)
        ' Rotation on pair (1,2) only: 3 +- 4 gives 7 and -1, row 0 stays 2.
        Dim vals3(2) As Double
        Dim vecs3(2, 2) As Double
        Assert.Equal(-1, igen_vector2({{2.0, 0.0, 0.0}, {0.0, 3.0, 4.0}, {0.0, 4.0, 3.0}}, 3, vals3, vecs3))
        Assert.Equal(2.0, vals3(0), 12)
        Assert.Equal(7.0, vals3(1), 12)
        Assert.Equal(-1.0, vals3(2), 12)
        Assert.Equal(0.0, vecs3(0, 1), 12)
        Assert.Equal(0.707107, vecs3(1, 1), 6)
        Assert.Equal(0.707107, vecs3(2, 1), 6)
    End Sub

    <Fact>
    Public Sub SortsOrderValuesAndTrackOriginalIndexes()
        Dim a() As Double = {3, 1, 2, 1}
        Dim b(3) As Integer
        Assert.Equal(0, bubble_sort(4, a, b, 0))
        Assert.Equal(New Double() {1, 1, 2, 3}, a)
        ' Equal values keep their order: index 1 before index 3.
        Assert.Equal(New Integer() {1, 3, 2, 0}, b)
        a = {3, 1, 2, 1}
        Assert.Equal(0, bubble_sort(4, a, b, 1))
        Assert.Equal(New Double() {3, 2, 1, 1}, a)
        Assert.Equal(New Integer() {0, 2, 1, 3}, b)

        Dim s() As Object = {"pear", "apple", "fig"}
        Dim c(2) As Integer
        Assert.Equal(0, str_bubble_sort(3, s, c, 0))
        Assert.Equal(New Object() {"apple", "fig", "pear"}, s)
        Assert.Equal(New Integer() {1, 2, 0}, c)
        s = {"pear", "apple", "fig"}
        Assert.Equal(0, str_bubble_sort(3, s, c, 1))
        Assert.Equal(New Object() {"pear", "fig", "apple"}, s)
        Assert.Equal(New Integer() {0, 2, 1}, c)

        Dim q() As Double = {5, 3, 8, 1, 9, 2, 7, 3}
        Assert.Equal(0, quick_sort(0, 7, q))
        Assert.Equal(New Double() {1, 2, 3, 3, 5, 7, 8, 9}, q)
        ' Only first..last is touched.
        q = {9, 5, 3, 8, 0}
        Assert.Equal(0, quick_sort(1, 3, q))
        Assert.Equal(New Double() {9, 3, 5, 8, 0}, q)
    End Sub

    <Fact>
    Public Sub FractionsAndIntegerHelpers()
        Dim st As String = " 1 / 8 "
        Assert.Equal(0.125, frac_to_dec(st), 12)
        Assert.Equal("1/8", st)
        Assert.Equal(0.75, frac_to_dec("3/4"), 12)
        Assert.Equal(-0.75, frac_to_dec("-3/4"), 12)
        Assert.Equal(2.5, frac_to_dec("2.5"), 12)

        Dim dot As String = ChrW(&HFF65)
        ' 2.75 = 2 + 3/4 = 11/4; the first denominator that fits is 4.
        Assert.Equal("11/4", dec_to_frac(2.75, 10, 0))
        Assert.Equal("2" & dot & "3/4", dec_to_frac(2.75, 10, 1))
        Assert.Equal("-11/4", dec_to_frac(-2.75, 10, 0))
        Assert.Equal("-2" & dot & "3/4", dec_to_frac(-2.75, 10, 1))
        Assert.Equal("3/4", dec_to_frac(0.75, 10, 1))
        Assert.Equal("3", dec_to_frac(3.0, 10, 0))
        Assert.Equal("1/3", dec_to_frac(1.0 / 3.0, 3, 0))
        ' No denominator up to n fits, or n above G_MAXROW: six decimals.
        Assert.Equal("0.333333", dec_to_frac(1.0 / 3.0, 2, 0))
        Assert.Equal("0.750000", dec_to_frac(0.75, G_MAXROW + 1, 0))

        Assert.Equal(6, gcd(12, 18))
        Assert.Equal(6, gcd(18, 12))
        Assert.Equal(1, gcd(7, 5))
        Assert.Equal(12, lcm(4, 6))
        Assert.Equal(12, lcm(6, 4))
        Assert.Equal(15, lcm(3, 5))
        Assert.Equal(120.0, fact(5))
        Assert.Equal(1.0, fact(0))
        ' 5!/(2!3!) = 10, 6!/(3!3!) = 20.
        Assert.Equal(10.0, comb(5, 2))
        Assert.Equal(20.0, comb(6, 3))
        Assert.Equal(1.0, comb(4, 0))
        Assert.Equal(1.0, comb(4, 4))
        Assert.Equal(-1.0, comb(2, 3))
        ' gamma takes whole numbers and halves only: 3! = 6, 1.5 * 0.5 * sqrt(pi) = 1.329340.
        Assert.Equal(6.0, gamma(4.0), 12)
        Assert.Equal(1.32934, gamma(2.5), 6)
        Assert.Equal(G_DATAERROR, gamma(1.3))
    End Sub

End Class
