' Stand-in for the record structures of the JV-Data kit (JVLink_Stluct), which cannot be had here.
' Only the members that the program reads; each SetData cuts a record at the character positions
' of ../shared/jvdata-layout.md (1-based). Slots past a record's end read as empty.
Namespace JVLink_Stluct
    Public Structure RECORD_ID
        Public Year As String
        Public MonthDay As String
        Public JyoCD As String
        Public Kaiji As String
        Public Nichiji As String
        Public RaceNum As String

        ''' <summary>
        ''' The real JV-Data kit cuts each record by byte positions of its Shift_JIS encoding, while
        ''' this stub's Mid counts characters; the two agree only while a record holds single-byte
        ''' text.
        ''' </summary>
        Public Sub SetData(ByRef buff As String)
            Year = Mid(buff, 12, 4)
            MonthDay = Mid(buff, 16, 4)
            JyoCD = Mid(buff, 20, 2)
            Kaiji = Mid(buff, 22, 2)
            Nichiji = Mid(buff, 24, 2)
            RaceNum = Mid(buff, 26, 2)
        End Sub
    End Structure

    Public Structure RACE_INFO
        Public Hondai As String
    End Structure

    Public Structure JV_RA_RACE
        Public id As RECORD_ID
        Public HassoTime As String
        Public Kyori As String
        Public TorokuTosu As String
        Public RaceInfo As RACE_INFO

        Public Sub SetData(ByRef buff As String)
            id.SetData(buff)
            HassoTime = Mid(buff, 28, 4)
            Kyori = Mid(buff, 32, 4)
            TorokuTosu = Mid(buff, 36, 2)
            RaceInfo.Hondai = Mid(buff, 38, 60)
        End Sub
    End Structure

    Public Structure JV_SE_RACE_UMA
        Public id As RECORD_ID
        Public Umaban As String
        Public Bamei As String
        Public Time As String

        Public Sub SetData(ByRef buff As String)
            id.SetData(buff)
            Umaban = Mid(buff, 29, 2)
            Bamei = Mid(buff, 31, 18)
            Time = Mid(buff, 49, 4)
        End Sub
    End Structure

    Public Structure ODDS_INFO
        Public Odds As String
    End Structure

    Public Structure ODDS_RANGE_INFO
        Public OddsLow As String
        Public OddsHigh As String
    End Structure

    Public Structure JV_O1_ODDS_TANFUKUWAKU
        Public OddsTansyoInfo() As ODDS_INFO
        Public OddsFukusyoInfo() As ODDS_RANGE_INFO
        Public OddsWakurenInfo() As ODDS_INFO

        Public Sub SetData(ByRef buff As String)
            OddsTansyoInfo = Odds(buff, 28, 28, 6, 4)
            ReDim OddsFukusyoInfo(27)
            For i As Integer = 0 To 27
                OddsFukusyoInfo(i).OddsLow = Mid(buff, 196 + i * 10 + 2, 4)
                OddsFukusyoInfo(i).OddsHigh = Mid(buff, 196 + i * 10 + 6, 4)
            Next
            OddsWakurenInfo = Odds(buff, 476, 36, 7, 5)
        End Sub
    End Structure

    Public Structure JV_O2_ODDS_UMAREN
        Public OddsUmarenInfo() As ODDS_INFO

        Public Sub SetData(ByRef buff As String)
            OddsUmarenInfo = Odds(buff, 28, 153, 10, 6)
        End Sub
    End Structure

    Public Structure JV_O3_ODDS_WIDE
        Public OddsWideInfo() As ODDS_RANGE_INFO

        Public Sub SetData(ByRef buff As String)
            ReDim OddsWideInfo(152)
            For i As Integer = 0 To 152
                OddsWideInfo(i).OddsLow = Mid(buff, 28 + i * 14 + 4, 5)
                OddsWideInfo(i).OddsHigh = Mid(buff, 28 + i * 14 + 9, 5)
            Next
        End Sub
    End Structure

    Public Structure JV_O4_ODDS_UMATAN
        Public OddsUmatanInfo() As ODDS_INFO

        Public Sub SetData(ByRef buff As String)
            OddsUmatanInfo = Odds(buff, 28, 306, 10, 6)
        End Sub
    End Structure

    Public Structure JV_O5_ODDS_SANREN
        Public OddsSanrenInfo() As ODDS_INFO

        Public Sub SetData(ByRef buff As String)
            OddsSanrenInfo = Odds(buff, 28, 816, 12, 6)
        End Sub
    End Structure

    Public Structure JV_O6_ODDS_SANRENTAN
        Public OddsSanrentanInfo() As ODDS_INFO

        Public Sub SetData(ByRef buff As String)
            OddsSanrentanInfo = Odds(buff, 28, 4896, 13, 7)
        End Sub
    End Structure

    Public Structure DM_INFO
        Public DMTime As String
    End Structure

    Public Structure JV_DM_INFO
        Public id As RECORD_ID
        Public DMInfo() As DM_INFO

        Public Sub SetData(ByRef buff As String)
            id.SetData(buff)
            ReDim DMInfo(17)
            For i As Integer = 0 To 17
                DMInfo(i).DMTime = Mid(buff, 28 + i * 7 + 2, 5)
            Next
        End Sub
    End Structure

    Public Structure PAY_UMABAN
        Public Umaban As String
        Public Pay As String
    End Structure

    Public Structure PAY_KUMI
        Public Kumi As String
        Public Pay As String
    End Structure

    Public Structure JV_HR_PAY
        Public id As RECORD_ID
        Public PayTansyo() As PAY_UMABAN
        Public PayFukusyo() As PAY_UMABAN
        Public PayWakuren() As PAY_UMABAN
        Public PayUmaren() As PAY_KUMI
        Public PayWide() As PAY_KUMI
        Public PayUmatan() As PAY_KUMI
        Public PaySanrenpuku() As PAY_KUMI
        Public PaySanrentan() As PAY_KUMI

        Public Sub SetData(ByRef buff As String)
            id.SetData(buff)
            Dim pos As Integer = 28
            PayTansyo = Umabans(buff, pos, 3)
            PayFukusyo = Umabans(buff, pos, 5)
            PayWakuren = Umabans(buff, pos, 3)
            PayUmaren = Kumis(buff, pos, 3, 4)
            PayWide = Kumis(buff, pos, 5, 4)
            PayUmatan = Kumis(buff, pos, 3, 4)
            PaySanrenpuku = Kumis(buff, pos, 3, 6)
            PaySanrentan = Kumis(buff, pos, 3, 6)
        End Sub
    End Structure

    Friend Module Slots
        ''' <summary>count odds slots from pos, each width long and ending in an odds field of oddsWidth.</summary>
        Friend Function Odds(ByVal buff As String, ByVal pos As Integer, ByVal count As Integer, ByVal width As Integer, ByVal oddsWidth As Integer) As ODDS_INFO()
            Dim slots(count - 1) As ODDS_INFO
            For i As Integer = 0 To count - 1
                slots(i).Odds = Mid(buff, pos + i * width + width - oddsWidth, oddsWidth)
            Next
            Return slots
        End Function

        ''' <summary>count payout slots of [Umaban 2, Pay 9] from pos, which moves past them.</summary>
        Friend Function Umabans(ByVal buff As String, ByRef pos As Integer, ByVal count As Integer) As PAY_UMABAN()
            Dim slots(count - 1) As PAY_UMABAN
            For i As Integer = 0 To count - 1
                slots(i).Umaban = Mid(buff, pos, 2)
                slots(i).Pay = Mid(buff, pos + 2, 9)
                pos += 11
            Next
            Return slots
        End Function

        ''' <summary>count payout slots of [Kumi kumiWidth, Pay 9] from pos, which moves past them.</summary>
        Friend Function Kumis(ByVal buff As String, ByRef pos As Integer, ByVal count As Integer, ByVal kumiWidth As Integer) As PAY_KUMI()
            Dim slots(count - 1) As PAY_KUMI
            For i As Integer = 0 To count - 1
                slots(i).Kumi = Mid(buff, pos, kumiWidth)
                slots(i).Pay = Mid(buff, pos + kumiWidth, 9)
                pos += kumiWidth + 9
            Next
            Return slots
        End Function
    End Module
End Namespace
