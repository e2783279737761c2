''' <summary>
''' Computes per-horse and per-combination probability estimates and expectation values from the ods
''' buffers, using the shared HorseCount as the loop bound. The calcSijiritu functions turn odds
''' into weights of the form constant/(odds − 0.05). The clcTanshop functions blend several
''' per-horse probability vectors. The simplecalc functions build ordered-finish tables from winp,
''' raising each remaining horse's probability to a power and renormalizing, then sum those tables
''' into unordered and place tables; the clcExpectation functions multiply them by odds and damp
''' them. module_torikesiZenhan compacts out zero-odds horses and lowers HorseCount, and
''' module_torikesiKohan reverses it, so calculations run between the two see only active horses at
''' 1..HorseCount.
''' </summary>
Module standardModule
    ''' <summary>
    ''' Loop bound for most functions here. module_torikesiZenhan lowers it by the number of flagged
    ''' horses and module_torikesiKohan adds that number back, so the two must be used as a pair
    ''' with the same torikesitosu.
    ''' </summary>
    Public HorseCount As Integer
    ''' <summary>
    ''' Returns the largest numeric value in garVal, recursing into any non-numeric element as a
    ''' nested collection; for example {3, {7, 2}} gives 7. maxVal starts at 0, so an empty input or
    ''' one holding only negative numbers returns 0. Comparisons on v are late-bound because v is
    ''' Object.
    ''' </summary>
    Public Function module_getMax(ByVal garVal) As Single
        Dim v As Object, maxVal As Single
        For Each v In garVal
            If IsNumeric(v) Then
                If v > maxVal Then maxVal = v
            Else
                ' A non-numeric element must itself be enumerable for the recursive For Each to
                ' run.
                maxVal = Math.Max(maxVal, module_getMax(v))
            End If
        Next
        module_getMax = maxVal
    End Function

    ''' <summary>
    ''' Turns each horse's odds into a weight 0.788/(odds − 0.05), then scales the weights to sum to
    ''' 1, so the 0.788 factor cancels out. Example with two horses at 2.05 and 4.05: weights 0.394
    ''' and 0.197, G = 0.591, results 0.667 and 0.333. Results go into sijiritubuff, whose elements
    ''' the caller sees even though it is passed ByVal, and the same array is returned. Odds of
    ''' exactly 0.05 give a zero divisor and an infinite weight.
    ''' </summary>
    Public Function module_calcSijirituTan(ByVal odsTanbuff() As Single, ByVal sijiritubuff() As Single)
        Dim i As Integer
        Dim G As Single
        G = 0
        For i = 1 To HorseCount
            sijiritubuff(i) = 0.788 / (odsTanbuff(i) + 0.05 - 0.1)
            G = G + sijiritubuff(i)
        Next i
        ' G must be the total over all horses before any entry is divided, which is why
        ' normalization is a separate second loop.
        For i = 1 To HorseCount
            sijiritubuff(i) = sijiritubuff(i) / G
        Next i
        module_calcSijirituTan = sijiritubuff
    End Function
    ''' <summary>
    ''' Like module_calcSijirituTan, but adds 0.4 times the change from the odsTanbuffXmin weight to
    ''' the current weight, then normalizes. Example: current odds 3.05 and odsTanbuffXmin 4.05 give
    ''' 0.2627 + (0.2627 − 0.197) × 0.4 ≈ 0.2889 before normalization. A horse whose weight has
    ''' grown against odsTanbuffXmin is pushed further up, and one whose weight has shrunk is pushed
    ''' further down.
    ''' </summary>
    Public Function module_calcSijirituTanFine(ByVal odsTanbuff() As Single, ByVal odsTanbuffXmin() As Single, ByVal sijiritubuff() As Single)
        Dim i As Integer
        Dim G, c As Single
        G = 0
        c = 0.4
        For i = 1 To HorseCount
            sijiritubuff(i) = 0.788 / (odsTanbuff(i) + 0.05 - 0.1) + (0.788 / (odsTanbuff(i) + 0.05 - 0.1) - 0.788 / (odsTanbuffXmin(i) + 0.05 - 0.1)) * c
            G = G + sijiritubuff(i)
        Next i
        For i = 1 To HorseCount
            sijiritubuff(i) = sijiritubuff(i) / G
        Next i
        module_calcSijirituTanFine = sijiritubuff
    End Function
    ''' <summary>
    ''' Builds a per-horse value for horses 1..N into a new 30-slot array. B(1..3) are one rational
    ''' expression evaluated on the three largest odsFukuhighbuff entries in rotated order. Each
    ''' horse's value is (0.26266 − 0.246 × (B(1) + B(2))) divided by (its odsFukuhighbuff − 0.542),
    ''' so the numerator is shared by all horses and only the divisor varies. N is not changed,
    ''' despite being ByRef.
    ''' </summary>
    Public Function module_calcSijirituFuku(ByRef N As Integer, ByRef odsFukuhighbuff() As Single)
        Dim G As Single
        Dim i As Integer
        Dim C(29) As Single
        Dim B(3) As Single
        Dim sijirituFuku(29) As Single
        G = 0
        ' CopyTo throws if odsFukuhighbuff has more than 30 elements. A shorter source leaves
        ' zeros in the rest of C. Sorting this copy leaves the caller's order intact, and slot 0
        ' of the source takes part.
        odsFukuhighbuff.CopyTo(C, 0)
        Array.Sort(C)
        ' Sort followed by Reverse leaves C in descending order, so C(0), C(1) and C(2) are the
        ' three largest values.
        Array.Reverse(C)
        B(1) = (C(1) * (32.7156 * C(2) - 8.048) - 8.048 * C(2) + 1.9798) / (C(0) * (124.55187 * C(1) * C(2) - 7.53738) - 7.5373867 * C(2) - 7.53738 * C(1) + 3.7084)
        B(2) = (C(2) * (32.7156 * C(0) - 8.048) - 8.048 * C(0) + 1.9798) / (C(1) * (124.55187 * C(2) * C(0) - 7.53738) - 7.5373867 * C(0) - 7.53738 * C(2) + 3.7084)
        B(3) = (C(0) * (32.7156 * C(1) - 8.048) - 8.048 * C(1) + 1.9798) / (C(2) * (124.55187 * C(0) * C(1) - 7.53738) - 7.5373867 * C(1) - 7.53738 * C(0) + 3.7084)
        For i = 1 To N
            sijirituFuku(i) = (0.26266 - 0.246 * (B(1) + B(2))) / (odsFukuhighbuff(i) + 0.05 - 0.592)
            G = G + sijirituFuku(i)
        Next i
        module_calcSijirituFuku = sijirituFuku
    End Function
    ''' <summary>
    ''' For each horse j, sums 0.738/(odds − 0.05) across row j of odsUmatanbuff, skipping the
    ''' diagonal. The row total goes into sijirituUmatanbuff(j) without normalization, so values
    ''' stay on the raw scale and grow with field size. Example: two rivals at 10.05 and 20.05 give
    ''' 0.0738 + 0.0369 = 0.1107.
    ''' </summary>
    Public Function module_calcSijirituUmatan(ByVal odsUmatanbuff(,) As Single, ByVal sijirituUmatanbuff() As Single)
        Dim i, j As Integer
        For j = 1 To HorseCount
            ' The reset is needed because the row accumulates onto this slot, and the passed array
            ' may still hold earlier values.
            sijirituUmatanbuff(j) = 0
            For i = 1 To HorseCount
                If i <> j Then sijirituUmatanbuff(j) = sijirituUmatanbuff(j) + 0.738 / (odsUmatanbuff(j, i) + 0.05 - 0.1)
            Next i
        Next j
        module_calcSijirituUmatan = sijirituUmatanbuff
    End Function
    ''' <summary>
    ''' Row-sum variant of module_calcSijirituUmatan. For each pair it adds 0.4 times the difference
    ''' between 0.788/(odds − 0.05) at the current odds and at the odsUmatanbuffXmin odds. The base
    ''' term uses 0.738 and the adjustment uses 0.788.
    ''' </summary>
    Public Function module_calcUmatanSijirituFine(ByVal odsUmatanbuff(,) As Single, ByVal odsUmatanbuffXmin(,) As Single, ByVal sijirituUmatanbuff() As Single)
        Dim i, j As Integer
        Dim c As Single
        c = 0.4
        For j = 1 To HorseCount
            sijirituUmatanbuff(j) = 0
            For i = 1 To HorseCount
                If i <> j Then sijirituUmatanbuff(j) = sijirituUmatanbuff(j) + 0.738 / (odsUmatanbuff(j, i) + 0.05 - 0.1) + (0.788 / (odsUmatanbuff(j, i) + 0.05 - 0.1) - 0.788 / (odsUmatanbuffXmin(j, i) + 0.05 - 0.1)) * c
            Next i
        Next j
        module_calcUmatanSijirituFine = sijirituUmatanbuff
    End Function
    ''' <summary>
    ''' For each horse i in first position, sums 0.738/(odds − 0.05) over every ordered pair (j, k)
    ''' of two other distinct horses. Cells with a repeated horse are skipped, so their contents
    ''' never enter the sum.
    ''' </summary>
    Public Function module_calcSijirituSanrentan(ByVal odsSanrentanbuff(,,) As Single, ByVal sijirituSanrentanbuff() As Single)
        Dim i, j, k As Integer
        For i = 1 To HorseCount
            sijirituSanrentanbuff(i) = 0
            For j = 1 To HorseCount
                For k = 1 To HorseCount
                    If i <> j And i <> k And j <> k Then sijirituSanrentanbuff(i) = sijirituSanrentanbuff(i) + 0.738 / (odsSanrentanbuff(i, j, k) + 0.05 - 0.1)
                Next k
            Next j
        Next i
        module_calcSijirituSanrentan = sijirituSanrentanbuff
    End Function
    ''' <summary>
    ''' Blends per-horse probability vectors into tanshop, a new 29-slot array. When odsTansum
    ''' exceeds 0.01, each horse's base is the average of clcTanshop1 and clcTanshop2, multiplied by
    ''' 1 + 0.1·log10(clcTanshop4/base), and the results are scaled to sum to 1. Example: 0.2 and
    ''' 0.3 give a base of 0.25; with clcTanshop4 = 0.5 the ratio is 2 and log10 2 ≈ 0.301, giving
    ''' 0.2575 before scaling. Both clcTanshop4 and the base must be positive for the logarithm to
    ''' be finite.
    ''' </summary>
    Public Function module_clcTanshop(ByVal odsTansum As Single, ByVal odsSanrentansum As Single, ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single, ByVal clcTanshop3() As Single, ByVal clcTanshop4() As Single)
        Dim i As Integer
        Dim rr1, rr2, rr3, rr4, SUM As Single
        Dim tanshop(28) As Single

        rr1 = 0.35 : rr2 = 0.35 : rr3 = 0 : rr4 = 0.3
        SUM = 0

        If odsTansum > 0.01 Then
            For i = 1 To HorseCount
                tanshop(i) = (clcTanshop1(i) * 0.5 + clcTanshop2(i) * 0.5) * (1 + 0.1 * Math.Log10(clcTanshop4(i) / (clcTanshop1(i) * 0.5 + clcTanshop2(i) * 0.5)))
                SUM = SUM + tanshop(i)
            Next i

            For i = 1 To HorseCount
                tanshop(i) = tanshop(i) / SUM
            Next i
        Else
            For i = 1 To HorseCount
                tanshop(i) = clcTanshop4(i)
            Next i
        End If


        module_clcTanshop = tanshop
    End Function
    ''' <summary>
    ''' Fixed-weight blend 0.35·clcTanshop1 + 0.35·clcTanshop2 + 0·clcTanshop3 + 0.3·clcTanshop4 per
    ''' horse, without normalization. The weights add to 1, so if every input vector sums to 1 the
    ''' result does too. Example: 0.2, 0.3, any value, 0.5 gives 0.07 + 0.105 + 0.15 = 0.325.
    ''' </summary>
    Public Function module_clcTanshop_B(ByVal odsTansum As Single, ByVal odsSanrentansum As Single, ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single, ByVal clcTanshop3() As Single, ByVal clcTanshop4() As Single)
        Dim i As Integer
        Dim rr1, rr2, rr3, rr4, SUM As Single
        Dim tanshop(28) As Single

        rr1 = 0.35 : rr2 = 0.35 : rr3 = 0 : rr4 = 0.3
        SUM = 0

        For i = 1 To HorseCount
            tanshop(i) = clcTanshop1(i) * rr1 + clcTanshop2(i) * rr2 + clcTanshop3(i) * rr3 + clcTanshop4(i) * rr4
        Next i


        module_clcTanshop_B = tanshop
    End Function
    ''' <summary>
    ''' Blends clcTanshop1 and clcTanshop2 at 0.65 and 0.35. Example: 0.2 and 0.3 give 0.13 + 0.105
    ''' = 0.235.
    ''' </summary>
    Public Function module_clcTanshopOld(ByVal odsTansum As Single, ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single)
        Dim i As Integer
        Dim rOK As Single
        Dim tanshop(28) As Single
        rOK = 0.65
        ' Only an odsTansum of exactly zero switches the blend to clcTanshop2 alone; any small
        ' positive total keeps the 0.65 weight.
        If odsTansum = 0 Then rOK = 0
        For i = 1 To HorseCount
            tanshop(i) = clcTanshop1(i) * rOK + clcTanshop2(i) * (1 - rOK)
        Next i

        module_clcTanshopOld = tanshop
    End Function
    ''' <summary>
    ''' Fills clcSanrentanp(i, j, k) with the probability of the ordered outcome i, j, k. The first
    ''' pick is i with chance winp(i). j is then chosen among the rest by weights winp^0.76, and k
    ''' among those remaining by weights winp^0.62. From that table it fills clcFukushop and returns
    ''' it. module_simplecalcWide and module_simplecalcSanrenpuku read the clcSanrentanp table, so
    ''' it has to be filled here first. winp should sum to 1 over 1..Hnum for the results to be
    ''' probabilities.
    ''' </summary>
    Public Function module_simplecalcFuku(ByRef Hnum As Integer, ByRef winp() As Single, ByRef clcFukushop() As Single, ByRef clcSanrentanp(,,) As Single)
        '簡易計算部分
        Dim i, j, k As Integer
        Dim SUMtan, rosix, rosiy As Single '確率の合計と偏り
        Dim U1, U2 As Single
        rosix = 0.76 : rosiy = 0.62
        SUMtan = 0
        U1 = 0 : U2 = 0

        ' U1 and U2 are the totals of winp^0.76 and winp^0.62. Subtracting the already-chosen
        ' horses' terms from them gives the renormalizing denominators for the second and third
        ' picks.
        For i = 1 To Hnum
            U1 = U1 + winp(i) ^ rosix
            U2 = U2 + winp(i) ^ rosiy
            'セイクリングシミュレーション
        Next i
        'clcFukushopの確率計算
        For i = 1 To Hnum
            For j = 1 To Hnum
                For k = 1 To Hnum
                    ' Example with winp 0.5, 0.3, 0.2: U1 ≈ 1.2853, and horse 2's second-pick
                    ' share after horse 1 is 0.4005/(1.2853 − 0.5905) ≈ 0.576. Horse 3 is the only
                    ' one left for the third pick, so its share is 1. That gives (1,2,3) ≈ 0.5 ×
                    ' 0.576 × 1 = 0.288.
                    clcSanrentanp(i, j, k) = winp(i) * winp(j) ^ rosix * winp(k) ^ rosiy / (U1 - winp(i) ^ rosix) / (U2 - winp(i) ^ rosiy - winp(j) ^ rosiy)
                    '同じ馬がいる場合期待値0とする
                    If i = j Or j = k Or k = i Then clcSanrentanp(i, j, k) = 0
                Next k
            Next j
        Next i
        ' With 10 or more horses, all six orderings of {i, j, k} count, so this is i's chance to
        ' be among the first three. Each unordered pair {j, k} is visited once because k starts at
        ' j + 1.
        If Hnum >= 10 Then
            For i = 1 To Hnum
                clcFukushop(i) = 0
                For j = 1 To Hnum
                    For k = (j + 1) To Hnum
                        If i <> j And j <> k And k <> i Then
                            clcFukushop(i) = clcFukushop(i) + clcSanrentanp(i, j, k) + clcSanrentanp(i, k, j) + _
                                clcSanrentanp(j, i, k) + clcSanrentanp(j, k, i) + _
                                clcSanrentanp(k, i, j) + clcSanrentanp(k, j, i)
                        End If
                    Next k
                Next j
            Next i
        Else
            ' With fewer than 10 horses, only the orderings with i first or second are summed:
            ' (i,j,k), (i,k,j), (j,i,k) and (k,i,j). This gives i's chance to be among the first
            ' two.
            For i = 1 To Hnum
                clcFukushop(i) = 0
                For j = 1 To Hnum
                    For k = (j + 1) To Hnum
                        If i <> j And j <> k And k <> i Then
                            clcFukushop(i) = clcFukushop(i) + clcSanrentanp(i, j, k) + clcSanrentanp(i, k, j) + _
                                clcSanrentanp(j, i, k) + clcSanrentanp(k, i, j)
                        End If
                    Next k
                Next j
            Next i
        End If
        module_simplecalcFuku = clcFukushop
    End Function
    ''' <summary>
    ''' Fills clcWakurenp(a, b) with the chance that the first pick falls in group a and the second
    ''' pick in group b, using groups from UmabanToWakuban. The second pick uses winp^0.76,
    ''' renormalized after removing the first pick. winp is in compacted order while the groups
    ''' follow the full numbering, so Hnum is raised by torikesitosu to the full count and flagged
    ''' horses get weight 0. Hnum is restored before returning.
    ''' </summary>
    Public Function module_simplecalcWakuren(ByRef Hnum As Integer, ByRef torikesitosu As Integer, ByRef torikesiflag() As Integer, _
                                             ByRef winp() As Single, ByRef clcWakurenp(,) As Single)
        Dim i, j As Integer
        Dim rosiy, Wakurenbias, WakurenSubToal As Single
        Dim w(20) As Object
        Dim Uma1(19) As Integer
        Dim zenhan(29) As Integer
        Hnum = Hnum + torikesitosu
        ' zenhan(i) is the number of flagged horses before slot i, and zenhan(1) is 0. Example:
        ' flags 0, 1, 0 give zenhan 0, 0, 1, so slot 3 reads winp(2).
        For i = 1 To Hnum
            zenhan(i + 1) = zenhan(i) + torikesiflag(i)
        Next i
        ' Groups are assigned from the full count so that every horse keeps the group of its
        ' original number.
        For i = 1 To Hnum
            Uma1(i) = UmabanToWakuban(Hnum, i)
        Next i
        For i = Hnum To 1 Step -1
            w(i) = winp(i - zenhan(i))
            ' A flagged slot reads a neighbour's winp through the shift, so it has to be forced to
            ' 0 here.
            If torikesiflag(i) = 1 Then w(i) = 0
        Next i
        rosiy = 0.76 : Wakurenbias = 0
        For i = 1 To Hnum
            ' Wakurenbias is the total of winp^0.76 over slots 1..Hnum at the full count. It
            ' serves as the second-pick denominator once the first pick's own term is removed.
            Wakurenbias = Wakurenbias + winp(i) ^ rosiy
        Next i
        ' All 8×8 cells must be cleared because the next loop accumulates into them.
        For i = 1 To 8
            For j = 1 To 8
                clcWakurenp(i, j) = 0
            Next j
        Next i
        ' Ordered pairs go to cell (group of i, group of j). So (a, b) and (b, a) are filled
        ' separately, and two horses in the same group add to a diagonal cell.
        For i = 1 To Hnum
            For j = 1 To Hnum
                '枠連の計算(自分を除く)、(各項の和を求める)
                If i <> j Then clcWakurenp(Uma1(i), Uma1(j)) = clcWakurenp(Uma1(i), Uma1(j)) + w(i) * (w(j) ^ rosiy) / (Wakurenbias - w(i) ^ rosiy)
            Next j
        Next i

        ' Undoes the increase made at the start, so the caller's Hnum is back to the compacted
        ' count.
        Hnum = Hnum - torikesitosu


        For i = 1 To 8
            For j = 1 To 8
                WakurenSubToal = WakurenSubToal + clcWakurenp(i, j)
            Next j
        Next i

        module_simplecalcWakuren = clcWakurenp
    End Function
    ''' <summary>
    ''' For each unordered pair i &lt; j, sums the two ordered probabilities: i then j, and j then
    ''' i, each renormalized by U1 minus the first pick's term. Only the upper triangle j &gt; i is
    ''' written; other cells keep what the caller left. Example with winp 0.5, 0.3, 0.2: 1 then 2 ≈
    ''' 0.288, plus 0.3 × 0.5905/0.8848 ≈ 0.200 for 2 then 1, total ≈ 0.488.
    ''' </summary>
    Public Function module_simplecalcUmaren(ByRef Hnum As Integer, ByRef winp() As Single, ByRef clcUmatanp(,) As Single)
        Dim i, j As Integer
        Dim SUMtan, rosix, rosiy As Single '確率の合計と偏り
        SUMtan = 0 : rosix = 0.76 : rosiy = 0.62
        Dim W1(19), W2(19) As Integer
        Dim U1, U2 As Single
        U1 = 0 : U2 = 0

        For i = 1 To Hnum
            U1 = U1 + winp(i) ^ rosix
            U2 = U2 + winp(i) ^ rosiy
        Next i
        For i = 1 To Hnum
            For j = (i + 1) To Hnum
                'セイクリングシミュレーション
                clcUmatanp(i, j) = (winp(i) * (winp(j) ^ rosix)) / (U1 - (winp(i) ^ rosix)) + (winp(j) * (winp(i) ^ rosix)) / (U1 - (winp(j) ^ rosix))
                '同じ馬がいる場合期待値0とする
                If i = j Then clcUmatanp(i, j) = 0
            Next j
        Next i

        module_simplecalcUmaren = clcUmatanp
    End Function
    ''' <summary>
    ''' For each pair i &lt; j, adds all six orderings of (i, j, l) from clcSanrentanp over every
    ''' third horse l. This gives the chance that both i and j are among the first three. Results
    ''' are added onto clcWidep, so it must be zeroed beforehand. Terms where l equals i or j read
    ''' cells that module_simplecalcFuku set to 0, so they add nothing.
    ''' </summary>
    Public Function module_simplecalcWide(ByRef Hnum As Integer, ByRef clcSanrentanp(,,) As Single, ByRef clcWidep(,) As Single)
        Dim i, j, l As Integer
        Dim SUMtan As Single '確率の合計と偏り
        SUMtan = 0
        'clcWideの確率計算
        For i = 1 To Hnum
            For j = (i + 1) To Hnum
                For l = 1 To Hnum
                    clcWidep(i, j) = clcWidep(i, j) + clcSanrentanp(i, j, l) + clcSanrentanp(i, l, j) + _
                        clcSanrentanp(j, i, l) + clcSanrentanp(j, l, i) + _
                        clcSanrentanp(l, i, j) + clcSanrentanp(l, j, i)
                Next l
            Next j
        Next i
        module_simplecalcWide = clcWidep
    End Function
    ''' <summary>
    ''' Fills the full ordered table with winp(i)·winp(j)^0.76/(U1 − winp(i)^0.76), the chance that
    ''' i comes first and j second; the diagonal is set to 0. With winp 0.5, 0.3, 0.2, cell (1, 2)
    ''' is about 0.288 and cell (2, 1) about 0.200.
    ''' </summary>
    Public Function module_simplecalcUmatan(ByRef Hnum As Integer, ByRef winp() As Single, ByRef clcUmatanp(,) As Single)
        Dim i, j As Integer
        Dim SUMtan, rosix, rosiy As Single '確率の合計と偏り
        SUMtan = 0 : rosix = 0.76 : rosiy = 0.62
        Dim W1(19), W2(19) As Integer
        Dim U1, U2 As Single

        For i = 1 To Hnum
            U1 = U1 + winp(i) ^ rosix
            U2 = U2 + winp(i) ^ rosiy
        Next i
        For i = 1 To Hnum
            For j = 1 To Hnum
                'セイクリングシミュレーション
                clcUmatanp(i, j) = (winp(i) * (winp(j) ^ rosix)) / (U1 - (winp(i) ^ rosix))
                '同じ馬がいる場合期待値0とする
                If i = j Then clcUmatanp(i, j) = 0
            Next j
        Next i


        module_simplecalcUmatan = clcUmatanp
    End Function
    ''' <summary>
    ''' Collapses the ordered clcSanrentanp table into clcSanrenpukup by summing the six orderings
    ''' of each sorted triple i &lt; j &lt; k. Only sorted cells are written, so lookups have to use
    ''' ascending indices.
    ''' </summary>
    Public Function module_simplecalcSanrenpuku(ByRef Hnum As Integer, ByRef clcSanrentanp(,,) As Single, ByRef clcSanrenpukup(,,) As Single)
        Dim i, j, k As Integer
        Dim SUMtan As Single
        SUMtan = 0
        For i = 1 To Hnum
            For j = (i + 1) To Hnum
                For k = (j + 1) To Hnum
                    clcSanrenpukup(i, j, k) = clcSanrentanp(i, j, k) + clcSanrentanp(i, k, j) + _
                            clcSanrentanp(j, i, k) + clcSanrentanp(j, k, i) + _
                            clcSanrentanp(k, i, j) + clcSanrentanp(k, j, i)
                Next k
            Next j
        Next i
        module_simplecalcSanrenpuku = clcSanrenpukup
    End Function
    '各期待値計算
    Public Function module_clcExpectationTan(ByVal clcTanshop() As Single, ByVal odsTanbuff() As Single, ByVal clcExpectation() As Single)
        Dim i As Integer
        For i = 1 To HorseCount
            clcExpectation(i) = clcTanshop(i) * odsTanbuff(i)
        Next i

        module_clcExpectationTan = clcExpectation
    End Function
    ''' <summary>
    ''' Uses a payout mix of 20% of (odsFukuhighbuff − 0.05) and 80% of (odsFukulowbuff − 0.05).
    ''' Example: low 1.25 and high 2.05 give 0.4 + 0.96 = 1.36, and with clcFukushop 0.3 the result
    ''' is 0.408.
    ''' </summary>
    Public Function module_clcExpectationFukuSimple(ByVal clcFukushop() As Single, ByVal odsFukuhighbuff() As Single, ByVal odsFukulowbuff() As Single, ByVal clcExpectation() As Single)
        Dim i As Integer
        For i = 1 To HorseCount
            clcExpectation(i) = clcFukushop(i) * ((odsFukuhighbuff(i) - 0.05) * 0.2 + (odsFukulowbuff(i) - 0.05) * 0.8)
        Next i

        module_clcExpectationFukuSimple = clcExpectation
    End Function
    ''' <summary>
    ''' First builds a per-triple multiplier hoseisuu from Fukusiji. Then it sets clcExpectation(i)
    ''' to a sum over unordered pairs {j, k} of other horses: the six fracFukushop orderings of {i,
    ''' j, k}, times that multiplier. The multiplier is read from the cell with i first, which is
    ''' the only cell written.
    ''' </summary>
    Public Function module_clcExpectationFukuFine(ByRef N As Integer, ByRef Fukusiji() As Single, ByRef fracFukushop(,,) As Single, ByRef clcExpectation() As Single)
        Dim i, j, k As Integer
        Dim hoseisuu(29, 29, 29) As Single
        Dim hoseiSUM, fracSUM As Single
        hoseiSUM = 0 : fracSUM = 0

        For i = 1 To N
            For j = 1 To N
                For k = (j + 1) To N
                    If i <> j And j <> k And k <> i Then
                        ' Example: Fukusiji 0.5, 0.3, 0.2 give 0.838 − 1.0 × 0.246/0.5 +
                        ' 0.262666/0.5 ≈ 0.838 − 0.492 + 0.525 = 0.871, which the next line raises
                        ' to 1.1.
                        hoseisuu(i, j, k) = 0.838 - (Fukusiji(i) + Fukusiji(j) + Fukusiji(k)) * 0.246 / Fukusiji(i) + 0.262666 / Fukusiji(i)
                        ' Values below 1 are replaced by 1.1; values of 1 or more are kept as
                        ' computed.
                        If hoseisuu(i, j, k) < 1 Then hoseisuu(i, j, k) = 1.1
                        ' Any horse with Fukusiji above 0.65 gets a multiplier of 1 regardless of
                        ' the two lines before, because this check runs last.
                        If Fukusiji(i) > 0.65 Then hoseisuu(i, j, k) = 1
                    End If
                Next k
            Next j
        Next i

        fracSUM = 0

        '複勝期待値の算出
        For i = 1 To N
            clcExpectation(i) = 0
            For j = 1 To N
                For k = (j + 1) To N
                    If i <> j And j <> k And k <> i Then
                        clcExpectation(i) = clcExpectation(i) + (fracFukushop(i, j, k) + fracFukushop(i, k, j) + _
                                                                 fracFukushop(j, i, k) + fracFukushop(k, i, j) + _
                                                                 fracFukushop(j, k, i) + fracFukushop(k, j, i)) * (hoseisuu(i, j, k))
                        fracSUM = fracSUM + (fracFukushop(i, j, k) + fracFukushop(i, k, j) + _
                                             fracFukushop(j, i, k) + fracFukushop(k, i, j) + _
                                             fracFukushop(j, k, i) + fracFukushop(k, j, i))
                    End If
                Next k
            Next j
        Next i
        module_clcExpectationFukuFine = clcExpectation
    End Function
    ''' <summary>
    ''' Multiplies clcWakurenp by odsWakurenbuff over cells (i, j) with j ≥ i, diagonal included.
    ''' The range is min(HorseCount, 8), since with eight or fewer horses each horse is its own
    ''' group in UmabanToWakuban. Cells below the diagonal are left untouched.
    ''' </summary>
    Public Function module_clcExpectationWakuren(ByVal clcWakurenp(,) As Single, ByVal odsWakurenbuff(,) As Single, ByVal clcExpectationWakuren(,) As Single)
        Dim i, j As Integer
        If HorseCount < 8 Then
            For i = 1 To HorseCount
                For j = i To HorseCount
                    clcExpectationWakuren(i, j) = clcWakurenp(i, j) * odsWakurenbuff(i, j)
                Next j
            Next i
        Else
            For i = 1 To 8
                For j = i To 8
                    clcExpectationWakuren(i, j) = clcWakurenp(i, j) * odsWakurenbuff(i, j)
                Next j
            Next i
        End If

        module_clcExpectationWakuren = clcExpectationWakuren
    End Function
    ''' <summary>
    ''' Only pairs with j &gt; i are computed, matching the upper-triangle layout written by
    ''' module_simplecalcUmaren.
    ''' </summary>
    Public Function module_clcExpectationUmaren(ByVal clcUmarenp(,) As Single, ByVal odsUmarenbuff(,) As Single, ByVal clcExpectationUmaren(,) As Single)
        Dim i, j As Integer
        For i = 1 To HorseCount
            For j = (i + 1) To HorseCount
                clcExpectationUmaren(i, j) = clcUmarenp(i, j) * odsUmarenbuff(i, j)
            Next j
        Next i

        module_clcExpectationUmaren = clcExpectationUmaren
    End Function
    ''' <summary>
    ''' Multiplies every cell of clcWidep by the odsWidelowbuff value of the same pair.
    ''' </summary>
    Public Function module_clcExpectationWide(ByVal clcWidep(,) As Single, ByVal odsWidelowbuff(,) As Single, ByVal odsWidehighbuff(,) As Single, ByVal clcExpectationWide(,) As Single)
        Dim i, j As Integer
        For i = 1 To HorseCount
            For j = 1 To HorseCount
                clcExpectationWide(i, j) = clcWidep(i, j) * odsWidelowbuff(i, j)
            Next j
        Next i
        module_clcExpectationWide = clcExpectationWide
    End Function
    ''' <summary>
    ''' Full ordered product, diagonal included. The diagonal is 0 when clcUmatanp came from
    ''' module_simplecalcUmatan.
    ''' </summary>
    Public Function module_clcExpectationUmatan(ByVal clcUmatanp(,) As Single, ByVal odsUmatanbuff(,) As Single, ByVal clcExpectationUmatan(,) As Single)
        Dim i, j As Integer
        For i = 1 To HorseCount
            For j = 1 To HorseCount
                clcExpectationUmatan(i, j) = clcUmatanp(i, j) * odsUmatanbuff(i, j)
            Next j
        Next i
        module_clcExpectationUmatan = clcExpectationUmatan
    End Function
    ''' <summary>
    ''' Full product over every (i, j, k). When clcSanrenpukup came from
    ''' module_simplecalcSanrenpuku, only its sorted cells carry a probability.
    ''' </summary>
    Public Function module_clcExpectationSanrenpuku(ByVal clcSanrenpukup(,,) As Single, ByVal odsSanrenpukubuff(,,) As Single, ByVal clcExpectationSanrenpuku(,,) As Single)
        Dim i, j, k As Integer
        For i = 1 To HorseCount
            For j = 1 To HorseCount
                For k = 1 To HorseCount
                    clcExpectationSanrenpuku(i, j, k) = clcSanrenpukup(i, j, k) * odsSanrenpukubuff(i, j, k)
                Next k
            Next j
        Next i
        module_clcExpectationSanrenpuku = clcExpectationSanrenpuku
    End Function
    Public Function module_clcExpectationSanrentan(ByVal clcSanrentanp(,,) As Single, ByVal odsSanrentanbuff(,,) As Single, ByVal clcExpectationSanrentan(,,) As Single)
        Dim i, j, k As Integer
        For i = 1 To HorseCount
            For j = 1 To HorseCount
                For k = 1 To HorseCount
                    clcExpectationSanrentan(i, j, k) = clcSanrentanp(i, j, k) * odsSanrentanbuff(i, j, k)
                Next k
            Next j
        Next i
        module_clcExpectationSanrentan = clcExpectationSanrentan
    End Function
    ''' <summary>
    ''' Adjusts a per-horse expectation array in place over fixed slots 1..18, independent of
    ''' HorseCount, so every array here needs at least 19 slots. The steps run in this order: damp
    ''' entries with odds above 20, and take SUM of expectation × clcFukushop. Next, in RunMode 3,
    ''' divide by a clcTanshop1/clcTanshop2 spread factor. Then scale all entries down if SUM
    ''' exceeds a cap, and replace negatives with 0.1.
    ''' </summary>
    Public Function module_clcExpectationFukuImprove(ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single, ByVal clcTanshop4() As Single, ByVal odsTanbuff() As Single, ByVal clcFukushop() As Single, ByVal clcExpectationFuku() As Single)
        Dim i As Integer, SUM, Fuku0 As Single
        SUM = 0 : Fuku0 = 0.788

        For i = 1 To 18
            ' Divides by ln(odds/7.357593772532631), which grows with the odds; at odds 40 the
            ' divisor is ln(5.437) ≈ 1.69.
            If odsTanbuff(i) > 20 Then clcExpectationFuku(i) = clcExpectationFuku(i) / Math.Log(odsTanbuff(i) / 7.357593772532631)
        Next i
        For i = 1 To 18
            ' SUM is taken after damping but before the RunMode 3 step, so the cap below is judged
            ' on values that step has not yet reduced.
            SUM = SUM + clcExpectationFuku(i) * clcFukushop(i)
        Next i

        If frmMain.RunMode = 3 Then
            For i = 1 To 18
                ' The factor (0.8·larger + 0.2·smaller)/smaller is at least 1 when both values are
                ' positive. Example: 0.3 and 0.2 give (0.24 + 0.04)/0.2 = 1.4. Zero entries are
                ' skipped.
                If clcExpectationFuku(i) <> 0 Then
                    If clcTanshop1(i) > clcTanshop2(i) Then
                        clcExpectationFuku(i) = clcExpectationFuku(i) / ((0.8 * clcTanshop1(i) + 0.2 * clcTanshop2(i)) / clcTanshop2(i))
                    Else
                        clcExpectationFuku(i) = clcExpectationFuku(i) / ((0.8 * clcTanshop2(i) + 0.2 * clcTanshop1(i)) / clcTanshop1(i))
                    End If
                End If
            Next i
        End If

        ' The cap is 3 × 0.788 = 2.364 for more than eight horses and 2 × 0.788 = 1.576 otherwise.
        ' When SUM exceeds it, every entry is divided by SUM/cap; for example, SUM 3.0 with ten
        ' horses divides each entry by about 1.269.
        If HorseCount > 8 Then
            If SUM > 3 * Fuku0 Then
                For i = 1 To 18
                    clcExpectationFuku(i) = clcExpectationFuku(i) / (SUM / (3 * Fuku0))
                Next i
            End If
        Else
            If SUM > 2 * Fuku0 Then
                For i = 1 To 18
                    clcExpectationFuku(i) = clcExpectationFuku(i) / (SUM / (2 * Fuku0))
                Next i
            End If
        End If
        For i = 1 To 18
            ' Only values below −0.0000001 are replaced; zero and tiny negative rounding leftovers
            ' stay as they are.
            If clcExpectationFuku(i) < -0.0000001 Then clcExpectationFuku(i) = 0.1
        Next i
        module_clcExpectationFukuImprove = clcExpectationFuku
    End Function
    ''' <summary>
    ''' Adjusts a pair table in place over its first N rows and columns, with N = min(intHnum, 8)
    ''' matching the group count. Cells with odds above 20 are divided by
    ''' ln(odds/7.357593772532631). Then every cell in range is multiplied by 1.2, so cells with
    ''' odds of 20 or less come out 20% higher.
    ''' </summary>
    Public Function module_clcExpectation_2A_Improve(ByVal intHnum As Integer, ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single, ByVal clcTanshop4() As Single, ByVal odsbuff(,) As Single, ByVal clcExpectation(,) As Single)
        Dim i, j, N As Integer

        If intHnum < 8 Then N = intHnum Else N = 8
        For i = 1 To N
            For j = 1 To N
                If odsbuff(i, j) > 20 Then clcExpectation(i, j) = clcExpectation(i, j) / Math.Log(odsbuff(i, j) / 7.357593772532631)
            Next j
        Next i
        For i = 1 To N
            For j = 1 To N
                clcExpectation(i, j) = clcExpectation(i, j) * 1.2
            Next j
        Next i

        module_clcExpectation_2A_Improve = clcExpectation
    End Function
    ''' <summary>
    ''' Pair-table version over fixed slots 1..18, so the arrays need at least 19 slots per
    ''' dimension. Damping applies only where the odds exceed 20 and the entry is not near zero. In
    ''' RunMode 3, each cell is divided by the spread factor of its row horse i alone. Every cell
    ''' ends multiplied by 1.2.
    ''' </summary>
    Public Function module_clcExpectation_2B_Improve(ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single, ByVal clcTanshop4() As Single, ByVal odsbuff(,) As Single, ByVal clcExpectation(,) As Single)
        Dim i, j As Integer
        For i = 1 To 18
            For j = 1 To 18
                ' Squaring makes the test ignore sign: the square exceeds 0.0000000001 exactly
                ' when the absolute value exceeds 0.00001.
                If clcExpectation(i, j) ^ 2 > 0.0000000001 Then
                    If odsbuff(i, j) > 20 Then clcExpectation(i, j) = clcExpectation(i, j) / Math.Log(odsbuff(i, j) / 7.357593772532631)
                End If
            Next j
        Next i
        If frmMain.RunMode = 3 Then
            For i = 1 To 18
                For j = 1 To 18
                    If clcTanshop1(i) > clcTanshop2(i) Then
                        clcExpectation(i, j) = clcExpectation(i, j) / ((0.8 * clcTanshop1(i) + 0.2 * clcTanshop2(i)) / clcTanshop2(i))
                    Else
                        clcExpectation(i, j) = clcExpectation(i, j) / ((0.8 * clcTanshop2(i) + 0.2 * clcTanshop1(i)) / clcTanshop1(i))
                    End If
                Next j
            Next i
        End If
        For i = 1 To 18
            For j = 1 To 18
                clcExpectation(i, j) = clcExpectation(i, j) * 1.2
            Next j
        Next i

        module_clcExpectation_2B_Improve = clcExpectation

    End Function
    ''' <summary>
    ''' Triple-table version over fixed slots 1..18 in each dimension: it damps cells with odds
    ''' above 20, then multiplies every cell by 1.2. It visits 18³ = 5832 cells regardless of
    ''' HorseCount.
    ''' </summary>
    Public Function module_clcExpectation_3_Improve(ByVal clcTanshop1() As Single, ByVal clcTanshop2() As Single, ByVal clcTanshop4() As Single, ByVal odsbuff(,,) As Single, ByVal clcExpectation(,,) As Single)
        Dim i, j, k As Integer
        For i = 1 To 18
            For j = 1 To 18
                For k = 1 To 18
                    If odsbuff(i, j, k) > 20 Then clcExpectation(i, j, k) = clcExpectation(i, j, k) / Math.Log(odsbuff(i, j, k) / 7.357593772532631)
                Next k
            Next j
        Next i
        For i = 1 To 18
            For j = 1 To 18
                For k = 1 To 18
                    clcExpectation(i, j, k) = clcExpectation(i, j, k) * 1.2
                Next k
            Next j
        Next i

        module_clcExpectation_3_Improve = clcExpectation
    End Function
    ''' <summary>
    ''' Compacts the per-horse and per-combination odds arrays so flagged horses are removed and the
    ''' others occupy 1..HorseCount. A horse is flagged when its odsTanbuff entry is 0 while the
    ''' odsTanbuff total is not. module_torikesiKohan undoes this using the same torikesiflag and
    ''' torikesitosu. Arrays passed ByVal still have their elements changed for the caller.
    ''' </summary>
    Public Function module_torikesiZenhan(ByRef intWakunum As Integer, ByRef torikesitosu As Integer, ByRef torikesiflag() As Integer, ByRef wakukesisu As Integer, _
                                          ByRef wakukesiflag() As Integer, ByRef odsTansum As Single, ByRef odsTanbuff() As Single, _
                                          ByRef odsFukulowbuff() As Single, ByRef odsFukuhighbuff() As Single, ByRef odsWakurenbuff(,) As Single, _
                                          ByVal odsUmarenbuff(,) As Single, ByVal odsWidehighbuff(,) As Single, ByVal odsWidelowbuff(,) As Single, _
                                          ByVal odsUmatanbuff(,) As Single, ByVal odsSanrenpukubuff(,,) As Single, ByVal odsSanrentanbuff(,,) As Single, _
                                          ByRef DMbuff() As Single)
        Dim i, j, k As Integer
        Dim Kouhan(29) As Integer '取り消し馬のずれインデックス数

        '取り消された馬をシフトする
        '単勝の和
        For i = 1 To HorseCount
            ' odsTansum is ByRef and adds onto the caller's value, so it must arrive as 0 for it
            ' to be the sum over these horses.
            odsTansum = odsTansum + odsTanbuff(i)
        Next i

        '取り消し馬と前半後半対応表（馬根） Kouhan(前の馬番) = 後の馬番
        '単勝出走表にも取り消し馬対策を施す
        torikesitosu = 0
        For i = 1 To HorseCount
            torikesiflag(i) = 0
            ' When every odsTanbuff entry is 0 the total is 0, no horse is flagged, and nothing is
            ' shifted.
            If odsTansum <> 0 And odsTanbuff(i) = 0 Then torikesiflag(i) = 1
            torikesitosu = torikesitosu + torikesiflag(i)
            ' Kouhan(i) counts the flagged horses before slot i, and slot i moves to i −
            ' Kouhan(i). Example: five horses with horse 2 flagged give Kouhan 0, 0, 1, 1, 1, so
            ' slots 3, 4 and 5 move to 2, 3 and 4.
            Kouhan(i + 1) = Kouhan(i) + torikesiflag(i)
        Next i
        ' Ascending order is needed because each destination is at or below its source, so every
        ' entry is moved before anything overwrites it. Slots past the new HorseCount keep stale
        ' copies.
        For i = 1 To HorseCount '取り消し馬を後半にシフトし、前の馬に上書きする
            odsTanbuff(i - Kouhan(i)) = odsTanbuff(i) : odsFukulowbuff(i - Kouhan(i)) = odsFukulowbuff(i) : odsFukuhighbuff(i - Kouhan(i)) = odsFukuhighbuff(i)
            DMbuff(i - Kouhan(i)) = DMbuff(i)
            For j = 1 To HorseCount '複連、ワイドのシフトが特に必要！
                ' Each pass moves both row i and column i; over all i this compacts both
                ' dimensions of the pair tables.
                odsUmarenbuff(i - Kouhan(i), j) = odsUmarenbuff(i, j) : odsUmarenbuff(j, i - Kouhan(i)) = odsUmarenbuff(j, i)
                odsWidehighbuff(i - Kouhan(i), j) = odsWidehighbuff(i, j) : odsWidehighbuff(j, i - Kouhan(i)) = odsWidehighbuff(j, i)
                odsWidelowbuff(i - Kouhan(i), j) = odsWidelowbuff(i, j) : odsWidelowbuff(j, i - Kouhan(i)) = odsWidelowbuff(j, i)
                odsUmatanbuff(i - Kouhan(i), j) = odsUmatanbuff(i, j) : odsUmatanbuff(j, i - Kouhan(i)) = odsUmatanbuff(j, i)
                For k = 1 To HorseCount
                    ' These three assignments move horse i in each of the three positions of the
                    ' triple tables.
                    odsSanrenpukubuff(i - Kouhan(i), j, k) = odsSanrenpukubuff(i, j, k) : odsSanrenpukubuff(j, i - Kouhan(i), k) = odsSanrenpukubuff(j, i, k)
                    odsSanrenpukubuff(j, k, i - Kouhan(i)) = odsSanrenpukubuff(j, k, i)
                    odsSanrentanbuff(i - Kouhan(i), j, k) = odsSanrentanbuff(i, j, k) : odsSanrentanbuff(j, i - Kouhan(i), k) = odsSanrentanbuff(j, i, k)
                    odsSanrentanbuff(j, k, i - Kouhan(i)) = odsSanrentanbuff(j, k, i)
                Next k
            Next j
        Next i
        ' Lowered only after the shift, so the loops above still cover the full field.
        HorseCount = HorseCount - torikesitosu


    End Function
    ''' <summary>
    ''' Undoes module_torikesiZenhan. It restores HorseCount and spreads every compacted array back
    ''' to the original numbering. It then zeroes the slots, pairs and triples of flagged horses,
    ''' plus every cell with a repeated horse. It shifts the result arrays too (clcTanshop1,
    ''' clcTanshop2, clcTanshop, clcFukushop and the expectation tables), so values computed in
    ''' compacted order line up with the original numbers.
    ''' </summary>
    Public Function module_torikesiKohan(ByRef intWakunum As Integer, ByRef torikesitosu As Integer, ByRef torikesiflag() As Integer, ByRef wakukesisu As Integer, _
                                         ByRef wakukesiflag() As Integer, ByRef odsTansum As Single, ByRef odsTanbuff() As Single, _
                                         ByRef odsFukulowbuff() As Single, ByRef odsFukuhighbuff() As Single, ByRef odsWakurenbuff(,) As Single, _
                                         odsUmarenbuff(,) As Single, odsWidehighbuff(,) As Single, odsWidelowbuff(,) As Single, _
                                         odsUmatanbuff(,) As Single, odsSanrenpukubuff(,,) As Single, odsSanrentanbuff(,,) As Single, _
                                         ByRef DMbuff() As Single, ByRef clcTanshop1() As Single, ByRef clcTanshop2() As Single, ByRef clcTanshop() As Single, _
                                         ByRef clcFukushop() As Single, ByRef clcExpectationFuku() As Single, ByRef clcExpectationWakuren(,) As Single, ByRef clcExpectationUmaren(,) As Single, _
                                         ByRef clcExpectationWide(,) As Single, ByRef clcExpectationUmatan(,) As Single, ByRef clcExpectationSanrenpuku(,,) As Single, _
                                         ByRef clcExpectationSanrentan(,,) As Single)
        Dim i, j, k As Integer
        Dim Kouhan(29) As Integer

        HorseCount = HorseCount + torikesitosu

        '後半から前半にシフトする。
        For i = 1 To HorseCount
            ' Rebuilds the same offsets as module_torikesiZenhan, from torikesiflag.
            Kouhan(i + 1) = Kouhan(i) + torikesiflag(i)
        Next i

        ' Descending order is needed because each source is at or below its destination, so going
        ' from the top reads every source before it is overwritten. With horse 2 of 5 flagged,
        ' slot 5 takes 4, 4 takes 3, 3 takes 2, and slot 2 keeps its value until the zeroing loop
        ' below.
        For i = HorseCount To 1 Step -1
            odsTanbuff(i) = odsTanbuff(i - Kouhan(i)) : odsFukulowbuff(i) = odsFukulowbuff(i - Kouhan(i)) : odsFukuhighbuff(i) = odsFukuhighbuff(i - Kouhan(i))
            DMbuff(i) = DMbuff(i - Kouhan(i)) : clcTanshop1(i) = clcTanshop1(i - Kouhan(i)) : clcTanshop2(i) = clcTanshop2(i - Kouhan(i)) : clcTanshop(i) = clcTanshop(i - Kouhan(i))
            clcFukushop(i) = clcFukushop(i - Kouhan(i)) : clcExpectationFuku(i) = clcExpectationFuku(i - Kouhan(i))
            For j = HorseCount To 1 Step -1
                odsUmarenbuff(i, j) = odsUmarenbuff(i - Kouhan(i), j) : odsUmarenbuff(j, i) = odsUmarenbuff(j, i - Kouhan(i))
                odsWidehighbuff(i, j) = odsWidehighbuff(i - Kouhan(i), j) : odsWidehighbuff(j, i) = odsWidehighbuff(j, i - Kouhan(i))
                odsWidelowbuff(i, j) = odsWidelowbuff(i - Kouhan(i), j) : odsWidelowbuff(j, i) = odsWidelowbuff(j, i - Kouhan(i))
                odsUmatanbuff(i, j) = odsUmatanbuff(i - Kouhan(i), j) : odsUmatanbuff(j, i) = odsUmatanbuff(j, i - Kouhan(i))
                clcExpectationUmaren(i, j) = clcExpectationUmaren(i - Kouhan(i), j) : clcExpectationUmaren(j, i) = clcExpectationUmaren(j, i - Kouhan(i))
                clcExpectationWide(i, j) = clcExpectationWide(i - Kouhan(i), j) : clcExpectationWide(j, i) = clcExpectationWide(j, i - Kouhan(i))
                clcExpectationUmatan(i, j) = clcExpectationUmatan(i - Kouhan(i), j) : clcExpectationUmatan(j, i) = clcExpectationUmatan(j, i - Kouhan(i))
                For k = HorseCount To 1 Step -1
                    odsSanrenpukubuff(i, j, k) = odsSanrenpukubuff(i - Kouhan(i), j, k) : odsSanrenpukubuff(j, i, k) = odsSanrenpukubuff(j, i - Kouhan(i), k)
                    odsSanrenpukubuff(j, k, i) = odsSanrenpukubuff(j, k, i - Kouhan(i))
                    odsSanrentanbuff(i, j, k) = odsSanrentanbuff(i - Kouhan(i), j, k) : odsSanrentanbuff(j, i, k) = odsSanrentanbuff(j, i - Kouhan(i), k)
                    odsSanrentanbuff(j, k, i) = odsSanrentanbuff(j, k, i - Kouhan(i))
                    clcExpectationSanrenpuku(i, j, k) = clcExpectationSanrenpuku(i - Kouhan(i), j, k) : clcExpectationSanrenpuku(j, i, k) = clcExpectationSanrenpuku(j, i - Kouhan(i), k)
                    clcExpectationSanrenpuku(j, k, i) = clcExpectationSanrenpuku(j, k, i - Kouhan(i))
                    clcExpectationSanrentan(i, j, k) = clcExpectationSanrentan(i - Kouhan(i), j, k) : clcExpectationSanrentan(j, i, k) = clcExpectationSanrentan(j, i - Kouhan(i), k)
                    clcExpectationSanrentan(j, k, i) = clcExpectationSanrentan(j, k, i - Kouhan(i))
                Next k
            Next j
        Next i

        '取り消し馬を後半から前半にシフトし元の馬根に戻す
        For i = 1 To HorseCount
            If torikesiflag(i) = 1 Then
                odsTanbuff(i) = 0 : odsFukulowbuff(i) = 0 : odsFukuhighbuff(i) = 0
                DMbuff(i) = 0
                clcTanshop1(i) = 0 : clcTanshop2(i) = 0 : clcTanshop(i) = 0
                clcFukushop(i) = 0
                clcExpectationFuku(i) = 0
            End If
        Next i
        ' Diagonal and repeated-horse cells are cleared in every pair and triple table, whatever
        ' the shift left in them.
        For i = 1 To HorseCount
            odsUmarenbuff(i, i) = 0
            odsWidehighbuff(i, i) = 0
            odsWidelowbuff(i, i) = 0
            odsUmatanbuff(i, i) = 0
            clcExpectationUmaren(i, i) = 0
            clcExpectationWide(i, i) = 0
            clcExpectationUmatan(i, i) = 0
            For j = 1 To HorseCount
                odsSanrenpukubuff(i, i, j) = 0
                odsSanrenpukubuff(i, j, i) = 0
                odsSanrenpukubuff(j, i, i) = 0
                odsSanrentanbuff(i, i, j) = 0
                odsSanrentanbuff(i, j, i) = 0
                odsSanrentanbuff(j, i, i) = 0
                clcExpectationSanrenpuku(i, i, j) = 0
                clcExpectationSanrenpuku(i, j, i) = 0
                clcExpectationSanrenpuku(j, i, i) = 0
                clcExpectationSanrentan(i, i, j) = 0
                clcExpectationSanrentan(i, j, i) = 0
                clcExpectationSanrentan(j, i, i) = 0
            Next j
            ' For a flagged horse, every pair it appears in, and every triple with it in any of
            ' the three positions, is cleared.
            If torikesiflag(i) = 1 Then
                For j = 1 To HorseCount
                    odsUmarenbuff(i, j) = 0
                    odsUmarenbuff(j, i) = 0
                    odsWidehighbuff(i, j) = 0
                    odsWidehighbuff(j, i) = 0
                    odsWidelowbuff(i, j) = 0
                    odsWidelowbuff(j, i) = 0
                    odsUmatanbuff(i, j) = 0
                    odsUmatanbuff(j, i) = 0
                    clcExpectationUmaren(i, j) = 0
                    clcExpectationUmaren(j, i) = 0
                    clcExpectationWide(i, j) = 0
                    clcExpectationWide(j, i) = 0
                    clcExpectationUmatan(i, j) = 0
                    clcExpectationUmatan(j, i) = 0
                    For k = 1 To HorseCount
                        odsSanrenpukubuff(i, k, j) = 0
                        odsSanrenpukubuff(k, j, i) = 0
                        odsSanrenpukubuff(j, i, k) = 0
                        odsSanrentanbuff(i, k, j) = 0
                        odsSanrentanbuff(k, j, i) = 0
                        odsSanrentanbuff(j, i, k) = 0
                        clcExpectationSanrenpuku(i, k, j) = 0
                        clcExpectationSanrenpuku(k, j, i) = 0
                        clcExpectationSanrenpuku(j, i, k) = 0
                        clcExpectationSanrentan(i, k, j) = 0
                        clcExpectationSanrentan(k, j, i) = 0
                        clcExpectationSanrentan(j, i, k) = 0
                    Next k
                Next j
            End If

        Next i

    End Function
    ''' <summary>
    ''' Maps horse number k to a group 1..8 for a field of intHnum horses. With up to 8 horses, each
    ''' number is its own group. For 9 to 16, the first 16 − intHnum numbers are single and the rest
    ''' paired; for 12 horses, 1–4 map to 1–4, 5–6 to 5 and 11–12 to 8. Above 16, the first (24 −
    ''' intHnum)·2 numbers are paired and the rest grouped in threes; for 18, 13–15 map to 7.
    ''' </summary>
    Public Function UmabanToWakuban(ByRef intHnum As Integer, ByRef k As Integer)
        Dim Wakuban As Integer
        If intHnum <= 8 Then
            Wakuban = k
        ElseIf intHnum <= 16 Then
            If k <= 16 - intHnum Then Wakuban = k
            If k >= 16 - intHnum + 1 Then Wakuban = Int((k - (16 - intHnum) - 1) / 2) + (16 - intHnum) + 1
        Else
            If k <= (24 - intHnum) * 2 Then Wakuban = Int((k - 1) / 2) + 1
            If k >= (24 - intHnum) * 2 + 1 Then Wakuban = Int((k - (24 - intHnum) * 2 - 1) / 3) + (24 - intHnum) + 1
        End If
        UmabanToWakuban = Wakuban
    End Function
End Module
