''' <summary>
''' Numeric, statistical and formula helpers. The matrix routines cover the determinant, the
''' inverse, a lower triangular factor and eigenvalues of square matrices. The statistical routines
''' give upper-tail probabilities of the normal, chi-square, F and t distributions and their
''' inverses, plus a table lookup keyed by sample size; sorting, fraction formatting and
''' combinatorics sit beside them. The formula engine runs as a pipeline: set_exp upper-cases a
''' formula, add0 turns leading minus signs into subtractions from 0, and invPorland converts infix
''' to space-separated postfix through the recursive expression, term, power and factor parsers,
''' which pull tokens with readstr; set_param or set_valstring put numbers in place of names, and
''' valexp2 evaluates the result on the module stack through push and pop. Most routines trap
''' runtime errors, set g_message and return G_DATAERROR, 0 or 1 instead of raising, and chk_defword
''' reads the list that set_defword builds, so set_defword must run first.
''' </summary>
Module Mutil
    ''' <summary>
    ''' Failure sentinel returned by most functions here; pt_dist and vt_dist compare their inner
    ''' results against it with =, so it must come back exactly as this constant.
    ''' </summary>
    Public Const G_DATAERROR = -9.99999999E+99
    ''' <summary>
    ''' Relative tolerance: mat_det, mat_inv and mat_tri multiply it by a mean absolute entry to get
    ''' an absolute pivot threshold, and vchi2_dist derives its bisection width from it.
    ''' </summary>
    Public Const G_ERROR = 0.000000000001
    Public Const G_PINUMBER = 3.14159265359
    Public Const G_ENUMBER = 2.718281828459
    ''' <summary>
    ''' Capacity of the evaluation stack: stack has indices 0 to G_MAXPAGE, but push refuses once sp
    ''' reaches G_MAXPAGE, so it holds at most 100 values. rep_piexp also passes it to dec_to_frac
    ''' as the largest denominator tried.
    ''' </summary>
    Public Const G_MAXPAGE = 100
    ''' <summary>
    ''' dec_to_frac rejects a largest denominator above this and falls back to decimal text.
    ''' </summary>
    Public Const G_MAXROW = 10000
    Public Const G_MAXCOL = 256
    Public Const G_MAXNO = 30000

    ''' <summary>
    ''' Tolerance that gamma, igen_vector2, dec_to_frac and repdecimal compare against.
    ''' </summary>
    Public g_err0 As Double = 0.0000000001

    ''' <summary>
    ''' Count of values on stack and index of the next free slot; push raises it, pop lowers it, and
    ''' valexp2 sets it to 0 before each evaluation.
    ''' </summary>
    Private sp As Integer
    Private op_number As Integer
    ''' <summary>
    ''' Operator tokens for readstr, rebuilt on every call; op_number is the highest index.
    ''' </summary>
    Private op() As String
    Private stack(G_MAXPAGE) As Double
    ''' <summary>
    ''' Number of reserved words in defword; it stays 0 until set_defword runs, and until then
    ''' chk_defword matches nothing.
    ''' </summary>
    Private ndword As Integer
    Private defword() As String
    Public maxloop As Integer
    Public looperror As Double
    Public dx As Double


    ' 01-02 ガンマ関数
    Function gamma(ByRef x As Double) As Double
        ' A whole x starts the product from 1. A fractional part of one half, within g_err0, starts
        ' it from √π, which is gamma of one half. Negative x and other fractional parts return
        ' G_DATAERROR.
        On Error GoTo Ln0
        Dim ds As Double
        Dim dw As Double
        Dim dx As Double

        If x < 0 Then
            gamma = G_DATAERROR
            Exit Function
        End If
        dx = x - Int(x)
        If dx = 0 Then
            ds = 1
        ElseIf Math.Abs(dx - 0.5) <= g_err0 Then
            ds = 1.7724538509055743
        Else
            gamma = G_DATAERROR
            Exit Function
        End If
        ' Multiplies x − 1, x − 2, … while the factor stays above g_err0. x = 4 gives 1·3·2·1 = 6;
        ' x = 2.5 gives √π·1.5·0.5 ≈ 1.329; x = 0 gives 1.
        dw = x - 1
        While dw > g_err0
            ds = ds * dw
            dw = dw - 1
        End While
        gamma = ds
        Exit Function

Ln0:
        gamma = G_DATAERROR
    End Function

    ''' <summary>
    ''' Power iteration for the eigenvalue of largest magnitude of a col by col matrix. Returns -1
    ''' with ival set to that eigenvalue and ivec (sized col by the caller) set to a unit-length
    ''' eigenvector, or 0 when 100000 extra passes do not converge or an error is trapped.
    ''' </summary>
    Function igen_vector1(ByRef matrix As Double(,), ByVal col As Integer, ByRef ival As Double, ByRef ivec As Double()) As Integer
        On Error GoTo Ln3
        Dim i As Integer
        Dim u As Integer
        Dim f As Integer
        Dim cnt_loop As Integer
        Dim j
        Dim dv As Double
        Dim dd As Double
        Dim ds As Double
        Dim de As Double
        Dim ab As Double
        Dim nz As Double()
        Dim nn As Double()
        Dim mz As Double()
        ReDim nz(col - 1)
        ReDim nn(col - 1)
        ReDim mz(col - 1)
        ab = 0.000001

        Call Randomize(0)
        For i = 0 To col - 1
            ' Start vector entries lie between 0.1 and 0.9, so the start is not the zero vector.
            nz(i) = 0.1 + 0.8 * Rnd()
        Next i
        cnt_loop = 0
        While 1
            f = 0
            ' Each pass keeps the previous vector in mz for the convergence test, then forms nn as
            ' matrix times nz.
            For i = 0 To col - 1
                mz(i) = nz(i)
                nn(i) = 0
                For j = 0 To col - 1
                    nn(i) = nn(i) + matrix(i, j) * nz(j)
                Next j
            Next i
            'nnの最大値をdvとする
            dv = Math.Abs(nn(0))
            u = 0
            For i = 1 To col - 1
                ' Finds the index u of the largest |nn|; dividing by the signed nn(u) makes that
                ' component exactly 1 and leaves dd as the current eigenvalue estimate.
                If dv < Math.Abs(nn(i)) Or dv = nn(i) Then
                    dv = Math.Abs(nn(i))
                    u = i
                End If
            Next i
            dd = nn(u)
            For i = 0 To col - 1
                nz(i) = nn(i) / nn(u)
                ' Converged once no component moved more than ab (1e-6) between passes. With
                ' [[2,0],[0,1]] and start (0.5,0.5), nz becomes (1,0.5), then (1,0.25), halving
                ' toward (1,0) while dd goes to 2.
                If Math.Abs(mz(i) - nz(i)) > ab Then f = 1
            Next i
            If f = 0 Then Exit While
            If cnt_loop < 100000 Then
                cnt_loop = cnt_loop + 1
            Else
                igen_vector1 = 0
                Exit Function
            End If
        End While

        ' The signed pivot becomes the eigenvalue, so a dominant negative eigenvalue keeps its
        ' sign; the vector is then scaled to unit Euclidean length.
        ival = dd
        ds = 0
        For i = 0 To col - 1
            ds = ds + nz(i) ^ 2
        Next i
        For i = 0 To col - 1
            ivec(i) = nz(i) / Math.Sqrt(ds)
        Next i
        igen_vector1 = -1
        Exit Function

Ln3:
        g_message = "固有値の計算に問題があります。(igen_vector1)"
        igen_vector1 = 0

    End Function

    ' 18-02.ヤコビ法による固有値
    Function igen_vector2(ByRef matrix As Double(,), ByRef col As Integer, ByRef ival As Double(), ByRef ivec As Double(,)) As Integer
        ' Jacobi rotations that diagonalise a symmetric matrix; the pivot search reads only the
        ' upper triangle. ival(i) receives the final diagonal entries in index order, unsorted,
        ' and column i of ivec the matching eigenvector; both must be sized col by the caller.
        ' Returns -1 when the pivot search finds no off-diagonal entry above er0 within the
        ' rotation budget; otherwise execution reaches Ln0 and returns 0 with g_message set,
        ' though ival and ivec already hold the last iterate.
        On Error GoTo Ln0
        Dim r As Integer
        Dim i As Integer
        Dim j As Integer
        Dim u As Integer
        Dim v As Integer
        Dim n As Integer
        Dim loop_num As Integer
        Dim s As Double
        Dim ss As Double
        Dim t As Double
        Dim k As Double
        Dim er0 As Double
        Dim x As Double
        Dim xn As Double
        Dim xx As Double
        Dim b As Double
        Dim c As Double
        Dim gs As Double
        Dim sn As Double
        Dim yx As Double
        Dim nx As Double
        Dim vx As Double
        Dim cn As Double
        Dim sn2 As Double
        Dim cn2 As Double
        Dim aa As Double(,)
        Dim uu As Double(,)

        ' A 1 by 1 matrix needs no rotation, since each rotation works on two distinct indices.
        If col = 1 Then
            ival(0) = matrix(0, 0)
            ivec(0, 0) = 1
            igen_vector2 = -1
            Exit Function
        End If

        ReDim aa(col - 1, col - 1)
        ReDim uu(col - 1, col - 1)

        '相対誤差からの絶対誤差
        er0 = 0
        For r = 0 To col - 1
            For i = 0 To col - 1
                aa(r, i) = matrix(r, i)
                If r = i Then
                    uu(r, i) = 1
                Else
                    uu(r, i) = 0
                End If
                er0 = er0 + Math.Abs(aa(r, i))
            Next i
        Next r
        ' Absolute tolerance: the mean absolute entry times g_err0, so entries averaging 5 give
        ' 5e-10.
        er0 = (er0 / (col * col)) * g_err0

        'Jacobi法による反復計算
        loop_num = 0
        ' The rotation budget is ten per upper off-diagonal pair, e.g. col 3 gives 30; the loop
        ' leaves early once converged.
        n = 10 * (col * col - col) / 2
        For j = 0 To n - 1
            'careに非対角成分の絶対値の最大値を求める
            x = 0
            For r = 0 To col - 1
                For i = r + 1 To col - 1
                    xn = Math.Abs(aa(r, i))
                    ' A new pivot must beat the current maximum by er0, so among near-equal
                    ' entries the first in row order is kept.
                    If xn > x + er0 Then
                        x = xn
                        v = r
                        u = i
                    End If
                Next i
            Next r
            ' loop_num is set only on convergence; it decides the return value after the loop.
            If x < er0 Then
                loop_num = 1
                Exit For
            End If
            ' xx = 2g / (d + sqrt(d² + 4g²)) with d = b − c is the tangent of the rotation angle
            ' that zeros aa(v, u); cn is its cosine and yx its sine. For b = c = 0 and g = 1 this
            ' gives xx = 1, a 45 degree turn.
            b = aa(v, v)
            c = aa(u, u)
            gs = aa(v, u)
            xn = b - c
            sn = Math.Sqrt(xn * xn + 4 * gs * gs)
            xx = 2 * gs / (xn + sn)
            cn = 1 / Math.Sqrt(1 + xx * xx)
            yx = cn * xx

            ' Columns v and u of uu accumulate the rotations, so uu ends as the eigenvector
            ' matrix; rows other than v and u of aa are rotated and mirrored to keep aa symmetric.
            For r = 0 To col - 1
                vx = uu(r, v)
                nx = uu(r, u)
                uu(r, v) = vx * cn + nx * yx
                uu(r, u) = -vx * yx + nx * cn
                If r <> v And r <> u Then
                    ss = aa(r, v)
                    sn2 = aa(r, u)
                    aa(r, v) = ss * cn + sn2 * yx
                    aa(r, u) = -ss * yx + sn2 * cn
                    aa(v, r) = aa(r, v)
                    aa(u, r) = aa(r, u)
                End If
            Next r
            ' New diagonal entries from the old b, c and g; the pivot pair is set to exactly 0
            ' instead of being computed, so no rounding residue stays there.
            cn2 = 2 * gs * yx * cn
            ss = yx * yx
            sn2 = cn * cn
            aa(v, v) = b * sn2 + c * ss + cn2
            aa(u, u) = b * ss + c * sn2 - cn2
            aa(v, u) = 0
            aa(u, v) = 0
        Next j

        '固有値の抽出
        For i = 0 To col - 1
            ival(i) = aa(i, i)
        Next i

        '固有ベクトル
        For r = 0 To col - 1
            For i = 0 To col - 1
                ivec(i, r) = uu(i, r)
            Next i
        Next r

        '0の補正
        For r = 0 To col - 1
            For i = 0 To col - 1
                If Math.Abs(ivec(r, i)) < g_err0 Then
                    ivec(r, i) = 0
                End If
            Next i
            If Math.Abs(ival(r)) < g_err0 Then
                ival(r) = 0
            End If
        Next r

        aa = Nothing
        uu = Nothing
        If loop_num = 1 Then
            igen_vector2 = -1
            Exit Function
        End If

Ln0:
        g_message = "固有値の計算に問題があります。(igen_vector2)"
        igen_vector2 = 0

    End Function

    ' mat_det matrix sikii
    Function mat_det(ByRef matrix As Double(,), ByRef col As Integer) As Double
        ' Determinant by Gaussian elimination with partial pivoting on a copy, so matrix is not
        ' changed; the result is the product of the pivots. Returns 0 when a column's largest
        ' remaining entry is not above er0, and G_DATAERROR with g_message set when an error is
        ' trapped.
        On Error GoTo Ln0
        Dim i As Integer
        Dim j As Integer
        Dim r As Integer
        Dim k As Integer
        Dim u As Integer
        Dim er0 As Double
        Dim al As Double
        Dim xn As Double
        Dim ds As Double
        Dim da As Double(,)
        Dim dt As Double()
        ReDim da(col - 1, col - 1)
        ReDim dt(col - 1)

        '相対誤差から絶対誤差を計算する。
        er0 = 0
        For r = 0 To col - 1
            For i = 0 To col - 1
                da(r, i) = matrix(r, i)
                er0 = er0 + Math.Abs(da(r, i))
            Next i
        Next r
        ' Absolute tolerance: the mean absolute entry times G_ERROR; the 2 by 2 identity gives 0.5
        ' × 1e-12.
        er0 = (er0 / (col * col)) * G_ERROR

        'matrix to triangular matrix
        al = 1
        u = 0
        For i = 0 To col - 1
            'i行の中でダイアゴナルより下部で一番大きい値にする。
            k = i
            ' k becomes the row at or below i with the largest |da(r, i)|.
            For r = i + 1 To col - 1
                If Math.Abs(da(r, i)) > Math.Abs(da(k, i)) Then k = r
            Next r
            If Math.Abs(da(k, i)) > er0 Then
                If k <> i Then
                    ' Swapping two rows flips the determinant's sign and negating the new row i
                    ' flips it back, so the pivot product needs no sign counter. Only columns from
                    ' i on move, as columns left of i are not read again. With [[0,2],[3,4]] the
                    ' rows become (−3,−4) and (0,2), the pivots are −3 and 2, and the product −6
                    ' equals 0·4 − 2·3.
                    For r = i To col - 1
                        dt(r) = da(i, r)
                        da(i, r) = -da(k, r)
                        da(k, r) = dt(r)
                    Next r
                End If
                xn = da(i, i)
                For r = i + 1 To col - 1
                    For j = i + 1 To col - 1
                        ' j starts at i + 1, so da(r, i) stays intact as the multiplier for the
                        ' whole row; column i below the diagonal is left uncleared since later
                        ' steps do not read it.
                        da(r, j) = da(r, j) - da(i, j) * da(r, i) / da(i, i)
                    Next j
                Next r
                al = al * xn
            Else
                u = 1
            End If
            If u = 1 Then
                Exit For
            End If
        Next i
        da = Nothing

        If u = 1 Then
            mat_det = 0
        Else
            mat_det = al
        End If
        Exit Function

Ln0:
        g_message = "行列式の計算に問題があります。(mat_det)"
        mat_det = G_DATAERROR

    End Function

    'mat_inv
    Function mat_inv(ByRef matrix As Double(,), ByRef col As Integer, ByRef revmat As Double(,)) As Integer
        ' Inverse by Gauss–Jordan elimination with partial pivoting: every row operation on a copy
        ' of matrix is repeated on revmat, which starts as the identity and must already be col by
        ' col. Returns -1 on success; when a pivot is not above er0 it returns 0, leaving revmat
        ' partly transformed.
        On Error GoTo Ln0
        Dim i As Integer
        Dim j As Integer
        Dim r As Integer
        Dim u As Integer
        Dim er0 As Double
        Dim dx As Double
        Dim da As Double(,)
        Dim ds As Double()


        ReDim ds(col - 1)
        ReDim da(col - 1, col - 1)
        '相対誤差から絶対誤差を計算する。
        er0 = 0
        For r = 0 To col - 1
            For i = 0 To col - 1
                da(r, i) = matrix(r, i)
                If r = i Then
                    revmat(r, i) = 1
                Else
                    revmat(r, i) = 0
                End If
                er0 = er0 + Math.Abs(da(r, i))
            Next i
        Next r
        ' Same tolerance as mat_det: the mean absolute entry times G_ERROR.
        er0 = (er0 / (col * col)) * G_ERROR

        u = 0
        For i = 0 To col - 1
            'i行の中でダイアゴナルより下部で一番大きい値にする。
            j = i
            For r = i + 1 To col - 1
                If Math.Abs(da(r, i)) > Math.Abs(da(j, i)) Then j = r
            Next r
            If Math.Abs(da(j, i)) > er0 Then
                ' Whole rows of both matrices are exchanged because every column of revmat carries
                ' information; a plain swap is enough since no determinant sign is tracked.
                If j <> i Then
                    For r = 0 To col - 1
                        ds(r) = da(i, r)
                        da(i, r) = da(j, r)
                        da(j, r) = ds(r)
                    Next r
                    For r = 0 To col - 1
                        ds(r) = revmat(i, r)
                        revmat(i, r) = revmat(j, r)
                        revmat(j, r) = ds(r)
                    Next r
                End If

                ' The pivot is saved first because da(i, i) itself is divided inside the loop;
                ' afterwards row i has 1 on the diagonal.
                dx = da(i, i)
                For r = 0 To col - 1
                    ' i 行の正規化
                    revmat(i, r) = revmat(i, r) / dx
                    da(i, r) = da(i, r) / dx
                Next r
                For r = 0 To col - 1
                    If r <> i Then
                        ' da(r, i) is saved before the inner loop overwrites it at j = i;
                        ' subtracting dx times row i clears column i in every other row.
                        dx = da(r, i)
                        For j = 0 To col - 1
                            revmat(r, j) = revmat(r, j) - revmat(i, j) * dx
                            da(r, j) = da(r, j) - da(i, j) * dx
                        Next j
                    End If
                Next r
            Else
                u = 1
            End If
            If u = 1 Then Exit For
        Next i
        ds = Nothing
        da = Nothing

        ' The singular case has no Exit Function, so it continues into Ln0 and g_message is set as
        ' well.
        If u = 1 Then
            mat_inv = 0
        Else
            mat_inv = -1
            Exit Function
        End If

Ln0:
        g_message = "逆行列の計算に問題があります。(mat_inv)"
        mat_inv = 0
    End Function

    ''' <summary>
    ''' Lower triangular factor: fills trimat with L such that L times its transpose equals matrix,
    ''' which must be symmetric positive definite; apart from row 0 for the tolerance, only the
    ''' lower triangle of matrix is read. Returns -1 on success and 0 when a diagonal of L falls
    ''' below er0 or an error is trapped. [[4,2],[2,3]] gives L00 = 2, L10 = (2 − 0)/2 = 1, L11 =
    ''' sqrt(3 − 1) = √2.
    ''' </summary>
    Function mat_tri(ByRef matrix As Double(,), ByRef col As Integer, ByRef trimat As Double(,)) As Integer
        On Error GoTo Ln0
        Dim r As Integer
        Dim i As Integer
        Dim k As Integer
        Dim pp0 As Double
        Dim er0 As Double

        For r = 0 To col - 1
            For i = 0 To col - 1
                If r = i Then
                    trimat(r, i) = 1
                Else
                    trimat(r, i) = 0
                End If
            Next i
        Next r

        pp0 = 0
        For i = 0 To col - 1
            pp0 = pp0 + Math.Abs(matrix(0, i))
        Next i
        ' The tolerance here comes from the mean absolute entry of row 0 only, times G_ERROR.
        pp0 = pp0 / col
        er0 = pp0 * G_ERROR

        For r = 0 To col - 1
            ' Row r is built left to right with i up to r, so every L(i, k) for i < r is finished
            ' before it is used and the diagonal comes last in each row.
            For i = 0 To r
                If r = i Then
                    pp0 = 0
                    For k = 0 To i - 1
                        pp0 = pp0 + trimat(r, k) * trimat(r, k)
                    Next k
                    trimat(r, i) = Math.Sqrt(matrix(r, i) - pp0)
                Else
                    pp0 = 0
                    For k = 0 To i - 1
                        pp0 = pp0 + trimat(r, k) * trimat(i, k)
                    Next k
                    ' Dividing by an L(i, i) below er0 would blow the entry up, so the routine
                    ' stops with 0.
                    If Math.Abs(trimat(i, i)) < er0 Then
                        mat_tri = 0
                        Exit Function
                    End If
                    trimat(r, i) = (matrix(r, i) - pp0) / trimat(i, i)
                    trimat(i, r) = 0
                End If
            Next i
        Next r

        mat_tri = -1
        Exit Function

Ln0:
        g_message = "三角行列の計算に問題があります。(mat_tri)"
        mat_tri = 0

    End Function

    '23-02, 23-03, 23-04.正規、ｔ、Ｆ分布の確率
    Function pnorm_dist(ByRef u As Double) As Double
        ' Upper-tail probability P(Z > u) of the standard normal from ½(1 + a01|u| + … +
        ' a06|u|⁶)⁻¹⁶ on |u|; negative u uses the mirror 1 − P(Z > |u|). u = 0 gives 0.5.
        On Error GoTo Ln0
        Dim fc As Double
        Dim fg As Double
        Dim fu As Double
        Dim a01 As Double
        Dim a02 As Double
        Dim a03 As Double
        Dim a04 As Double
        Dim a05 As Double
        Dim a06 As Double

        a01 = 0.049867347
        a02 = 0.0211410061
        a03 = 0.0032776263
        a04 = 0.0000380036
        a05 = 0.0000488906
        a06 = 0.000005383
        fu = Math.Abs(u)
        ' Very large |u| returns 0 or 1 directly, before the sixth power can overflow.
        If u > 1.0E+50 Then
            pnorm_dist = 0
            Exit Function
        ElseIf u < -1.0E+50 Then
            pnorm_dist = 1
            Exit Function
        End If

        fg = 1 + a01 * fu + a02 * fu ^ 2 + a03 * fu ^ 3 _
            + a04 * fu ^ 4 + a05 * fu ^ 5 + a06 * fu ^ 6
        fc = (fg ^ (-16)) / 2
        If u >= 0 Then
            pnorm_dist = fc
        Else
            pnorm_dist = 1 - fc
        End If
        Exit Function

Ln0:
        g_message = "確率の計算に問題があります。(pnorm_dist)"
        pnorm_dist = G_DATAERROR
    End Function

    ''' <summary>
    ''' Inverse of pnorm_dist: the u whose upper-tail probability is al, positive for al below 0.5
    ''' and negative above. al outside the open range 0 to 1 returns G_DATAERROR.
    ''' </summary>
    Function vnorm_dist(ByRef al As Double) As Double
        On Error GoTo Ln0
        Dim y As Double
        Dim ds As Double
        Dim x As Double
        Dim a01 As Double
        Dim a02 As Double
        Dim a03 As Double
        Dim a04 As Double
        Dim a05 As Double
        Dim a06 As Double
        Dim a07 As Double
        Dim a08 As Double
        Dim a09 As Double

        a01 = 1.570796288
        a02 = 0.03706987906
        a03 = -0.0008364353589
        a04 = -0.0002250947176
        a05 = 0.000006841218299
        a06 = 0.000005824238515
        a07 = -0.00000104527497
        a08 = 0.00000008360937017
        a09 = -0.000000003231081277

        If al >= 1 Or al <= 0 Then
            GoTo Ln0
        End If

        ' ds folds al into the lower half so y = −ln(4p(1 − p)) is the same for al and 1 − al; the
        ' sign is restored at the end. al = 0.5 gives y = 0 and a result of 0.
        If al <= 0.5 Then
            ds = al
        Else
            ds = 1 - al
        End If
        y = -Math.Log(4 * ds * (1 - ds))

        ' x is a polynomial in y, and the magnitude of the result is sqrt(y·x).
        x = a01 + a02 * y + a03 * y ^ 2 + a04 * y ^ 3 _
            + a05 * y ^ 4 + a06 * y ^ 5 + a07 * y ^ 6 _
            + a08 * y ^ 7 + a09 * y ^ 8
        If al <= 0.5 Then
            vnorm_dist = Math.Sqrt(y * x)
        Else
            vnorm_dist = -Math.Sqrt(y * x)
        End If
        Exit Function

Ln0:
        g_message = "統計値の計算に問題があります。(vnorm_dist)"
        vnorm_dist = G_DATAERROR
    End Function

    ''' <summary>
    ''' Upper-tail chi-square probability P(X &gt; chi2) for df degrees of freedom: exact sums for
    ''' df up to 40, a cube-root normal approximation above. df ≤ 0 or negative chi2 returns
    ''' G_DATAERROR.
    ''' </summary>
    Function pchi2_dist(ByRef df As Integer, ByRef chi2 As Double) As Double
        On Error GoTo Ln0
        Dim i As Integer
        Dim j As Integer
        Dim m As Double
        Dim ds As Double
        Dim dn As Double
        Dim phix As Double
        Dim cx As Double
        Dim hx As Double

        If df <= 0 Or chi2 < 0 Then 'error
            GoTo Ln0
        ElseIf df <= 40 Then
            ' Even df: exp(−x/2) times the sum over k from 0 to df/2 − 1 of (x/2)^k / k!. m =
            ' 2·4·…·i equals 2^(i/2)·(i/2)!, so x^(i/2)/m is that term. df 4, x 2: ds = 1 + 2/2 =
            ' 2, result 2e⁻¹ ≈ 0.7358.
            If df Mod 2 = 0 Then
                ds = 1
                For i = 2 To df - 2 Step 2
                    m = 1
                    For j = 2 To i Step 2
                        m = m * j
                    Next j
                    ds = ds + chi2 ^ (i / 2) / m
                Next i
                pchi2_dist = ds * Math.Exp(-chi2 / 2)
            Else
                ' Odd df: 2·P(Z > √x) plus sqrt(2/π)·exp(−x/2)·Σ x^(i/2)/(1·3·…·i) over odd i up
                ' to df − 2; the j loop from 3 leaves m = 1 for i = 1. df 1 has an empty sum and
                ' gives 2·P(Z > √x).
                ds = 0
                For i = 1 To df - 2 Step 2
                    m = 1
                    For j = 3 To i Step 2
                        m = m * j
                    Next j
                    ds = ds + chi2 ^ (i / 2) / m
                Next i
                dn = pnorm_dist(Math.Sqrt(chi2))
                pchi2_dist = dn * 2 + Math.Sqrt(2 / G_PINUMBER) * Math.Exp(-chi2 / 2) * ds
            End If
        Else
            ' (x/df)^(1/3) is treated as normal with mean 1 − 2/(9df) and variance 2/(9df), and
            ' pnorm_dist gives the tail.
            cx = df
            hx = 2 / 9 / cx
            phix = ((chi2 / cx) ^ (1 / 3) - (1 - hx)) / (Math.Sqrt(hx))
            pchi2_dist = pnorm_dist(phix)
        End If
        Exit Function

Ln0:
        g_message = "確率の計算に問題があります。(pchi2_dist)"
        pchi2_dist = G_DATAERROR

    End Function

    ''' <summary>
    ''' Inverse of pchi2_dist: the chi2 whose upper-tail probability is al. df 1 squares the normal
    ''' quantile at al/2, df 2 uses −2 ln al exactly, and larger df bisect.
    ''' </summary>
    Function vchi2_dist(ByRef df As Integer, ByRef al As Double) As Double
        On Error GoTo Ln0
        Dim u As Double
        Dim du As Double
        Dim a As Double
        Dim b As Double
        Dim a0 As Double
        Dim a1 As Double
        Dim eps As Double

        If df <= 0 Or al > 1 Or al < 0 Then
            GoTo Ln0
        ElseIf df = 1 Then
            du = al / 2
            u = vnorm_dist(du)
            vchi2_dist = u * u
        ElseIf df = 2 Then
            vchi2_dist = -2 * Math.Log(al)
        ElseIf df >= 3 Then
            ' Bisection on a1 in (0, 1), mapped to u = 1/a1 − 1, which covers 0 to infinity; a1 =
            ' 0.5 starts at u = 1. A larger a1 means a smaller u and a larger tail.
            a = 0
            b = 1
            a1 = 0.5
            a0 = 1

            ' eps is fixed from the start value 0.5, so the loop stops once successive midpoints
            ' differ by at most 5e-13.
            eps = Math.Abs(a1) * G_ERROR
            While Math.Abs(a0 - a1) > eps
                a0 = a1
                u = 1 / (a1) - 1
                du = pchi2_dist(df, u)

                '大きくなるとdu/dxが深くなるため
                If du < al Then
                    a = a1
                ElseIf du > al Then
                    b = a1
                End If

                a1 = (a + b) / 2
            End While
            vchi2_dist = 1 / (a1) - 1
        End If

        Exit Function

Ln0:
        g_message = "統計値の計算に問題があります。(vchi2_dist)"
        vchi2_dist = G_DATAERROR
    End Function

    ''' <summary>
    ''' Upper-tail F probability P(F &gt; vl) for df1 and df2 from finite series chosen by the
    ''' parity of each df, all in dt = df2/(vl·df1 + df2). Negative vl or df ≤ 0 returns
    ''' G_DATAERROR. df1 = df2 = 2 keeps the start value x = dt unchanged, giving 1/(1 + vl).
    ''' </summary>
    Function pf_dist(ByRef df1 As Integer, ByRef df2 As Integer, ByRef vl As Double) As Double
        On Error GoTo Ln1
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim at As Double
        Dim bt As Double
        Dim ct As Double
        Dim dt As Double
        Dim et As Double
        Dim em As Double
        Dim fm As Double
        Dim ds As Double
        Dim dd As Double
        Dim x As Double
        Dim y As Double
        Dim a As Double
        Dim b As Double

        a = df1
        b = df2

        If df1 <= 0 Or df2 <= 0 Or vl < 0 Then
            pf_dist = G_DATAERROR
            Exit Function
        Else
            dt = b / (vl * a + b)
            ct = 1 - 2 * (Math.Atan(Math.Sqrt((1 - dt) / dt))) / G_PINUMBER
            at = Math.Sqrt(dt)
            bt = 1 - Math.Sqrt(1 - dt)
            et = dt


            em = Math.Sqrt(dt * (1 - dt)) / G_PINUMBER

            fm = Math.Sqrt(dt) * (1 - dt) / 2

            dd = dt * Math.Sqrt(1 - dt) / 2
            ds = dt * (1 - dt)
            'df1,df2の偶数、奇数で場合分け

            i = df1 Mod 2
            j = df2 Mod 2

            ' Each parity pair picks its own start value x and first term y from the quantities
            ' computed above.
            If i = 0 And j = 0 Then
                x = et
                y = ds
            ElseIf i = 0 And j = 1 Then
                x = at
                y = fm
            ElseIf i = 1 And j = 0 Then
                x = bt
                y = dd
            ElseIf i = 1 And j = 1 Then
                x = ct
                y = em
            Else
                GoTo Ln1
            End If

            ' After the first loop k equals df1: Next steps it just past df1 − 2, and with no pass
            ' it stays at 2 − i, which is df1 when df1 is 1 or 2. The second recurrence uses that
            ' k together with l.
            k = 2 - i
            l = 2 - j
            ' Adds the series terms in df1; y holds the current term, updated by the ratio (k +
            ' l)(1 − dt)/k, with l still at its start value 2 − j.
            For k = 2 - i To df1 - 2 Step 2
                x = x + 2 * y / k
                y = (k + l) * (1 - dt) * y / k
            Next k

            ' Subtracts the series terms in df2, each next term scaled by (k + l)·dt/l.
            For l = 2 - j To df2 - 2 Step 2
                x = x - 2 * y / l
                y = (k + l) * dt * y / l
            Next l
            pf_dist = x
            Exit Function
        End If
Ln1:
        g_message = "確率の計算に問題があります。(pf_dist)"
        pf_dist = G_DATAERROR

    End Function

    ''' <summary>
    ''' Inverse of pf_dist: the F value whose upper-tail probability is al. With both df above 30 a
    ''' closed-form normal approximation is cubed; otherwise it bisects.
    ''' </summary>
    Function vf_dist(ByRef df1 As Integer, ByRef df2 As Integer, ByRef al As Double) As Double
        '二分法による求解
        On Error GoTo Ln0
        Dim v0 As Double
        Dim dd As Double
        Dim du As Double
        Dim cnt As Double
        Dim u0 As Double
        Dim u1 As Double
        Dim a As Double
        Dim b As Double

        a = df1
        b = df2
        If al < 0 Or al > 1 Or df1 <= 0 Or df2 <= 0 Then
            GoTo Ln0
        ElseIf df1 > 30 And df2 > 30 Then
            dd = 2 / 9 / a
            du = 2 / 9 / b

            ' cnt first holds the normal quantile at al; in the bisection branch the same variable
            ' holds the previous midpoint.
            cnt = vnorm_dist(al)
            a = (1 - dd) * (1 - du)
            b = cnt * Math.Sqrt((1 - dd) * (1 - dd) * du + (1 - du) * (1 - du) * dd - dd * du * cnt * cnt)
            v0 = (1 - du) * (1 - du) - du * cnt * cnt
            u1 = (a + b) / v0
            vf_dist = u1 ^ 3
        Else
            ' Bisection on v0 in (0, 1), mapped to F = (df2/df1)(1 − v0)/v0, so v0 = 0.5 starts at
            ' df2/df1. The tail grows with v0, so a tail below al moves the lower bound up. It
            ' stops when the midpoint changes by less than 1e-11 of its size.
            u0 = 0
            u1 = 1
            v0 = 0.5
            cnt = 1
            While Math.Abs(v0 - cnt) > Math.Abs(v0) * 0.00000000001
                cnt = v0
                du = b * (1 - v0) / a / v0
                dd = pf_dist(df1, df2, du)

                If dd < al Then u0 = v0
                If dd > al Then u1 = v0
                v0 = (u0 + u1) / 2
            End While
            vf_dist = b * (1 - v0) / a / v0
        End If


        Exit Function

Ln0:
        g_message = "統計値の計算に問題があります。(vf_dist)"
        vf_dist = G_DATAERROR

    End Function

    ''' <summary>
    ''' t upper tail from F: t² with (1, df) degrees of freedom gives the two-sided tail, halved
    ''' here; negative t returns 1 minus that half. t = 0 gives an F tail of 1 and a result of 0.5.
    ''' </summary>
    Function pt_dist(ByRef df As Integer, ByRef t As Double) As Double
        On Error GoTo Ln1
        Dim ds As Double

        If df < 1 Then
            GoTo Ln1
        Else
            ds = pf_dist(1, df, t * t)
            ' pf_dist reports failure as G_DATAERROR, which must not be halved into an
            ' ordinary-looking number.
            If ds = G_DATAERROR Then
                GoTo Ln1
            End If

            If t >= 0 Then
                pt_dist = ds / 2
            Else
                pt_dist = 1 - ds / 2
            End If
        End If
        Exit Function
Ln1:
        g_message = "確率の計算に問題があります。(pt_dist)"
        pt_dist = G_DATAERROR
    End Function

    ''' <summary>
    ''' t quantile with upper tail al as a series in 1/df around the normal quantile dd, with terms
    ''' up to 1/df⁵, so large df gives values close to dd. Negative df or al outside 0 to 1 returns
    ''' G_DATAERROR.
    ''' </summary>
    Function vt_dist(ByRef df As Integer, ByRef al As Double) As Double
        On Error GoTo Ln1
        Dim i As Integer
        Dim dd As Double
        Dim gd As Double
        Dim th(5) As Double
        Dim v As Double

        v = df

        If df < 0 Or al < 0 Or al > 1 Then
            GoTo Ln1
        End If

        dd = vnorm_dist(al)
        If dd = G_DATAERROR Then
            GoTo Ln1
        End If

        th(0) = dd
        th(1) = (dd ^ 3 + dd) / 4
        th(2) = (dd ^ 5 * 5 + dd ^ 3 * 16 + dd * 3) / 32 / 3
        th(3) = (dd ^ 7 * 3 + dd ^ 5 * 19 + dd ^ 3 * 17 - dd * 15) / 128 / 3
        th(4) = (dd ^ 9 * 79 + dd ^ 7 * 776 + dd ^ 5 * 1482 - dd ^ 3 * 1920 - dd * 945) / 2048 / 45
        th(5) = (dd ^ 11 * 27 + dd ^ 9 * 339 + dd ^ 7 * 930 - dd ^ 5 * 1782 - dd ^ 3 * 765 + dd * 17955) / 8192 / 45
        gd = th(0)
        For i = 1 To 5
            gd = gd + th(i) / v ^ i
        Next i
        vt_dist = gd
        Exit Function

Ln1:
        g_message = "統計値の計算に問題があります。(vt_dist)"
        vt_dist = G_DATAERROR
    End Function

    '24-02
    Function pks_dist(ByRef n As Integer, ByRef d As Double) As Double
        ' Returns 1 − gx, where gx is the lower level al(i) of the bracket of row values that
        ' contains d. Row n − 1 serves n up to 12; rows 11 and 12, 12 and 13, or 13 and 14 are
        ' interpolated for n up to 15, 20 or 30; above 30 the result is the closed form exp(−2(d +
        ' 1/(6√n))²). d below a row's first value gives gx 0, above its last 0.99. n ≤ 0 returns
        ' G_DATAERROR.
        On Error GoTo Ln0
        Dim i As Integer
        Dim gx As Double
        Dim ds As Double
        Dim al(6) As Double
        Dim dx(14, 6) As Double
        Dim dg(6) As Double

        'al
        al(0) = 0.01
        al(1) = 0.05
        al(2) = 0.25
        al(3) = 0.5
        al(4) = 0.75
        al(5) = 0.95
        al(6) = 0.99

        '表7
        dx(0, 0) = 0.01
        dx(0, 1) = 0.05
        dx(0, 2) = 0.25
        dx(0, 3) = 0.5
        dx(0, 4) = 0.75
        dx(0, 5) = 0.95
        dx(0, 6) = 0.99
        dx(1, 0) = 0.014
        dx(1, 1) = 0.0674
        dx(1, 2) = 0.2929
        dx(1, 3) = 0.5176
        dx(1, 4) = 0.7071
        dx(1, 5) = 1.098
        dx(1, 6) = 1.2728
        dx(2, 0) = 0.01699
        dx(2, 1) = 0.07919
        dx(2, 2) = 0.3112
        dx(2, 3) = 0.5147
        dx(2, 4) = 0.7539
        dx(2, 5) = 1.1017
        dx(2, 6) = 1.3589
        dx(3, 0) = 0.01943
        dx(3, 1) = 0.08789
        dx(3, 2) = 0.3202
        dx(3, 3) = 0.511
        dx(3, 4) = 0.7642
        dx(3, 5) = 1.1304
        dx(3, 6) = 1.3777
        dx(4, 0) = 0.02152
        dx(4, 1) = 0.09471
        dx(4, 2) = 0.3249
        dx(4, 3) = 0.5245
        dx(4, 4) = 0.7674
        dx(4, 5) = 1.1392
        dx(4, 6) = 1.4024
        dx(5, 0) = 0.02336
        dx(5, 1) = 0.1002
        dx(5, 2) = 0.3272
        dx(5, 3) = 0.5319
        dx(5, 4) = 0.7703
        dx(5, 5) = 1.1463
        dx(5, 6) = 1.4144
        dx(6, 0) = 0.02501
        dx(6, 1) = 0.1048
        dx(6, 2) = 0.328
        dx(6, 3) = 0.5364
        dx(6, 4) = 0.7755
        dx(6, 5) = 1.1537
        dx(6, 6) = 1.4246
        dx(7, 0) = 0.0265
        dx(7, 1) = 0.1086
        dx(7, 2) = 0.328
        dx(7, 3) = 0.5392
        dx(7, 4) = 0.7797
        dx(7, 5) = 1.1586
        dx(7, 6) = 1.4327
        dx(8, 0) = 0.02786
        dx(8, 1) = 0.1119
        dx(8, 2) = 0.3274
        dx(8, 3) = 0.5411
        dx(8, 4) = 0.7825
        dx(8, 5) = 1.1624
        dx(8, 6) = 1.4388
        dx(9, 0) = 0.02912
        dx(9, 1) = 0.1147
        dx(9, 2) = 0.3297
        dx(9, 3) = 0.5426
        dx(9, 4) = 0.7845
        dx(9, 5) = 1.1658
        dx(9, 6) = 1.444
        dx(10, 0) = 0.03028
        dx(10, 1) = 0.1172
        dx(10, 2) = 0.333
        dx(10, 3) = 0.5439
        dx(10, 4) = 0.7863
        dx(10, 5) = 1.1688
        dx(10, 6) = 1.4484
        dx(11, 0) = 0.03137
        dx(11, 1) = 0.1193
        dx(11, 2) = 0.3357
        dx(11, 3) = 0.5453
        dx(11, 4) = 0.788
        dx(11, 5) = 1.1714
        dx(11, 6) = 1.4521
        dx(12, 0) = 0.03424
        dx(12, 1) = 0.1244
        dx(12, 2) = 0.3412
        dx(12, 3) = 0.55
        dx(12, 4) = 0.7926
        dx(12, 5) = 1.1773
        dx(12, 6) = 1.4606
        dx(13, 0) = 0.03807
        dx(13, 1) = 0.1298
        dx(13, 2) = 0.3461
        dx(13, 3) = 0.5547
        dx(13, 4) = 0.7975
        dx(13, 5) = 1.1839
        dx(13, 6) = 1.4698
        dx(14, 0) = 0.04354
        dx(14, 1) = 0.1351
        dx(14, 2) = 0.3509
        dx(14, 3) = 0.5605
        dx(14, 4) = 0.8036
        dx(14, 5) = 1.1916
        dx(14, 6) = 1.4801

        If n <= 0 Then
            GoTo Ln0
        ElseIf n <= 12 Then

            ' d equal to the first value matches neither test nor any bracket, so gx keeps its
            ' initial 0.
            If d < dx(n - 1, 0) Then gx = 0
            If d > dx(n - 1, 6) Then gx = 0.99

            For i = 0 To 5
                If d > dx(n - 1, i) And d <= dx(n - 1, i + 1) Then
                    gx = al(i)
                End If
            Next i
        ElseIf n > 12 And n <= 15 Then
            ' / is floating division, so n = 13 moves a third of the way from row 11 to row 12
            ' instead of truncating to 0.
            For i = 0 To 6
                dg(i) = dx(11, i) + (n - 12) / 3 * (dx(12, i) - dx(11, i))

            Next i

            If d < dg(0) Then gx = 0
            If d > dg(6) Then gx = 0.99

            For i = 0 To 5
                If d > dg(i) And d <= dg(i + 1) Then
                    gx = al(i)
                End If
            Next i
        ElseIf n > 15 And n <= 20 Then
            For i = 0 To 6
                dg(i) = dx(12, i) + (n - 15) / 5 * (dx(13, i) - dx(12, i))
            Next i

            If d < dg(0) Then gx = 0
            If d > dg(6) Then gx = 0.99

            For i = 0 To 5
                If d > dg(i) And d <= dg(i + 1) Then
                    gx = al(i)
                End If
            Next i
        ElseIf n > 20 And n <= 30 Then
            For i = 0 To 6
                dg(i) = dx(13, i) + (n - 20) / 10 * (dx(14, i) - dx(13, i))
            Next i
            If d < dg(0) Then gx = 0
            If d > dg(6) Then gx = 0.99

            For i = 0 To 5
                If d > dg(i) And d <= dg(i + 1) Then
                    gx = al(i)
                End If
            Next i
        Else
            gx = 1 - Math.Exp(-2 * (d + 1 / 6 / n ^ 0.5) ^ 2)
        End If
        ds = 1 - gx
        pks_dist = ds
        Exit Function

Ln0:
        g_message = "確率の計算に問題があります。(pks_dist)"
        pks_dist = G_DATAERROR

    End Function

    '25-02
    Function psw_data(ByVal n As Integer, ByRef data() As Double) As Double
        ' Normality check: standardises the data, sorts it and compares it with normal scores; the
        ' correlation-like value cn is turned into an approximate normal deviate using ln n and ln
        ' ln n, and the upper-tail probability of that deviate is returned. data is not changed; n
        ' ≤ 1 or a sort failure returns G_DATAERROR.
        On Error GoTo Ln1
        Dim dm As Double
        Dim du As Double
        Dim st As Double
        Dim sv As Double
        Dim cn As Double
        Dim dt As Double
        Dim dh As Double
        Dim dd As Integer
        Dim di As Integer
        Dim dx() As Double
        Dim dy() As Double
        Dim z1() As Double
        Dim z2() As Double
        g_message = "処理できません。"
        ReDim dx(n - 1)
        ReDim dy(n - 1)
        ReDim z1(n - 1)
        ReDim z2(n - 1)

        If n <= 1 Then
            GoTo Ln1
        End If

        sv = 0
        st = 0
        ' データのセット
        For dd = 0 To n - 1
            sv = sv + data(dd)
            st = st + data(dd) ^ 2
        Next dd
        dm = sv / n
        ' Sample standard deviation with the n − 1 divisor, from the running sums.
        du = ((st / n - dm ^ 2) * n / (n - 1)) ^ 0.5

        'sort
        For dd = 0 To n - 1
            dx(dd) = (data(dd) - dm) / du
        Next dd

        ' Sorted ascending in place; quick_sort returns 1 when it traps an error.
        di = quick_sort(0, n - 1, dx)
        If di <> 0 Then
            GoTo Ln1
        End If

        '対応する標準正規分布の計算
        For dd = 0 To n - 1
            ' Plotting positions (i + 1)/(n + 1); vnorm_dist of 1 − p is the normal quantile with
            ' lower tail p, so the scores ascend like the sorted data. n = 3 gives p = 0.25, 0.5,
            ' 0.75 and scores near −0.674, 0 and 0.674.
            dy(dd) = (dd + 1) / (n + 1)
            z1(dd) = vnorm_dist(1 - dy(dd))
        Next dd

        st = 0
        For dd = 0 To n - 1
            st = st + z1(dd) ^ 2
        Next dd
        ' Scaling to a unit sum of squares means, by Cauchy–Schwarz, that cn = (Σ z·x)²/Σ x² does
        ' not exceed 1, which keeps ln(1 − cn) defined while cn is below 1.
        For dd = 0 To n - 1
            z2(dd) = z1(dd) / (st ^ 0.5)
        Next dd


        sv = 0
        st = 0
        For dd = 0 To n - 1
            sv = sv + z2(dd) * dx(dd)
            st = st + dx(dd) ^ 2
        Next dd

        '検定量
        cn = (sv ^ 2) / st

        ' ln(1 − cn) is standardised with a mean and a spread that depend on ln n and ln ln n
        ' before pnorm_dist takes its tail.
        dt = Math.Log(n)
        du = Math.Log(dt)
        dm = -1.2725 + 1.0521 * (du - dt)
        du = 1.0308 - 0.26758 * (du + 2 / dt)
        dt = (Math.Log(1 - cn) - dm) / du
        dh = pnorm_dist(dt)
        psw_data = dh


        Exit Function

Ln1:
        g_message = "確率が求まりません。(psw_data)"
        psw_data = G_DATAERROR
    End Function

    ''' <summary>
    ''' Bubble sort of a(0 … no − 1) in place, ascending for mode 0 and descending otherwise; b(i)
    ''' receives the original index of the value that ends at i. Returns 0, or 1 with g_message set
    ''' on a trapped error. a = (3, 1, 2) with mode 0: one pass gives (1, 2, 3) with b = (1, 2, 0),
    ''' and a second pass with no swap ends it.
    ''' </summary>
    Function bubble_sort(ByRef no As Integer, ByRef a() As Double, ByRef b() As Integer, ByRef mode As Integer) As Integer
        On Error GoTo Ln0
        Dim M As Double
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ja As Boolean
        For i = 0 To no - 1 'とりあえず番号を貼り付けておく
            b(i) = i
        Next i
        j = no - 1
        While j >= 0 'データの数を打ち勝手行く
            k = -1         'k は最後に計算したn-1の要素
            For i = 1 To j 'no-1 から表4までソート
                If mode = 0 Then
                    ja = a(i - 1) > a(i)
                Else
                    ja = a(i - 1) < a(i)
                End If
                If ja Then     '入れ替え    a(i-1)>a(i)
                    k = i - 1   ' a(k) と a(k+1) を入れ替える。
                    ' --  値の入れ替え
                    M = a(k)
                    a(k) = a(i)
                    a(i) = M
                    '-- no入れ替え
                    M = b(k)
                    b(k) = b(i)
                    b(i) = M
                End If

            Next i
            ' Values after the last swap position are already in order, so the next pass stops
            ' there; a pass with no swap leaves k at −1 and ends the loop.
            j = k
        End While
        bubble_sort = 0
        Exit Function

Ln0:
        g_message = "ソート処理に問題があります。(bubble_sort)"
        bubble_sort = 1
    End Function

    ''' <summary>
    ''' Same algorithm on an Object array; &gt; and &lt; are resolved at run time from the actual
    ''' types, so strings compare as strings.
    ''' </summary>
    Function str_bubble_sort(ByVal no As Integer, ByRef a() As Object, ByRef b() As Integer, ByVal mode As Integer) As Integer
        On Error GoTo Ln0
        Dim m1 As Object
        Dim m2 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ja As Boolean
        For i = 0 To no - 1 'とりあえず番号を貼り付けておく
            b(i) = i
        Next i
        j = no - 1
        While j >= 0 'データの数を打ち勝手行く
            k = -1         'k は最後に計算したn-1の要素
            For i = 1 To j 'no-1 から表4までソート
                If mode = 0 Then
                    ja = (a(i - 1) > a(i))
                Else
                    ja = (a(i - 1) < a(i))
                End If
                If ja Then     '入れ替え    a(i-1)>a(i)
                    k = i - 1   ' a(k) と a(k+1) を入れ替える。
                    ' --  値の入れ替え
                    m1 = a(k)
                    a(k) = a(i)
                    a(i) = m1
                    '-- no入れ替え
                    m2 = b(k)
                    b(k) = b(i)
                    b(i) = m2
                End If

            Next i
            j = k
        End While
        str_bubble_sort = 0
        Exit Function

Ln0:
        g_message = "ソート処理に問題があります。(str_bubble_sort)"
        str_bubble_sort = 1

    End Function

    'quick_sort
    Function quick_sort(ByRef first As Integer, ByRef last As Integer, ByRef a() As Double) As Integer
        ' Recursive quicksort of a(first … last), ascending and in place. Returns 0, or 1 when an
        ' error is trapped here or in a recursive call.
        On Error GoTo Ln4
        Dim dx As Integer
        Dim s As Integer
        Dim f0 As Integer
        Dim m As Double
        Dim tmp As Double

        ' (first + last)/2 is a floating value rounded to an Integer index: 0 and 3 give 1.5 and
        ' so element 2. Any index in range works, since the pivot's value, not its position,
        ' drives the partition.
        m = a((first + last) / 2)
        s = first
        f0 = last
        While (1)
            While (1)
                If Not (a(s) < m) Then Exit While
                s = s + 1
            End While
            While (1)
                If Not (m < a(f0)) Then Exit While
                f0 = f0 - 1
            End While
            If Not (s < f0) Then Exit While
            tmp = a(s)
            a(s) = a(f0)
            a(f0) = tmp
            s = s + 1
            f0 = f0 - 1
        End While
        ' After partitioning, first … s − 1 holds values not above the pivot and f0 + 1 … last
        ' values not below it; each part is sorted only if it has two or more elements.
        If first < s - 1 Then
            dx = quick_sort(first, s - 1, a)
            If dx = 1 Then GoTo Ln4
        End If
        If f0 + 1 < last Then
            dx = quick_sort(f0 + 1, last, a)
            If dx = 1 Then GoTo Ln4
        End If
        quick_sort = 0
        Exit Function

Ln4:
        g_message = "ソート処理に問題があります。(quick_sort)"
        quick_sort = 1

    End Function

    ''' <summary>
    ''' Converts "a/b" or a plain number to a Double through Val, splitting at the first "/"; "3/4"
    ''' gives 0.75. st is ByRef and is replaced by the result of DelSpace.
    ''' </summary>
    Function frac_to_dec(ByRef st As String) As Double
        On Error GoTo Ln0
        Dim n1 As Double
        Dim n2 As Integer
        st = DelSpace(st)
        n2 = InStr(1, st, "/")
        If n2 = 0 Then
            n1 = Val(st)
        Else
            n1 = Val(Left(st, n2 - 1)) / Val(Right(st, Len(st) - n2))
        End If
        frac_to_dec = n1
        Exit Function
Ln0:
        g_message = "数値に変換できません。"
        frac_to_dec = G_DATAERROR
    End Function

    'mode=0:仮分数
    'mode=1:帯分数
    Function dec_to_frac(ByRef x As Double, ByRef n As Integer, ByRef mode As Integer) As String
        ' Writes x as the fraction with the smallest denominator i from 1 to n whose numerator x·i
        ' is within g_err0·i of a whole number: mode 0 gives an improper fraction, any other mode
        ' a mixed number joined by "･". If none fits, or n exceeds G_MAXROW, the result is x with
        ' six decimals. x = 1.75, n = 10: i = 4 gives exactly 3, so "7/4" or "1･3/4"; x = −0.5 in
        ' mode 1 gives "-1/2".
        On Error GoTo Ln1
        Dim i As Integer
        Dim j As Integer
        Dim ns As Integer
        Dim fn As Integer
        Dim gn As Integer
        Dim dx As Double
        Dim st As String
        If n > G_MAXROW Then
            GoTo Ln1
        End If
        If Not (IsNumeric(x)) Then
            GoTo Ln1
        End If
        st = ""
        dx = Math.Abs(x)
        ' g_err0 is added before Int so a value just under a whole number from rounding, such as
        ' 2.99999999999, counts as that number.
        fn = Int(dx + g_err0)

        ' Whole values within 2·g_err0 return just the integer text with its sign.
        If Math.Abs(dx - fn) < 2 * g_err0 Then
            If x >= -g_err0 Then
                dec_to_frac = Format(fn, "")
            Else
                dec_to_frac = Format(-fn, "")
            End If
            Exit Function
        Else

            dx = dx - fn
            ns = 0

            For i = 1 To n
                gn = Int((dx + g_err0) * i)
                ' The tolerance grows with i because any error in dx is multiplied by i in the
                ' numerator.
                If Math.Abs(dx * i - gn) < g_err0 * i Then
                    If mode = 0 Then  '仮分数モード
                        j = fn * i + gn
                        If x >= -g_err0 Then
                            st = Format(j, "") + "/" + Format(i, "")
                        Else
                            st = Format(-j, "") + "/" + Format(i, "")
                        End If
                    Else   '帯分数モード
                        'fnが0の時の処理
                        If x >= -g_err0 Then
                            If fn = 0 Then
                                st = Format(gn, "") + "/" + Format(i, "")
                            Else
                                st = Format(fn, "") + "･" + Format(gn, "") + "/" + Format(i, "")
                            End If
                        Else
                            If fn = 0 Then
                                st = Format(-gn, "") + "/" + Format(i, "")
                            Else
                                st = Format(-fn, "") + "･" + Format(gn, "") + "/" + Format(i, "")
                            End If
                        End If
                    End If
                    ns = 1
                    Exit For
                End If
            Next i
            If ns = 1 Then
                dec_to_frac = st
            Else
                dec_to_frac = Format(x, "0.000000")
            End If
        End If
        Exit Function
Ln1:
        dec_to_frac = Format(x, "0.000000")
    End Function

    ''' <summary>
    ''' Picks a Format pattern with the fewest decimals, 0 to 5, that reproduces var within g_err0
    ''' scaled by the same power of ten; otherwise six decimals. For 2.25, 22.5 is not whole but 225
    ''' is, so "0.00". Non-numeric var gives an empty string.
    ''' </summary>
    Function repdecimal(ByRef var) As String
        On Error GoTo Ln0
        Dim dx
        ' dx is nudged away from zero so Fix does not drop a value that sits just under a whole
        ' multiple because of rounding.
        If var >= 0 Then
            dx = var + g_err0
        Else
            dx = var - g_err0
        End If
        If IsNumeric(var) Then
            If Math.Abs(var - Fix(dx)) < g_err0 Then
                repdecimal = "0"
            ElseIf Math.Abs(10.0 * var - Fix(10.0 * dx)) < 10 * g_err0 Then
                repdecimal = "0.0"
            ElseIf Math.Abs(100.0 * var - Fix(100.0 * dx)) < 100 * g_err0 Then
                repdecimal = "0.00"
            ElseIf Math.Abs(1000 * var - Fix(1000.0 * dx)) < 1000 * g_err0 Then
                repdecimal = "0.000"
            ElseIf Math.Abs(10000.0 * var - Fix(10000.0 * dx)) < 10000 * g_err0 Then
                repdecimal = "0.0000"
            ElseIf Math.Abs(100000.0 * var - Fix(100000.0 * dx)) < 100000 * g_err0 Then
                repdecimal = "0.00000"
            Else
                repdecimal = "0.000000"
            End If
        Else
            repdecimal = ""
        End If
        Exit Function
Ln0:
        repdecimal = ""
    End Function

    '26-02
    Function fact(ByVal n As Integer) As Double
        ' n! as a Double; n ≤ 0 gives 1, and -1 comes back if an error is trapped.
        On Error GoTo Ln0
        Dim i As Integer
        Dim ds As Double
        ds = 1
        For i = 1 To n
            ds = ds * i
        Next i
        fact = ds
        Exit Function

Ln0:
        fact = -1
    End Function

    ''' <summary>
    ''' Binomial coefficient n!/(r!(n − r)!) from three factorial loops; both denominator factorials
    ''' collect in du while dd stays 1. n = 5, r = 2: 120/(2·6) = 10. n &lt; r returns −1.
    ''' </summary>
    Function comb(ByVal n As Integer, ByVal r As Integer) As Double
        On Error GoTo Ln0
        Dim i As Integer
        Dim dr As Integer
        Dim du As Double
        Dim dd As Double
        Dim dn As Double
        If n < r Then
            comb = -1
            Exit Function
        End If
        dn = 1
        For i = 1 To n
            dn = dn * i
        Next i

        du = 1
        For i = 1 To r
            du = du * i
        Next i
        dr = n - r
        dd = 1
        For i = 1 To dr
            du = du * i
        Next i
        comb = dn / du / dd
        Exit Function

Ln0:
        comb = -1
    End Function

    ''' <summary>
    ''' Returns 1 without storing when the stack already holds G_MAXPAGE values, otherwise 0.
    ''' </summary>
    Function push(ByRef data As Double) As Integer
        If sp = G_MAXPAGE Then
            push = 1
        Else
            stack(sp) = data
            sp = sp + 1
            push = 0
        End If
    End Function

    ''' <summary>
    ''' Returns 1 and leaves data unchanged when the stack is empty; otherwise the last pushed value
    ''' comes back first.
    ''' </summary>
    Function pop(ByRef data As Double) As Integer
        If sp = 0 Then
            pop = 1
        Else
            sp = sp - 1
            data = stack(sp)
            pop = 0
        End If
    End Function

    ''' <summary>
    ''' Tokeniser for the parser: removes and returns the next token from the front of a. It finds
    ''' the earliest position of any operator string; an operator starting at position 1 is returned
    ''' whole, otherwise the text before the operator is returned as an operand, and with no
    ''' operator left the whole rest is returned and a becomes empty. "2*X" yields "2", then "*",
    ''' then "X". Function names match only in upper case with their "(", as "SIN(", so input must
    ''' be upper-cased first.
    ''' </summary>
    Function readstr(ByRef a As String) As String
        Dim ln As Integer
        Dim i As Integer
        Dim j As Integer
        Dim cnt As Integer
        Dim sw As Integer

        op_number = 15
        ReDim op(op_number)
        op(0) = "^"
        op(1) = "*"
        op(2) = "/"
        op(3) = "+"
        op(4) = "-"
        op(5) = "("
        op(6) = ")"
        op(7) = "SIN("
        op(8) = "COS("
        op(9) = "TAN("
        op(10) = "ATAN("
        op(11) = "EXP("
        op(12) = "LOG("
        op(13) = "INT("
        op(14) = "ABS("
        op(15) = "LOG10("

        ln = Len(a)
        sw = 0
        cnt = ln + 1
        For i = 0 To op_number
            j = InStr(1, a, op(i))
            ' A later operator replaces the choice only if it starts strictly earlier; sw keeps
            ' the chosen operator's length for the cut.
            If (j > 0 And j < cnt) Then
                cnt = j
                sw = Len(op(i))
            End If
        Next i

        If cnt = ln + 1 Then
            readstr = a
            a = ""
        Else
            If cnt = 1 Then
                readstr = Left(a, sw)
                a = Right(a, ln - sw)
            Else
                readstr = Left(a, cnt - 1)
                a = Right(a, ln - cnt + 1)
            End If
        End If
        Return readstr

    End Function

    ' 解析 factor

    Function factor(ByRef a As String, ByRef b As String) As String
        ' Parses one operand, parenthesised expression or function call, appending its postfix
        ' text to b with a trailing space, and returns the token after it as lookahead for the
        ' callers. For a function, the name without "(" is appended after its argument, so
        ' "SIN(X)" yields "X SIN ". A missing ")" appends "? ", which valexp2 rejects.
        Dim r As String
        Dim p As String

        factor = ""
        r = readstr(a)
        '　()のとき
        If r = "(" Then
            r = expression(a, b)
            If r = ")" Then
                r = readstr(a)
            Else
                b = b + "? "
            End If

        ElseIf (r = "SIN(" Or r = "COS(" Or r = "TAN(" Or r = "ATAN(") Then
            p = r
            r = expression(a, b)
            If r = ")" Then
                b = b + Left(p, InStr(1, p, "(") - 1) + " "
                r = readstr(a)
            Else
                b = b + "? "
            End If
        ElseIf (r = "EXP(" Or r = "LOG(" Or r = "INT(" Or r = "ABS(" Or r = "LOG10(") Then
            p = r
            r = expression(a, b)
            If r = ")" Then
                b = b + Left(p, InStr(1, p, "(") - 1) + " "
                r = readstr(a)
            Else
                b = b + "? "
            End If

            '　文字列を解析する。
        Else
            ' An operator or an empty token is not an operand: nothing is appended and it is
            ' passed back as the lookahead. Unary minus therefore relies on add0 having inserted a
            ' 0.
            If (r <> ")" And r <> "^" And r <> "*" And r <> "/") Then
                If (r <> "+" And r <> "-" And r <> "") Then
                    b = b + r + " "
                    r = readstr(a)
                End If

            End If
        End If

        factor = r
    End Function

    ' 解析 power

    Function power(ByRef a As String, ByRef b As String) As String
        ' Handles ^ left to right: each right operand is emitted before its "^", so "2^3^2"
        ' becomes "2 3 ^ 2 ^ ", which is (2^3)^2.
        Dim c As String
        c = factor(a, b)
        While (1)
            If (c = "^") Then
                c = factor(a, b)
                b = b + "^ "
            Else
                Exit While
            End If
        End While
        power = c
    End Function

    ' 解析 term

    Function term(ByRef a As String, ByRef b As String) As String
        ' * and / share one level and chain left to right; "8/2*3" becomes "8 2 / 3 * ".
        Dim c As String
        c = power(a, b)
        While (1)
            If (c = "*") Then
                c = power(a, b)
                b = b + "* "
            ElseIf (c = "/") Then
                c = power(a, b)
                b = b + "/ "
            Else
                Exit While
            End If
        End While
        term = c
    End Function

    ' 解析 expression

    Function expression(ByRef a As String, ByRef b As String) As String
        ' Lowest level, + and −; it calls term, which binds tighter, so "2+3*4" becomes "2 3 4 * +
        ' ". The returned lookahead lets factor check for a closing ")".
        Dim c As String
        c = term(a, b)
        While (1)
            If (c = "+") Then
                c = term(a, b)
                b = b + "+ "
            ElseIf (c = "-") Then
                c = term(a, b)
                b = b + "- "
            Else
                Exit While
            End If
        End While
        expression = c
    End Function

    'Porland式への変換
    Function invPorland(ByRef a As String) As String
        ' Converts the infix text in a to postfix and returns it; a is consumed by the parser, and
        ' the last lookahead token is not used.
        Dim b As String
        Dim c As String

        c = ""
        b = expression(a, c)

        invPorland = c
    End Function

    ' 25. 文字の置換
    '  st:対象文字列
    '  sv:置換文字
    '  x :置換文字列
    Function set_valstring(ByVal st As String, ByVal sv As String, ByVal x As Double) As String
        ' Replaces every space-separated token equal to sv with x as formatted by Format(x, ""),
        ' rejoining tokens with single spaces. A space is appended first so the last token also
        ' ends in a space and is found by InStr; the final character of the result is then
        ' dropped.
        Dim i As Integer
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        s1 = ""
        s3 = st + " "
        i = InStr(1, s3, " ")
        While i > 0
            s2 = SLeft(s3, i - 1)
            If s2 = sv Then
                s1 = s1 + Format(x, "") + " "
            Else
                s1 = s1 + s2 + " "
            End If
            s3 = SRight(s3, Len(s3) - i)
            i = InStr(1, s3, " ")
        End While
        s1 = SLeft(s1, Len(s1) - 1)
        set_valstring = s1
    End Function

    '#24-02 数式評価
    Function valexp2(ByVal i As Object, ByRef a As String) As Double
        ' Evaluates the postfix string from set_exp, in which every token must be followed by a
        ' space. sp is reset, so each call starts on an empty stack. For binary operators the
        ' first value popped is the right operand, so "8 2 /" gives 4. IVAL pushes i, and DIFF
        ' with i > 0 pushes Stat.gs_data(i - 1, 1). Any other token goes through Val, so an
        ' unknown name counts as 0. An operator short of operands, an empty formula and the "?"
        ' that factor writes for a missing ")" return G_DATAERROR.
        On Error GoTo Ln0
        Dim p As Integer
        Dim sw As Integer
        Dim minus_sw As Boolean
        Dim op As String
        Dim sd1 As Double
        Dim d2 As Double
        Dim d3 As Double

        Dim b As String
        b = a
        sp = 0

        p = InStr(1, b, " ")
        While p > 0
            op = Left(b, p - 1)
            b = Right(b, Len(b) - p)
            If op = "^" Then
                sw = pop(d2)
                If sw = 0 Then
                    sw = pop(d3)
                End If
                If sw = 0 Then
                    sd1 = d3 ^ d2
                    sw = push(sd1)
                End If
            ElseIf op = "+" Then
                sw = pop(d2)
                If sw = 0 Then
                    sw = pop(d3)
                End If
                If sw = 0 Then
                    sd1 = d3 + d2
                    sw = push(sd1)
                End If
            ElseIf op = "-" Then
                op = Left(b, p - 1)
                If minus_sw Then
                    sw = pop(d2)
                    If sw = 0 Then
                        sd1 = -1 * d2
                        sw = push(sd1)
                    End If
                Else
                    sw = pop(d2)
                    If sw = 0 Then
                        sw = pop(d3)
                    End If
                    If sw = 0 Then
                        sd1 = d3 - d2
                        sw = push(sd1)
                    End If
                End If
            ElseIf op = "*" Then
                sw = pop(d2)
                If sw = 0 Then
                    sw = pop(d3)
                End If
                If sw = 0 Then
                    sd1 = d3 * d2
                    sw = push(sd1)
                End If
            ElseIf op = "/" Then
                sw = pop(d2)
                If sw = 0 Then
                    sw = pop(d3)
                End If
                If sw = 0 Then
                    sd1 = d3 / d2
                    sw = push(sd1)
                End If
            ElseIf op = "SIN" Then   ' sin
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Sin(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "COS" Then   ' cos
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Cos(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "TAN" Then   ' tan
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Tan(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "ATAN" Then  ' ATAN
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Atan(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "EXP" Then   ' exp
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Exp(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "LOG" Then   ' LOG begin
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Log(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "INT" Then   ' INT  begin
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Int(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "ABS" Then   ' ABS  begin
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Abs(d2)
                    sw = push(sd1)
                End If
            ElseIf op = "LOG10" Then   ' LOG10  begin
                sw = pop(d2)
                If sw = 0 Then
                    sd1 = Math.Log(d2) / Math.Log(10)
                    sw = push(sd1)
                End If
            ElseIf op = "IVAL" Then
                d2 = i
                sw = push(d2)
            ElseIf op = "PI" Then
                d2 = G_PINUMBER
                sw = push(d2)
            ElseIf op = "EP" Then
                d2 = G_ENUMBER
                sw = push(d2)
            ElseIf op = "RND" Then
                ' Each RND token pushes a fresh Rnd() value, so the same formula can give
                ' different results on separate evaluations.
                d2 = Rnd()
                sw = push(d2)
            Else
                '配列変数のvalue
                If i > 0 And op = "DIFF" Then
                    d2 = Val(Stat.gs_data(i - 1, 1))
                    sw = push(d2)
                Else
                    d2 = Val(op)
                    sw = push(d2)
                End If
            End If
            If sw <> 0 Or op = "?" Then GoTo Ln0
            p = InStr(1, b, " ")
        End While
        ' The result is the value on top of the stack; values left below it are ignored, so "2 3 "
        ' returns 3.
        sw = pop(d2)
        If sw <> 0 Then GoTo Ln0
        valexp2 = d2

        Exit Function

Ln0:
        valexp2 = G_DATAERROR
    End Function

    'データ式の先頭に0の不足があった時の処理
    Function add0(ByRef st As String) As String
        ' Inserts "0" before a leading "-" and after each "(" followed by "-", so unary minus
        ' parses as subtraction: "-X*(-2)" becomes "0-X*(0-2)". Because it becomes a binary minus,
        ' "-2^2" evaluates as 0 − 2^2 = −4. A minus after another operator, as in "2*-3", is left
        ' as it is.
        On Error GoTo Ln0
        Dim i As Integer
        Dim vst As String

        vst = st
        i = InStr(1, vst, "-")
        If i = 1 Then
            vst = "0" + vst
        End If

        i = InStr(1, vst, "(")
        While i > 0
            If Mid(vst, i + 1, 1) = "-" Then
                vst = Left(vst, i) + "0" + Right(vst, Len(vst) - i)
            End If
            ' The search restarts after the current "(", whose position the inserted 0 does not
            ' shift.
            i = InStr(i + 1, vst, "(")
        End While
        add0 = vst
        Exit Function
Ln0:
        add0 = ""

    End Function


    'Greek文字等表記等
    Function set_exp(ByVal st As String) As String
        ' Builds the postfix form that valexp2 evaluates. Upper-casing must come before parsing
        ' because readstr only matches upper-case function names, and add0 must run before
        ' invPorland so that a unary minus is already a subtraction. "2*(-x)" becomes "2*(0-X)"
        ' and then "2 0 X - * ".
        On Error GoTo Ln0
        Dim s1 As String
        s1 = st
        s1 = DelSpace(s1)
        s1 = UCase(s1)
        s1 = add0(s1)
        s1 = invPorland(s1)
        set_exp = s1
        Exit Function
Ln0:
        g_message = "数式評価に問題があります。(set_exp)"
        set_exp = ""
    End Function

    ''' <summary>
    ''' Shows dat as a multiple of π: dat/π goes through dec_to_frac with denominators up to
    ''' G_MAXPAGE in improper form, and π is placed before the "/". 1/2 gives "π/2", 3/4 gives
    ''' "3π/4", 2 gives "2π" and −1 gives "-π". A value with no such fraction comes back as its
    ''' six-decimal text followed by π.
    ''' </summary>
    Function rep_piexp(ByRef dat As Double) As String
        On Error GoTo Ln0
        Dim n As Integer
        Dim s1 As String
        Dim s2 As String

        Dim s As String
        Dim d As Double

        d = dat / G_PINUMBER
        s1 = dec_to_frac(d, G_MAXPAGE, 0)
        n = InStr(s1, "/")
        If n = 0 Then
            If Val(s1) = 1 Then
                s2 = "π"
            ElseIf Val(s1) = -1 Then
                s2 = "-π"
            ElseIf Val(s1) = 0 Then
                s2 = "0"
            Else
                s2 = s1 + "π"
            End If
        Else
            s = Left(s1, n - 1)
            If Val(s) = 1 Then
                s2 = "π" + Right(s1, Len(s1) - n + 1)
            ElseIf Val(s) = -1 Then
                s2 = "-π" + Right(s1, Len(s1) - n + 1)
            Else
                s2 = Left(s1, n - 1) + "π" + Right(s1, Len(s1) - n + 1)
            End If
        End If
        rep_piexp = s2
        Exit Function
Ln0:
        rep_piexp = ""
    End Function


    ''' <summary>
    ''' Counts down from the integer part of the smaller value until both values are divisible by
    ''' it; 12 and 18 go 12, 11, … 6 and return 6.
    ''' </summary>
    Function gcd(ByVal n1 As Double, ByVal n2 As Double) As Integer
        Dim i As Integer
        If n1 <= n2 Then
            i = Int(n1)
        Else
            i = Int(n2)
        End If
        While Not (n1 Mod i = 0) Or Not (n2 Mod i = 0)
            i = i - 1
        End While
        gcd = i
    End Function

    'nの最小公倍数を求める。
    Function lcm(ByVal n1 As Double, ByVal n2 As Double) As Integer
        ' Counts up from the integer part of the larger value until both values divide it; 4 and 6
        ' go 6, 7, … 12 and return 12.
        Dim i As Integer
        If n1 <= n2 Then
            i = Int(n2)
        Else
            i = Int(n1)
        End If

        While Not (i Mod n1 = 0) Or Not (i Mod n2 = 0)
            i = i + 1
        End While
        lcm = i
    End Function

    '相関係数の算出
    Function correlvalue(ByVal n As Integer, ByRef data(,) As Double) As Double

        ' Pearson correlation of columns 0 and 1 over n rows from running sums, using moments
        ' divided by n, which cancel in the ratio; su holds the two variances. Rows (1,2), (2,4),
        ' (3,6) give 1. The sums start from zero because the language zero-initialises local
        ' numeric variables and arrays.
        On Error GoTo Ln0
        Dim i As Integer
        Dim j As Integer
        Dim sv(1) As Double
        Dim st(1) As Double
        Dim xm(1) As Double
        Dim su(1) As Double
        Dim t01 As Double
        Dim r01 As Double

        For i = 0 To n - 1
            For j = 0 To 1
                sv(j) = sv(j) + data(i, j)
                st(j) = st(j) + data(i, j) ^ 2
            Next j
            t01 = t01 + data(i, 0) * data(i, 1)
        Next i
        '平均、標準偏差
        For j = 0 To 1
            xm(j) = sv(j) / n
            su(j) = st(j) / n - xm(j) ^ 2
        Next j
        '共分散
        t01 = t01 / n - xm(0) * xm(1)
        '相関係数
        r01 = t01 / ((su(0) * su(1)) ^ 0.5)
        correlvalue = r01
        Exit Function
Ln0:
        correlvalue = G_DATAERROR
    End Function

    ''' <summary>
    ''' Reserved tokens as they appear in postfix text: operators, function names without "(", and
    ''' IVAL, PI, EP and RND, which valexp2 turns into values. ndword must equal the number of
    ''' entries.
    ''' </summary>
    Sub set_defword()
        ndword = 18
        ReDim defword(0 To ndword - 1)

        defword(0) = "^"
        defword(1) = "+"
        defword(2) = "-"
        defword(3) = "*"
        defword(4) = "/"
        defword(5) = "SIN"
        defword(6) = "COS"
        defword(7) = "TAN"
        defword(8) = "ATAN"
        defword(9) = "EXP"
        defword(10) = "LOG"
        defword(11) = "INT"
        defword(12) = "ABS"
        defword(13) = "LOG10"
        defword(14) = "IVAL"
        defword(15) = "PI"
        defword(16) = "EP"
        defword(17) = "RND"
    End Sub

    ''' <summary>
    ''' Returns 1 when s equals a reserved word exactly, case included, else 0.
    ''' </summary>
    Function chk_defword(ByVal s As String) As Integer
        Dim i As Integer
        For i = 0 To ndword - 1
            If s = defword(i) Then
                chk_defword = 1
                Exit Function
            End If
        Next i
        chk_defword = 0
    End Function

    ''' <summary>
    ''' Returns 1 when s is the upper-cased name of one of Stat's variables or its one-based form
    ''' VAR1, VAR2, …, else 0.
    ''' </summary>
    Function chk_varword2(ByVal s As String) As Integer
        Dim i As Integer
        For i = 1 To Stat.gs_varnumber
            If s = UCase(Stat.gs_varname(i - 1)) Or s = ("VAR" + Format(i, "")) Then
                chk_varword2 = 1
                Exit Function
            End If
        Next i
        chk_varword2 = 0
    End Function

    ''' <summary>
    ''' Collects the free names in a postfix string: tokens that are not numeric, not reserved words
    ''' and not variable names, each kept once, sorted ascending into spar with their count in npar.
    ''' spar must already be large enough, and no holds at most 101 names. Only tokens followed by a
    ''' space are seen, as in set_exp's output. If the sort fails, npar and spar are left unchanged.
    ''' </summary>
    Sub get_param1(ByVal seq As String, ByRef npar As Integer, ByRef spar() As String)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim st As String
        Dim tp As String
        Dim sg As Integer
        Dim no(100) As String

        Dim ss() As Integer
        tp = seq

        k = 0
        i = InStr(1, tp, " ")
        While i > 0
            st = SLeft(tp, i - 1)
            If Not IsNumeric(st) And chk_defword(st) = 0 And chk_varword2(st) = 0 Then
                If k = 0 Then
                    no(k) = st
                    k = k + 1
                Else
                    sg = 0
                    For j = 0 To k - 1
                        If st = no(j) Then
                            sg = 1
                            Exit For
                        End If
                    Next j
                    If sg = 0 Then
                        no(k) = st
                        k = k + 1
                    End If
                End If
            End If
            tp = SRight(tp, Len(tp) - i)
            i = InStr(1, tp, " ")
        End While
        ' With no names, ss gets no elements and the sort does nothing, so npar becomes 0.
        ReDim ss(k - 1)
        sg = str_bubble_sort(k, no, ss, 0)
        If sg = 1 Then
            Exit Sub
        End If
        npar = k
        For i = 0 To npar - 1
            spar(i) = no(i)
        Next i

    End Sub

    ''' <summary>
    ''' Same collection over neq postfix strings, but only numbers and reserved words are excluded,
    ''' so variable names count as parameters here. The local array sp holds copies of the strings
    ''' and hides the module stack pointer of the same name inside this routine.
    ''' </summary>
    Sub get_param2(ByVal neq As Integer, ByVal seq() As String, ByRef npar As Integer, ByRef spar() As String)
        Dim i As Integer
        Dim j As Integer
        Dim m As Integer
        Dim k As Integer
        Dim st As String
        Dim sp() As String
        Dim sg As Integer
        Dim no(100) As String
        Dim ss() As Integer

        ReDim sp(0 To neq - 1)
        For i = 0 To neq - 1
            sp(i) = seq(i)
        Next i

        k = 0
        For i = 0 To neq - 1
            j = InStr(1, sp(i), " ")
            While j > 0
                st = SLeft(sp(i), j - 1)
                If Not IsNumeric(st) And chk_defword(st) = 0 Then
                    If k = 0 Then
                        no(k) = st
                        k = k + 1
                    Else
                        sg = 0
                        For m = 0 To k - 1
                            If st = no(m) Then
                                sg = 1
                                Exit For
                            End If
                        Next m
                        If sg = 0 Then
                            no(k) = st
                            k = k + 1
                        End If
                    End If
                End If
                sp(i) = SRight(sp(i), Len(sp(i)) - j)
                j = InStr(1, sp(i), " ")
            End While
        Next i

        ReDim ss(k - 1)
        sg = str_bubble_sort(k, no, ss, 0)
        If sg = 1 Then
            Exit Sub
        End If
        npar = k
        For i = 0 To npar - 1
            spar(i) = no(i)
        Next i
    End Sub

    ''' <summary>
    ''' Puts vpar(i) in place of each standalone token spar(i). A leading space is added so the
    ''' first token is also surrounded by spaces, and matching " name " with spaces on both sides
    ''' keeps X from matching inside X1. The search resumes after the inserted number, and the added
    ''' leading space is removed at the end.
    ''' </summary>
    Function set_param(ByVal st As String, ByVal npar As Integer, ByVal spar() As String, ByVal vpar() As Double) As String
        Dim i As Integer
        Dim j As Integer
        Dim s1 As String
        Dim s2 As String
        st = " " + st
        For i = 0 To npar - 1
            s1 = " " + (spar(i)) + " "
            j = InStr(1, st, s1)
            While j > 0
                s2 = SLeft(st, j - 1) + " " + Format(vpar(i), "") + " "
                st = s2 + SRight(st, Len(st) - j - Len(s1) + 1)
                j = InStr(j + Len(Format(vpar(i), "")) + 1, st, s1)
            End While
        Next i

        st = SRight(st, Len(st) - 1)
        set_param = st
    End Function

End Module
