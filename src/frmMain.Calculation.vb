' Adjusts and normalizes per-entry values, then fits a Gaussian score model to target shares and
' derives ordered-triple and per-entry totals from the fit. It also solves a small linear system
' to score each entry, ranks values, fills the grid, and prints the page. Tanshop1calc and
' Tanshop2calc turn raw values into shares that sum to 1. finecalc rebuilds the shared pdf and cdf
' tables on every call, solves for offsets with inversematrix, and fills fracFukushop, which
' expectationcalc then reads. Arrays here are 1-based; index 0 is left unused except inside
' inversematrix.
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page: the image, a 12pt header from prnString(0, 0), then rows 0 to HorseCount 30
    ''' units apart with columns at fixed x offsets, then a footer from prnString(19, 0).
    ''' HasMorePages is never set, so the document prints as a single page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim p As Image
        ' FromFile resolves a relative path against the current working directory and throws if
        ' the file is missing. Disposing right after drawing releases the file handle.
        p = Image.FromFile("fukushogun.bmp")
        e.Graphics.DrawImage(p, e.MarginBounds.Left, e.MarginBounds.Top)
        p.Dispose()
        Dim wfont As New Font("MS UI Gothic", 10)

        e.Graphics.DrawString(prnString(0, 0), New Font("MS UI Gothic", 12), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + 60)
        ' Row i sits at Top + 90 + i * 30; for example, row 3 is drawn at Top + 180.
        For i As Integer = 0 To HorseCount
            e.Graphics.DrawString(prnString(i, 1), wfont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 2), wfont, Brushes.Black, e.MarginBounds.Left + 30, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 3), wfont, Brushes.Black, e.MarginBounds.Left + 60, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 4), wfont, Brushes.Black, e.MarginBounds.Left + 200, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 5), wfont, Brushes.Black, e.MarginBounds.Left + 260, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 6), wfont, Brushes.Black, e.MarginBounds.Left + 340, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 7), wfont, Brushes.Black, e.MarginBounds.Left + 410, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString(prnString(i, 8), wfont, Brushes.Black, e.MarginBounds.Left + 480, e.MarginBounds.Top + i * 30 + 90)
            e.Graphics.DrawString("|", wfont, Brushes.Black, e.MarginBounds.Left + 560, e.MarginBounds.Top + i * 30 + 90)
        Next i
        e.Graphics.DrawString(prnString(19, 0), New Font("MS UI Gothic", 12), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + 570 + 90)
        wfont.Dispose()

    End Sub

    ''' <summary>
    ''' Rescales each value in place with a piecewise factor chosen by its range, then divides by
    ''' the total so clcTanshop(1..Hnum) sums to 1. The caller's sijiritubuff is overwritten. A zero
    ''' total gives Infinity or NaN rather than an exception.
    ''' </summary>
    Public Sub Tanshop1calc(ByRef Hnum As Integer, ByRef sijiritubuff() As Single, ByRef clcTanshop() As Single)
        Dim P As Integer
        Dim total As Single = 0
        For P = 1 To Hnum
            ' The branch order ensures Log10 only ever sees values above 0.0015. Zero and negative
            ' values fall through to the final branch.
            If sijiritubuff(P) > 0.45 Then
                ' Neighbouring pieces meet at each boundary. The factor is about 0.97 at 0.45,
                ' 1.18 at 0.05, 1.0 at 0.01 and about 0.1 at 0.0015. A value of 1 gets the factor
                ' 1.06.
                sijiritubuff(P) = sijiritubuff(P) * (0.25952455102252675 * Math.Log10(sijiritubuff(P)) + 1.06)
            ElseIf sijiritubuff(P) <= 0.45 And sijiritubuff(P) > 0.05 Then
                sijiritubuff(P) = sijiritubuff(P) * (-0.22006996128864584 * (Math.Log10(sijiritubuff(P)) + 0.346788) + 0.97)
            ElseIf sijiritubuff(P) <= 0.05 And sijiritubuff(P) > 0.01 Then
                sijiritubuff(P) = sijiritubuff(P) * (0.2575217820507318 * (Math.Log10(sijiritubuff(P)) + 2.0) + 1.0)
            ElseIf sijiritubuff(P) <= 0.01 And sijiritubuff(P) > 0.0015 Then
                sijiritubuff(P) = sijiritubuff(P) * (1.0923523200349552 * (Math.Log10(sijiritubuff(P)) + 2.0) + 1.0)
            ElseIf sijiritubuff(P) <= 0.0015 Then
                sijiritubuff(P) = sijiritubuff(P) * 0.1
            End If
        Next P
        For P = 1 To Hnum
            total = total + sijiritubuff(P)
        Next P
        For P = 1 To Hnum
            ' Because every entry is divided by the same total, the returned shares preserve the
            ' ratios of the rescaled values.
            clcTanshop(P) = sijiritubuff(P) / total
        Next P
    End Sub

    ''' <summary>
    ''' Same pipeline as Tanshop1calc, but with different breakpoints and coefficients. Input values
    ''' are overwritten and the output is normalized to sum 1.
    ''' </summary>
    Public Sub Tanshop2calc(ByRef Hnum As Integer, ByRef sijiritubuff() As Single, ByRef clcTanshop() As Single)
        Dim P As Integer
        Dim total As Single = 0
        For P = 1 To Hnum
            If sijiritubuff(P) > 0.5 Then
                sijiritubuff(P) = sijiritubuff(P) * (1.0297976945819354 * Math.Log10(sijiritubuff(P)) + 1.45)
            ElseIf sijiritubuff(P) <= 0.5 And sijiritubuff(P) > 0.1 Then
                sijiritubuff(P) = sijiritubuff(P) * (-0.2146014850422765 * (Math.Log10(sijiritubuff(P)) + 0.30103) + 0.99)
            ElseIf sijiritubuff(P) <= 0.1 And sijiritubuff(P) > 0.01 Then
                sijiritubuff(P) = sijiritubuff(P) * (0.09 * (Math.Log10(sijiritubuff(P)) + 1.0) + 1.14)
            ElseIf sijiritubuff(P) <= 0.01 And sijiritubuff(P) > 0.0015 Then
                ' The factor is 1.14 at 0.1 and 1.05 at 0.01 from both adjoining branches, and
                ' about 0.1 at 0.0015.
                sijiritubuff(P) = sijiritubuff(P) * (1.153038560036897 * (Math.Log10(sijiritubuff(P)) + 2.0) + 1.05)
            ElseIf sijiritubuff(P) <= 0.0015 Then
                sijiritubuff(P) = sijiritubuff(P) * 0.1
            End If
        Next P
        For P = 1 To Hnum
            total = total + sijiritubuff(P)
        Next P
        For P = 1 To Hnum
            clcTanshop(P) = sijiritubuff(P) / total
        Next P
    End Sub

    ''' <summary>
    ''' Finds offsets zeta so that each entry's chance of drawing the highest normal score matches
    ''' truep. It does this with a Newton iteration whose Jacobian is estimated by finite
    ''' differences. It then integrates ordered-triple weights into fracFukushop and sums them per
    ''' entry into clcFukushop. Both arrays are reference types, so the caller sees the writes.
    ''' </summary>
    Sub finecalc(ByRef Hnum As Integer, ByRef truep() As Single, ByVal clcFukushop() As Single, ByVal fracFukushop(,,) As Single)
        Dim P As Integer
        Dim Q As Integer
        Dim R As Integer
        Dim S As Integer
        Dim T As Integer
        Dim U As Single
        Dim V As Single
        Dim W As Integer
        Dim Y As Integer
        Dim Z As Integer
        Dim zeta() As Single = New Single(29) {}
        Dim estim() As Single = New Single(29) {}
        Dim error2 As Single = 0
        Dim aa As Single
        Dim V1 As Integer
        Dim V2 As Integer
        Dim V3 As Integer
        Dim V4 As Integer
        Dim h(,) As Single = New Single(29, 29) {}
        Dim tilde() As Single = New Single(2000) {}
        Dim h2(,) As Single = New Single(29, 29) {}
        Dim fishing(,) As Single = New Single(29, 29) {}
        Dim inverse(,) As Single = New Single(29, 29) {}
        ' Table resolution. Index k corresponds to x = -10 + k / num, so index 1000 is x = 0 and
        ' one offset unit equals 100 indices.
        Dim num As Integer = 100
        V1 = -10 & V2 = 10
        V3 = -5 & V4 = 5

        pdf(0) = 0
        cdf(0) = 0
        pdf((V1 - V2) * num) = 0
        cdf((V1 - V2) * num) = 0
        P = 1
        ' Fills a standard normal density, using 2.71828 in place of e, and a trapezoid-rule
        ' running cdf over x from -9.99 to 30.
        Do While P <= 4000
            pdf(P) = 1 / ((2 * pi) ^ 0.5) * Math.Pow(2.71828, (-((-10 + P / num) ^ 2) / 2))
            cdf(P) = cdf(P - 1) + (pdf(P) + pdf(P - 1)) / 2 * 1 / num

            ' Scaling comes after cdf(P) has used the unscaled pdf(P - 1), so the cdf stays a true
            ' integral. Entries 0 to 3999 end up holding mass per 0.01 step; pdf(4000) stays
            ' unscaled.
            pdf(P - 1) = pdf(P - 1) / num
            P += 1
        Loop

        ' Entry 1 is the reference with offset 0. The others start from their difference in truep.
        zeta(1) = 0
        For P = 2 To Hnum
            zeta(P) = truep(P) - truep(1)
        Next

        '本推定部分'
        tilde(1) = 1

        ' The loop has no iteration limit. It ends only when error2 drops below 0.001.
        Do
            For S = 1 To Hnum
                estim(S) = 0
                tilde(S) = 0
            Next

            tilde(1) = 1
            For P = 2 To Hnum
                Q = 500
                Do
                    U = 1
                    ' T is entry P's draw in table units, x + zeta(P). Each cdf factor is the
                    ' chance that entry R's draw falls below it. Summing over Q from 500 to 1500
                    ' integrates x over roughly -5 to 5.
                    T = Int(Q + zeta(P) * num + 1)
                    For R = 1 To Hnum
                        If (P <> R) Then
                            V = (T - zeta(R) * num) / (0.5 - 0.1 * zeta(R))
                            U = U * cdf(T - zeta(R) * num)
                        End If
                    Next
                    tilde(P) = tilde(P) + U * pdf(Q + 1)
                    U = 1
                    Q = Q + 1
                Loop While Q <= 1500
                ' The residual between target and model share drives the Newton step below.
                estim(P) = truep(P) - tilde(P)
                ' Entry 1's share is 1 minus the others, so it is never integrated directly.
                tilde(1) = tilde(1) - tilde(P)
            Next P

            estim(1) = truep(1) - tilde(1)

            error2 = 0

            For P = 1 To Hnum
                ' The sum of squared relative errors; a truep of 0 would divide by zero.
                error2 = error2 + ((truep(P) - tilde(P)) / truep(P)) ^ 2
            Next P

            If error2 < 0.001 Then Exit Do

            For P = 2 To Hnum
                For S = 2 To Hnum
                    h2(S, P) = 0
                Next S
            Next P

            ' Lowers zeta(P) by 0.02, recomputes all shares, and stores (tilde - shifted) / 0.02
            ' in h(S, P) as a backward-difference slope. zeta(P) is restored afterward.
            For P = 2 To Hnum
                zeta(P) = zeta(P) - 2 / num
                h2(1, P) = 1
                For S = 2 To Hnum
                    Q = 500
                    Do
                        U = 1
                        T = Int(Q + zeta(S) * num + 1)
                        For R = 1 To Hnum
                            If (S <> R) Then
                                U = U * cdf(T - zeta(R) * num)
                            End If
                        Next
                        h2(S, P) = h2(S, P) + U * pdf(Q + 1)
                        U = 1
                        Q = Q + 1
                    Loop While Q <= 1500
                    h(S, P) = num / 2 * (tilde(S) - h2(S, P))
                    h2(1, P) = h2(1, P) - h2(S, P)
                Next S
                zeta(P) = zeta(P) + 2 / num
            Next P


            ' Shifts rows and columns 2..Hnum to 0..Hnum-2 for the zero-based inverse. Ascending
            ' order reads each source before it is overwritten.
            For S = 0 To Hnum - 2
                For Q = 0 To Hnum - 2
                    h(S, Q) = h(S + 2, Q + 2)
                Next
            Next


            inversematrix(Hnum - 1, h, fishing)

            ' Descending order is required for the reverse shift, so no source cell is overwritten
            ' before it is read.
            For S = Hnum - 2 To 0 Step -1
                For Q = Hnum - 2 To 0 Step -1
                    fishing(S + 2, Q + 2) = fishing(S, Q)
                Next
            Next

            aa = 0
            For P = 2 To Hnum
                For S = 2 To Hnum
                    ' Newton update: zeta(P) += sum of inverse(P, S) * residual(S).
                    zeta(P) = zeta(P) + fishing(P, S) * estim(S)
                Next
                If zeta(P) < aa Then aa = zeta(P)
            Next P
        Loop

        ' Flips the sign of every offset; the triple integration below uses the negated values.
        For P = 1 To Hnum
            zeta(P) = -zeta(P)
        Next


        For S = 1 To Hnum
            For Q = 1 To Hnum
                For R = 1 To Hnum
                    fracFukushop(S, Q, R) = 0
                Next
            Next
        Next

        Dim tmp As Single

        For S = 1 To Hnum
            For Q = 1 To Hnum
                For R = 1 To Hnum
                    If (S <> Q) And (S <> R) And (Q <> R) Then
                        ' Integrates over R's draw T. The inner loop approximates an integral with
                        ' a step of 50 indices weighted by 50. The product of (1 - cdf) terms is
                        ' the chance that every other entry's draw exceeds R's.
                        T = 500
                        Do
                            tmp = 0
                            W = Int((zeta(Q) - zeta(S)) * num) + 1
                            For Z = 500 To T + Int((zeta(R) - zeta(Q)) * num) + 1 Step 50
                                tmp = tmp + cdf(Z + W) * pdf(Z) * 50
                            Next
                            U = 1
                            W = Int(T + zeta(R) * num + 1)
                            For Y = 1 To Hnum
                                If (Y <> S) And (Y <> Q) And (Y <> R) Then
                                    U = U * (1 - cdf(W - zeta(Y) * num))
                                End If
                            Next Y
                            fracFukushop(S, Q, R) = fracFukushop(S, Q, R) + tmp * U * pdf(T + 1)
                            T = T + 1
                        Loop While T <= 1500
                    End If
                Next
            Next
        Next

        '複勝'

        For S = 1 To Hnum
            ' Adds all six orderings of each unordered pair {Q, R} with S, so every triple
            ' containing S counts once per order. With Hnum = 3 and S = 1, only the pair (2, 3)
            ' contributes.
            clcFukushop(S) = 0
            For Q = 1 To Hnum
                For R = Q + 1 To Hnum
                    If (S <> Q And Q <> R And R <> S) Then
                        clcFukushop(S) = clcFukushop(S) + fracFukushop(S, Q, R) + fracFukushop(S, R, Q) + fracFukushop(Q, S, R) + fracFukushop(Q, R, S) + fracFukushop(R, S, Q) + fracFukushop(R, Q, S)
                    End If
                Next R
            Next Q
        Next S


    End Sub

    ''' <summary>
    ''' Inverts an N×N zero-based matrix by Gaussian elimination with back substitution, applying
    ''' every row operation to answer as well. original is left in upper-triangular form. For
    ''' example, [[2,1],[4,3]] gives [[1.5,-0.5],[-2,1]].
    ''' </summary>
    Public Sub inversematrix(ByRef N As Integer, ByRef original(,) As Single, ByRef answer(,) As Single)
        Dim R As Integer
        Dim P As Integer
        Dim S As Integer
        Dim Q As Integer
        Dim V As Single
        Dim T As Integer
        Dim U As Integer

        For R = 1 To N
            For P = 1 To N
                If (R = P) Then answer(R - 1, P - 1) = 1
                If (R <> P) Then answer(R - 1, P - 1) = 0
            Next
        Next

        For S = 2 To N
            For R = S To N
                Q = 1
                ' A zero pivot is repaired by adding rows 1, 2, and so on to the pivot row in both
                ' matrices until the diagonal becomes nonzero.
                Do While original(S - 1 - 1, S - 1 - 1) = 0
                    For T = 1 To N
                        answer(S - 1 - 1, T - 1) = answer(S - 1 - 1, T - 1) + answer(Q - 1, T - 1)
                        original(S - 1 - 1, T - 1) = original(S - 1 - 1, T - 1) + original(Q - 1, T - 1)
                    Next
                    Q = Q + 1
                Loop

                ' Row R is reduced by V times the pivot row. Columns to the left of the pivot are
                ' already zero, so that update starts at the pivot column.
                V = original(R - 1, S - 1 - 1) / original(S - 1 - 1, S - 1 - 1)
                For U = 1 To N
                    answer(R - 1, U - 1) = answer(R - 1, U - 1) - answer(S - 1 - 1, U - 1) * V
                Next
                For T = S - 1 To N
                    original(R - 1, T - 1) = original(R - 1, T - 1) - original(S - 1 - 1, T - 1) * V
                Next
            Next
        Next

        ' Back substitution runs from the last row upward, subtracting solved rows and dividing by
        ' each diagonal.
        For U = 1 To N
            answer(N - 1, U - 1) = answer(N - 1, U - 1) / original(N - 1, N - 1)
        Next

        For R = N - 1 To 1 Step -1
            For P = R + 1 To N
                For Q = 1 To N
                    answer(R - 1, Q - 1) = answer(R - 1, Q - 1) - original(R - 1, P - 1) * answer(P - 1, Q - 1)
                Next
            Next
            For Q = 1 To N
                answer(R - 1, Q - 1) = answer(R - 1, Q - 1) / original(R - 1, R - 1)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds a fixed-pattern matrix from odsFukuhighbuff and solves H·x = -0.26267·1 through its
    ''' inverse. It normalizes x to sum 1, derives a payout for each ordered triple, and weights the
    ''' payouts by fracFukushop to give clcExpectationFuku.
    ''' </summary>
    Public Sub expectationcalc(ByRef N As Integer, ByRef odsFukuhighbuff() As Single, ByRef fracFukushop(,,) As Single, ByRef clcExpectationFuku() As Single)
        Dim H(,) As Single = New Single(29, 29) {}
        Dim inverse(,) As Single = New Single(29, 29) {}
        Dim originalpay() As Single = New Single(29) {}
        Dim pay(,,) As Single = New Single(29, 29, 29) {}
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim sum As Single = 0

        For i = 1 To N
            For j = 1 To N
                H(i - 1, j - 1) = 0
                If (i < N - 1 And j = i) Then H(i - 1, j - 1) = 0.754 - odsFukuhighbuff(i)
                If (i < N - 1 And j = N - 1) Then H(i - 1, j - 1) = -0.46
                If (i < N - 1 And j = N) Then H(i - 1, j - 1) = -0.262667
                If (i = N - 1 And j = N - 2) Then H(i - 1, j - 1) = -0.246
                If (i = N - 1 And j = N - 1) Then H(i - 1, j - 1) = 0.754 - odsFukuhighbuff(N - 1)
                If (i = N - 1 And j = N) Then H(i - 1, j - 1) = -0.246
                If (i = N And j = N - 2) Then H(i - 1, j - 1) = -0.246
                If (i = N And j = N - 1) Then H(i - 1, j - 1) = -0.246
                If (i = N And j = N) Then H(i - 1, j - 1) = -0.262667 - odsFukuhighbuff(N)
            Next
        Next

        inversematrix(N, H, inverse)

        ' originalpay(i) is -0.26267 times row i's sum of the inverse, which is the solution x.
        For i = 1 To N
            originalpay(i) = 0
            For j = 1 To N
                originalpay(i) = originalpay(i) + inverse(i - 1, j - 1) * (-0.26267)
            Next
            sum = sum + originalpay(i)
        Next

        For i = 1 To N
            ' Afterward the values sum to 1; a zero sum gives Infinity or NaN.
            originalpay(i) = originalpay(i) / sum
        Next

        For i = 1 To N
            For j = 1 To N
                For k = 1 To N
                    If i <> j And j <> k And i <> k Then
                        ' Simplifies to 1 + 0.9 * rest / a, where rest = (1 - a - b - c) / 3 *
                        ' 0.82. For a = 0.2, b = 0.3, c = 0.1, rest is about 0.1093 and pay is
                        ' about 1.492.
                        pay(i, j, k) = (originalpay(i) + ((1 - originalpay(i) - originalpay(j) - originalpay(k)) / 3) * 0.82 - (originalpay(i) + ((1 - originalpay(i) - originalpay(j) - originalpay(k)) / 3) * 0.82 - originalpay(i)) * 0.1) / originalpay(i)
                        ' Int floors to one decimal, so 1.492 becomes 1.4. Anything below 1 is
                        ' then raised to 1.
                        pay(i, j, k) = Int(pay(i, j, k) * 10) / 10
                        If pay(i, j, k) < 1 Then pay(i, j, k) = 1
                    End If
                Next k
            Next j
        Next i

        sum = 0
        For i = 1 To N
            clcExpectationFuku(i) = 0

            For j = 1 To N
                For k = j + 1 To N

                    If i <> j And j <> k And i <> k Then
                        ' All six orderings of the triple are weighted by pay(i, j, k), which
                        ' depends on j and k only through their sum.
                        clcExpectationFuku(i) = clcExpectationFuku(i) + (fracFukushop(i, j, k) + fracFukushop(i, k, j) + fracFukushop(j, i, k) + fracFukushop(k, i, j) + fracFukushop(j, k, i) + fracFukushop(k, j, i)) * pay(i, j, k)
                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Ranks values in descending order and replaces winp with the sorted list. numarray(P) keeps
    ''' entry P's rank. sortbuff holds indices 0..28, so Hnum is limited to 28.
    ''' </summary>
    Public Sub sorting(ByRef Hnum As Integer, ByRef winp() As Single, ByRef numarray() As Integer)
        Dim P As Integer
        Dim Q As Integer
        Dim sortbuff As Single() = New Single(28) {}
        For P = 1 To Hnum
            numarray(P) = 1
            For Q = 1 To Hnum
                ' The rank is 1 plus the number of larger values, plus the number of equal values
                ' at lower indices, so ties get distinct ranks. For winp = 0.2, 0.5, 0.2, the
                ' ranks are 2, 1, 3.
                If (P <> Q And winp(P) < winp(Q)) Or (winp(P) = winp(Q) And P > Q) Then
                    numarray(P) = numarray(P) + 1
                End If
            Next Q
            ' Distinct ranks mean each sorted slot is written exactly once.
            sortbuff(numarray(P)) = winp(P)
        Next P

        For P = 1 To Hnum
            winp(P) = sortbuff(P)
        Next P
    End Sub

    ''' <summary>
    ''' Rates each entry with stars, assigns colour groups, and refills DataGridView with one row
    ''' per entry. It then colours column 0 by group and tints up to five listed rows.
    ''' </summary>
    Public Sub DatagridViewTanfukuCreate(ByRef intHnum As Integer, ByRef clcExpectationFuku() As Single, ByRef HRfukupaybuff() As String, ByRef strBamei() As String, ByRef odsTanbuff() As Single, ByRef odsFukulowbuff() As Single, ByRef odsFukuHighbuff() As Single, ByRef clcTanshop() As Single, ByRef clcFukushop() As Single, ByRef HRFukuUmabanbuff() As Integer)

        Dim j As Integer
        Dim i As Integer
        Dim clcHyouka(19) As String
        ' Groups are 1..8. Up to 8 entries get one each. From 9 to 16 entries, the first 16 - n
        ' are single and the rest are paired; for 12 entries, rows 5 and 6 form group 5 and rows
        ' 11 and 12 form group 8. Above 16, the first (24 - n) * 2 rows are paired and the rest go
        ' in threes; for 18 entries, rows 13 to 15 form group 7.
        Dim gosaPaint(19) As Integer

        For i = 1 To intHnum
            If clcExpectationFuku(i) > 1.0 Then
                clcHyouka(i) = "★★★★★"
            ElseIf clcExpectationFuku(i) > 0.8 Then
                clcHyouka(i) = "★★★★"
            ElseIf clcExpectationFuku(i) > 0.6 Then
                clcHyouka(i) = "★★★"
            ElseIf clcExpectationFuku(i) > 0.4 Then
                clcHyouka(i) = "★★"
            ElseIf clcExpectationFuku(i) = 0 Then
                clcHyouka(i) = "-"
            Else
                clcHyouka(i) = "★"
            End If
        Next

        'gosaの色づけ'
        If intHnum <= 8 Then
            For i = 1 To intHnum
                gosaPaint(i) = i
            Next
        ElseIf intHnum <= 16 Then
            For i = 1 To 16 - intHnum
                gosaPaint(i) = i
            Next
            For i = 16 - intHnum + 1 To intHnum
                gosaPaint(i) = Int((i - (16 - intHnum) - 1) / 2) + (16 - intHnum) + 1
            Next
        Else
            For i = 1 To (24 - intHnum) * 2
                gosaPaint(i) = Int((i - 1) / 2) + 1
            Next
            For i = (24 - intHnum) * 2 + 1 To intHnum
                gosaPaint(i) = Int((i - (24 - intHnum) * 2 - 1) / 3) + (24 - intHnum) + 1
            Next
        End If


        '作成のためのクリア'
        DataGridView.Rows.Clear()


        '値を詰める作業'
        For i = 1 To intHnum
            ' A zero payout shows as a blank cell. It is set back to 0 afterward, stored as the
            ' string "0".
            If HRfukupaybuff(i) = 0 Then HRfukupaybuff(i) = " "
            DataGridView.Rows.Add(New Object() {gosaPaint(i), i, strBamei(i), odsTanbuff(i).ToString("###.0"), Format$(odsFukulowbuff(i), "###.0") + "-" + Format$(odsFukuHighbuff(i), "###.0"), Format$(clcTanshop(i), "0.0000"), Format$(clcFukushop(i), "0.0000"), clcHyouka(i), HRfukupaybuff(i)})
            If HRfukupaybuff(i) = " " Then HRfukupaybuff(i) = 0
        Next

        '色つけ'

        For i = 1 To intHnum
            ' Colours only the group cell in column 0.
            If gosaPaint(i) = 1 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.White
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.Black
            End If
            If gosaPaint(i) = 2 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.Black
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.White
            End If
            If gosaPaint(i) = 3 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.Red
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.White
            End If
            If gosaPaint(i) = 4 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.Blue
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.White
            End If
            If gosaPaint(i) = 5 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.Yellow
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.Black
            End If
            If gosaPaint(i) = 6 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.LightGreen
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.Black
            End If
            If gosaPaint(i) = 7 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.Orange
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.Black
            End If
            If gosaPaint(i) = 8 Then
                DataGridView.Item(0, i - 1).Style.BackColor = Color.Pink
                DataGridView.Item(0, i - 1).Style.ForeColor = Color.Black
            End If
        Next
        'HRの色付'
        For i = 1 To 5
            For j = 1 To 8
                ' A zero in HRFukuUmabanbuff marks an empty slot. Nonzero values are 1-based row
                ' numbers, and columns 1 to 8 of those rows are tinted.
                If HRFukuUmabanbuff(i) <> 0 Then
                    DataGridView.Item(j, HRFukuUmabanbuff(i) - 1).Style.BackColor = Color.LightPink
                    DataGridView.Item(j, HRFukuUmabanbuff(i) - 1).Style.ForeColor = Color.Black
                End If
            Next
        Next

    End Sub

End Class
