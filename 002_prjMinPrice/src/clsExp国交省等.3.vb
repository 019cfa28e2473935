' These routines work out, for one estimate index nMit, a chain of cost tiers in accumulation
' mode: the image-up amount, net construction cost, site management cost, equipment indirect cost
' and construction cost. They all read and write the nMit entries of the class-wide arrays m計算,
' m金額, m合算, m対象, m補正, m積上 and mnExpPer. The 合算 flag decides whether the combined totals in m合算 are
' updated alongside m金額. Each tier sums amounts written by an earlier one, so the results depend
' on calling them in the order they appear. Every routine swallows runtime errors and clears Err,
' so a failure leaves partial values instead of raising.
Option Strict Off
Option Explicit On

Partial Friend Class clsExp国交省等
	
	
	
	''' <summary>
	''' Works out the image-up base amount, its rate (by range, formula or fixed amount) and the
	''' truncated image-up amount; Sum_Exp_純工事費 later adds that amount in.
	''' </summary>
	Private Sub Sum_Exp_ImageUp(ByRef nMit As Short)
		'******************************************
		' 概要          : 積上げモード　合計処理計算　イメージアップ
		'               : 純工事費計算前の計算をする
		' 機能          :
		' 返り値        : 性能表用(合算), 性能内訳書(各内訳書)
		' 機能説明      :
		' 備考          :
		' 作成日        : 04/12/01
		'******************************************
		Dim バツグンのイメージアップ補正額 As Decimal
		
		' A failing step is skipped and the next one still runs; Err is cleared at the end so
		' callers never see it.
		On Error Resume Next
		
		'経費補正の影響を受けないためここで計算できる
		With mDisp
			' With the image-up display off, every ImageUp value from an earlier run is left as it
			' was.
			If .ImageUp.Value = False Then Exit Sub
			Select Case m合算(nMit).合算
				Case True       ' 合算する
					m計算(nMit).ImageUp = m合算(nMit).直接工事費
				Case Else
					m計算(nMit).ImageUp = m金額(nMit).直接工事費
			End Select
			With m補正(nMit).共通仮設費
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .桁等購入
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .支給品
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .機器単体費
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .工場製作原価
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .土壌調査等費
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .現場発生材
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .管材費
				m計算(nMit).ImageUp = m計算(nMit).ImageUp + .補正額
			End With
			' Disposal cost inside direct cost is taken out, so it never counts toward image-up.
			m計算(nMit).ImageUp = m計算(nMit).ImageUp - m補正(nMit).処分費.直工内処分費
			If .ImageUp.Value = True And mnExpDou(nMit).ImageUp <> EnumExpDou.金額固定 Then
				' イメージアップ対象額
				Select Case mnExpDou(nMit).ImageUp
					Case EnumExpDou.率変動
						Select Case geExp
							' These user modes always take the flat upper rate Field4, whatever
							' the amount.
							Case geExpDisp.eUser1, _
								 geExpDisp.eUser2, _
								 geExpDisp.eUser3, _
								 geExpDisp.eUser4, _
								 geExpDisp.eUser5
								'グラウンドアンカー
								mnExpPer(nMit).ImageUp.基本率 = 経費範囲.ImageUp.Field4
							Case Else
								'鉄鋼橋上部工の事業損失防止施設に関しては事業損失防止施設を含まない
								Select Case geExp
									' For eKouwan only, 事業損失防止費 is added to the lookup amount.
									' Amounts up to Field5 get the flat rate Field1, amounts up to
									' Field6 use the formula, and larger ones get Field4.
									Case geExpDisp.eKouwan
										バツグンのイメージアップ補正額 = m計算(nMit).ImageUp + m補正(nMit).共通仮設費.事業損失防止費
										Select Case バツグンのイメージアップ補正額
											Case Is <= 経費範囲.ImageUp.Field5
												mnExpPer(nMit).ImageUp.基本率 = 経費範囲.ImageUp.Field1
											Case Is <= 経費範囲.ImageUp.Field6
												' Rate = round(amount ^ Field3 × Field2, 2); e.g.
												' amount 10,000,000 with Field3 = -0.1 and Field2 =
												' 50 gives 10^-0.7 × 50 ≈ 9.98.
												mnExpPer(nMit).ImageUp.基本率 = GW_Round((( _
																				  バツグンのイメージアップ補正額 ^ 経費範囲.ImageUp.Field3) * _
																				  経費範囲.ImageUp.Field2), _
																				  2)
											Case Else
												mnExpPer(nMit).ImageUp.基本率 = 経費範囲.ImageUp.Field4
										End Select
									Case Else
										バツグンのイメージアップ補正額 = m計算(nMit).ImageUp
										Select Case バツグンのイメージアップ補正額
											' Outside eKouwan there is no Field5 tier: a zero or
											' negative amount gives rate 0, and everything up to
											' Field6 uses the formula.
											Case Is <= 0
												mnExpPer(nMit).ImageUp.基本率 = 0
											Case Is <= 経費範囲.ImageUp.Field6
												mnExpPer(nMit).ImageUp.基本率 = GW_Round((( _
																				  バツグンのイメージアップ補正額 ^ 経費範囲.ImageUp.Field3) * _
																				  経費範囲.ImageUp.Field2), _
																				  2)
											Case Else
												mnExpPer(nMit).ImageUp.基本率 = 経費範囲.ImageUp.Field4
										End Select
								End Select
						End Select
				End Select
			End If
			Select Case mnExpDou(nMit).ImageUp
				Case EnumExpDou.金額固定
					m対象(nMit).ImageUp = m計算(nMit).ImageUp
					' Fixed amount: the rate is worked back from the entered amount, e.g.
					' 1,234,000 / 50,000,000 × 100 = 2.468, rounded up to 2.47. A zero target
					' gives rate 0, so there is no division by zero.
					If mnExp.ImageUp.基本率.Value = 1 And m対象(nMit).ImageUp > 0 Then
						mnExpPer(nMit).ImageUp.全体率 = RoundUp(m金額(nMit).ImageUp / m対象(nMit).ImageUp * 100, 2)
					Else
						mnExpPer(nMit).ImageUp.全体率 = 0
					End If
					mnExpPer(nMit).ImageUp.基本率 = mnExpPer(nMit).ImageUp.全体率
					mnExpPer(nMit).ImageUp.工事場所区分 = 0
				Case Else
					' A base rate value of 0 switches the charge off, and both amounts become 0.
					Select Case mnExp.ImageUp.基本率.Value
						Case Is <> 0
							mnExpPer(nMit).ImageUp.全体率 = mnExpPer(nMit).ImageUp.基本率 + mnExpPer(nMit).ImageUp.工事場所区分
							Select Case geExp
								Case geExpDisp.eKouwan
									' The eKouwan target leaves out the common temporary cost
									' corrections and only removes the disposal cost.
									m対象(nMit).ImageUp = m金額(nMit).直接工事費 - m補正(nMit).処分費.直工内処分費
									m合算(nMit).ImageUp = m合算(nMit).直接工事費 - m補正(nMit).処分費.直工内処分費
								Case Else
									m対象(nMit).ImageUp = m金額(nMit).直接工事費
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.桁等購入
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.支給品
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.機器単体費
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.工場製作原価
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.土壌調査等費
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.現場発生材
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.管材費
									m対象(nMit).ImageUp = m対象(nMit).ImageUp + m補正(nMit).共通仮設費.補正額
									m対象(nMit).ImageUp = m対象(nMit).ImageUp - m補正(nMit).処分費.直工内処分費
									
									m合算(nMit).ImageUp = m合算(nMit).直接工事費
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.桁等購入
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.支給品
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.機器単体費
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.工場製作原価
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.土壌調査等費
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.現場発生材
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.管材費
									m合算(nMit).ImageUp = m合算(nMit).ImageUp + m補正(nMit).共通仮設費.補正額
									m合算(nMit).ImageUp = m合算(nMit).ImageUp - m補正(nMit).処分費.直工内処分費
									
									Select Case geExp
										Case geExpDisp.eKokudo, _
											 geExpDisp.eTosi, _
											 geExpDisp.eTotikairyo, _
											 geExpDisp.eRindou, _
											 geExpDisp.eSuidou
											'国土、都市、土地改良、林道、水道の場合
											'直工対象用基礎額 > 上限 then 上限
											If m対象(nMit).ImageUp > 経費範囲.ImageUp.Field6 Then
												m対象(nMit).ImageUp = 経費範囲.ImageUp.Field6
											End If
											If m合算(nMit).ImageUp > 経費範囲.ImageUp.Field6 Then
												m合算(nMit).ImageUp = 経費範囲.ImageUp.Field6
											End If
									End Select
							End Select
							' Amounts are truncated to thousands, e.g. 48,500,000 × 2.47% =
							' 1,197,950, which becomes 1,197,000. A target of zero or less gives
							' 0.
							If m対象(nMit).ImageUp > 0 Then
								Select Case m合算(nMit).合算
									Case True       ' 合算する
										m金額(nMit).ImageUp = RoundDown(m対象(nMit).ImageUp * (mnExpPer(nMit).ImageUp.全体率 / 100), -3)
										m合算(nMit).ImageUp = RoundDown(m合算(nMit).ImageUp * (mnExpPer(nMit).ImageUp.全体率 / 100), -3)
									Case Else
										m金額(nMit).ImageUp = RoundDown(m対象(nMit).ImageUp * (mnExpPer(nMit).ImageUp.全体率 / 100), -3)
								End Select
							Else
								Select Case m合算(nMit).合算
									Case True       ' 合算する
										m金額(nMit).ImageUp = 0
										m合算(nMit).ImageUp = 0
									Case Else
										m金額(nMit).ImageUp = 0
								End Select
							End If
						Case Else
							Select Case m合算(nMit).合算
								Case True       ' 合算する
									m金額(nMit).ImageUp = 0
									m合算(nMit).ImageUp = 0
								Case Else
									m金額(nMit).ImageUp = 0
							End Select
					End Select
			End Select
		End With
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Net construction cost is direct cost plus the rate-based common temporary cost, the
	''' accumulated common temporary cost and the image-up amount. This is done for m金額, and also
	''' for m合算 when combined.
	''' </summary>
	Private Sub Sum_Exp_純工事費(ByRef nMit As Short)
		'******************************************
		' 概要          : 積上げモード　合計処理計算　純工事費
		'               : 処分費の純工事費への加算を考慮
		' 機能          :
		' 返り値        : 性能表用(合算), 性能内訳書(各内訳書)
		' 機能説明      :
		' 備考          :
		' 作成日        : 04/12/05
		'******************************************
		On Error Resume Next
		
		'経費補正の影響を受けないためここで計算できる
		With mDisp
			Select Case m合算(nMit).合算
				Case True       ' 合算する
					m金額(nMit).純工事費 = m金額(nMit).直接工事費 + _
										  m金額(nMit).共通仮設費 + _
										  m積上(nMit).共通仮設費 + _
										  m金額(nMit).ImageUp
					'直接工事費(共通仮設費含む)の算出
					m合算(nMit).純工事費 = m合算(nMit).直接工事費 + _
										  m合算(nMit).共通仮設費 + _
										  m積上(nMit).共通仮設費 + _
										  m合算(nMit).ImageUp
				Case Else
					m金額(nMit).純工事費 = m金額(nMit).直接工事費 + _
										  m金額(nMit).共通仮設費 + _
										  m積上(nMit).共通仮設費 + _
										  m金額(nMit).ImageUp
			End Select
		End With
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Picks the site management type rate from the net construction cost, sums the rate
	''' corrections into a total rate and applies it, or works the rate back from a fixed amount.
	''' </summary>
	Private Sub Sum_Exp_現場管理費(ByRef nMit As Short)
		'******************************************
		' 概要          : 積上げモード　合計処理計算　経費一覧表 現場管理積上計算
		' 機能          :
		' 返り値        : 性能表用(合算), 性能内訳書(各内訳書)
		' 機能説明      :
		' 備考          :
		' 作成日        : 04/12/05
		'******************************************
		Dim 現場管理対象額 As Decimal
		Dim dblIntMount As Decimal
		
		On Error Resume Next
		
		' The rate lookup basis is the combined net cost when 合算 is set, otherwise this index's
		' own net cost.
		Select Case m合算(nMit).合算
			Case True       ' 合算する
				m計算(nMit).純工事費 = m合算(nMit).純工事費
			Case Else
				m計算(nMit).純工事費 = m金額(nMit).純工事費
		End Select
		' Called only after m計算.純工事費 has been set for this index.
		Call Get_処分費_現場管理費(nMit)
		' 工種区分率
		If mnExpDou(nMit).現場管理費 = EnumExpDou.率変動 Then
			Select Case geExp
				Case geExpDisp.eDouro
					' eDouro has no upper tier: everything above Field5 uses the formula.
					Select Case m計算(nMit).純工事費
						Case Is <= 経費範囲.現場管理費.Field5
							mnExpPer(nMit).現場管理費.工種区分 = 経費範囲.現場管理費.Field1
						Case Else
							mnExpPer(nMit).現場管理費.工種区分 = GW_Round((( _
																			m計算(nMit).純工事費 ^ 経費範囲.現場管理費.Field3) * _
																			経費範囲.現場管理費.Field2), _
																			2)
					End Select
				Case geExpDisp.eOkugai
					Select Case m計算(nMit).純工事費
						Case Is <= 経費範囲.現場管理費.Field5   ' 一律率
							mnExpPer(nMit).現場管理費.工種区分 = 経費範囲.現場管理費.Field1
						Case Is <= 経費範囲.現場管理費.Field6   ' 算出Max
							' eOkugai scales the amount by 0.001 before the power, e.g. 80,000,000
							' becomes 80,000.
							mnExpPer(nMit).現場管理費.工種区分 = GW_Round((( _
																			(m計算(nMit).純工事費 * 0.001) ^ 経費範囲.現場管理費.Field3) * _
																			経費範囲.現場管理費.Field2), _
																			2)
						Case Else
							mnExpPer(nMit).現場管理費.工種区分 = 経費範囲.現場管理費.Field4 ' 一律率
					End Select
				Case Else
					Select Case m計算(nMit).純工事費
						Case Is <= 経費範囲.現場管理費.Field5   ' 一律率
							mnExpPer(nMit).現場管理費.工種区分 = 経費範囲.現場管理費.Field1
						Case Is <= 経費範囲.現場管理費.Field6   ' 算出Max
							mnExpPer(nMit).現場管理費.工種区分 = GW_Round((( _
																			m計算(nMit).純工事費 ^ 経費範囲.現場管理費.Field3) * _
																			経費範囲.現場管理費.Field2), _
																			2)
						Case Else
							mnExpPer(nMit).現場管理費.工種区分 = 経費範囲.現場管理費.Field4 ' 一律率
					End Select
			End Select
		End If
		With mnExpPer(nMit)
			'現場管理費,率の合計
			Select Case geExp
				Case geExpDisp.eKokudo
					' A zero 大都市補正 is treated as 1, so the multiplier never wipes out the type
					' rate.
					If .現場管理費.大都市補正 = 0 Then .現場管理費.大都市補正 = 1
					'国交省は大都市補正あり
					.現場管理費.全体率 = GW_Round(.現場管理費.工種区分 * .現場管理費.大都市補正, 2) + _
										.現場管理費.工事場所区分 + _
										.現場管理費.時期補正 + _
										.現場管理費.砂防補正
				Case geExpDisp.eRindou
					.現場管理費.全体率 = .現場管理費.工種区分 + _
										.現場管理費.工事場所区分 + _
										.現場管理費.時期補正 + _
										.現場管理費.砂防補正
				' Modes other than eKokudo and eRindou leave 砂防補正 out of the total.
				Case Else
					.現場管理費.全体率 = .現場管理費.工種区分 + _
										.現場管理費.工事場所区分 + _
										.現場管理費.時期補正
			End Select
			
			Select Case mnExpDou(nMit).現場管理費
				Case EnumExpDou.金額固定
					' With a fixed amount the rate is worked back from it. The corrections are
					' reset and 大都市補正 is set to 1, so the total rate equals the derived type rate.
					Select Case GW_RoundDown(m対象(nMit).純工事費, 0)
						Case Is > 0
							.現場管理費.工種区分 = RoundUp(m金額(nMit).現場管理費 / m対象(nMit).純工事費 * 100, 2)
						Case Else
							.現場管理費.工種区分 = ThatsNullNum("0", 0)
					End Select
					.現場管理費.全体率 = .現場管理費.工種区分
					.現場管理費.工事場所区分 = 0
					.現場管理費.砂防補正 = 0
					.現場管理費.時期補正 = 0
					.現場管理費.大都市補正 = 1
				Case Else
					Select Case m合算(nMit).合算
						Case True       ' 合算する
							' m金額 is based on m対象.純工事費 while m合算 is based on m計算.純工事費. Rounding
							' position (negated) and kind come from the per-index 切捨 settings.
							m金額(nMit).現場管理費 = RoundExpPrice( _
									(m対象(nMit).純工事費 * (.現場管理費.全体率 / 100)), _
									-mDisp.現場管理費の切捨.Pos(nMit), _
									mDisp.現場管理費の切捨.Kind(nMit))
							m合算(nMit).現場管理費 = RoundExpPrice( _
									(m計算(nMit).純工事費 * (.現場管理費.全体率 / 100)), _
									-mDisp.現場管理費の切捨.Pos(nMit), _
									mDisp.現場管理費の切捨.Kind(nMit))
						Case Else
							m金額(nMit).現場管理費 = RoundExpPrice( _
									(m対象(nMit).純工事費 * (.現場管理費.全体率 / 100)), _
									-mDisp.現場管理費の切捨.Pos(nMit), _
									mDisp.現場管理費の切捨.Kind(nMit))
					End Select
			End Select
		End With
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Only for eKokudo with the equipment indirect display on. Engineer indirect cost plus
	''' equipment management cost make up 機器間接費, which Sum_Exp_工事原価 adds in.
	''' </summary>
	Private Sub Sum_Exp_機器間接費(ByRef nMit As Short)
		'******************************************
		' 概要          : 積上げモード　合計処理計算　経費一覧表 機器間処理計算
		' 機能          :
		' 返り値        : 性能表用(合算), 性能内訳書(各内訳書)
		' 機能説明      :
		' 備考          :
		' 作成日        : 04/12/05
		'******************************************
		Dim i As Integer
		Dim 技術者格差 As Decimal
		Dim 技術者間接費金額 As Decimal
		Dim 化合格差 As Decimal
		Dim 化合間接費金額 As Decimal
		Dim 国直技術者間接費 As Decimal
		Dim 化合直技術者間接費 As Decimal
		Dim 機器管理費金額 As Decimal
		
		Dim vntErr(1) As Object
		
		On Error Resume Next
		
		If geExp = geExpDisp.eKokudo Then Else Exit Sub
		' 機器間接費表示 無の場合
		If mDisp.機器間接費.Value Then Else Exit Sub
		
		With mDisp
			Select Case mnExpDou(nMit).技術者間接費
				' A fixed engineer indirect amount is kept exactly as entered.
				Case EnumExpDou.金額固定
					'処理なし
				Case Else
					技術者間接費金額 = 0
					
					'技術者間接費の計算(国直)
					国直技術者間接費 = mcGijyutusyaNum(0, nMit) * mcGijyutusyaPrice(0, nMit) + mcGijyutusyaNum(1, nMit) * mcGijyutusyaPrice(1, nMit)
					国直技術者間接費 = 国直技術者間接費 * mnExpPer(nMit).機器間接費.技術者間接費
					技術者間接費金額 = 技術者間接費金額 + 国直技術者間接費 * 0.01
					
					'技術者間接費の計算(準共)
					国直技術者間接費 = mcGijyutusyaNumSI(0, nMit) * mcGijyutusyaPrice(0, nMit) + mcGijyutusyaNumSI(1, nMit) * mcGijyutusyaPrice(1, nMit)
					国直技術者間接費 = 国直技術者間接費 * mnExpPer(nMit).機器間接費.技術者間接費SI
					技術者間接費金額 = 技術者間接費金額 + 国直技術者間接費 * 0.01
					技術者間接費金額 = RoundDown(技術者間接費金額, -3)
					'金額欄の対象額は
					Select Case m合算(nMit).合算
						Case True       ' 合算する
							m金額(nMit).技術者間接費 = 技術者間接費金額
							m合算(nMit).技術者間接費 = 技術者間接費金額
						Case Else
							m金額(nMit).技術者間接費 = 技術者間接費金額
					End Select
			End Select
			
			' The target is the equipment unit cost correction with its sign flipped.
			m対象(nMit).機器単体費 = -m補正(nMit).共通仮設費.機器単体費
			
			If mnExpDou(nMit).機器管理費 = EnumExpDou.率変動 Then
				Select Case m対象(nMit).機器単体費
					Case Is <= 経費範囲.機器管理費.Field5
						mnExpPer(nMit).機器間接費.機器管理費基本 = 経費範囲.機器管理費.Field1
					' The upper tier uses a strict >, so an amount exactly at Field6 still goes
					' through the formula.
					Case Is > 経費範囲.機器管理費.Field6
						mnExpPer(nMit).機器間接費.機器管理費基本 = 経費範囲.機器管理費.Field4
					Case Else
						mnExpPer(nMit).機器間接費.機器管理費基本 = GW_Round((( _
																			m対象(nMit).機器単体費 ^ 経費範囲.機器管理費.Field3) * _
																			経費範囲.機器管理費.Field2), _
																			2)
				End Select
			End If
			
			' Total rate = base × correction, rounded to 2 places; e.g. 3.25 × 1.1 = 3.575, which
			' becomes 3.58.
			mnExpPer(nMit).機器間接費.機器管理費全体 = GW_Round(mnExpPer(nMit).機器間接費.機器管理費基本 * mnExpPer(nMit).機器間接費.機器管理補正, 2)
			
			' 機器管理費の金額
			Select Case mnExpDou(nMit).機器管理費
				' Fixed amount: the base rate is worked back from it and the correction is set to
				' 0, after the total rate above was already computed.
				Case EnumExpDou.金額固定
					Select Case GW_RoundDown(m対象(nMit).機器単体費, 0)
						Case Is > 0
							mnExpPer(nMit).機器間接費.機器管理費基本 = RoundUp(m金額(nMit).機器管理費 / m対象(nMit).機器単体費 * 100, 2)
						Case Else
							mnExpPer(nMit).機器間接費.機器管理費基本 = ThatsNullNum("0", 0)
					End Select
					mnExpPer(nMit).機器間接費.機器管理補正 = 0
				Case Else
					Select Case m合算(nMit).合算
						Case True       ' 合算する
							m金額(nMit).機器管理費 = RoundDown( _
													 (m対象(nMit).機器単体費 * (mnExpPer(nMit).機器間接費.機器管理費全体 / 100)), -3)
							m合算(nMit).機器管理費 = RoundDown( _
													 (m対象(nMit).機器単体費 * (mnExpPer(nMit).機器間接費.機器管理費全体 / 100)), -3)
						Case Else
							m金額(nMit).機器管理費 = RoundDown( _
													 (m対象(nMit).機器単体費 * (mnExpPer(nMit).機器間接費.機器管理費全体 / 100)), -3)
					End Select
			End Select
			
			' The equipment indirect cost is simply the engineer indirect part plus the management
			' part, from whichever arrays apply.
			Select Case m合算(nMit).合算
				Case True       ' 合算する
					m金額(nMit).機器間接費 = m金額(nMit).技術者間接費 + _
											  m金額(nMit).機器管理費
					m合算(nMit).機器間接費 = m合算(nMit).技術者間接費 + _
											  m合算(nMit).機器管理費
				Case Else
					m金額(nMit).機器間接費 = m金額(nMit).技術者間接費 + _
											  m金額(nMit).機器管理費
			End Select
		End With
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Construction cost is net cost plus rate-based site management, accumulated site management
	''' and equipment indirect cost. The combined version is filled only when 合算 is set.
	''' </summary>
	Private Sub Sum_Exp_工事原価(ByRef nMit As Short)
		'******************************************
		' 概要          : 積上げモード　合計処理計算　経費一覧表 工事原価積上計算
		' 機能          :
		' 返り値        : 性能表用(合算), 性能内訳書(各内訳書)
		' 機能説明      :
		' 備考          :
		' 作成日        : 04/12/05
		'******************************************
		On Error Resume Next
		
		With mDisp
			Select Case m合算(nMit).合算
				Case True       ' 合算する
					m金額(nMit).工事原価 = m金額(nMit).純工事費 + _
										  m金額(nMit).現場管理費 + _
										  m積上(nMit).現場管理費 + _
										  m金額(nMit).機器間接費
					m合算(nMit).工事原価 = m合算(nMit).純工事費 + _
										  m合算(nMit).現場管理費 + _
										  m積上(nMit).現場管理費 + _
										  m合算(nMit).機器間接費
				Case Else
					m金額(nMit).工事原価 = m金額(nMit).純工事費 + _
										  m金額(nMit).現場管理費 + _
										  m積上(nMit).現場管理費 + _
										  m金額(nMit).機器間接費
			End Select
		End With
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
End Class
