''' <summary>
''' Writes a race day into a new data folder for the JV-Link stand-in (JVLINK_DATA), in the record
''' layout of shared/jvdata-layout.md: the race card, odds, mining times, payouts and finish times.
''' </summary>
Friend Class RaceDay
    Public ReadOnly Folder As String
    Public ReadOnly Day As String

    Public Sub New(Optional ByVal day As String = "20240601")
        ' A new GUID folder per instance keeps the data of different tests apart.
        Folder = Path.Combine(Path.GetTempPath(), "jvdata-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        ' The newest RaceDay is the data the program reads, because every instance repoints this
        ' variable.
        Environment.SetEnvironmentVariable("JVLINK_DATA", Folder)
        Me.Day = day
    End Sub

    Public Shared Function HorseName(ByVal umaban As Integer) As String
        ' For example, 7 gives "テストウマ07".
        Return "テストウマ" & umaban.ToString("00")
    End Function

    Private Function Head(ByVal spec As String, ByVal jyo As String, ByVal race As Integer) As String
        ' For example, "RA", "05", 11 gives "RA1" followed by Day twice, "05", "0301" and "11";
        ' every record of one race shares this prefix.
        Return spec & "1" & Day & Day & jyo & "0301" & race.ToString("00")
    End Function

    Private Sub Write(ByVal file As String, ByVal ParamArray records As String())
        ' Records are appended, so several races on one day share the RACE, 0B15, 0B13 and 0B12
        ' files, with one record per race.
        System.IO.File.AppendAllLines(Path.Combine(Folder, file), records, System.Text.Encoding.UTF8)
    End Sub

    Private Shared Function Tenths(ByVal odds As Double, ByVal width As Integer) As String
        ' The value is in tenths and zero-padded; for example, 3.5 at width 4 gives "0035".
        Return CLng(odds * 10).ToString(New String("0"c, width))
    End Function

    ''' <summary>
    ''' A race of winOdds.Length runners (win odds 0: a scratched runner) whose first three home are
    ''' order; with mining times unless noMining.
    ''' </summary>
    Public Sub AddRace(ByVal jyo As String, ByVal race As Integer, ByVal post As String, ByVal kyori As Integer,
                       ByVal winOdds As Double(), ByVal order As Integer(), Optional ByVal noMining As Boolean = False)
        Dim n As Integer = winOdds.Length
        ' w is indexed by horse number: CopyTo at 1 puts horse i's win odds in w(i), and horses
        ' beyond the field keep 0 up to 18.
        Dim w(18) As Double
        winOdds.CopyTo(w, 1)
        Dim card As New List(Of String) From {Head("RA", jyo, race) & post & kyori.ToString("0000") & n.ToString("00") & "テストステークス".PadRight(60)}
        Dim times As New List(Of String)
        For i As Integer = 1 To n
            ' IndexOf gives -1 for a horse outside the first three; with order {3, 1, 5}, horse 3
            ' gets 1345, horse 1 gets 1346, horse 5 gets 1347, and every other horse gets 1370.
            Dim place As Integer = Array.IndexOf(order, i)
            Dim time As String = If(place < 0, "1370", (1345 + place).ToString())
            Dim se As String = Head("SE", jyo, race) & Frame(n, i) & i.ToString("00") & HorseName(i).PadRight(18)
            ' The race card and the finish-time file share the runner prefix; the card ends in
            ' "0000" and the time file ends in the time.
            card.Add(se & "0000")
            times.Add(se & time)
        Next
        Write("RACE" & Day & ".txt", card.ToArray())
        Write("0B15" & Day & ".txt", times.ToArray())

        Dim o1 As String = Head("O1", jyo, race)
        For i As Integer = 1 To 28
            o1 &= i.ToString("00") & Tenths(If(i <= 18, w(i), 0), 4)
        Next
        For i As Integer = 1 To 28
            ' The place range runs from low = Max(1.1, w/3.5 rounded to tenths) to low * 1.8; win
            ' odds of 3.5 give 1.1 and 1.98, written as "0011" and "0020", which the grid shows as
            ' 1.1-2.0; a zero win price gives a zero range.
            Dim low As Double = If(i <= 18 AndAlso w(i) > 0, Math.Max(1.1, Math.Round(w(i) / 3.5, 1)), 0)
            o1 &= i.ToString("00") & Tenths(low, 4) & Tenths(low * 1.8, 4)
        Next
        For j As Integer = 1 To 8
            For k As Integer = j To 8
                ' Each of the 36 frame pairs with j <= k is priced at 2 + j + k, or 0 when frame k
                ' is beyond the field size.
                o1 &= j.ToString() & k.ToString() & Tenths(If(k <= n, 2 + j + k, 0), 5)
            Next
        Next
        Dim o2 As New System.Text.StringBuilder(Head("O2", jyo, race)), o3 As New System.Text.StringBuilder(Head("O3", jyo, race))
        Dim o4 As New System.Text.StringBuilder(Head("O4", jyo, race)), o5 As New System.Text.StringBuilder(Head("O5", jyo, race))
        Dim o6 As New System.Text.StringBuilder(Head("O6", jyo, race))
        For j As Integer = 1 To 18
            For k As Integer = 1 To 18
                If j = k Then Continue For
                Dim kumi As String = j.ToString("00") & k.ToString("00")
                ' The Sign factor makes the pair 0 whenever either horse has no odds; horses 1 and
                ' 2 of Twelve give 3.5*4.2/2 = 7.35, shown as 7.4 in the quinella grid.
                Dim pair As Double = Math.Max(1.5, w(j) * w(k) / 2) * Math.Sign(w(j) * w(k))
                If j < k Then
                    o2.Append(kumi & Tenths(pair, 6))
                    ' The wide low price is Max(1.1, pair/3) and the high is 1.5 times that; 7.35
                    ' gives about 2.45 and 3.68, which the grid shows as 2.4-3.7.
                    o3.Append(kumi & Tenths(Math.Max(1.1, pair / 3) * Math.Sign(pair), 5) & Tenths(Math.Max(1.1, pair / 3) * 1.5 * Math.Sign(pair), 5))
                End If
                ' Exacta odds are written for both orders at pair * 1.8; horses 1 and 12 give
                ' 3.5*70/2*1.8 = 220.5 either way.
                o4.Append(kumi & Tenths(pair * 1.8, 6))
                For l As Integer = 1 To 18
                    If l = j OrElse l = k Then Continue For
                    ' triple is 0 if any of the three horses has no odds; the trio record takes
                    ' only ascending triples, and the trifecta takes every order at five times the
                    ' price, for example 12*15.5*21/6*5 = 3255.0 for horses 5, 6 and 7.
                    Dim triple As Double = Math.Max(3, w(j) * w(k) * w(l) / 6) * Math.Sign(w(j) * w(k) * w(l))
                    If j < k AndAlso k < l Then o5.Append(kumi & l.ToString("00") & Tenths(triple, 6))
                    o6.Append(kumi & l.ToString("00") & Tenths(triple * 5, 7))
                Next
            Next
        Next
        ' The odds file is one per race, named by day, course and race number.
        Write("0B30" & Day & jyo & race.ToString("00") & ".txt", o1, o2.ToString(), o3.ToString(), o4.ToString(), o5.ToString(), o6.ToString())

        ' With noMining, the race has no 0B13 record at all.
        If Not noMining Then
            Dim dm As String = Head("DM", jyo, race)
            For i As Integer = 1 To 18
                ' Mining times rise by 20 per horse number, so horse 1 has the lowest time and the
                ' last horse the highest.
                dm &= i.ToString("00") & If(i <= n, (13400 + 20 * i).ToString(), "00000")
            Next
            Write("0B13" & Day & ".txt", dm)
        End If

        Dim a As Integer = order(0), b As Integer = order(1), c As Integer = order(2)
        Dim trio As Integer() = {a, b, c}
        Array.Sort(trio)
        ' Empty slots are zero-filled combinations paying 0, used as fillers after each bet type's
        ' real entry.
        Dim none2 As String = Slot("00", 0), none4 As String = Slot("0000", 0), none6 As String = Slot("000000", 0)
        ' The bracket pair puts the lower frame first.
        Dim frames As String = Math.Min(Frame(n, a), Frame(n, b)).ToString() & Math.Max(Frame(n, a), Frame(n, b)).ToString()
        ' Payouts in order: win 350; place 150, 200 and 300 for the first three home; bracket 900;
        ' quinella 1200; wide 400, 500 and 600 for the sorted pairs; exacta 2400; trio 3000;
        ' trifecta 15000. With {3, 1, 5}, horse 3's place pays 150 and horse 1's pays 200.
        Write("0B12" & Day & ".txt", Head("HR", jyo, race) &
              Slot(Kumi(a), 350) & none2 & none2 &
              Slot(Kumi(a), 150) & Slot(Kumi(b), 200) & Slot(Kumi(c), 300) & none2 & none2 &
              Slot(frames, 900) & none2 & none2 &
              Slot(Kumi(Math.Min(a, b), Math.Max(a, b)), 1200) & none4 & none4 &
              Slot(Kumi(trio(0), trio(1)), 400) & Slot(Kumi(trio(0), trio(2)), 500) & Slot(Kumi(trio(1), trio(2)), 600) & none4 & none4 &
              Slot(Kumi(a, b), 2400) & none4 & none4 &
              Slot(Kumi(trio), 3000) & none6 & none6 &
              Slot(Kumi(a, b, c), 15000) & none6 & none6)
    End Sub

    ''' <summary>The frame of horse umaban in a field of n, by the program's own table.</summary>
    Private Shared Function Frame(ByVal n As Integer, ByVal umaban As Integer) As Integer
        ' Using the program's own table means the bracket payout always matches the frames the
        ' program shows.
        Return Global.複将軍.standardModule.UmabanToWakuban(n, umaban)
    End Function

    Private Shared Function Kumi(ByVal ParamArray horses As Integer()) As String
        ' For example, Kumi(3, 1, 5) gives "030105".
        Return String.Concat(horses.Select(Function(h) h.ToString("00")))
    End Function

    Private Shared Function Slot(ByVal kumi As String, ByVal yen As Integer) As String
        ' For example, Slot("03", 350) gives "03" followed by "000000350".
        Return kumi & yen.ToString("000000000")
    End Function
End Class
