' Checks a timetable held in VBMy against a set of flag-enabled rules. JustC works class by class
' and JustF works per F index, and each violation they find is repaired by trying to move the
' offending block through Just1. In mode 1, Just1 pulls the block up, re-runs placement and pushes
' it back down if that fails; modes 2 and 3 only report. Every repair routine adds to UA for each
' attempt and to UB for each successful move, and DisplayResult turns the pair into a result mark
' and running totals. PX carries each move's outcome: 0 means moved. A negative PX after PushDown
' raises JustifyException, which ends the whole scan of the current class or F.
Partial Module TTM
	
	''' <summary>
	''' Count of correction attempts. Each Just* routine adds one on entry and one more for each
	''' further try after a partial success. In modes other than 1, JustF adds one per failing cell.
	''' </summary>
	Private UA As Integer
	''' <summary>
	''' Count of attempts whose move succeeded (PX = 0); DisplayResult treats UA = UB as full
	''' success.
	''' </summary>
	Private UB As Integer
	''' <summary>
	''' Bit mask tested against ETable in the BunruiP 1 case of CheckBunrui; any shared bit makes
	''' that cell fail.
	''' </summary>
	Private EOut As Long
	
	''' <summary>
	''' Enables the per-period CPUnder check in JustC.
	''' </summary>
	Private CPUnderF As Boolean
	
	Private Sub JustC(ByVal C As Integer)
		' Marks E1 values already handled in this call, so the per-E1 checks below run at most
		' once per class; E1 must stay within 0 to 500.
		Dim WW(500) As Integer
		Dim D2, H2 As Integer
		Dim D, H As Integer
		
		Dim I, L As Integer
		Dim SS, T, JN As Integer
		Dim UX, J, K As Integer
		Dim JX, JZ, E1, H1, L1, X1 As Integer
		Dim I1, K1 As Integer
		Dim EI, ZI As Integer
		Dim HH, SK As Integer
		Dim MK As Integer
		Dim JA As Integer
		Dim G As Integer
		
		Try
			For D = 1 To VBMy.NDay
				For H = 1 To (VBMy.NHour)
					
					T = (VBMy.CTable(C, D, H))
					If T > 0 Then
						
						' Only the low four decimal digits of a cell value are used as the block
						' index JN.
						JN = T Mod 10000
						JA = VBMy.DBH(JN)
						' G is the number of periods the block covers (its first plus JA more),
						' used to take the block's share out of the day counts.
						G = JA + 1
						
						If JA > 0 Then
							If ContF Then
								' Moves the block when DBX(JN) falls inside the periods it
								' occupies, H to H + JA.
								If VBMy.DBX(JN) >= H And VBMy.DBX(JN) < (H + JA) Then
									JustC1(JN, D, H)
								End If
							End If
						End If
						
						If SameSF Then
							
							T = 0
							
							For I = 0 To (VBMy.DBQ(JN))
								
								J = JN + I
								UX = VBMy.DDS(J)
								
								For K = VBMy.DSC1(J) To (VBMy.DSC2(J))
									If VBMy.GC(K) = C Then
										' The block's G periods are taken out of the day count
										' only while GetMinS is compared and are added back
										' straight after, so NCS is unchanged when the loop ends;
										' e.g. a count of 5 with G = 2 is compared as 3.
										VBMy.NCS(C, UX, D) = VBMy.NCS(C, UX, D) - G
										If GetMinS(C, UX) < VBMy.NCS(C, UX, D) Then
											T = 1
										End If
										VBMy.NCS(C, UX, D) = VBMy.NCS(C, UX, D) + G
									End If
								Next K
							Next I
							
							' T is reused as a flag here: one match for any item of the block is
							' enough to move it once.
							If T > 0 Then
								JustC1(JN, D, H)
							End If
						End If
						
						If SameKF Then
							
							T = 0
							
							' Same test as above, using the DDK, NCK and GetMinK data.
							For I = 0 To (VBMy.DBQ(JN))
								
								J = JN + I
								UX = VBMy.DDK(J)
								
								For K = VBMy.DKC1(J) To (VBMy.DKC2(J))
									If VBMy.GC(K) = C Then
										VBMy.NCK(C, UX, D) = VBMy.NCK(C, UX, D) - G
										If GetMinK(C, UX) < VBMy.NCK(C, UX, D) Then
											T = 1
										End If
										VBMy.NCK(C, UX, D) = VBMy.NCK(C, UX, D) + G
									End If
								Next K
							Next I
							
							If T > 0 Then
								JustC1(JN, D, H)
							End If
						End If
						
						If SepaSF Then
							
							If Not LoopSF Then
								' Without looping, the scan covers at most the periods left in the
								' day after the block, capped at SepaSN; e.g. DayHour 6, H 2 and
								' JA 1 give 3 periods (4 to 6). With looping it covers SepaSN
								' periods.
								JX = VBMy.DayHour(D) - H - JA
								If SepaSN < JX Then
									JX = SepaSN
								End If
							Else
								JX = SepaSN
							End If
							
							D2 = D
							H2 = (H + JA)
							
							For I = 1 To JX
								H2 = H2 + 1
								' Past the day's last period the scan moves to period 1 of the
								' next day, and after the last day back to day 1.
								If H2 > VBMy.DayHour(D2) Then
									D2 = D2 + 1
									If D2 > VBMy.NDay Then
										D2 = 1
									End If
									H2 = 1
								End If
								T = (VBMy.CTable(C, D2, H2))
								If T > 0 Then
									JZ = T Mod 10000
									For I1 = 0 To (VBMy.DBQ(JN))
										X1 = JN + I1
										' JustSepa is called for every pair of items of the two
										' blocks that share class C and the same DDS value, so one
										' pair of blocks can be tried more than once.
										If ExistDS(X1, C) = 1 Then
											For K1 = 0 To (VBMy.DBQ(JZ))
												L1 = JZ + K1
												If VBMy.DDS(X1) = VBMy.DDS(L1) Then
													If ExistDS(L1, C) = 1 Then
														JustSepa(C, D, H, D2, H2)
													End If
												End If
											Next K1
										End If
									Next I1
								End If
							Next I
						End If
						
						' Mirrors the SepaSF scan using DDK, ExistDK, SepaKN and LoopKF.
						If SepaKF Then
							
							If Not LoopKF Then
								JX = VBMy.DayHour(D) - H - JA
								If SepaKN < JX Then
									JX = SepaKN
								End If
							Else
								JX = SepaKN
							End If
							
							D2 = D
							H2 = (H + JA)
							
							For I = 1 To JX
								
								H2 = H2 + 1
								If H2 > VBMy.DayHour(D2) Then
									D2 = D2 + 1
									If D2 > VBMy.NDay Then
										D2 = 1
									End If
									H2 = 1
								End If
								T = (VBMy.CTable(C, D2, H2))
								If T > 0 Then
									JZ = T Mod 10000
									For I1 = 0 To (VBMy.DBQ(JN))
										X1 = JN + I1
										If ExistDK(X1, C) = 1 Then
											For K1 = 0 To (VBMy.DBQ(JZ))
												L1 = JZ + K1
												If VBMy.DDK(X1) = VBMy.DDK(L1) Then
													If ExistDK(L1, C) = 1 Then
														JustSepa(C, D, H, D2, H2)
													End If
												End If
											Next K1
										End If
									Next I1
								End If
							Next I
						End If
						
						If CDContF Then
							For I = 0 To (VBMy.DBQ(JN))
								J = JN + I
								UX = VBMy.DDS(J)
								
								If ExistDS(J, C) = 1 Then
									K = 0
									T = 0
									
									If Not CLoopF Then
										
										SK = 0
									Else
										' With CLoopF the sign tracking starts from the last day,
										' so a run of days wrapping from the last day to day 1
										' counts as one run.
										SK = Math.Sign(VBMy.NCS(C, UX, VBMy.NDay))
									End If
									
									For D2 = 1 To (VBMy.NDay)
										' K counts the days with a positive count, and T counts
										' changes of sign between consecutive days.
										MK = Math.Sign(VBMy.NCS(C, UX, D2))
										K = K + MK
										If SK <> MK Then
											T = T + 1
											SK = MK
										End If
									Next D2
									
									' With counts of 0 or more, T below 3 means the non-zero days
									' form one unbroken run. For example, signs 0,1,1,0,0 give K =
									' 2 and T = 2, so the block is moved when CDCont is at least
									' 2.
									If K > 1 And K <= CDCont Then 
										If T < 3 Then
											JustC1(JN, D, H)
											
											Exit For
										End If
									End If
								End If
							Next I
						End If
						
						If CMonF Then 
							' Checked only from blocks on day 1: moves the block when its subject
							' has a zero total over days 2 to NDay.
							If D = 1 Then
								For I = 0 To (VBMy.DBQ(JN))
									J = JN + I
									UX = VBMy.DDS(J)
									If ExistDS(J, C) = 1 Then
										T = 0
										For D2 = 2 To (VBMy.NDay)
											T = T + (VBMy.NCS(C, UX, D2))
										Next D2
										If T = 0 Then
											JustC1(JN, D, H)
											Exit For
										End If
									End If
								Next I
							End If
						End If
						
						E1 = GetS((JN))
						If E1 > 0 Then
							If WW(E1) = 0 Then
								WW(E1) = 1
								If CPUnderF Then
									For H1 = 1 To (VBMy.NHour)
										' Periods whose CPUnder is NDay or more are skipped.
										If CPUnder(H1) < VBMy.NDay Then
											If GetCPUnder((C), (H1), (E1)) > CPUnder(H1) Then
												JustCPUnder((C), (E1), (H1))
											End If
										End If
									Next H1
								End If
								If CDivideF Then 
									
									' GetCSBA fills EI and ZI by reference. EI = 0 with ZI above 1
									' sends the periods after LunchP to JustDivide, and ZI = 0
									' with EI above 1 sends periods 1 to LunchP; any other mix is
									' left alone.
									GetCSBA(C, E1, EI, ZI)
									
									If EI = 0 Then
										If ZI > 1 Then
											
											H1 = VBMy.LunchP + 1
											HH = VBMy.NHour
											JustDivide((C), (E1), (H1), (HH))
										End If
									ElseIf ZI = 0 Then 
										If EI > 1 Then
											
											H1 = 1
											HH = (VBMy.LunchP)
											JustDivide((C), (E1), (H1), (HH))
										End If
									End If
								End If
								If CAfterF Then 
									
									' Recomputed because JustDivide may have just moved a block of
									' E1.
									GetCSBA(C, E1, EI, ZI)
									If ZI > SAfter(EI + ZI) Then
										H1 = VBMy.LunchP + 1
										HH = VBMy.NHour
										JustAfter((C), (E1), (H1), (HH))
									End If
								End If
							End If
							
							If CPContF Then
								' No pair is checked across lunch or past the last period, and
								' this also keeps H + JA + 1 inside the day.
								If (H + JA <> VBMy.NHour) And (H + JA <> (VBMy.LunchP)) Then
									T = (VBMy.CTable(C, D, H + JA + 1))
									If T > 0 Then
										L1 = GetS((T Mod 10000))
										
										' Moves the pair when (E1, L1) matches one of the first
										' NLX entries of DS1 and DS2; each match calls JustCPCont
										' again.
										For K = 1 To (NLX)
											If E1 = VBMy.DS1(K) And L1 = VBMy.DS2(K) Then
												JustCPCont(C, D, H + JA)
											End If
										Next K
									End If
								End If
							End If
						End If
					End If
					
					' Advancing H by JA makes the loop's own step land on the first period after
					' the block; JA is reassigned only on occupied cells.
					H = H + JA
				Next H
			Next D
			
		Catch ex As JustifyException
		End Try
		
	End Sub
	
	''' <summary>
	''' Checks every cell for F. Mode 1 repairs each failing rule in turn. Other modes only count
	''' failures in UA: mode 2 stops at the first one, and the rest mark MovedF(D, H) = 3.
	''' </summary>
	Private Sub JustF(ByVal F As Integer)
		
		Dim D As Integer
		Dim H As Integer
		Dim J As Boolean
		Dim I As Integer
		
		Try
			'高速化の場合
			If VBMy.JustifyNo = 1 Then
				
				For D = 1 To VBMy.NDay
					For H = 1 To (VBMy.NHour)
						
						'シフト数のチェック
						If Not CheckShiyousuu((F), (D), (H)) Then
							JustShiyousuu((F), (D), (H))
						End If
						
						'連続勤務ブロック数のチェック
						If Not CheckBunrui((F), (D), (H)) Then
							JustBunrui((F), (D), (H))
						End If
						
						'必要人数を満たしているか
						If Not CheckBlockJust(F, D, H) Then
							JustBlock(F, D, H)
						End If
					Next H
				Next D
				
				'完全に満たしている場合
			Else
				
				For D = 1 To VBMy.NDay
					J = CheckBlockJust(F, D, H)
					For H = 1 To (VBMy.NHour)
						If CheckShiyousuu(F, D, H) Then
							If CheckBunrui(F, D, H) Then
								' The block rule is enforced only on cells whose ETable value is
								' positive.
								If VBMy.ETable(F, D, H) > 0 Then
									If Not CheckBlockJust(F, D, H) Then
										I = 1
									Else
										I = 0
									End If
								Else
									I = 0
								End If
							Else
								I = 1
							End If
						Else
							I = 1
						End If
						
						If I <> 0 Then
							UA = UA + 1
							If VBMy.JustifyNo = 2 Then
								Exit Sub
							Else
								VBMy.MovedF(D, H) = 3
							End If
						End If
					Next H
				Next D
			End If
			
		Catch ex As JustifyException
		End Try
		
	End Sub
	
	''' <summary>
	''' Wraps Just1 for one block and books the attempt in UA and a successful move in UB.
	''' </summary>
	Private Sub JustC1(ByVal J1 As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim T As Integer
		
		UA = UA + 1
		T = VBMy.DAT(J1)
		Just1((T), (D), (H))
		If PX = 0 Then
			UB = UB + 1
		End If
	End Sub
	
	''' <summary>
	''' Moves blocks of SS at period H1 day by day. After each success it rechecks and stops once
	''' GetCPUnder is back within CPUnder(H1), counting each further try as a new attempt.
	''' </summary>
	Private Sub JustCPUnder(ByVal C As Integer, ByVal SS As Integer, ByVal H1 As Integer)
		Dim D As Integer
		Dim T As Integer
		Dim JN As Integer
		
		UA = UA + 1
		
		For D = 1 To (VBMy.NDay)
			T = (VBMy.CTable(C, D, H1))
			If T > 0 Then
				JN = T Mod 10000
				If GetS((JN)) = SS Then
					Just1(VBMy.DAT(JN), D, H1)
					If PX = 0 Then
						UB = UB + 1
						If GetCPUnder((C), (H1), (SS)) <= CPUnder(H1) Then Exit Sub
						UA = UA + 1
					End If
				End If
			End If
		Next D
	End Sub
	
	''' <summary>
	''' Stops after the first successful move of an SS block within periods H2 to H3.
	''' </summary>
	Private Sub JustDivide(ByVal C As Integer, ByVal SS As Integer, ByVal H2 As Integer, ByVal H3 As Integer)
		Dim D As Integer
		Dim H As Integer
		Dim T As Integer
		Dim JN As Integer
		
		UA = UA + 1
		
		For D = 1 To VBMy.NDay
			For H = H2 To H3
				T = (VBMy.CTable(C, D, H))
				If T > 0 Then
					JN = T Mod 10000
					If GetS((JN)) = SS Then
						Just1(VBMy.DAT(JN), D, H)
						If PX = 0 Then
							UB = UB + 1
							Exit Sub
						End If
					End If
				End If
			Next H
		Next D
	End Sub
	
	''' <summary>
	''' Unlike JustDivide, keeps moving blocks until ZI no longer exceeds SAfter(EI + ZI),
	''' recomputing EI and ZI after each success.
	''' </summary>
	Private Sub JustAfter(ByVal C As Integer, ByVal SS As Integer, ByVal H2 As Integer, ByVal H3 As Integer)
		Dim D As Integer
		Dim H As Integer
		Dim EI, ZI, T, JN As Integer
		
		UA = UA + 1
		
		For D = 1 To VBMy.NDay
			For H = H2 To H3
				T = (VBMy.CTable(C, D, H))
				If T > 0 Then
					JN = T Mod 10000
					If GetS((JN)) = SS Then
						Just1(VBMy.DAT(JN), D, H)
						If PX = 0 Then
							UB = UB + 1
							GetCSBA(C, SS, EI, ZI)
							If ZI <= SAfter(EI + ZI) Then Exit Sub
							UA = UA + 1
						End If
					End If
				End If
			Next H
		Next D
	End Sub
	
	''' <summary>
	''' Tries the block at H first, and the one at H + 1 only if that move fails.
	''' </summary>
	Private Sub JustCPCont(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim I As Integer
		Dim T As Integer
		Dim JN As Integer
		
		UA = UA + 1
		
		For I = H To H + 1
			T = (VBMy.CTable(C, D, I))
			If T > 0 Then
				JN = T Mod 10000
				Just1(VBMy.DAT(JN), D, I)
				If PX = 0 Then
					UB = UB + 1
					Exit Sub
				End If
			End If
		Next I
	End Sub
	
	''' <summary>
	''' Tries the first block of the pair, and the second only if the first could not be moved.
	''' </summary>
	Private Sub JustSepa(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer, ByVal D2 As Integer, ByVal H2 As Integer)
		
		
		Dim T As Integer
		Dim JN As Integer
		
		UA = UA + 1
		
		T = (VBMy.CTable(C, D, H))
		If T > 0 Then
			JN = T Mod 10000
			Just1(VBMy.DAT(JN), D, H)
			
			If PX = 0 Then
				UB = UB + 1
				Exit Sub
			End If
		End If
		
		T = (VBMy.CTable(C, D2, H2))
		If T > 0 Then
			JN = T Mod 10000
			Just1(VBMy.DAT(JN), D2, H2)
			If PX = 0 Then
				UB = UB + 1
			End If
		End If
	End Sub
	
	''' <summary>
	''' Returns 1 when C appears in GC over the DSC1(K) to DSC2(K) range, and 0 otherwise, including
	''' when that range is empty.
	''' </summary>
	Private Function ExistDS(ByVal K As Integer, ByVal C As Integer) As Integer
		Dim I As Integer
		
		For I = VBMy.DSC1(K) To (VBMy.DSC2(K))
			If C = VBMy.GC(I) Then
				ExistDS = 1
				Exit Function
			End If
		Next I
		
		ExistDS = 0
	End Function
	
	Private Function ExistDK(ByVal K As Integer, ByVal C As Integer) As Integer
		Dim I As Integer
		
		For I = VBMy.DKC1(K) To (VBMy.DKC2(K))
			If C = VBMy.GC(I) Then
				ExistDK = 1
				Exit Function
			End If
		Next I
		
		ExistDK = 0
	End Function
	
	''' <summary>
	''' Moves blocks at (D, H) that carry an item of F until CheckShiyousuu passes.
	''' </summary>
	Private Sub JustShiyousuu(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim C As Integer
		Dim I As Integer
		Dim J As Integer
		Dim T As Integer
		Dim JN As Integer
		Dim SS As Integer
		' Marks the classes covered by a block that could not be moved, so that block is not
		' retried from another of its classes; class numbers must stay within 100.
		Dim WC(100) As Boolean
		
		UA = UA + 1
		
		For C = 1 To (VBMy.NC)
			If WC(C) = False Then
				T = (VBMy.CTable(C, D, H))
				If T > 0 Then
					JN = T Mod 10000
					For SS = 0 To (VBMy.DBQ(JN))
						If F = VBMy.DAF((JN + SS)) Then
							
							Just1(VBMy.DAT(JN), D, H)
							
							If PX = 0 Then
								'無事にシフトできた
								UB = UB + 1
								If CheckShiyousuu(F, D, H) Then 'シフト数OK
									Exit Sub 
								Else '同じ仕業の分も探す
									UA = UA + 1
								End If
							Else '同じ仕業がある場合
								For I = (VBMy.DBC1(JN)) To (VBMy.DBC2(JN))
									WC(VBMy.GC(I)) = True
								Next I
							End If
							
							' Only the first matching item matters, since the whole block moves.
							Exit For
						End If
					Next SS
				End If
			End If
		Next C
	End Sub
	
	Private Sub JustBunrui(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim C As Integer
		Dim SS As Integer
		Dim I As Integer
		Dim J As Integer
		Dim E2 As Long
		Dim T As Integer
		Dim JN As Integer
		Dim JH As Boolean
		Dim WC(100) As Boolean
		
		UA = UA + 1
		
		For C = 1 To (VBMy.NC)
			If WC(C) = False Then
				T = (VBMy.CTable(C, D, H))
				If T > 0 Then
					JN = T Mod 10000
					For SS = 0 To (VBMy.DBQ(JN))
						If F = VBMy.DAF((JN + SS)) Then
							I = VBMy.DAE((JN + SS))
							If I > 0 Then
								'現在の勤務種別に用いている不適合因子を除いた不適合因子テーブル
								E2 = VBMy.ETable(F, D, H) - EOne(I)
								
								'この勤務を動かすことによって解消されるかチェック
								JH = True
								If VBMy.BunruiP(F) = 1 Then
									If (E2 And EFull(I)) > 0 Then
										JH = False
									End If
								Else
									If (E2 And EEmpty(I)) > 0 Then
										JH = False
									End If
								End If
								
								If JH = False Then
									Just1(VBMy.DAT(JN), D, H)
									If PX = 0 Then
										'無事にシフトできた
										UB = UB + 1
										If CheckBunrui(F, D, H) Then
											Exit Sub 
										Else
											UA = UA + 1
										End If
									Else
										For J = (VBMy.DBC1(JN)) To (VBMy.DBC2(JN))
											WC(VBMy.GC(J)) = True
										Next J
									End If
									
									Exit For
								End If
							End If
						End If
					Next SS
				End If
			End If
		Next C
	End Sub
	
	Private Sub JustBlock(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim C As Integer
		Dim SS As Integer
		Dim I As Integer
		Dim J As Integer
		Dim T As Integer
		Dim JN As Integer
		Dim WC(100) As Boolean
		
		UA = UA + 1
		
		' Nothing is moved when the cell's ETable value is 0 or less.
		If VBMy.ETable(F, D, H) > 0 Then
			For C = 1 To (VBMy.NC)
				If WC(C) = False Then
					T = (VBMy.CTable(C, D, H))
					If T > 0 Then
						JN = T Mod 10000
						For SS = 0 To (VBMy.DBQ(JN))
							If F = VBMy.DAF((JN + SS)) Then
								I = VBMy.DAE((JN + SS))
								If I > 0 Then
									Just1(VBMy.DAT(JN), D, H)
									If PX = 0 Then
										UB = UB + 1
										If CheckBlockJust(F, D, H) Then
											Exit Sub 
										Else
											UA = UA + 1
										End If
									Else
										For J = (VBMy.DBC1(JN)) To (VBMy.DBC2(JN))
											WC(VBMy.GC(J)) = True
										Next J
									End If
									Exit For
								End If
							End If
						Next SS
					End If
				End If
			Next C
		End If
	End Sub
	
	'シフト数をチェックする
	Private Function CheckShiyousuu(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
		Dim I As Integer
		I = (VBMy.FTable(F, D, H))
		If KyoyouF Then
			' FTable packs two numbers as quotient and remainder by MMove. For example, with MMove
			' 100 the value 203 gives 2 and 3, which fails the KibouF test since 2 < 3.
			If I Mod MMove > VBMy.FKyoyou(F) Then
				' Leaving early returns the default False.
				Exit Function
			End If
		End If
		If KibouF Then
			If I >= 0 Then
				If I \ MMove < I Mod MMove Then
					Exit Function
				End If
			End If
		End If
		CheckShiyousuu = True
	End Function
	
	Private Function CheckBunrui(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
		
		Dim I As Integer
		Dim J As Integer
		Dim K As Integer
		Dim JN As Integer
		
		If Not BunruiF Then Return True
		JN = VBMy.FTable(F, D, H)
		
		' Cells with a remainder of 0 or 1 always pass.
		If (JN Mod MMove) <= 1 Then Return True
		
		' BunruiP values other than 1 and 2 always pass.
		Select Case VBMy.BunruiP(F)
			Case 1
				'空がある場合は不適合
				If (VBMy.ETable(F, D, H) And EOut) > 0 Then Exit Function
			Case 2
				J = 0
				'必要人数を満たしている
				For K = 1 To 9
					If (VBMy.ETable(F, D, H) And EFull(K)) > 0 Then
						J = J + 1
					End If
				Next K
				
				'２種以上の仕業がある場合は不適合
				If J > 1 Then Exit Function
				
		End Select
		
		CheckBunrui = True
	End Function
	
	'適正化の対象をチェックする
	Private Function CheckBlockJust(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
		Dim I As Integer
		Dim J As Integer
		Dim JH As Integer
		Dim HS As Integer
		Dim HE As Integer
		Dim K As Integer
		
		If Not BunruiF Then Return True
		
		' BunruiP 3 checks the whole day, and 4 checks the half of the day holding H, split at
		' LunchP; any other value passes.
		Select Case VBMy.BunruiP(F)
			Case 3
				HS = 1
				HE = (VBMy.DayHour(D))
			Case 4
				If H <= VBMy.LunchP Then
					HS = 1
					HE = (VBMy.LunchP)
				Else
					HS = VBMy.LunchP + 1
					HE = (VBMy.DayHour(D))
				End If
			Case Else
				Return True
		End Select
		
		J = 0
		' H is ByVal, so reusing it here does not affect the caller. The range fails as soon as
		' two different indexes from 1 to 9 match EFull, e.g. EFull(2) at period 1 and EFull(5) at
		' period 3.
		For H = HS To HE
			For I = 1 To 9
				
				If (VBMy.ETable(F, D, H) And EFull(I)) > 0 Then
					If J = 0 Then
						J = I
					Else
						If J <> I Then
							Exit Function
						End If
					End If
				End If
			Next I
		Next H
		
		CheckBlockJust = True
	End Function
	
	Private Sub Just1(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer)
		
		Dim JN As Integer
		Dim I As Integer
		Dim JO As Integer
		
		Select Case VBMy.JustifyNo
			Case 1
				'固定ブロックか適正化解除の場合
				JN = (VBMy.TTable(T, D, H))
				If JN = -1 Or JN > VBMy.FixTop Then
					' PX 99 reports a block that was not moved.
					PX = 99
					Exit Sub
				End If
				
				'業務インデックスを取得する
				I = GetI((JN))
				
				'引捨てを行う
				JO = FindTop(I, T, D, H)
				PullUp((I), (D), (JO))
				
				'I番目を含む仕業を実行する
				ExeJust(I)
				If PX = 0 Then Exit Sub '無事にシフトできた
				
				'突き落としを行う
				PushDown(I, D, JO, 0)
				' A negative PX after PushDown throws JustifyException, which the Try in JustC or
				' JustF catches, ending that whole scan.
				If PX < 0 Then
					Throw New JustifyException("")
				End If
				
			Case 2
				
				' Modes 2 and 3 never move anything, so callers of Just1 only ever see a failure.
				PX = 99
				
			Case 3
				
				VBMy.MovedF(D, H) = 3
				PX = 99
				
		End Select
	End Sub
	
	Private Sub DisplayResult(ByVal P As Integer, ByVal Q As Integer, ByVal D As String)
		
		Dim ZS As String
		
		' Nothing is listed in modes 3 and above, or when no attempt was made.
		If VBMy.JustifyNo >= 3 Then Exit Sub
		
		If UA <= 0 Then Exit Sub
		
		'ウィンドウが表示されているかチェック
		If FormResult.Visible = False Then
			'ウィンドウが表示されていない場合、初期化する
			If VBMy.JustifyNo = 1 Then
				FormResult.Text = "適正化の結果"
			Else
				FormResult.Text = "条件不適"
			End If
			
			FormResult.List1.Items.Clear()
            FormResult.Enabled = True
			FormResult.Show()
			If FormExe.Visible Then FormExe.Activate()
			
			' Done only when the window was hidden, so NChecked restarts from 0 for each newly
			' shown window.
			VBMy.UsedParaP = VBMy.ParaP
			VBMy.NChecked = 0
		End If
		
		VBMy.NChecked = VBMy.NChecked + 1
		' P and Q are stored side by side at the new NChecked position.
		VBMy.CheckedW(VBMy.NChecked) = P
		VBMy.CheckedP(VBMy.NChecked) = Q
		
		If VBMy.JustifyNo = 1 Then
			'適正化の場合
			If UA = UB Then
				ZS = "◎"
			Else
				If UB > 0 Then
					ZS = "△"
				Else
					ZS = "×"
				End If
			End If
			
			FormResult.List1.Items.Add(ZS & D)
			NJust = NJust + UA
			NOk = NOk + UB
		Else
			FormResult.List1.Items.Add("　" & D)
		End If
	End Sub
End Module
