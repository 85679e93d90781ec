' Sets up the column layouts of four shared DataTables and reacts to the return code from the
' range-selection form. gdtbMain, keyed by store and item, holds actual, budget, prior-period and
' stock figures per row; gdtbKyaku and gdtbDisp are keyed by one Object column; gdtbYosan is keyed
' by three integer columns. The range form's return code either closes both forms, cancels back to
' condition entry, switches to one of sixteen display modes, or runs the extraction. A successful
' extraction enables the mode keys and locks the conditions until cancel.
Imports cls共通処理

Partial Public Class mFrmH2507MT
	Inherits System.Windows.Forms.Form

	'--------------------------------------------
	' DataTableデータクリア
	'--------------------------------------------
	Private Sub subMainDataTable_Set()
		'集計組織
		Dim strKey() As System.Data.DataColumn

		' Clear removes rows only and keeps the columns, so the Columns.Add calls below throw a
		' DuplicateNameException if this runs a second time on the same table; the layout must be
		' built only once per table.
		gdtbMain.Clear()
		' ReDim with upper bound 1 gives two slots, indexes 0 and 1, one for each part of the
		' composite key.
		ReDim strKey(2 - 1)
		' Columns.Add returns the new DataColumn, so each key column is created and stored in the
		' key array in one step; the array order is the order Rows.Find expects its key values in.
		strKey(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
		strKey(1) = gdtbMain.Columns.Add("SYOHN", GetType(Int64))

		gdtbMain.Columns("TENPO").DefaultValue = 0
		gdtbMain.Columns("SYOHN").DefaultValue = 0
		' Assigning PrimaryKey makes the TENPO and SYOHN pair unique and disallows nulls in both,
		' so a second row with the same store and item, including the default pair 0 and 0, throws
		' on add.
		gdtbMain.PrimaryKey = strKey

		' Every column from here on is a plain data column that does not take part in the key.
		gdtbMain.Columns.Add("DBNRI", GetType(Integer))
		gdtbMain.Columns("DBNRI").DefaultValue = 0

		gdtbMain.Columns.Add("BUNRI", GetType(Integer))
		gdtbMain.Columns("BUNRI").DefaultValue = 0

		gdtbMain.Columns.Add("BUMON", GetType(Integer))
		gdtbMain.Columns("BUMON").DefaultValue = 0

		gdtbMain.Columns.Add("REPORT", GetType(Integer))
		gdtbMain.Columns("REPORT").DefaultValue = 0

		gdtbMain.Columns.Add("CLASS", GetType(Integer))
		gdtbMain.Columns("CLASS").DefaultValue = 0

		gdtbMain.Columns.Add("SIIRE", GetType(Integer))
		gdtbMain.Columns("SIIRE").DefaultValue = 0

		gdtbMain.Columns.Add("MAKER", GetType(Integer))
		gdtbMain.Columns("MAKER").DefaultValue = 0

		gdtbMain.Columns.Add("COLONO", GetType(Integer))
		gdtbMain.Columns("COLONO").DefaultValue = 0

		gdtbMain.Columns.Add("SIZENO", GetType(Integer))
		gdtbMain.Columns("SIZENO").DefaultValue = 0

		' The number 0 is converted to the column's String type, so HINBAN, NAME, COLOR and SSIZE
		' start as the text 0, while HNAME and KNAME below start as empty text.
		gdtbMain.Columns.Add("HINBAN", GetType(String))
		gdtbMain.Columns("HINBAN").DefaultValue = 0

		gdtbMain.Columns.Add("NAME", GetType(String))
		gdtbMain.Columns("NAME").DefaultValue = 0

		gdtbMain.Columns.Add("COLOR", GetType(String))
		gdtbMain.Columns("COLOR").DefaultValue = 0

		gdtbMain.Columns.Add("SSIZE", GetType(String))
		gdtbMain.Columns("SSIZE").DefaultValue = 0

		gdtbMain.Columns.Add("TANTO", GetType(Int64))
		gdtbMain.Columns("TANTO").DefaultValue = 0

		gdtbMain.Columns.Add("KISETU", GetType(Int64))
		gdtbMain.Columns("KISETU").DefaultValue = 0

		gdtbMain.Columns.Add("HNAME", GetType(String))
		gdtbMain.Columns("HNAME").DefaultValue = ""

		gdtbMain.Columns.Add("KNAME", GetType(String))
		gdtbMain.Columns("KNAME").DefaultValue = ""

		'実績項目
		gdtbMain.Columns.Add("D_KOSU", GetType(Decimal))
		' Money and count figures use Decimal, so sums and ratios built from them keep exact
		' decimal digits instead of binary rounding.
		gdtbMain.Columns("D_KOSU").DefaultValue = 0
		gdtbMain.Columns.Add("D_URKEI", GetType(Decimal))
		gdtbMain.Columns("D_URKEI").DefaultValue = 0
		gdtbMain.Columns.Add("D_DKEI", GetType(Decimal))
		gdtbMain.Columns("D_DKEI").DefaultValue = 0
		gdtbMain.Columns.Add("D_NEBIKI", GetType(Decimal))
		gdtbMain.Columns("D_NEBIKI").DefaultValue = 0
		gdtbMain.Columns.Add("D_SORI", GetType(Decimal))
		gdtbMain.Columns("D_SORI").DefaultValue = 0

		gdtbMain.Columns.Add("D_YOSAN_URKEI", GetType(Decimal))
		gdtbMain.Columns("D_YOSAN_URKEI").DefaultValue = 0
		gdtbMain.Columns.Add("D_YOSAN_SORI", GetType(Decimal))
		gdtbMain.Columns("D_YOSAN_SORI").DefaultValue = 0

		gdtbMain.Columns.Add("T_YOSAN_URKEI", GetType(Decimal))
		gdtbMain.Columns("T_YOSAN_URKEI").DefaultValue = 0
		gdtbMain.Columns.Add("T_YOSAN_SORI", GetType(Decimal))
		gdtbMain.Columns("T_YOSAN_SORI").DefaultValue = 0

		'前期KEY（商品・部門・メーカー・全体）
		gdtbMain.Columns.Add("ZD_KOSU", GetType(Decimal))
		' The ZD_ prefix mirrors the D_ columns above for KOSU, URKEI and SORI only; there is no
		' prior-period counterpart for D_DKEI or D_NEBIKI.
		gdtbMain.Columns("ZD_KOSU").DefaultValue = 0
		gdtbMain.Columns.Add("ZD_URKEI", GetType(Decimal))
		gdtbMain.Columns("ZD_URKEI").DefaultValue = 0
		gdtbMain.Columns.Add("ZD_SORI", GetType(Decimal))
		gdtbMain.Columns("ZD_SORI").DefaultValue = 0

		'判定用(1:正対象,2:負対象)
		gdtbMain.Columns.Add("TYPE", GetType(Integer))
		' With a default of 0, a row counts as neither of the two kinds listed above until code
		' sets TYPE to 1 or 2.
		gdtbMain.Columns("TYPE").DefaultValue = 0

		'正累績用
		gdtbMain.Columns.Add("ZKOSU_S", GetType(Decimal))
		' The _S and _E columns come in three pairs over the same three figures, KOSU, DKEI and
		' UKEI; the same pattern repeats with the ZAI prefix further down.
		gdtbMain.Columns("ZKOSU_S").DefaultValue = 0
		gdtbMain.Columns.Add("ZDKEI_S", GetType(Decimal))
		gdtbMain.Columns("ZDKEI_S").DefaultValue = 0
		gdtbMain.Columns.Add("ZUKEI_S", GetType(Decimal))
		gdtbMain.Columns("ZUKEI_S").DefaultValue = 0
		gdtbMain.Columns.Add("ZKOSU_E", GetType(Decimal))
		gdtbMain.Columns("ZKOSU_E").DefaultValue = 0
		gdtbMain.Columns.Add("ZDKEI_E", GetType(Decimal))
		gdtbMain.Columns("ZDKEI_E").DefaultValue = 0
		gdtbMain.Columns.Add("ZUKEI_E", GetType(Decimal))
		gdtbMain.Columns("ZUKEI_E").DefaultValue = 0
		'登録在庫
		gdtbMain.Columns.Add("SDKEI", GetType(Decimal))
		gdtbMain.Columns("SDKEI").DefaultValue = 0

		gdtbMain.Columns.Add("YOSAN_ZAIKO", GetType(Decimal))
		gdtbMain.Columns("YOSAN_ZAIKO").DefaultValue = 0

		'前年正累績用
		gdtbMain.Columns.Add("ZAIKOSU_S", GetType(Decimal))
		gdtbMain.Columns("ZAIKOSU_S").DefaultValue = 0
		gdtbMain.Columns.Add("ZAIDKEI_S", GetType(Decimal))
		gdtbMain.Columns("ZAIDKEI_S").DefaultValue = 0
		gdtbMain.Columns.Add("ZAIUKEI_S", GetType(Decimal))
		gdtbMain.Columns("ZAIUKEI_S").DefaultValue = 0
		gdtbMain.Columns.Add("ZAIKOSU_E", GetType(Decimal))
		gdtbMain.Columns("ZAIKOSU_E").DefaultValue = 0
		gdtbMain.Columns.Add("ZAIDKEI_E", GetType(Decimal))
		gdtbMain.Columns("ZAIDKEI_E").DefaultValue = 0
		gdtbMain.Columns.Add("ZAIUKEI_E", GetType(Decimal))
		gdtbMain.Columns("ZAIUKEI_E").DefaultValue = 0

		gdtbMain.Columns.Add("NKOSU", GetType(Decimal))
		gdtbMain.Columns("NKOSU").DefaultValue = 0
		gdtbMain.Columns.Add("NDKEI", GetType(Decimal))
		gdtbMain.Columns("NDKEI").DefaultValue = 0
		gdtbMain.Columns.Add("NUKEI", GetType(Decimal))
		gdtbMain.Columns("NUKEI").DefaultValue = 0
	End Sub

	'--------------------------------------------
	' DataTableデータクリア
	'--------------------------------------------
	Private Sub subKyakuDataTable_Set()
		' 客数データテーブル
		Dim strKey() As System.Data.DataColumn

		' Same rule as gdtbMain: the rows go but the columns stay, so the layout is built only
		' once.
		gdtbKyaku.Clear()
		ReDim strKey(1 - 1)
		' The key column is typed Object, so keys of any type can be stored; Rows.Find then
		' matches the stored value by equality, and the lookup value needs the same type as the
		' stored one.
		strKey(0) = gdtbKyaku.Columns.Add("KEY", GetType(Object))
		' A default of Nothing becomes DBNull, which the primary key does not allow, so every row
		' must have KEY filled in before it is added or the add throws.
		gdtbKyaku.Columns("KEY").DefaultValue = Nothing
		gdtbKyaku.PrimaryKey = strKey

		gdtbKyaku.Columns.Add("D_KYAKU", GetType(Decimal))
		gdtbKyaku.Columns("D_KYAKU").DefaultValue = 0
		gdtbKyaku.Columns.Add("ZD_KYAKU", GetType(Decimal))
		gdtbKyaku.Columns("ZD_KYAKU").DefaultValue = 0

	End Sub

	'--------------------------------------------
	' DataTableデータクリア
	'--------------------------------------------
	Private Sub subYosanDataTable_Set()
		' 予算データテーブル
		Dim strKey() As System.Data.DataColumn

		gdtbYosan.Clear()
		' Three key slots: YOSAN, TENPO and CD, in that order, so a lookup passes an array such as
		' {yosan, tenpo, cd} to Rows.Find in the same order.
		ReDim strKey(3 - 1)
		strKey(0) = gdtbYosan.Columns.Add("YOSAN", GetType(Integer))
		gdtbYosan.Columns("YOSAN").DefaultValue = 0

		strKey(1) = gdtbYosan.Columns.Add("TENPO", GetType(Integer))
		gdtbYosan.Columns("TENPO").DefaultValue = 0

		strKey(2) = gdtbYosan.Columns.Add("CD", GetType(Int64))
		gdtbYosan.Columns("CD").DefaultValue = 0

		' The key is set only after all three key columns exist, because the array must hold real
		' columns of this table.
		gdtbYosan.PrimaryKey = strKey

		gdtbYosan.Columns.Add("URIAGE", GetType(Decimal))
		gdtbYosan.Columns("URIAGE").DefaultValue = 0
		gdtbYosan.Columns.Add("ARARI", GetType(Decimal))
		gdtbYosan.Columns("ARARI").DefaultValue = 0
		gdtbYosan.Columns.Add("ZAIKO", GetType(Decimal))
		gdtbYosan.Columns("ZAIKO").DefaultValue = 0

	End Sub
	'--------------------------------------------
	' DataTableデータクリア
	'--------------------------------------------
	Private Sub subDispDataTable_Set()
		' 画面表示用DataTable
		Dim strKey() As System.Data.DataColumn

		' Same rule as the tables above: only rows are cleared, and the columns are added once.
		gdtbDisp.Clear()
		ReDim strKey(1 - 1)
		strKey(0) = gdtbDisp.Columns.Add("KEY", GetType(Object))
		gdtbDisp.Columns("KEY").DefaultValue = Nothing
		' As in gdtbKyaku, the single Object key rejects DBNull, so each display row needs its KEY
		' set before it is added.
		gdtbDisp.PrimaryKey = strKey

		gdtbDisp.Columns.Add("NAME", GetType(String))
		gdtbDisp.Columns("NAME").DefaultValue = ""

		'販売数
		gdtbDisp.Columns.Add("KOSU", GetType(Decimal))
		' Most measures below come as a Decimal column paired with a String column whose name ends
		' in S, such as KOSU_HI and KOSU_HIS, so a numeric value and its text form can be kept
		' side by side in the same row.
		gdtbDisp.Columns("KOSU").DefaultValue = 0
		gdtbDisp.Columns.Add("KOSU_KYA", GetType(Decimal))
		gdtbDisp.Columns("KOSU_KYA").DefaultValue = 0
		gdtbDisp.Columns.Add("KOSU_HI", GetType(Decimal))
		gdtbDisp.Columns("KOSU_HI").DefaultValue = 0
		gdtbDisp.Columns.Add("KOSU_ZEN", GetType(Decimal))
		gdtbDisp.Columns("KOSU_ZEN").DefaultValue = 0
		gdtbDisp.Columns.Add("KOSU_ZHI", GetType(Decimal))
		gdtbDisp.Columns("KOSU_ZHI").DefaultValue = 0
		gdtbDisp.Columns.Add("KOSU_KYAS", GetType(String))
		gdtbDisp.Columns("KOSU_KYAS").DefaultValue = ""
		gdtbDisp.Columns.Add("KOSU_HIS", GetType(String))
		gdtbDisp.Columns("KOSU_HIS").DefaultValue = ""
		gdtbDisp.Columns.Add("KOSU_ZHIS", GetType(String))
		gdtbDisp.Columns("KOSU_ZHIS").DefaultValue = ""

		'客数
		gdtbDisp.Columns.Add("KYAKU", GetType(Decimal))
		gdtbDisp.Columns("KYAKU").DefaultValue = 0
		gdtbDisp.Columns.Add("KYAKU_HI", GetType(Decimal))
		gdtbDisp.Columns("KYAKU_HI").DefaultValue = 0
		gdtbDisp.Columns.Add("KYAKU_ZEN", GetType(Decimal))
		gdtbDisp.Columns("KYAKU_ZEN").DefaultValue = 0
		gdtbDisp.Columns.Add("KYAKU_ZHI", GetType(Decimal))
		gdtbDisp.Columns("KYAKU_ZHI").DefaultValue = 0
		gdtbDisp.Columns.Add("KYAKU_HIS", GetType(String))
		gdtbDisp.Columns("KYAKU_HIS").DefaultValue = ""
		gdtbDisp.Columns.Add("KYAKU_ZHIS", GetType(String))
		gdtbDisp.Columns("KYAKU_ZHIS").DefaultValue = ""

		'売上金額
		gdtbDisp.Columns.Add("URKEI", GetType(Decimal))
		gdtbDisp.Columns("URKEI").DefaultValue = 0
		gdtbDisp.Columns.Add("DKEI", GetType(Decimal))
		gdtbDisp.Columns("DKEI").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_KYA", GetType(Decimal))
		gdtbDisp.Columns("URKEI_KYA").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_KOU", GetType(Decimal))
		gdtbDisp.Columns("URKEI_KOU").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_HI", GetType(Decimal))
		gdtbDisp.Columns("URKEI_HI").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_NEBI", GetType(Decimal))
		gdtbDisp.Columns("URKEI_NEBI").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_ZEN", GetType(Decimal))
		gdtbDisp.Columns("URKEI_ZEN").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_ZHI", GetType(Decimal))
		gdtbDisp.Columns("URKEI_ZHI").DefaultValue = 0
		gdtbDisp.Columns.Add("URKEI_HIS", GetType(String))
		gdtbDisp.Columns("URKEI_HIS").DefaultValue = ""
		gdtbDisp.Columns.Add("URKEI_ZHIS", GetType(String))
		gdtbDisp.Columns("URKEI_ZHIS").DefaultValue = ""

		'粗利益
		gdtbDisp.Columns.Add("SORI", GetType(Decimal))
		gdtbDisp.Columns("SORI").DefaultValue = 0
		gdtbDisp.Columns.Add("SORI_RITU", GetType(Decimal))
		gdtbDisp.Columns("SORI_RITU").DefaultValue = 0
		gdtbDisp.Columns.Add("SORI_HI", GetType(Decimal))
		gdtbDisp.Columns("SORI_HI").DefaultValue = 0
		gdtbDisp.Columns.Add("SORI_ZEN", GetType(Decimal))
		gdtbDisp.Columns("SORI_ZEN").DefaultValue = 0
		gdtbDisp.Columns.Add("SORI_ZHI", GetType(Decimal))
		gdtbDisp.Columns("SORI_ZHI").DefaultValue = 0
		gdtbDisp.Columns.Add("SORI_RITUS", GetType(String))
		gdtbDisp.Columns("SORI_RITUS").DefaultValue = ""
		gdtbDisp.Columns.Add("SORI_HIS", GetType(String))
		gdtbDisp.Columns("SORI_HIS").DefaultValue = ""
		gdtbDisp.Columns.Add("SORI_ZHIS", GetType(String))
		gdtbDisp.Columns("SORI_ZHIS").DefaultValue = ""


		'目標
		gdtbDisp.Columns.Add("YOS_URI", GetType(Decimal))
		gdtbDisp.Columns("YOS_URI").DefaultValue = 0
		gdtbDisp.Columns.Add("YOS_UHI", GetType(Decimal))
		gdtbDisp.Columns("YOS_UHI").DefaultValue = 0
		gdtbDisp.Columns.Add("YOS_UHIS", GetType(String))
		gdtbDisp.Columns("YOS_UHIS").DefaultValue = ""
		gdtbDisp.Columns.Add("YOS_SOR", GetType(Decimal))
		gdtbDisp.Columns("YOS_SOR").DefaultValue = 0
		gdtbDisp.Columns.Add("YOS_SHI", GetType(Decimal))
		gdtbDisp.Columns("YOS_SHI").DefaultValue = 0
		gdtbDisp.Columns.Add("YOS_SHIS", GetType(String))
		gdtbDisp.Columns("YOS_SHIS").DefaultValue = ""

		'そのほかの項目
		gdtbDisp.Columns.Add("TOTAL", GetType(Integer))
		' TOTAL is one of only two Integer columns in this table; ORDER is the other.
		gdtbDisp.Columns("TOTAL").DefaultValue = 0
		gdtbDisp.Columns.Add("ZKOSU", GetType(Decimal))
		gdtbDisp.Columns("ZKOSU").DefaultValue = 0
		gdtbDisp.Columns.Add("ZDKEI", GetType(Decimal))
		gdtbDisp.Columns("ZDKEI").DefaultValue = 0
		gdtbDisp.Columns.Add("ZUKEI", GetType(Decimal))
		gdtbDisp.Columns("ZUKEI").DefaultValue = 0

		gdtbDisp.Columns.Add("ZKOSU_S", GetType(Decimal))
		gdtbDisp.Columns("ZKOSU_S").DefaultValue = 0
		gdtbDisp.Columns.Add("ZDKEI_S", GetType(Decimal))
		gdtbDisp.Columns("ZDKEI_S").DefaultValue = 0
		gdtbDisp.Columns.Add("ZUKEI_S", GetType(Decimal))
		gdtbDisp.Columns("ZUKEI_S").DefaultValue = 0


		gdtbDisp.Columns.Add("NKOSU", GetType(Decimal))
		gdtbDisp.Columns("NKOSU").DefaultValue = 0
		gdtbDisp.Columns.Add("NDKEI", GetType(Decimal))
		gdtbDisp.Columns("NDKEI").DefaultValue = 0
		gdtbDisp.Columns.Add("NUKEI", GetType(Decimal))
		gdtbDisp.Columns("NUKEI").DefaultValue = 0

		gdtbDisp.Columns.Add("ZAIKO_HI", GetType(Decimal))
		gdtbDisp.Columns("ZAIKO_HI").DefaultValue = 0
		gdtbDisp.Columns.Add("ZAIKO_HIS", GetType(String))
		gdtbDisp.Columns("ZAIKO_HIS").DefaultValue = ""

		gdtbDisp.Columns.Add("KAITEN", GetType(Decimal))
		gdtbDisp.Columns("KAITEN").DefaultValue = 0
		gdtbDisp.Columns.Add("KAITENS", GetType(String))
		gdtbDisp.Columns("KAITENS").DefaultValue = ""

		gdtbDisp.Columns.Add("SYOUKA", GetType(Decimal))
		gdtbDisp.Columns("SYOUKA").DefaultValue = 0
		gdtbDisp.Columns.Add("SYOUKAS", GetType(String))
		gdtbDisp.Columns("SYOUKAS").DefaultValue = ""

		gdtbDisp.Columns.Add("SONEKI", GetType(Decimal))
		gdtbDisp.Columns("SONEKI").DefaultValue = 0
		gdtbDisp.Columns.Add("SONEKIS", GetType(String))
		gdtbDisp.Columns("SONEKIS").DefaultValue = ""
		'予算在庫
		gdtbDisp.Columns.Add("YOS_ZAI", GetType(Decimal))
		gdtbDisp.Columns("YOS_ZAI").DefaultValue = 0
		gdtbDisp.Columns.Add("YOS_ZHI", GetType(Decimal))
		gdtbDisp.Columns("YOS_ZHI").DefaultValue = 0
		gdtbDisp.Columns.Add("YOS_ZHIS", GetType(String))
		gdtbDisp.Columns("YOS_ZHIS").DefaultValue = ""

		' Columns.Add returns the column, so its default is set in the same statement.
		gdtbDisp.Columns.Add("ORDER", GetType(Integer)).DefaultValue = 0
	End Sub

	'------------------------------------------------------------------------------------------
	'   プリントフォーム範囲指定より
	'------------------------------------------------------------------------------------------
	Private Sub gFrmプリント範囲_Out(ByVal intRet As Integer)

		'範囲指定Object
		Dim ObjFrm As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲

		'進捗バー＆メッセージ部クリア
		ObjFrm.CntFP.mcntFPintPbar(0) = 0
		' Both progress-bar slots are zeroed before cntsubFP_Disp(6) runs, and the message is
		' emptied before cntsubFP_Disp(5) runs, so each display call shows the cleared value.
		ObjFrm.CntFP.mcntFPintPbar(1) = 0
		ObjFrm.CntFP.cntsubFP_Disp(6)
		ObjFrm.CntFP.mcntFPstrMsg = ""
		ObjFrm.CntFP.cntsubFP_Disp(5)

		'戻り値判定
		Select Case intRet
			' The contact value is copied from the range form before it closes, then this form
			' closes as well.
			Case C_F終了	'CLOSEの時
				'担当者を引き渡して終了
				glngIni担当者 = ObjFrm.glngIni担当者
				ObjFrm.Close()
				Me.Close()
			Case C_F中止	'中止の時
				ObjFrm.CntFP.mcntFPstrMsg = ""
				ObjFrm.CntFP.cntsubFP_Disp(5)
				ObjFrm.CntFP.Refresh()
				' SubFrom_UnLock undoes the SubFrom_Lock applied after a successful extraction, so
				' the conditions can be edited again.
				SubFrom_UnLock()

				' Cancel turns on keys 1, 3, 12 and 13 and turns off keys 5 to 11 and 16 to 24.
				' The settings take effect only when subFkey_Function runs after them.
				ObjFrm.Fkey(C_F終了) = True
				ObjFrm.Fkey(C_F中止) = True
				ObjFrm.Fkey(5) = False
				ObjFrm.Fkey(6) = False
				ObjFrm.Fkey(7) = False
				ObjFrm.Fkey(8) = False
				ObjFrm.Fkey(9) = False
				ObjFrm.Fkey(10) = False
				ObjFrm.Fkey(11) = False
				ObjFrm.Fkey(16) = False
				ObjFrm.Fkey(17) = False
				ObjFrm.Fkey(18) = False
				ObjFrm.Fkey(19) = False
				ObjFrm.Fkey(20) = False
				ObjFrm.Fkey(21) = False
				ObjFrm.Fkey(22) = False
				ObjFrm.Fkey(23) = False
				ObjFrm.Fkey(24) = False
				' Extract and contact keys come back on, the reverse of what a successful
				' extraction sets, so a new extraction can be run.
				ObjFrm.Fkey(C_F抽出) = True
				ObjFrm.Fkey(C_F担当) = True
				' The Fkey flags only take effect here, so every flag must be set before this
				' call.
				ObjFrm.subFkey_Function()

				' The store inputs are re-enabled and focus goes to the start date, where
				' condition entry begins.
				ObjFrm.txt店舗From.Enabled = True
				ObjFrm.cbo店舗From.Enabled = True

				ObjFrm.txt日付From.Focus()

			' Each mode key resets gintBunseki_Line to 1 and shows the mode held in one gModeData
			' slot: keys 5 to 11 map to slots 1 to 7, and keys 16 to 24 map to slots 8 to 16.
			Case 5	 ' Mode1
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(1).intMode)
			Case 6	 ' Mode2
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(2).intMode)
			Case 7	 ' Mode3
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(3).intMode)
			Case 8	 ' Mode4
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(4).intMode)
			Case 9	 ' Mode5
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(5).intMode)
			Case 10	 ' Mode6
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(6).intMode)
			Case 11	 ' Mode7
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(7).intMode)
			Case 16	 ' Mode8
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(8).intMode)
			Case 17	 ' Mode9
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(9).intMode)
			Case 18	 ' Mode10
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(10).intMode)
			Case 19	 ' Mode11
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(11).intMode)
			Case 20	 ' Mode12
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(12).intMode)
			Case 21	 ' Mode13
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(13).intMode)
			Case 22	 ' Mode14
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(14).intMode)
			Case 23	 ' Mode15
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(15).intMode)
			Case 24	 ' Mode16
				gintBunseki_Line = 1
				Call SubDisp_Main(gModeData(16).intMode)
			' Extraction runs in three gates: the condition check, the data fetch, and a record
			' count above zero. If any gate fails, the keys, the message and the lock stay as they
			' were.
			Case C_F抽出	 '実行時
				If fnc実行条件チェック() = True Then
					'実行処理
					If Fncデータ取得実行() = True Then
						If mdecRec_Cnt > 0 Then
							ObjFrm.Fkey(C_F終了) = True
							ObjFrm.Fkey(C_F中止) = True

							'Fキー設定
							For i As Integer = 1 To 16
								Select Case i
									Case 1, 2, 3, 4, 5, 6, 7
										ObjFrm.Fkey(5 + (i - 1)) = gModeData(i).blnVisible

									Case 8, 9, 10, 11, 12, 13, 14, 15, 16

										ObjFrm.Fkey(17 + (i - 9)) = gModeData(i).blnVisible

								End Select
							Next

							' Extract and contact keys go off, so the conditions cannot be re-run
							' until cancel turns them back on.
							ObjFrm.Fkey(C_F抽出) = False
							ObjFrm.Fkey(C_F担当) = False
							ObjFrm.subFkey_Function()

							ObjFrm.CntFP.mcntFPstrMsg = "範囲指定変更の場合は、中止後、条件変更を行い抽出してください。"
							ObjFrm.CntFP.cntsubFP_Disp(5)
							ObjFrm.CntFP.Refresh()

							' The form is locked last, after the keys and the message are set, and
							' stays locked until the cancel branch unlocks it.
							SubFrom_Lock()

							'１画面目にジャンプ
							gintBunseki_Line = 1

							Call SubDisp_Main(gModeData(1).intMode)

						End If
					End If
				End If

		End Select

		'解放
		ObjFrm = Nothing
		' intRet is passed ByVal, so setting it to Nothing only sets the local copy to 0 and
		' leaves the caller's value unchanged.
		intRet = Nothing

	End Sub	'gFrmプリント範囲_Out


End Class
