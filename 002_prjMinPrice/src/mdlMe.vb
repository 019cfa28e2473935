Option Strict Off
Option Explicit On

''' <summary>
''' 経費プログラムの共通定義 (経費の種類・データキー Mdl・グリッドの列番号・全体で使う変数)。
''' </summary>
Friend Module mdlMe

	Public Const MODULE_NAME As String = "prjMinPrice"

	'経費の種類 (値は Expenses/ExpOption の Big)
	Public Enum geExpDisp
		''' <summary>
		''' Values 1 to 17 match the order of the items in frmHead's list, where 7 and 8 disable
		''' calculation. Values 18 to 20 have no item in that list.
		''' </summary>
		eNone = 0
		eKokudo = 1         '国土交通省
		eTotikairyo = 2     '土地改良
		eRindou = 3         '林道
		eDouro = 4          '道路
		eTosi = 5           '都市土木
		eKouwan = 6         '港湾
		eKoukyo = 7         '公共建築
		eMinkan = 8         '民間
		eOkugai = 9         '屋外整備
		eSuidou = 10        '水道
		eSuidouSai = 11     '水道災害
		eDenki = 12         '電力
		eUser1 = 13
		eUser2 = 14
		eUser3 = 15
		eUser4 = 16
		eUser5 = 17
		eUserPublic = 18
		eKokudoUnit = 19    '国交省ユニットプライス
		eUserUnit = 20      'ユーザユニットプライス
	End Enum

	'計算中の経費の種類
	Public geExp As geExpDisp

	'経費データのキー (Mdl)
	Public Const meMdl工種区分 As Short = 2
	Public Const meMdl工事場所区分 As Short = 5
	Public Const meMdl前払金割合区分 As Short = 7
	Public Const meMdl施工時期補正地域 As Short = 9
	Public Const meMdl契約保障 As Short = 10
	Public Const meMdl輸送 As Short = 11
	Public Const meMdl作業torii As Short = 13
	Public Const meMdl道路条件補正区分 As Short = 14
	Public Const meMdl丸め位置 As Short = 15
	Public Const meMdl合計丸め位置 As Short = 16
	Public Const meMdlImage_Up As Short = 17
	Public Const meMdlTAX As Short = 18
	Public Const meMdlExpDisp As Short = 19
	Public Const meMdl補正 As Short = 22
	Public Const meMdl施工時期補正開始 As Short = 24
	Public Const meMdl施工時期補正終了 As Short = 25
	Public Const meMdl大都市補正 As Short = 27
	Public Const meMdl機械経費計上 As Short = 29
	Public Const meMdl機器間接費 As Short = 35
	Public Const meMdl機械set As Short = 37
	Public Const meMdl比率 As Short = 51
	Public Const meMdl比率_1 As Short = 52
	Public Const meMdl比率_2 As Short = 53
	Public Const meMdl比率_3 As Short = 54
	Public Const meMdl比率_4 As Short = 55
	Public Const meMdl比率_5 As Short = 56
	Public Const meMdl比率_7 As Short = 58
	Public Const meMdl直接工事費 As Short = 150
	Public Const meMdl現場管理費 As Short = 151
	Public Const meMdl一般管理費等 As Short = 152
	Public Const meMdl調整値 As Short = 160
	Public Const meMdl内消費税相当額 As Short = 161
	Public Const meMdl外消費税相当額 As Short = 162
	Public Const meMdl共通費率丸め As Short = 201
	Public Const meMdl現場管理費率丸め As Short = 202
	'この経費プログラムでは使わないキー (他のキーと重ならない値)
	Public Const meMdl年間延労働時間 As Short = 901
	Public Const meMdl労働時間 As Short = 902
	Public Const meMdl下請組立補正 As Short = 903
	Public Const meMdl貯蔵品 As Short = 904
	Public Const meMdl消費税 As Short = 905
	Public Const meMdl共通費 As Short = 906
	Public Const meMdl起終点 As Short = 907
	Public Const meMdl下請加工補正区分 As Short = 908
	Public Const meMdl補正対象額 As Short = 909
	Public Const meMdl登録申請者 As Short = 910
	Public Const meMdl工期 As Short = 911
	Public Const meMdl当初契約 As Short = 912

	'施工時期補正の補正方法 (補正Index)
	Public Const SetManualRate As Short = 1    '率を入力
	Public Const SetCalRate As Short = 2       '緊急工事の率を計算

	'工種区分の値
	Public Enum cgCommon
		eKai = 2            '河川・砂防
	End Enum
	Public Enum geExp共通
		道路除雪 = 7
	End Enum

	'コードの桁数
	Public Enum Code桁数
		明細 = 10
		手入力 = 15
	End Enum

	'frmHead._GridHead_1 の見積ごとの列 (数量・単価・金額)
	Public Enum genumColHead1Index
		''' <summary>
		''' These are offsets inside each estimate's three-column block in _GridHead_1. GetColHead1
		''' adds nMit*3, and the edit check tests e.Col Mod 3 against eTotal1.
		''' </summary>
		eQuant1 = 0
		ePrice1 = 1
		eTotal1 = 2
	End Enum

	'データベース
	Public gclsDbExp As classHandleDatabase         '経費マスター (File\LpExp.mdb)
	''' <summary>
	''' StartUp opens each of the three connections, and Main closes them after the main form
	''' closes.
	''' </summary>
	Public gclsDbWork As classHandleDatabase        '作業用 (File\LpExpWork.mdb)
	Public gclsDbCyvirel As classHandleDatabase     '単価 (File\Data\LpCyvirel.mdb)

	'経費データ
	Public gclsDataExp As New classDataExp
	''' <summary>
	''' gclsDataPublic is refilled by Set_公共データ each time the conditions screen opens.
	''' </summary>
	Public gclsDataPublic As New classDataPublic
	''' <summary>
	''' Rebuilt by Set_使用単価 at the start of each calculation.
	''' </summary>
	Public gclsDataUsedCris As New classDataUsedCris

	'経費条件の画面 (機器間接費・施工時期補正の画面から呼び戻す)
	Public dlgExpCalc As formExpCalc

	''' <summary>
	''' Ends with \ because file names are appended directly, for example "File\LpExp.mdb".
	''' </summary>
	Public gLpPath As String = ""               'プログラムのフォルダ (\ で終わる)
	''' <summary>
	''' Indexes 7 to 14 are set at startup.
	''' </summary>
	Public gLpWord(14) As String                '用語
	Public gCboItem(0) As Integer               '選択中の見積 (1～4)
	Public gMoveWay(21) As Short                '数量の丸め桁など
	Public gsMitTitle1 As String = "工事価格"
	Public gsMitTitle3 As String = "管理工事価格"
	Public gsMitTitle4 As String = "工事費"
	''' <summary>
	''' Replaced at startup by the caption height plus twice the frame border height.
	''' </summary>
	Public gTitleHeight As Integer = 20
	''' <summary>
	''' Both elements are set to 1 at startup.
	''' </summary>
	Public gUseCyvirelNo(0, 1) As Integer       '単価の列 (Price<n>)
	Public gSetPos(1) As Integer

	'公共建築の経費グリッドの列 (formExpCalc が書く)
	Public gCol_Expカテゴリ As Integer
	Public gCol_ExpVal As Integer
	Public gCol_ExpOpt As Integer
	Public gCol_ExpName As Integer
	Public gCol_ExpToolTip As Integer
	Public gCol_Kind_G As Integer
	Public gCol_Fix_G As Integer
	Public gCol_Mdl1_G As Integer
	Public gCol_Result1_G As Integer
	Public gCol_Name1_G As Integer
	Public gCol_Total1_G As Integer
	Public gCol_Mdl2_G As Integer
	Public gCol_Result2_G As Integer
	Public gCol_Name2_G As Integer
	Public gCol_Total2_G As Integer

End Module

'画面の色
Friend Class Color_Value
	Friend Enum 工種の背景色 As Integer
		Level4 = &HC0FFFF
	End Enum
End Class
