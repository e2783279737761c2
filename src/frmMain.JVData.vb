' Form methods that pull real-time data through the AxJVLink1 control and unpack it into
' caller-supplied arrays indexed by horse number from 1. Each fetch method opens a stream with
' JVRTOpen for one data spec and key. It then repeatedly clears the form-level strBuff and
' strFileName buffers, calls JVRead, loops again on -1 and -3, and stops on 0 or an error code. It
' parses only records whose first two characters name the wanted type, and finally calls JVClose.
' odsgetTanfuku and odsget fill odds tables, DMget the mining times, SouhaTimeget finish times and
' speeds, and HRget payouts. TanshopMining uses only the arrays it is given, turning mining times
' into relative speeds and estimating each runner's win probability under a normal model.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Fills 1-based win odds and place low and high odds from O1 records of the race in
	''' strRacekey. Only files with strRaceday in the eight characters from position 5 of their name
	''' are used. Odds arrive in tenths, so a raw 35 becomes 3.5. A nonzero odsMesgskip hides the
	''' open error messages.
	''' </summary>
	Public Sub odsgetTanfuku(ByRef strRacekey As String, ByRef strRaceday As String, ByRef odsTanbuff() As Single, ByRef odsFukuhighbuff() As Single, ByRef odsFukulowbuff() As Single, ByRef odsTansum As Single, ByRef odsMesgskip As Integer)
		
		Dim i As Integer = 1
		
		' With the timer off, its Tick handler cannot run while DoEvents below pumps messages in
		' the middle of a read.
		tmrDownload.Enabled = False 

		Dim retcode As Long
		Dim JV_O1_ODDS_TANFUKUWAKU As JVLink_Stluct.JV_O1_ODDS_TANFUKUWAKU
		Dim DataSpec As String = "0B31" '変更を監視したいデータ種別を設定する
		
		retcode = AxJVLink1.JVRTOpen(DataSpec, strRacekey) 'リアルタイム形式でデータを取得する
		' A failed open is only reported; the read loop still runs afterwards.
		If retcode <> 0 And odsMesgskip = 0 Then 'オッズデータがなくても発振されるエラー341は考慮
			MsgBox("JVRTOpenエラー：" & retcode)
			MsgBox("オッズデータを取得できませんでした")
		End If
		
		'データがなくなるまで繰り返す。
		Do 
			' Keeps the form responsive, since the loop can spin through many -1 and -3 results.
			System.Windows.Forms.Application.DoEvents()

			'データが設定されるバッファと保存ファイル名領域を初期化(必ず初期化すること)
			strBuff = New String(Chr(0), lBuffSize)

			strFileName = New String(Chr(0), lNameSize)
			
			' JVRead実施
			retcode = AxJVLink1.JVRead(strBuff, lBuffSize, strFileName)
			
			' 0 ends the data, -1 and -3 go round for another read, and a positive value means a
			' record was read. Every other code leaves the loop, with a message unless it is -203
			' and odsMesgskip is nonzero.
			Select Case retcode
				Case 0
					Exit Do 
					
				Case -1
					' ファイルの切換が発生したが、処理は継続
					
				Case -3
					' ダウンロード中に発生。一定時間処理を待つ必要あり。
					
				Case -201
					MsgBox("JVInitが行われていません。")
					Exit Do 
					
				Case -203
					If retcode <> 0 And odsMesgskip = 0 Then
						MsgBox("JVRTOpenエラー：" & retcode)
						MsgBox("JVRTOpenが行われていません。")
					End If
					Exit Do 
					
				Case -503
					MsgBox(strFileName & "が存在しません。")
					Exit Do 
					
				Case Is > 0
					' 読込み成功。
					
					If Mid(strFileName, 5, 8) <> strRaceday Then
						' 処理日付が不一致のため処理しない
					ElseIf Mid(strBuff, 1, 2) <> "O1" Then
						' データ種別が不一致のため処理しない
					Else
						Call JV_O1_ODDS_TANFUKUWAKU.SetData(strBuff) 'データ更新通知はただの発表であり、実際のオッズデータを取得する場合は、対象レースに対し、RT関数（この場合、JV_RT_Openメソッド）を呼び出す必要がある。
						For i = 0 To HorseCount - 1
							' Structure entries are 0-based while the output arrays are 1-based by
							' horse number. odsTansum is not reset here, so the total builds on
							' the caller's incoming value and on every matching O1 record.
							odsTanbuff(i + 1) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsTansyoInfo(i).Odds) / 10
							odsTansum = odsTansum + odsTanbuff(i + 1)
						Next 
						
						Call JV_O1_ODDS_TANFUKUWAKU.SetData(strBuff) '複/枠に移る
						For i = 0 To HorseCount - 1
							odsFukulowbuff(i + 1) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsFukusyoInfo(i).OddsLow) / 10
							odsFukuhighbuff(i + 1) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsFukusyoInfo(i).OddsHigh) / 10
						Next 
					End If
				Case Else
					MsgBox("JVReadエラー：" & retcode)
					Exit Do
			End Select
		Loop 
		
		'JVLinkを停止する
		retcode = AxJVLink1.JVClose()
		' A close failure is reported but does not change any output.
		If retcode <> 0 Then
			MsgBox("JVCloseエラー：" & retcode)
		End If
		
	End Sub
	''' <summary>
	''' Clears and refills every odds table of one race from record types O1 to O6 read under spec
	''' 0B30. The arrays are passed ByVal, but they are reference types, so writes to their elements
	''' still reach the caller. Each record type has its own flat index formula mapping a frame
	''' pair, horse pair or triple to its slot in the structure.
	''' </summary>
	Public Sub odsget(ByRef strRacekey As String, ByRef strRaceday As String, ByVal odsTanbuff() As Single, ByVal odsFukuhighbuff() As Single, ByVal odsFukulowbuff() As Single, ByVal odsWakurenbuff(,) As Single, ByVal odsUmarenbuff(,) As Single, ByVal odsWidehighbuff(,) As Single, ByVal odsWidelowbuff(,) As Single, ByVal odsUmatanbuff(,) As Single, ByVal odsSanrenpukubuff(,,) As Single, ByVal odsSanrentanbuff(,,) As Single, ByVal odsTansum As Single, ByRef odsMesgskip As Integer)
		
		Dim i As Integer = 1
		Dim j As Integer = 1
		Dim k As Integer = 1
		
		Dim t As Integer
		Dim u As Integer
		Dim v As Integer
		
		tmrDownload.Enabled = False

		Dim retcode As Long
		Dim JV_O5_ODDS_SANREN As JVLink_Stluct.JV_O5_ODDS_SANREN
		Dim JV_O6_ODDS_SANRENTAN As JVLink_Stluct.JV_O6_ODDS_SANRENTAN
		Dim JV_O1_ODDS_TANFUKUWAKU As JVLink_Stluct.JV_O1_ODDS_TANFUKUWAKU
		Dim JV_O2_ODDS_UMAREN As JVLink_Stluct.JV_O2_ODDS_UMAREN
		Dim JV_O4_ODDS_UMATAN As JVLink_Stluct.JV_O4_ODDS_UMATAN
		Dim JV_O3_ODDS_WIDE As JVLink_Stluct.JV_O3_ODDS_WIDE
		Dim DataSpec As String = "0B30" '変更を監視したいデータ種別を設定する
		'→JV-Data構造体.txtを参照
		
		retcode = AxJVLink1.JVRTOpen(DataSpec, strRacekey)
		If retcode <> 0 And odsMesgskip = 0 Then 'オッズデータがなくても発振されるエラー341は考慮
			MsgBox("JVRTOpenエラー：" & retcode)
			MsgBox("オッズデータを取得できませんでした")
		End If
		
		odsTansum = 0
		
		' Every table is zeroed up to HorseCount in each dimension before reading, so a
		' combination absent from the data reads 0.
		For i = 1 To HorseCount '         単勝配列初期化
			odsTanbuff(i) = 0
			odsFukulowbuff(i) = 0
			odsFukuhighbuff(i) = 0
			For j = 1 To HorseCount '   枠連 馬連 ワイド配列初期化（実行の都度、全配列とも初期化）
				odsWakurenbuff(i, j) = 0
				odsUmarenbuff(i, j) = 0
				odsWidelowbuff(i, j) = 0
				odsWidehighbuff(i, j) = 0
				odsUmatanbuff(i, j) = 0
				For k = 1 To HorseCount
					odsSanrentanbuff(i, j, k) = 0 '三連複と三連単（馬連、ワイドの時のように場合分けしない）
					odsSanrenpukubuff(i, j, k) = 0
				Next 
			Next 
		Next 
		
		'データの取得
		Do 
			System.Windows.Forms.Application.DoEvents()

			'データが設定されるバッファと保存ファイル名領域を初期化(必ず初期化すること)
			strBuff = New String(Chr(0), lBuffSize)

			strFileName = New String(Chr(0), lNameSize)
			
			' JVRead実施
			retcode = AxJVLink1.JVRead(strBuff, lBuffSize, strFileName)
			
			Select Case retcode
				Case 0
					Exit Do
				Case -1
					' ファイルの切換が発生したが、処理は継続
				Case -3
					' ダウンロード中に発生。一定時間処理を待つ必要あり。
				Case -201
					MsgBox("JVInitが行われていません。")
					Exit Do
					
				Case -203
					If retcode <> 0 And odsMesgskip = 0 Then
						MsgBox("JVRTOpenエラー：" & retcode)
						MsgBox("JVRTOpenが行われていません。")
					End If
					Exit Do 
				Case -503
					MsgBox(strFileName & "が存在しません。")
					Exit Do
				Case Is > 0
					'             読込み成功。
					If Mid(strFileName, 5, 8) <> strRaceday Then
						'             処理日付が不一致のため処理しない
					Else
						If Mid(strBuff, 1, 2) = "O1" Then
							Call JV_O1_ODDS_TANFUKUWAKU.SetData(strBuff) 'データ更新通知はただの発表であり、実際のオッズデータを取得する場合は、対象レースに対し、RT関数（この場合、JV_RT_Openメソッド）を呼び出す必要がある。
							' The total restarts for each O1 record, so only the last one's win
							' odds are summed.
							odsTansum = 0
							For j = 0 To HorseCount - 1
								odsTanbuff(j + 1) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsTansyoInfo(j).Odds) / 10
								odsTansum = odsTansum + odsTanbuff(j + 1)
							Next 
							Call JV_O1_ODDS_TANFUKUWAKU.SetData(strBuff)
							For j = 0 To HorseCount - 1
								odsFukulowbuff(j + 1) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsFukusyoInfo(j).OddsLow) / 10
								odsFukuhighbuff(j + 1) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsFukusyoInfo(j).OddsHigh) / 10
							Next 
							Call JV_O1_ODDS_TANFUKUWAKU.SetData(strBuff)
							' With eight or more runners, all eight frames are filled; smaller
							' fields scan frames only up to HorseCount.
							If HorseCount >= 8 Then '3走ベースの場合、全ての通り　少頭数は確定した走のみ
								j = 1
								Do Until j > 8
									For k = 1 To 8
										' Frame pairs are packed row by row with k from j upward:
										' u equals j(17-j)/2 + k - 9. So (1,1) gives 0, (1,8)
										' gives 7 and (2,2) gives 8.
										u = -1 / 2 * j ^ 2 + 8.5 * j + k - 8 - 1
										odsWakurenbuff(j, k) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsWakurenInfo(u).Odds) / 10
									Next k
									j = j + 1
								Loop 
								
							Else
								For j = 1 To HorseCount
									For k = 1 To HorseCount
										u = -1 / 2 * j ^ 2 + 8.5 * j + k - 8 - 1
										odsWakurenbuff(j, k) = Val(JV_O1_ODDS_TANFUKUWAKU.OddsWakurenInfo(u).Odds) / 10
									Next k
								Next j
							End If
						End If
						If Mid(strBuff, 1, 2) = "O2" Then
							Call JV_O2_ODDS_UMAREN.SetData(strBuff)
							For j = 1 To HorseCount
								For k = 1 To HorseCount
									' Horse pairs with j < k are packed row by row for up to 18
									' runners: u equals j(35-j)/2 + k - 19. So (1,2) gives 0,
									' (1,18) gives 16 and (2,3) gives 17.
									u = -0.5 * j ^ 2 + 17.5 * j + k - 18 - 1
									If j <> k Then
										odsUmarenbuff(j, k) = Val(JV_O2_ODDS_UMAREN.OddsUmarenInfo(u).Odds) / 10
									End If
								Next k
							Next j
						End If
						If Mid(strBuff, 1, 2) = "O3" Then
							Call JV_O3_ODDS_WIDE.SetData(strBuff)
							For j = 1 To HorseCount
								For k = 1 To HorseCount
									If j <> k Then
										' Uses the same pair packing as the quinella table,
										' reading a low and a high odds for each pair.
										u = -0.5 * j ^ 2 + 17.5 * j + k - 18 - 1
										odsWidelowbuff(j, k) = Val(JV_O3_ODDS_WIDE.OddsWideInfo(u).OddsLow) / 10
										odsWidehighbuff(j, k) = Val(JV_O3_ODDS_WIDE.OddsWideInfo(u).OddsHigh) / 10
									End If
								Next k
							Next j
						End If
						If Mid(strBuff, 1, 2) = "O4" Then
							Call JV_O4_ODDS_UMATAN.SetData(strBuff)
							For j = 1 To HorseCount
								For k = 1 To HorseCount
									If j <> k Then
										' Ordered pairs take 17 slots per first horse, with the
										' slot where k equals j left out: t moves every k above j
										' back by one. (1,2) gives 0, (1,18) gives 16, (2,1) gives
										' 17 and (2,3) gives 18.
										If j < k Then
											t = -1
										Else
											t = 0
										End If
										u = 17 * (j - 1) + k - 1 + t
										odsUmatanbuff(j, k) = Val(JV_O4_ODDS_UMATAN.OddsUmatanInfo(u).Odds) / 10
									End If
								Next k
							Next j
						End If
						If Mid(strBuff, 1, 2) = "O5" Then
							Call JV_O5_ODDS_SANREN.SetData(strBuff)
							For i = 1 To HorseCount
								For j = 1 To HorseCount
									For k = 1 To HorseCount
										If i <> j And j <> k And k <> i Then
											' Triples with i < j < k are packed in lexicographic
											' order for up to 18 runners. For (1,2,3): 816/6 =
											' 136, minus 2(2-35)/2 adds 33 for 169, plus k = 3
											' gives 172, minus 172 gives 0. (1,2,4) gives 1, and
											' (1,3,4) gives 16, right after the 16 triples
											' starting 1,2.
											u = i * (i ^ 2 - 51 * i + 866) / 6 - j * (j - 35) / 2 + k - 171 - 1
											odsSanrenpukubuff(i, j, k) = Val(JV_O5_ODDS_SANREN.OddsSanrenInfo(u).Odds) / 10
										End If
									Next k
								Next j
							Next i
						End If
						
						If Mid(strBuff, 1, 2) = "O6" Then
							Call JV_O6_ODDS_SANRENTAN.SetData(strBuff) '三連系はこれ以降移動できない
							For i = 1 To HorseCount
								For j = 1 To HorseCount
									For k = 1 To HorseCount
										If i <> j And j <> k And k <> i Then
											' Ordered triples take 272 (17 x 16) slots per first
											' horse and 16 per second horse. t is 1 when j is past
											' i, and v and u are 1 when k is past i or j, which
											' closes the gaps left by the horses already placed. u
											' serves as that flag before it is overwritten with
											' the index.
											If i < j Then
												t = 0
											Else
												t = 1
											End If
											If i < k Then
												v = 0
											Else
												v = 1
											End If
											If j < k Then
												u = 0
											Else
												u = 1
											End If
											
											' For example, (1,2,3) gives 0, (1,3,2) gives 16 and
											' (2,1,3) gives 272.
											u = 272 * (i - 1) + 16 * (j - 2 + t) + k - 2 + v + u - 1
											odsSanrentanbuff(i, j, k) = Val(JV_O6_ODDS_SANRENTAN.OddsSanrentanInfo(u).Odds) / 10
										End If
									Next k
								Next j
							Next i
						End If
					End If
				Case Else
					MsgBox("JVReadエラー：" & retcode)
					Exit Do
			End Select
		Loop 
		
		'JVLinkを停止する
		retcode = AxJVLink1.JVClose()
		If retcode <> 0 Then
			MsgBox("JVCloseエラー：" & retcode)
		End If
		
	End Sub
	''' <summary>
	''' Reads the day's mining records (spec 0B13 keyed by strRaceday) and copies DMTime by horse
	''' number for the record whose venue and race equal strJyo and strRace. exitflag is set to 1
	''' when the open or the close fails and is never cleared here.
	''' </summary>
	Public Sub DMget(ByRef strRaceday As String, ByRef strJyo As String, ByRef strRace As String, ByRef DMbuff() As Single, ByRef exitflag As Integer)
		
		Dim JV_DM_INFO As JVLink_Stluct.JV_DM_INFO
		Dim retcode As Long
		Dim i As Integer = 1
		
		Dim DataSpec As String = "0B13" '変更を監視したいデータ種別を設定する
		
		retcode = AxJVLink1.JVRTOpen(DataSpec, strRaceday) 'リアルタイム形式でデータを取得する
		If retcode <> 0 Then
			MsgBox("JVRTOpenエラー：" & retcode & "データマイニングデータを取得できませんでした")
			exitflag = 1
		End If
		
		'データがなくなるまで繰り返す。
		Do
			System.Windows.Forms.Application.DoEvents()

			'データが設定されるバッファと保存ファイル名領域を初期化(必ず初期化すること)
			strBuff = New String(Chr(0), lBuffSize)

			strFileName = New String(Chr(0), lNameSize)
			
			'JVReadを実施
			retcode = AxJVLink1.JVRead(strBuff, lBuffSize, strFileName)
			
			Select Case retcode
				Case 0
					Exit Do
					
				Case -1
					'モノコロ・工事中でも取得可能
					
				Case -3
					'ダウンロード中に発生。一定時間処理を待つ必要あり。
					
				Case -201
					MsgBox("JVInitが行われていません。")
					Exit Do

				Case -203
					MsgBox("JVRTOpenが行われていません。")
					Exit Do
				Case -503
					MsgBox(strFileName & "が存在しません。")
					Exit Do
				Case Is > 0
					' 読込み成功。
					
					If Mid(strBuff, 1, 2) = "DM" Then
						Call JV_DM_INFO.SetData(strBuff)
						
						' Both sides are compared as numbers, so a leading zero in the venue or
						' race code makes no difference.
						If CDbl(strJyo) = Val(JV_DM_INFO.id.JyoCD) And CDbl(strRace) = Val(JV_DM_INFO.id.RaceNum) Then
							' The raw DMTime digits are kept as one number; TanshopMining later
							' splits them into seconds.
							For i = 0 To HorseCount - 1
								
								'DMの配列にデータを格納
								DMbuff(i + 1) = Val(JV_DM_INFO.DMInfo(i).DMTime)
							Next 
						End If
					End If
				Case Else
					MsgBox("JVReadエラー：" & retcode)
					Exit Do
			End Select
		Loop 
		
		'JVLinkの停止
		retcode = AxJVLink1.JVClose()
		If retcode <> 0 Then
			MsgBox("JVCloseエラー：" & retcode)
			exitflag = 1
		End If

	End Sub
	''' <summary>
	''' 走破タイム取得: reads the day's SE records and, for the runners of the matching venue and race,
	''' stores the finish time in seconds and the speed over kyori metres by horse number. A runner
	''' with no time keeps 0 in both.
	''' </summary>
	Public Sub SouhaTimeget(ByRef strRaceday As String, ByRef strJyo As String, ByRef strRace As String, ByRef Timebuff() As Single, ByRef Speedbuff() As Single, ByRef kyori As Integer)
		
		Dim JV_SE_RACE_UMA As JVLink_Stluct.JV_SE_RACE_UMA
		Dim retcode As Long
		Dim umaban As Integer
		
		Dim DataSpec As String = "0B15" '変更を監視したいデータ種別を設定する
		
		' Failures in this method are silent: the open result is not checked, and JVRead error
		' codes end the loop without a message.
		retcode = AxJVLink1.JVRTOpen(DataSpec, strRaceday) 'リアルタイム形式でデータを取得する
		
		'データがなくなるまで繰り返す。
		Do
			System.Windows.Forms.Application.DoEvents()

			'データが設定されるバッファと保存ファイル名領域を初期化(必ず初期化すること)
			strBuff = New String(Chr(0), lBuffSize)

			strFileName = New String(Chr(0), lNameSize)
			
			'JVReadを実施
			retcode = AxJVLink1.JVRead(strBuff, lBuffSize, strFileName)
			
			Select Case retcode
				Case 0
					Exit Do
				Case -1, -3
					' ファイルの切換、ダウンロード中は処理を継続
				Case -201, -203, -503
					Exit Do
				Case Is > 0
					If Mid(strBuff, 1, 2) = "SE" Then
						Call JV_SE_RACE_UMA.SetData(strBuff)
						
						If CDbl(strJyo) = Val(JV_SE_RACE_UMA.id.JyoCD) And CDbl(strRace) = Val(JV_SE_RACE_UMA.id.RaceNum) Then
							' The horse number is used directly as the index, so Timebuff and
							' Speedbuff must reach the highest horse number.
							umaban = Val(JV_SE_RACE_UMA.Umaban)
							' The time is mSSs: 1345 is 1 minute 34.5 seconds, 94.5 s.
							Timebuff(umaban) = Val(Mid(JV_SE_RACE_UMA.Time, 1, 1)) * 60 + Val(Mid(JV_SE_RACE_UMA.Time, 2, 3)) / 10
							' The check avoids a division by zero for a runner with no time; that
							' runner's Speedbuff cell is left unchanged.
							If Timebuff(umaban) > 0 Then Speedbuff(umaban) = kyori / Timebuff(umaban)
						End If
					End If
				Case Else
					Exit Do
			End Select
		Loop
		
		'JVLinkの停止
		retcode = AxJVLink1.JVClose()
		If retcode <> 0 Then
			MsgBox("JVCloseエラー：" & retcode)
		End If

	End Sub
	''' <summary>
	''' Estimates each runner's win probability from mining times. Times become speeds over kyori,
	''' speeds are made relative to horse 1 and scaled by nu. Each runner's chance is the sum, over
	''' a grid, of a standard normal density times the normal CDFs of its margin over every other
	''' runner.
	''' </summary>
	Public Sub TanshopMining(ByRef Hnum As Integer, ByRef DMbuff() As Single, ByRef kyori As Integer, ByRef DMspeed() As Single, ByRef clcTanshop() As Single)
		
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim u As Integer
		Dim pdftheta() As Single = New Single(28) {} '走者のスペックを確率変数化（速度の離散確率分布）
		Dim thetadash() As Single = New Single(28) {} '調整後の速度
		Dim nu As Single
		Dim uintnu As Integer
		Dim kai As Single
		Dim pdfnu() As Single
		nu = 8
		pdfnu = New Single(2000) {}
		
		Dim theta1max As Single
		
		invstep = 100 'インターバル
		For u = 1 To 4000  '正規分布と母関数の設定
			' The pdf and cdf tables are filled at x = -10 + u/100 for u up to 4000, with cdf
			' built by the trapezoid rule starting from cdf(0).
			pdf(u) = 1 / (2 * pi) ^ 0.5 * 2.71828 ^ (-(-10 + u / invstep) ^ 2 / 2)
			cdf(u) = cdf(u - 1) + (pdf(u) + pdf(u - 1)) / 2 * 1 / invstep
			' pdf(u-1) is divided by the step only after both trapezoid terms have used its raw
			' value. Afterwards the table holds density times step, ready to be summed as an
			' integral.
			pdf(u - 1) = pdf(u - 1) / invstep
		Next

		For i = 1 To Hnum
			If DMbuff(i) = 0 Then
				pdftheta(i) = 0
				DMspeed(i) = 0
				pdfnu(i) = 0
				'タイムが4桁の時は小数点第2位まで、5桁は小数点第二位まで
			ElseIf DMbuff(i).ToString().Length = 4 Then
				' A four-digit time is seconds and hundredths, so 5823 gives 58.23 s. Longer times
				' add a leading minute digit, so 13456 gives 60 + 34 + 0.56 = 94.56 s.
				pdftheta(i) = CDbl(Mid(CStr(DMbuff(i)), 1, 2)) + CDbl(Mid(CStr(DMbuff(i)), 3, 2)) * 0.01
				DMspeed(i) = kyori / pdftheta(i)
				pdfnu(i) = 0
			Else
				pdftheta(i) = CDbl(Mid(CStr(DMbuff(i)), 1, 1)) * 60 + CDbl(Mid(CStr(DMbuff(i)), 2, 2)) + CDbl(Mid(CStr(DMbuff(i)), 4, 2)) * 0.01
				DMspeed(i) = kyori / pdftheta(i)
				pdfnu(i) = 0
			End If
			
			' Horse 1's speed is the reference: it is saved in theta1max and set to 0, and every
			' later speed becomes its difference from it. This relies on the ascending loop
			' reaching horse 1 first.
			If i = 1 Then
				theta1max = DMspeed(1)
				DMspeed(1) = 0
			Else
				DMspeed(i) = DMspeed(i) - theta1max
			End If
		Next 

		DMspeed.CopyTo(thetadash, 0) 'thetadashに値のコピーを行う　データはindex0から
		
		For i = 1 To Hnum '1mあたりのメートル数　>2000とか<-2000になると正規分布がゼロになる）1で割るとその走者が到着するのに要する秒数
			' Multiplying by nu = 8 widens the gaps between runners before they are placed on the
			' 0.01 grid.
			thetadash(i) = thetadash(i) * nu
		Next 
		
		For i = 1 To Hnum '読み込む馬の数だけ
			' With k from 500 to 1500, pdf(k+1) covers x from -4.99 to 5.01.
			For k = 500 To 1500 '速度の範囲を逐次的に調べる
				kai = 1
				' At grid point x, kai becomes the product over the other runners of cdf at x +
				' thetadash(i) - thetadash(j), the chance that each of their draws falls below
				' runner i's. An index below 0 counts as probability 0.
				uintnu = VB.Int(k + thetadash(i) * invstep + 1)
				For j = 1 To Hnum '各走者における速度の確率を求めていく
					
					If i <> j Then
						
						If uintnu - thetadash(j) * invstep < 0 Then
							kai = 0
						Else
							kai = kai * cdf(CInt(uintnu - thetadash(j) * invstep))
						End If
					End If
					
				Next 
				
				' Adding kai times the scaled density integrates over runner i's own draw. For two
				' runners with equal thetadash, kai is cdf(k+1) and the sum comes to about 0.5.
				pdfnu(i) = pdfnu(i) + kai * pdf(k + 1)
				kai = 1
			Next 
			clcTanshop(i) = pdfnu(i)
			
		Next 
	End Sub

	''' <summary>
	''' Reads the day's payout records (spec 0B12) and, for the matching venue and race, stores the
	''' winning combination numbers of each bet type. The payouts go in as strings indexed by horse,
	''' frame pair or triple.
	''' </summary>
	Public Sub HRget(ByRef strRaceday As String, ByRef strJyo As String, ByRef strRace As String, ByRef HRTanUmabanbuff() As Integer, ByRef HRFukuUmabanbuff() As Integer, ByRef HRWakurenUmabanbuff() As Integer, ByRef HRUmarenUmabanbuff() As Integer, ByRef HRWideUmabanbuff() As Integer, ByRef HRUmatanUmabanbuff() As Integer, ByRef HRSanrenpukuUmabanbuff() As Integer, ByRef HRSanrentanUmabanbuff() As Integer, ByRef HRtanpaybuff() As String, ByRef HRfukupaybuff() As String, ByRef HRwakurenpaybuff(,) As String, ByRef HRumarenpaybuff(,) As String, ByRef HRwidepaybuff(,) As String, ByRef HRumatanpaybuff(,) As String, ByRef HRsanrenpukupaybuff(,,) As String, ByRef HRsanrentanpaybuff(,,) As String)
		
		Dim JV_HR_PAY As JVLink_Stluct.JV_HR_PAY
		Dim retcode As Long
		Dim i As Integer = 1
		Dim DataSpec As String = "0B12" '変更を監視したいデータ種別を設定する
		
		retcode = AxJVLink1.JVRTOpen(DataSpec, strRaceday) 'リアルタイム形式でデータを取得する
		
		
		' Only the one-dimensional arrays are cleared, up to HorseCount; the pair and triple pay
		' tables keep what they held. Assigning 0 to a String element stores "0" under Option
		' Strict Off.
		For i = 1 To HorseCount
			HRtanpaybuff(i) = 0
			HRfukupaybuff(i) = 0
			HRFukuUmabanbuff(i) = 0
			HRWideUmabanbuff(i) = 0
			HRTanUmabanbuff(i) = 0
			HRtanpaybuff(i) = 0
			HRWakurenUmabanbuff(i) = 0
			HRUmarenUmabanbuff(i) = 0
			HRUmatanUmabanbuff(i) = 0
			HRSanrenpukuUmabanbuff(i) = 0
			HRSanrentanUmabanbuff(i) = 0
		Next i
		
		'データがなくなるまで繰り返す。
		Do
			System.Windows.Forms.Application.DoEvents()

			'データが設定されるバッファと保存ファイル名領域を初期化(必ず初期化すること)
			strBuff = New String(Chr(0), lBuffSize)

			strFileName = New String(Chr(0), lNameSize)
			' JVRead実施
			retcode = AxJVLink1.JVRead(strBuff, lBuffSize, strFileName)
			
			Select Case retcode
				Case 0
					Exit Do
				Case -1
					' ファイルの切換が発生したが、処理は継続
				Case -3
					' ダウンロード中に発生。一定時間処理を待つ必要あり。
				Case -201, -203, -503
					Exit Do
				Case Is > 0
					' 読込み成功。
					
					If Mid(strBuff, 1, 2) = "HR" Then
						Call JV_HR_PAY.SetData(strBuff)
						
						If CDbl(strJyo) = Val(JV_HR_PAY.id.JyoCD) And CDbl(strRace) = Val(JV_HR_PAY.id.RaceNum) Then
							
							' Place and wide have five entries each, the other bet types three.
							For i = 0 To 4
								
								HRFukuUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PayFukusyo(i).Umaban)) '複
								HRWideUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PayWide(i).Kumi))
								
								' A blank entry converts to 0, so its payout lands in cell 0 and
								' no horse's cell is touched. Val drops leading zeros, so a pay
								' field of 000350 is stored as 350.
								HRfukupaybuff(HRFukuUmabanbuff(i + 1)) = CStr(Val(JV_HR_PAY.PayFukusyo(i).Pay))
								' The four-digit pair is split by 100, so 0305 becomes 305 and
								' goes to (3,5).
								HRwidepaybuff(HRWideUmabanbuff(i + 1) \ 100, HRWideUmabanbuff(i + 1) - (HRWideUmabanbuff(i + 1) \ 100) * 100) = CStr(Val(JV_HR_PAY.PayWide(i).Pay))
							Next 
							
							For i = 0 To 2
								
								HRTanUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PayTansyo(i).Umaban)) '単
								' Frame pairs are two digits and are split by 10 further down, so
								' 36 goes to (3,6).
								HRWakurenUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PayWakuren(i).Umaban)) '枠連
								HRUmarenUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PayUmaren(i).Kumi)) '馬連
								HRUmatanUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PayUmatan(i).Kumi)) '馬単
								HRSanrenpukuUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PaySanrenpuku(i).Kumi))
								HRSanrentanUmabanbuff(i + 1) = CInt(Val(JV_HR_PAY.PaySanrentan(i).Kumi))
								
								HRtanpaybuff(HRTanUmabanbuff(i + 1)) = CStr(Val(JV_HR_PAY.PayTansyo(i).Pay)) '単

								'1頭で複数的中する可能性のある組み合わせ馬券の払い戻しデータが複雑な構造になっていは、HRtanpaybuff() As Single = {0, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 0, 11, 12, 13, 14, 15, 16, 17, 0}と同様の一次元配列で表現できる。
								'複数頭で的中する場合には、JVOpenの様にstrRacekey(i)という要素番号を持つ一次元配列で表現出来るが、く
								'同じマスに2つ以上格納しようとすると上書きされるため、HRwakurenpaybuff() As String = {"0", "0", "1380", "2110", "0", "0", "0", "0", "0"} '枠連という表し方が最も効率的である。
								'全通り表現する馬連とワイドの場合と異なり、番号が0～8といった形で離散的かつ、表示形式を統一させる必要があるためCstr()使用
								HRwakurenpaybuff(HRWakurenUmabanbuff(i + 1) \ 10, HRWakurenUmabanbuff(i + 1) - (HRWakurenUmabanbuff(i + 1) \ 10) * 10) = CStr(Val(JV_HR_PAY.PayWakuren(i).Pay)) '枠連
								
								HRumarenpaybuff(HRUmarenUmabanbuff(i + 1) \ 100, HRUmarenUmabanbuff(i + 1) - (HRUmarenUmabanbuff(i + 1) \ 100) * 100) = CStr(Val(JV_HR_PAY.PayUmaren(i).Pay)) '馬連
								HRumatanpaybuff(HRUmatanUmabanbuff(i + 1) \ 100, HRUmatanUmabanbuff(i + 1) - (HRUmatanUmabanbuff(i + 1) \ 100) * 100) = CStr(Val(JV_HR_PAY.PayUmatan(i).Pay)) '馬単
								
								' Six-digit triples are split by 10000 and by 100, so 010203
								' becomes 10203 and goes to (1,2,3).
								HRsanrenpukupaybuff(HRSanrenpukuUmabanbuff(i + 1) \ 10000, (HRSanrenpukuUmabanbuff(i + 1) \ 100) Mod 100, HRSanrenpukuUmabanbuff(i + 1) Mod 100) = CStr(Val(JV_HR_PAY.PaySanrenpuku(i).Pay)) '三連複
								HRsanrentanpaybuff(HRSanrentanUmabanbuff(i + 1) \ 10000, (HRSanrentanUmabanbuff(i + 1) \ 100) Mod 100, HRSanrentanUmabanbuff(i + 1) Mod 100) = CStr(Val(JV_HR_PAY.PaySanrentan(i).Pay)) '三連単
							Next 
						End If
					End If
				Case Else
					Exit Do
			End Select
		Loop
		'JVLinkを停止する
		retcode = AxJVLink1.JVClose()
		' As in the other readers, a close failure is only reported.
		If retcode <> 0 Then
			MsgBox("JVCloseエラー：" & retcode)
		End If
	
	End Sub
	
End Class
