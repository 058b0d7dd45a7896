' Defines the full column schema of the form's shared table gdtbMain, in one routine that must run
' before any row is added to it. It empties the table's rows, builds a three-column composite
' primary key, then appends every other column in a fixed sequence. Each column gets a non-null
' default: 0 for numeric columns and a single space for string columns. Columns come in repeated
' families: six numbered slots for each of the SYO, INN, TUI and TA groups, each with _CD, _NIN,
' _TAN and _KIN plus a _FLG column added later, and amount blocks of six fields ending in _KIN,
' _RITU, _TESU, _GEN, _STMP and _SOU. Anything that fills or reads gdtbMain relies on these exact
' names and types, so renaming or retyping a column here changes what every user of the table
' sees.
Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

#Region "メイン画面 データテーブル定義"

    '-------------------------------------------------------------------------------
    '　処理概要::　メイン画面データテーブルの定義設定処理
    '-------------------------------------------------------------------------------
    Private Sub subMainDataTable_Set()

        'メイン画面用データテーブル作成
        gdtbMain.Clear()
        ' Clear above removes rows but leaves existing columns in place, so every Columns.Add
        ' below requires a table that has no columns yet. A second call on the same table instance
        ' would reach an already-existing name and throw DuplicateNameException. The VB upper
        ' bound 2 gives three elements, indices 0 to 2, one per key column.
        Dim pclmPrimaryKey(2) As DataColumn
        ' Columns.Add returns the new DataColumn, which goes straight into the key array. The
        ' three key columns are added first, so they occupy ordinals 0, 1 and 2 of the table.
        pclmPrimaryKey(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        ' Key columns still get a default of 0, so a row added without setting TENPO, R_DATE and
        ' SEQ gets the key (0, 0, 0). A second such row would break uniqueness, and adding it
        ' throws ConstraintException.
        gdtbMain.Columns("TENPO").DefaultValue = 0
        pclmPrimaryKey(1) = gdtbMain.Columns.Add("R_DATE", GetType(Integer))
        gdtbMain.Columns("R_DATE").DefaultValue = 0
        ' SEQ is Long while the other two key parts are Integer, so only the third key part can
        ' hold values beyond the Int32 range.
        pclmPrimaryKey(2) = gdtbMain.Columns.Add("SEQ", GetType(Long))
        gdtbMain.Columns("SEQ").DefaultValue = 0
        ' Assigning the array makes the combination of TENPO, R_DATE and SEQ unique and disallows
        ' DBNull in those three columns. It also enables Rows.Find with an Object array in this
        ' same order; for example, Find(New Object() {1, 2, 3}) matches the row with TENPO 1,
        ' R_DATE 2 and SEQ 3. Every array slot must hold a column, so the array size and the three
        ' Add calls above must change together.
        gdtbMain.PrimaryKey = pclmPrimaryKey
        ' From here on, each column is added and then looked up again by name to set its
        ' DefaultValue. The two name strings must match exactly, or the lookup returns Nothing and
        ' the assignment throws NullReferenceException.
        gdtbMain.Columns.Add("KUBN_NM", GetType(String))
        ' String columns default to a single space rather than DBNull, so reading a freshly added
        ' row yields a non-null String without a DBNull check. The same holds for every String
        ' column added below.
        gdtbMain.Columns("KUBN_NM").DefaultValue = " "
        ' Numeric columns default to 0 in the same way. A value stored into an Integer column must
        ' fit Int32; larger numbers need a Long column like SEQ.
        gdtbMain.Columns.Add("RS_TIME", GetType(Integer))
        gdtbMain.Columns("RS_TIME").DefaultValue = 0
        gdtbMain.Columns.Add("BANGO", GetType(Integer))
        gdtbMain.Columns("BANGO").DefaultValue = 0
        gdtbMain.Columns.Add("KYAKU", GetType(Integer))
        gdtbMain.Columns("KYAKU").DefaultValue = 0
        ' RYOKOU_NM, KEN_NM, TEHAI_NM and the other _NM columns are strings. The matching numeric
        ' RYOKOU, KEN, TEHAI and similar columns are added near the end of this method, so each
        ' such stem appears twice, once per type.
        gdtbMain.Columns.Add("RYOKOU_NM", GetType(String))
        gdtbMain.Columns("RYOKOU_NM").DefaultValue = " "
        gdtbMain.Columns.Add("KEN_NM", GetType(String))
        gdtbMain.Columns("KEN_NM").DefaultValue = " "
        gdtbMain.Columns.Add("R_TANTO", GetType(String))
        gdtbMain.Columns("R_TANTO").DefaultValue = " "
        gdtbMain.Columns.Add("TEHAI_NM", GetType(String))
        gdtbMain.Columns("TEHAI_NM").DefaultValue = " "
        gdtbMain.Columns.Add("T_TANTO", GetType(String))
        gdtbMain.Columns("T_TANTO").DefaultValue = " "
        ' SER_CODE is a Long column. Besides SEQ, the only other Long columns are KAI_KOPU_NO,
        ' KAI_KOPM_NO, RYOKOU, TEHAI and TEN_CD further down; every other numeric column is
        ' Integer.
        gdtbMain.Columns.Add("SER_CODE", GetType(Long))
        gdtbMain.Columns("SER_CODE").DefaultValue = 0
        ' SERS_DATE and SERE_DATE are Integer, not Date. Any value stored here is a plain whole
        ' number, and comparisons between them are numeric.
        gdtbMain.Columns.Add("SERS_DATE", GetType(Integer))
        gdtbMain.Columns("SERS_DATE").DefaultValue = 0
        gdtbMain.Columns.Add("SERE_DATE", GetType(Integer))
        gdtbMain.Columns("SERE_DATE").DefaultValue = 0
        gdtbMain.Columns.Add("DANNAME1", GetType(String))
        gdtbMain.Columns("DANNAME1").DefaultValue = " "
        gdtbMain.Columns.Add("DANNAME2", GetType(String))
        gdtbMain.Columns("DANNAME2").DefaultValue = " "
        gdtbMain.Columns.Add("DANNAME3", GetType(String))
        gdtbMain.Columns("DANNAME3").DefaultValue = " "
        gdtbMain.Columns.Add("TEKI1_CD_NM", GetType(String))
        gdtbMain.Columns("TEKI1_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TEKI1_NM", GetType(String))
        gdtbMain.Columns("TEKI1_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TYPE_CD_NM", GetType(String))
        gdtbMain.Columns("TYPE_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("PAT_CD_NM", GetType(String))
        gdtbMain.Columns("PAT_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("SYOKU_CD_NM", GetType(String))
        gdtbMain.Columns("SYOKU_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("ZEN_HOTEL_NM", GetType(String))
        gdtbMain.Columns("ZEN_HOTEL_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TOU_HOTEL_NM", GetType(String))
        gdtbMain.Columns("TOU_HOTEL_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TEKI2_NM1", GetType(String))
        gdtbMain.Columns("TEKI2_NM1").DefaultValue = " "
        gdtbMain.Columns.Add("TEKI2_NM2", GetType(String))
        gdtbMain.Columns("TEKI2_NM2").DefaultValue = " "
        gdtbMain.Columns.Add("KAIKEI_CD_NM", GetType(String))
        gdtbMain.Columns("KAIKEI_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("STATUS_NM", GetType(String))
        gdtbMain.Columns("STATUS_NM").DefaultValue = " "
        gdtbMain.Columns.Add("KAIKEI_NM", GetType(String))
        gdtbMain.Columns("KAIKEI_NM").DefaultValue = " "
        gdtbMain.Columns.Add("MEMO1", GetType(String))
        gdtbMain.Columns("MEMO1").DefaultValue = " "
        ' RS_TIME_SUB and RE_TIME are Integer like RS_TIME above. They hold whole numbers, not
        ' DateTime or TimeSpan values.
        gdtbMain.Columns.Add("RS_TIME_SUB", GetType(Integer))
        gdtbMain.Columns("RS_TIME_SUB").DefaultValue = 0
        gdtbMain.Columns.Add("RE_TIME", GetType(Integer))
        gdtbMain.Columns("RE_TIME").DefaultValue = 0
        gdtbMain.Columns.Add("BIKOU", GetType(String))
        gdtbMain.Columns("BIKOU").DefaultValue = " "
        ' The KYA1, KYA2, KYA3, TEN, JYO and TA prefixes each get the same five columns in the
        ' same order: _NIN, _SYO_CD_NM, _SYO_NIN, _SYO_KIN and _MAI_KIN. The numeric _SYO_CD
        ' counterparts for all six are added together near the end.
        gdtbMain.Columns.Add("KYA1_NIN", GetType(Integer))
        gdtbMain.Columns("KYA1_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA1_SYO_CD_NM", GetType(String))
        gdtbMain.Columns("KYA1_SYO_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("KYA1_SYO_NIN", GetType(Integer))
        gdtbMain.Columns("KYA1_SYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA1_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("KYA1_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA1_MAI_KIN", GetType(Integer))
        gdtbMain.Columns("KYA1_MAI_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA2_NIN", GetType(Integer))
        gdtbMain.Columns("KYA2_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA2_SYO_CD_NM", GetType(String))
        gdtbMain.Columns("KYA2_SYO_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("KYA2_SYO_NIN", GetType(Integer))
        gdtbMain.Columns("KYA2_SYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA2_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("KYA2_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA2_MAI_KIN", GetType(Integer))
        gdtbMain.Columns("KYA2_MAI_KIN").DefaultValue = 0
        ' KYA3 is the last numbered KYA prefix. A KYA4 would need its five columns here and its
        ' own KYA4_SYO_CD in the block near the end.
        gdtbMain.Columns.Add("KYA3_NIN", GetType(Integer))
        gdtbMain.Columns("KYA3_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA3_SYO_CD_NM", GetType(String))
        gdtbMain.Columns("KYA3_SYO_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("KYA3_SYO_NIN", GetType(Integer))
        gdtbMain.Columns("KYA3_SYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA3_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("KYA3_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("KYA3_MAI_KIN", GetType(Integer))
        gdtbMain.Columns("KYA3_MAI_KIN").DefaultValue = 0
        ' The TEN block repeats the KYA pattern exactly. Only _SYO_CD_NM is a String; the other
        ' four columns are Integer with default 0.
        gdtbMain.Columns.Add("TEN_NIN", GetType(Integer))
        gdtbMain.Columns("TEN_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_SYO_CD_NM", GetType(String))
        gdtbMain.Columns("TEN_SYO_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TEN_SYO_NIN", GetType(Integer))
        gdtbMain.Columns("TEN_SYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("TEN_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_MAI_KIN", GetType(Integer))
        gdtbMain.Columns("TEN_MAI_KIN").DefaultValue = 0
        ' The JYO block follows the same five-column layout as KYA1 to KYA3 and TEN.
        gdtbMain.Columns.Add("JYO_NIN", GetType(Integer))
        gdtbMain.Columns("JYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("JYO_SYO_CD_NM", GetType(String))
        gdtbMain.Columns("JYO_SYO_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("JYO_SYO_NIN", GetType(Integer))
        gdtbMain.Columns("JYO_SYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("JYO_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("JYO_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("JYO_MAI_KIN", GetType(Integer))
        gdtbMain.Columns("JYO_MAI_KIN").DefaultValue = 0
        ' TA_NIN and its siblings are separate from the TA1_ to TA6_ slot columns and from TA_URI1
        ' to TA_URI3 further down. The names differ only after the TA prefix, so the exact
        ' spelling matters when a column is looked up.
        gdtbMain.Columns.Add("TA_NIN", GetType(Integer))
        gdtbMain.Columns("TA_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_SYO_CD_NM", GetType(String))
        gdtbMain.Columns("TA_SYO_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TA_SYO_NIN", GetType(Integer))
        gdtbMain.Columns("TA_SYO_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("TA_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_MAI_KIN", GetType(Integer))
        gdtbMain.Columns("TA_MAI_KIN").DefaultValue = 0
        ' T_MEMO1 to T_MEMO3 are distinct from MEMO1 above. Each is its own String column with the
        ' single-space default.
        gdtbMain.Columns.Add("T_MEMO1", GetType(String))
        gdtbMain.Columns("T_MEMO1").DefaultValue = " "
        gdtbMain.Columns.Add("T_MEMO2", GetType(String))
        gdtbMain.Columns("T_MEMO2").DefaultValue = " "
        gdtbMain.Columns.Add("T_MEMO3", GetType(String))
        gdtbMain.Columns("T_MEMO3").DefaultValue = " "
        ' BUS_CD_NM has no numeric partner in this method, unlike TEN_CD_NM, whose Long TEN_CD is
        ' added at the end. BUS_DAI is Integer.
        gdtbMain.Columns.Add("BUS_CD_NM", GetType(String))
        gdtbMain.Columns("BUS_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("BUS_DAI", GetType(Integer))
        gdtbMain.Columns("BUS_DAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_CD_NM", GetType(String))
        gdtbMain.Columns("TEN_CD_NM").DefaultValue = " "
        gdtbMain.Columns.Add("RENRAKU", GetType(String))
        gdtbMain.Columns("RENRAKU").DefaultValue = " "
        gdtbMain.Columns.Add("REN_TEL", GetType(String))
        gdtbMain.Columns("REN_TEL").DefaultValue = " "
        gdtbMain.Columns.Add("TANTO_NM", GetType(String))
        gdtbMain.Columns("TANTO_NM").DefaultValue = " "
        gdtbMain.Columns.Add("SYUDAN_NM", GetType(String))
        gdtbMain.Columns("SYUDAN_NM").DefaultValue = " "
        ' HENKOU_D and HENKOU_T are Integer and hold whole numbers. They close the general columns
        ' before the numbered slot regions begin.
        gdtbMain.Columns.Add("HENKOU_D", GetType(Integer))
        gdtbMain.Columns("HENKOU_D").DefaultValue = 0
        gdtbMain.Columns.Add("HENKOU_T", GetType(Integer))
        gdtbMain.Columns("HENKOU_T").DefaultValue = 0

#Region "相部屋情報"
        ' Each of the six SYO slots has four Integer columns in the order _CD, _NIN, _TAN and
        ' _KIN. Its _FLG column is added later in the flag region after the coupon columns, so a
        ' slot's columns are not adjacent by ordinal.
        gdtbMain.Columns.Add("SYO1_CD", GetType(Integer))
        gdtbMain.Columns("SYO1_CD").DefaultValue = 0
        gdtbMain.Columns.Add("SYO1_NIN", GetType(Integer))
        gdtbMain.Columns("SYO1_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO1_TAN", GetType(Integer))
        gdtbMain.Columns("SYO1_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO1_KIN", GetType(Integer))
        gdtbMain.Columns("SYO1_KIN").DefaultValue = 0
        ' Slot 2 repeats slot 1. Code that builds a name such as "SYO" & n & "_KIN" for n from 1
        ' to 6 depends on all six slots existing with these exact suffixes.
        gdtbMain.Columns.Add("SYO2_CD", GetType(Integer))
        gdtbMain.Columns("SYO2_CD").DefaultValue = 0
        gdtbMain.Columns.Add("SYO2_NIN", GetType(Integer))
        gdtbMain.Columns("SYO2_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO2_TAN", GetType(Integer))
        gdtbMain.Columns("SYO2_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO2_KIN", GetType(Integer))
        gdtbMain.Columns("SYO2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO3_CD", GetType(Integer))
        gdtbMain.Columns("SYO3_CD").DefaultValue = 0
        gdtbMain.Columns.Add("SYO3_NIN", GetType(Integer))
        gdtbMain.Columns("SYO3_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO3_TAN", GetType(Integer))
        gdtbMain.Columns("SYO3_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO3_KIN", GetType(Integer))
        gdtbMain.Columns("SYO3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO4_CD", GetType(Integer))
        gdtbMain.Columns("SYO4_CD").DefaultValue = 0
        gdtbMain.Columns.Add("SYO4_NIN", GetType(Integer))
        gdtbMain.Columns("SYO4_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO4_TAN", GetType(Integer))
        gdtbMain.Columns("SYO4_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO4_KIN", GetType(Integer))
        gdtbMain.Columns("SYO4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO5_CD", GetType(Integer))
        gdtbMain.Columns("SYO5_CD").DefaultValue = 0
        gdtbMain.Columns.Add("SYO5_NIN", GetType(Integer))
        gdtbMain.Columns("SYO5_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO5_TAN", GetType(Integer))
        gdtbMain.Columns("SYO5_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO5_KIN", GetType(Integer))
        gdtbMain.Columns("SYO5_KIN").DefaultValue = 0
        ' SYO6 is the last slot. A seventh slot would need four columns here plus SYO7_FLG in the
        ' flag region.
        gdtbMain.Columns.Add("SYO6_CD", GetType(Integer))
        gdtbMain.Columns("SYO6_CD").DefaultValue = 0
        gdtbMain.Columns.Add("SYO6_NIN", GetType(Integer))
        gdtbMain.Columns("SYO6_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO6_TAN", GetType(Integer))
        gdtbMain.Columns("SYO6_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO6_KIN", GetType(Integer))
        gdtbMain.Columns("SYO6_KIN").DefaultValue = 0
#End Region

#Region "客室情報"
        ' The INN region mirrors the SYO region. It has six slots, each with Integer _CD, _NIN,
        ' _TAN and _KIN defaulting to 0; INN1_FLG to INN6_FLG are added later.
        gdtbMain.Columns.Add("INN1_CD", GetType(Integer))
        gdtbMain.Columns("INN1_CD").DefaultValue = 0
        gdtbMain.Columns.Add("INN1_NIN", GetType(Integer))
        gdtbMain.Columns("INN1_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN1_TAN", GetType(Integer))
        gdtbMain.Columns("INN1_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("INN1_KIN", GetType(Integer))
        gdtbMain.Columns("INN1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN2_CD", GetType(Integer))
        gdtbMain.Columns("INN2_CD").DefaultValue = 0
        gdtbMain.Columns.Add("INN2_NIN", GetType(Integer))
        gdtbMain.Columns("INN2_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN2_TAN", GetType(Integer))
        gdtbMain.Columns("INN2_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("INN2_KIN", GetType(Integer))
        gdtbMain.Columns("INN2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN3_CD", GetType(Integer))
        gdtbMain.Columns("INN3_CD").DefaultValue = 0
        gdtbMain.Columns.Add("INN3_NIN", GetType(Integer))
        gdtbMain.Columns("INN3_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN3_TAN", GetType(Integer))
        gdtbMain.Columns("INN3_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("INN3_KIN", GetType(Integer))
        gdtbMain.Columns("INN3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN4_CD", GetType(Integer))
        gdtbMain.Columns("INN4_CD").DefaultValue = 0
        gdtbMain.Columns.Add("INN4_NIN", GetType(Integer))
        gdtbMain.Columns("INN4_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN4_TAN", GetType(Integer))
        gdtbMain.Columns("INN4_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("INN4_KIN", GetType(Integer))
        gdtbMain.Columns("INN4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN5_CD", GetType(Integer))
        gdtbMain.Columns("INN5_CD").DefaultValue = 0
        gdtbMain.Columns.Add("INN5_NIN", GetType(Integer))
        gdtbMain.Columns("INN5_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN5_TAN", GetType(Integer))
        gdtbMain.Columns("INN5_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("INN5_KIN", GetType(Integer))
        gdtbMain.Columns("INN5_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN6_CD", GetType(Integer))
        gdtbMain.Columns("INN6_CD").DefaultValue = 0
        gdtbMain.Columns.Add("INN6_NIN", GetType(Integer))
        gdtbMain.Columns("INN6_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("INN6_TAN", GetType(Integer))
        gdtbMain.Columns("INN6_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("INN6_KIN", GetType(Integer))
        gdtbMain.Columns("INN6_KIN").DefaultValue = 0
#End Region

#Region "追加料金"
        ' TUI slots follow the same four-column layout. A slot that is never set keeps 0 in all
        ' four columns, so unused slots read as zero rather than DBNull.
        gdtbMain.Columns.Add("TUI1_CD", GetType(Integer))
        gdtbMain.Columns("TUI1_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TUI1_NIN", GetType(Integer))
        gdtbMain.Columns("TUI1_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI1_TAN", GetType(Integer))
        gdtbMain.Columns("TUI1_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI1_KIN", GetType(Integer))
        gdtbMain.Columns("TUI1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI2_CD", GetType(Integer))
        gdtbMain.Columns("TUI2_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TUI2_NIN", GetType(Integer))
        gdtbMain.Columns("TUI2_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI2_TAN", GetType(Integer))
        gdtbMain.Columns("TUI2_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI2_KIN", GetType(Integer))
        gdtbMain.Columns("TUI2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI3_CD", GetType(Integer))
        gdtbMain.Columns("TUI3_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TUI3_NIN", GetType(Integer))
        gdtbMain.Columns("TUI3_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI3_TAN", GetType(Integer))
        gdtbMain.Columns("TUI3_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI3_KIN", GetType(Integer))
        gdtbMain.Columns("TUI3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI4_CD", GetType(Integer))
        gdtbMain.Columns("TUI4_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TUI4_NIN", GetType(Integer))
        gdtbMain.Columns("TUI4_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI4_TAN", GetType(Integer))
        gdtbMain.Columns("TUI4_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI4_KIN", GetType(Integer))
        gdtbMain.Columns("TUI4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI5_CD", GetType(Integer))
        gdtbMain.Columns("TUI5_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TUI5_NIN", GetType(Integer))
        gdtbMain.Columns("TUI5_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI5_TAN", GetType(Integer))
        gdtbMain.Columns("TUI5_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI5_KIN", GetType(Integer))
        gdtbMain.Columns("TUI5_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI6_CD", GetType(Integer))
        gdtbMain.Columns("TUI6_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TUI6_NIN", GetType(Integer))
        gdtbMain.Columns("TUI6_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI6_TAN", GetType(Integer))
        gdtbMain.Columns("TUI6_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TUI6_KIN", GetType(Integer))
        gdtbMain.Columns("TUI6_KIN").DefaultValue = 0
#End Region

#Region "手配料金"
        ' TA1 to TA6 use the same slot layout as SYO, INN and TUI. Here the digit follows TA
        ' directly, unlike TA_NIN above, where an underscore follows TA.
        gdtbMain.Columns.Add("TA1_CD", GetType(Integer))
        gdtbMain.Columns("TA1_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA1_NIN", GetType(Integer))
        gdtbMain.Columns("TA1_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA1_TAN", GetType(Integer))
        gdtbMain.Columns("TA1_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TA1_KIN", GetType(Integer))
        gdtbMain.Columns("TA1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA2_CD", GetType(Integer))
        gdtbMain.Columns("TA2_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA2_NIN", GetType(Integer))
        gdtbMain.Columns("TA2_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA2_TAN", GetType(Integer))
        gdtbMain.Columns("TA2_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TA2_KIN", GetType(Integer))
        gdtbMain.Columns("TA2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA3_CD", GetType(Integer))
        gdtbMain.Columns("TA3_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA3_NIN", GetType(Integer))
        gdtbMain.Columns("TA3_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA3_TAN", GetType(Integer))
        gdtbMain.Columns("TA3_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TA3_KIN", GetType(Integer))
        gdtbMain.Columns("TA3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA4_CD", GetType(Integer))
        gdtbMain.Columns("TA4_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA4_NIN", GetType(Integer))
        gdtbMain.Columns("TA4_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA4_TAN", GetType(Integer))
        gdtbMain.Columns("TA4_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TA4_KIN", GetType(Integer))
        gdtbMain.Columns("TA4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA5_CD", GetType(Integer))
        gdtbMain.Columns("TA5_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA5_NIN", GetType(Integer))
        gdtbMain.Columns("TA5_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA5_TAN", GetType(Integer))
        gdtbMain.Columns("TA5_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TA5_KIN", GetType(Integer))
        gdtbMain.Columns("TA5_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA6_CD", GetType(Integer))
        gdtbMain.Columns("TA6_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA6_NIN", GetType(Integer))
        gdtbMain.Columns("TA6_NIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA6_TAN", GetType(Integer))
        gdtbMain.Columns("TA6_TAN").DefaultValue = 0
        gdtbMain.Columns.Add("TA6_KIN", GetType(Integer))
        gdtbMain.Columns("TA6_KIN").DefaultValue = 0
#End Region

#Region "クーポン情報"
        ' Coupon columns are mostly Integer. The two _NO columns are Long, and KAI_TEKIYOU is a
        ' String with the single-space default.
        gdtbMain.Columns.Add("KAI_GEN", GetType(Integer))
        gdtbMain.Columns("KAI_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("KAI_KOPU", GetType(Integer))
        gdtbMain.Columns("KAI_KOPU").DefaultValue = 0
        ' KAI_KOPU_NO and KAI_KOPM_NO are Long, so they accept values beyond the Int32 range that
        ' their Integer neighbours KAI_KOPU and KAI_KOPM cannot hold.
        gdtbMain.Columns.Add("KAI_KOPU_NO", GetType(Long))
        gdtbMain.Columns("KAI_KOPU_NO").DefaultValue = 0
        gdtbMain.Columns.Add("KAI_KOPM", GetType(Integer))
        gdtbMain.Columns("KAI_KOPM").DefaultValue = 0
        gdtbMain.Columns.Add("KAI_KOPM_NO", GetType(Long))
        gdtbMain.Columns("KAI_KOPM_NO").DefaultValue = 0
        gdtbMain.Columns.Add("KAI_URIKAKE", GetType(Integer))
        gdtbMain.Columns("KAI_URIKAKE").DefaultValue = 0
        gdtbMain.Columns.Add("KAI_BAU", GetType(Integer))
        gdtbMain.Columns("KAI_BAU").DefaultValue = 0
        gdtbMain.Columns.Add("KAI_TEKIYOU", GetType(String))
        gdtbMain.Columns("KAI_TEKIYOU").DefaultValue = " "
        ' K_TANTO_NM is a String separate from R_TANTO, T_TANTO and TANTO_NM. The only numeric
        ' TANTO column is added at the end.
        gdtbMain.Columns.Add("K_TANTO_NM", GetType(String))
        gdtbMain.Columns("K_TANTO_NM").DefaultValue = " "
        gdtbMain.Columns.Add("TEGAI", GetType(Integer))
        gdtbMain.Columns("TEGAI").DefaultValue = 0
#End Region


#Region "相部屋フラグ"

        ' Flag columns for the SYO slots come after all slot data and coupon columns, so SYO1_FLG
        ' sits far from SYO1_CD in ordinal order. Code that reads by column index rather than by
        ' name must allow for this gap.
        gdtbMain.Columns.Add("SYO1_FLG", GetType(Integer))
        gdtbMain.Columns("SYO1_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("SYO2_FLG", GetType(Integer))
        gdtbMain.Columns("SYO2_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("SYO3_FLG", GetType(Integer))
        gdtbMain.Columns("SYO3_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("SYO4_FLG", GetType(Integer))
        gdtbMain.Columns("SYO4_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("SYO5_FLG", GetType(Integer))
        gdtbMain.Columns("SYO5_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("SYO6_FLG", GetType(Integer))
        gdtbMain.Columns("SYO6_FLG").DefaultValue = 0

#End Region

#Region "客室フラグ"

        ' INN1_FLG to INN6_FLG follow the same pattern: one Integer flag per INN slot, default 0.
        gdtbMain.Columns.Add("INN1_FLG", GetType(Integer))
        gdtbMain.Columns("INN1_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("INN2_FLG", GetType(Integer))
        gdtbMain.Columns("INN2_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("INN3_FLG", GetType(Integer))
        gdtbMain.Columns("INN3_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("INN4_FLG", GetType(Integer))
        gdtbMain.Columns("INN4_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("INN5_FLG", GetType(Integer))
        gdtbMain.Columns("INN5_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("INN6_FLG", GetType(Integer))
        gdtbMain.Columns("INN6_FLG").DefaultValue = 0

#End Region

#Region "追加フラグ"

        ' TUI1_FLG to TUI6_FLG: one Integer flag per TUI slot, default 0, numbered to match TUI1
        ' to TUI6.
        gdtbMain.Columns.Add("TUI1_FLG", GetType(Integer))
        gdtbMain.Columns("TUI1_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TUI2_FLG", GetType(Integer))
        gdtbMain.Columns("TUI2_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TUI3_FLG", GetType(Integer))
        gdtbMain.Columns("TUI3_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TUI4_FLG", GetType(Integer))
        gdtbMain.Columns("TUI4_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TUI5_FLG", GetType(Integer))
        gdtbMain.Columns("TUI5_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TUI6_FLG", GetType(Integer))
        gdtbMain.Columns("TUI6_FLG").DefaultValue = 0

#End Region

#Region "手配フラグ"

        ' TA1_FLG to TA6_FLG end the flag regions. Each matches one TA slot and defaults to 0.
        gdtbMain.Columns.Add("TA1_FLG", GetType(Integer))
        gdtbMain.Columns("TA1_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TA2_FLG", GetType(Integer))
        gdtbMain.Columns("TA2_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TA3_FLG", GetType(Integer))
        gdtbMain.Columns("TA3_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TA4_FLG", GetType(Integer))
        gdtbMain.Columns("TA4_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TA5_FLG", GetType(Integer))
        gdtbMain.Columns("TA5_FLG").DefaultValue = 0
        gdtbMain.Columns.Add("TA6_FLG", GetType(Integer))
        gdtbMain.Columns("TA6_FLG").DefaultValue = 0

#End Region

#Region "金額取得"

#Region "総額"
        ' Each amount block uses six Integer columns with the suffixes _KIN, _RITU, _TESU, _GEN,
        ' _STMP and _SOU, all defaulting to 0. _RITU is Integer like the rest, so it holds whole
        ' numbers only.
        gdtbMain.Columns.Add("SOU_URI_KIN", GetType(Integer))
        gdtbMain.Columns("SOU_URI_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_URI_RITU", GetType(Integer))
        gdtbMain.Columns("SOU_URI_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_URI_TESU", GetType(Integer))
        gdtbMain.Columns("SOU_URI_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_URI_GEN", GetType(Integer))
        gdtbMain.Columns("SOU_URI_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_URI_STMP", GetType(Integer))
        gdtbMain.Columns("SOU_URI_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_URI_SOU", GetType(Integer))
        gdtbMain.Columns("SOU_URI_SOU").DefaultValue = 0

        ' The NIN block repeats the six suffixes under SOU_NIN. Names join prefix, category and
        ' suffix; for example, SOU + NIN + KIN gives SOU_NIN_KIN.
        gdtbMain.Columns.Add("SOU_NIN_KIN", GetType(Integer))
        gdtbMain.Columns("SOU_NIN_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_NIN_RITU", GetType(Integer))
        gdtbMain.Columns("SOU_NIN_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_NIN_TESU", GetType(Integer))
        gdtbMain.Columns("SOU_NIN_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_NIN_GEN", GetType(Integer))
        gdtbMain.Columns("SOU_NIN_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_NIN_STMP", GetType(Integer))
        gdtbMain.Columns("SOU_NIN_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_NIN_SOU", GetType(Integer))
        gdtbMain.Columns("SOU_NIN_SOU").DefaultValue = 0

        ' SOU_BUS is the third SOU block. The SYO amount region below uses four categories: SYO,
        ' INN, TUI and NIN.
        gdtbMain.Columns.Add("SOU_BUS_KIN", GetType(Integer))
        gdtbMain.Columns("SOU_BUS_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_BUS_RITU", GetType(Integer))
        gdtbMain.Columns("SOU_BUS_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_BUS_TESU", GetType(Integer))
        gdtbMain.Columns("SOU_BUS_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_BUS_GEN", GetType(Integer))
        gdtbMain.Columns("SOU_BUS_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_BUS_STMP", GetType(Integer))
        gdtbMain.Columns("SOU_BUS_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SOU_BUS_SOU", GetType(Integer))
        gdtbMain.Columns("SOU_BUS_SOU").DefaultValue = 0

#End Region

#Region "相部屋"
        ' SYO_SYO_ repeats SYO because the region prefix and the first category share that name.
        ' SYO_SYO_KIN is a separate column from the slot columns SYO1_KIN to SYO6_KIN.
        gdtbMain.Columns.Add("SYO_SYO_KIN", GetType(Integer))
        gdtbMain.Columns("SYO_SYO_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_SYO_RITU", GetType(Integer))
        gdtbMain.Columns("SYO_SYO_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_SYO_TESU", GetType(Integer))
        gdtbMain.Columns("SYO_SYO_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_SYO_GEN", GetType(Integer))
        gdtbMain.Columns("SYO_SYO_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_SYO_STMP", GetType(Integer))
        gdtbMain.Columns("SYO_SYO_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_SYO_SOU", GetType(Integer))
        gdtbMain.Columns("SYO_SYO_SOU").DefaultValue = 0

        ' The SYO_INN_ block has the same six suffixes and is distinct from the INN1_ to INN6_
        ' slot columns.
        gdtbMain.Columns.Add("SYO_INN_KIN", GetType(Integer))
        gdtbMain.Columns("SYO_INN_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_INN_RITU", GetType(Integer))
        gdtbMain.Columns("SYO_INN_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_INN_TESU", GetType(Integer))
        gdtbMain.Columns("SYO_INN_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_INN_GEN", GetType(Integer))
        gdtbMain.Columns("SYO_INN_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_INN_STMP", GetType(Integer))
        gdtbMain.Columns("SYO_INN_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_INN_SOU", GetType(Integer))
        gdtbMain.Columns("SYO_INN_SOU").DefaultValue = 0

        ' The SYO_TUI_ block carries the TUI category inside the SYO amount group.
        gdtbMain.Columns.Add("SYO_TUI_KIN", GetType(Integer))
        gdtbMain.Columns("SYO_TUI_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_TUI_RITU", GetType(Integer))
        gdtbMain.Columns("SYO_TUI_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_TUI_TESU", GetType(Integer))
        gdtbMain.Columns("SYO_TUI_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_TUI_GEN", GetType(Integer))
        gdtbMain.Columns("SYO_TUI_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_TUI_STMP", GetType(Integer))
        gdtbMain.Columns("SYO_TUI_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_TUI_SOU", GetType(Integer))
        gdtbMain.Columns("SYO_TUI_SOU").DefaultValue = 0

        ' SYO_NIN_ ends the SYO amount group. SOU_NIN_ above uses the same category under the SOU
        ' prefix, so only the prefix tells the two apart.
        gdtbMain.Columns.Add("SYO_NIN_KIN", GetType(Integer))
        gdtbMain.Columns("SYO_NIN_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_NIN_RITU", GetType(Integer))
        gdtbMain.Columns("SYO_NIN_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_NIN_TESU", GetType(Integer))
        gdtbMain.Columns("SYO_NIN_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_NIN_GEN", GetType(Integer))
        gdtbMain.Columns("SYO_NIN_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_NIN_STMP", GetType(Integer))
        gdtbMain.Columns("SYO_NIN_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SYO_NIN_SOU", GetType(Integer))
        gdtbMain.Columns("SYO_NIN_SOU").DefaultValue = 0

#End Region

#Region "手配"

        ' TA_URI1 to TA_URI3 form three numbered amount blocks, not six like the TA1 to TA6 slots.
        ' Each block carries the same six suffixes.
        gdtbMain.Columns.Add("TA_URI1_KIN", GetType(Integer))
        gdtbMain.Columns("TA_URI1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI1_RITU", GetType(Integer))
        gdtbMain.Columns("TA_URI1_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI1_TESU", GetType(Integer))
        gdtbMain.Columns("TA_URI1_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI1_GEN", GetType(Integer))
        gdtbMain.Columns("TA_URI1_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI1_STMP", GetType(Integer))
        gdtbMain.Columns("TA_URI1_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI1_SOU", GetType(Integer))
        gdtbMain.Columns("TA_URI1_SOU").DefaultValue = 0

        gdtbMain.Columns.Add("TA_URI2_KIN", GetType(Integer))
        gdtbMain.Columns("TA_URI2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI2_RITU", GetType(Integer))
        gdtbMain.Columns("TA_URI2_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI2_TESU", GetType(Integer))
        gdtbMain.Columns("TA_URI2_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI2_GEN", GetType(Integer))
        gdtbMain.Columns("TA_URI2_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI2_STMP", GetType(Integer))
        gdtbMain.Columns("TA_URI2_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI2_SOU", GetType(Integer))
        gdtbMain.Columns("TA_URI2_SOU").DefaultValue = 0

        ' TA_URI3 is the last numbered block. A fourth would follow this block with the same six
        ' suffixes.
        gdtbMain.Columns.Add("TA_URI3_KIN", GetType(Integer))
        gdtbMain.Columns("TA_URI3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI3_RITU", GetType(Integer))
        gdtbMain.Columns("TA_URI3_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI3_TESU", GetType(Integer))
        gdtbMain.Columns("TA_URI3_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI3_GEN", GetType(Integer))
        gdtbMain.Columns("TA_URI3_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI3_STMP", GetType(Integer))
        gdtbMain.Columns("TA_URI3_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("TA_URI3_SOU", GetType(Integer))
        gdtbMain.Columns("TA_URI3_SOU").DefaultValue = 0

#End Region

        ' SEI_ has only four columns, _TESU, _GEN, _STMP and _SOU. It lacks the _KIN and _RITU
        ' columns that every other amount block starts with.
        gdtbMain.Columns.Add("SEI_TESU", GetType(Integer))
        gdtbMain.Columns("SEI_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("SEI_GEN", GetType(Integer))
        gdtbMain.Columns("SEI_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("SEI_STMP", GetType(Integer))
        gdtbMain.Columns("SEI_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("SEI_SOU", GetType(Integer))
        gdtbMain.Columns("SEI_SOU").DefaultValue = 0

        ' TEKI11 is a String column placed between the computed amount blocks and the TSOU blocks.
        ' TEKI12 follows those blocks.
        gdtbMain.Columns.Add("TEKI11", GetType(String))
        gdtbMain.Columns("TEKI11").DefaultValue = " "

#Region "手入力"

        ' TSOU_URI_ and TSOU_NIN_ repeat the SOU_URI_ and SOU_NIN_ suffix layout under a T prefix.
        ' Because they are separate columns, one row can hold both sets of values side by side,
        ' and setting one set leaves the other unchanged.
        gdtbMain.Columns.Add("TSOU_URI_KIN", GetType(Integer))
        gdtbMain.Columns("TSOU_URI_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_URI_RITU", GetType(Integer))
        gdtbMain.Columns("TSOU_URI_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_URI_TESU", GetType(Integer))
        gdtbMain.Columns("TSOU_URI_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_URI_GEN", GetType(Integer))
        gdtbMain.Columns("TSOU_URI_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_URI_STMP", GetType(Integer))
        gdtbMain.Columns("TSOU_URI_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_URI_SOU", GetType(Integer))
        gdtbMain.Columns("TSOU_URI_SOU").DefaultValue = 0

        ' TSOU_NIN_ mirrors SOU_NIN_ with the same six Integer suffixes and defaults.
        gdtbMain.Columns.Add("TSOU_NIN_KIN", GetType(Integer))
        gdtbMain.Columns("TSOU_NIN_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_NIN_RITU", GetType(Integer))
        gdtbMain.Columns("TSOU_NIN_RITU").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_NIN_TESU", GetType(Integer))
        gdtbMain.Columns("TSOU_NIN_TESU").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_NIN_GEN", GetType(Integer))
        gdtbMain.Columns("TSOU_NIN_GEN").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_NIN_STMP", GetType(Integer))
        gdtbMain.Columns("TSOU_NIN_STMP").DefaultValue = 0
        gdtbMain.Columns.Add("TSOU_NIN_SOU", GetType(Integer))
        gdtbMain.Columns("TSOU_NIN_SOU").DefaultValue = 0

        ' TEKI12 closes the TSOU region with a String column, single-space default.
        gdtbMain.Columns.Add("TEKI12", GetType(String))
        gdtbMain.Columns("TEKI12").DefaultValue = " "

#End Region

#End Region

        ' Numeric code columns start here and pair by stem with the _NM strings near the top, such
        ' as KUBN with KUBN_NM and STATUS with STATUS_NM. No Expression links a code to its name,
        ' so whatever fills a row must set both.
        gdtbMain.Columns.Add("KUBN", GetType(Integer))
        gdtbMain.Columns("KUBN").DefaultValue = 0
        ' RYOKOU and TEHAI are Long, while their _NM partners are String; KEN, between them, is
        ' Integer.
        gdtbMain.Columns.Add("RYOKOU", GetType(Long))
        gdtbMain.Columns("RYOKOU").DefaultValue = 0
        gdtbMain.Columns.Add("KEN", GetType(Integer))
        gdtbMain.Columns("KEN").DefaultValue = 0
        gdtbMain.Columns.Add("TEHAI", GetType(Long))
        gdtbMain.Columns("TEHAI").DefaultValue = 0
        ' TEKI1_CD, TYPE_CD and PAT_CD pair with TEKI1_CD_NM, TYPE_CD_NM and PAT_CD_NM above.
        ' SYOKU_CD_NM and KAIKEI_CD_NM get no numeric partner in this method.
        gdtbMain.Columns.Add("TEKI1_CD", GetType(Integer))
        gdtbMain.Columns("TEKI1_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TYPE_CD", GetType(Integer))
        gdtbMain.Columns("TYPE_CD").DefaultValue = 0
        gdtbMain.Columns.Add("PAT_CD", GetType(Integer))
        gdtbMain.Columns("PAT_CD").DefaultValue = 0
        gdtbMain.Columns.Add("STATUS", GetType(Integer))
        gdtbMain.Columns("STATUS").DefaultValue = 0

        ' These _SYO_CD columns match the _SYO_CD_NM strings added with each prefix block above,
        ' in the same order: KYA1, KYA2, KYA3, TEN, JYO and TA.
        gdtbMain.Columns.Add("KYA1_SYO_CD", GetType(Integer))
        gdtbMain.Columns("KYA1_SYO_CD").DefaultValue = 0
        gdtbMain.Columns.Add("KYA2_SYO_CD", GetType(Integer))
        gdtbMain.Columns("KYA2_SYO_CD").DefaultValue = 0
        gdtbMain.Columns.Add("KYA3_SYO_CD", GetType(Integer))
        gdtbMain.Columns("KYA3_SYO_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_SYO_CD", GetType(Integer))
        gdtbMain.Columns("TEN_SYO_CD").DefaultValue = 0
        gdtbMain.Columns.Add("JYO_SYO_CD", GetType(Integer))
        gdtbMain.Columns("JYO_SYO_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TA_SYO_CD", GetType(Integer))
        gdtbMain.Columns("TA_SYO_CD").DefaultValue = 0

        ' TEN_CD is Long and pairs with TEN_CD_NM. TANTO and SYUDAN are Integer and pair with
        ' TANTO_NM and SYUDAN_NM.
        gdtbMain.Columns.Add("TEN_CD", GetType(Long))
        gdtbMain.Columns("TEN_CD").DefaultValue = 0
        gdtbMain.Columns.Add("TANTO", GetType(Integer))
        gdtbMain.Columns("TANTO").DefaultValue = 0
        ' SYUDAN is the last column and has the highest ordinal. A column added after it shifts no
        ' existing ordinal, while one inserted earlier shifts every column that follows it.
        gdtbMain.Columns.Add("SYUDAN", GetType(Integer))
        gdtbMain.Columns("SYUDAN").DefaultValue = 0

    End Sub

#End Region

End Class
