' Builds one comma-separated record from each row of gdtbMain, in table order, and passes each
' record to gobjCommDB.pfcCSV_Write_Item under the program id gstrPGMID. There is one write call
' per row. Number columns are converted with CInt or CLng and formatted with "#0". Text columns go
' through pfcCSV_Item, and two number columns are written with a leading apostrophe. The function
' returns True when the loop finishes and False as soon as a write fails, after showing the
' message that FncGET_MSG loads. Every column it reads must exist in gdtbMain and hold a non-null
' value of the right kind.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports

Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    '========================================================================================
    'Sub        :Private Function fncKAIKEI_CSV_Write_Item() As Boolean
    '========================================================================================
    Private Function fncKAIKEI_CSV_Write_Item() As Boolean
        ' The return value starts as True and is changed only by a failed write, so an empty table
        ' or a complete run both report success.
        fncKAIKEI_CSV_Write_Item = True

        Dim ii As Integer
        Dim intIdx_End As Integer
        Dim drwM1 As DataRow
        ' Holds one record at a time; it is rebuilt from scratch for each row and is never written
        ' partially.
        Dim strBuff As String

        ii = 0
        ' With zero rows this gives -1, so the For loop body never runs and nothing is written.
        intIdx_End = gdtbMain.Rows.Count - 1

        With gFrmプリント範囲
            'ﾃﾞｰﾀのみを出力
            For ii = 0 To intIdx_End
                ' Rows are read by index from gdtbMain as it stands now, so the table must be
                ' filled before this call and must not change while the loop runs.
                drwM1 = gdtbMain.Rows(ii)
                strBuff = ""
                ' The first field is not the raw TENPO value. The code is converted with CInt,
                ' passed to gFncTenpo_NM_Get, and that result is escaped by pfcCSV_Item. A DBNull
                ' or non-numeric TENPO throws before anything is written for the row.
                strBuff = strBuff & gobjCommDB.pfcCSV_Item(gFncTenpo_NM_Get(CInt(drwM1.Item("TENPO")))) & ","
                ' SEQ is the only sequence-style field converted with CLng rather than CInt, so it
                ' allows values beyond the Integer range. The "#0" format prints at least one
                ' digit and no thousands separator, so 0 gives "0" and 1234567 gives "1234567".
                strBuff = strBuff & Format(CLng(drwM1.Item("SEQ")), "#0") & ","
                ' The following fields follow a fixed pattern. There are six numbered slots each
                ' for SYO, INN, TUI and TA, and each slot contributes CD, NIN, TAN and KIN in that
                ' order. Any change to this order moves every later column of the record.
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO1_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO1_NIN")), "#0") & ","
                ' CInt rounds fractional input to the nearest even integer on a tie, so a TAN of
                ' 2.5 is written as "2" and 3.5 as "4". A value outside the Integer range raises
                ' OverflowException and stops the whole export.
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO1_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO1_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO2_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO2_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO2_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO2_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO3_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO3_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO3_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO3_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO4_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO4_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO4_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO4_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO5_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO5_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO5_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO5_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO6_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO6_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO6_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO6_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN1_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN1_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN1_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN1_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN2_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN2_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN2_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN2_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN3_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN3_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN3_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN3_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN4_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN4_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN4_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN4_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN5_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN5_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN5_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN5_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN6_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN6_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN6_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN6_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI1_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI1_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI1_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI1_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI2_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI2_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI2_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI2_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI3_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI3_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI3_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI3_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI4_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI4_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI4_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI4_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI5_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI5_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI5_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI5_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI6_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI6_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI6_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI6_KIN")), "#0") & ","
                ' The TA block ends the four-field slot layout. After TA6_KIN the record switches
                ' to the KAI_ fields, which have no slot numbering.
                strBuff = strBuff & Format(CInt(drwM1.Item("TA1_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA1_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA1_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA1_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA2_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA2_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA2_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA2_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA3_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA3_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA3_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA3_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA4_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA4_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA4_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA4_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA5_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA5_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA5_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA5_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA6_CD")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA6_NIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA6_TAN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA6_KIN")), "#0") & ","
                ' The KAI_ fields mix plain numbers with two number fields that are handled
                ' differently: KAI_KOPU_NO and KAI_KOPM_NO.
                strBuff = strBuff & Format(CInt(drwM1.Item("KAI_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("KAI_KOPU")), "#0") & ","
                ' This field is written as an apostrophe followed by the digits, so a stored 123
                ' becomes '123. CStr(CLng(...)) gives the same digits as "#0" would, and the
                ' apostrophe is the only difference. Any reader of the file sees it as part of the
                ' field text.
                strBuff = strBuff & "'" & CStr(CLng(drwM1.Item("KAI_KOPU_NO"))) & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("KAI_KOPM")), "#0") & ","
                ' Same apostrophe treatment as KAI_KOPU_NO, so the two number fields stay
                ' consistent.
                strBuff = strBuff & "'" & CStr(CLng(drwM1.Item("KAI_KOPM_NO"))) & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("KAI_URIKAKE")), "#0") & ","
                ' Free text here and in K_TANTO_NM, TEKI11 and TEKI12 goes through pfcCSV_Item,
                ' which quotes text holding commas, quotes or line breaks, so the 208-field layout
                ' holds.
                strBuff = strBuff & gobjCommDB.pfcCSV_Item(CStr(drwM1.Item("KAI_TEKIYOU"))) & ","

                ' CStr on a DBNull value throws, so K_TANTO_NM and the other text columns must
                ' hold a string, possibly empty, rather than a database null.
                strBuff = strBuff & gobjCommDB.pfcCSV_Item(CStr(drwM1.Item("K_TANTO_NM"))) & ","
                ' The FLG fields repeat the 24 slots in the same order as the CD/NIN/TAN/KIN block
                ' above: SYO1 to 6, then INN, TUI and TA. Each slot adds one flag value.
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO1_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO2_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO3_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO4_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO5_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO6_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN1_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN2_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN3_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN4_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN5_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("INN6_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI1_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI2_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI3_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI4_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI5_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TUI6_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA1_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA2_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA3_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA4_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA5_FLG")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA6_FLG")), "#0") & ","

                ' From here on, the groups use a six-field pattern of KIN, RITU, TESU, GEN, STMP
                ' and SOU. The SOU_ groups are URI, NIN and BUS, in that order.
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_URI_KIN")), "#0") & ","
                ' Each RITU value also passes through CInt, so a fractional rate is rounded before
                ' it is written. For example, 8.5 becomes "8" and 9.5 becomes "10".
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_URI_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_URI_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_URI_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_URI_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_URI_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_NIN_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_NIN_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_NIN_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_NIN_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_NIN_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_NIN_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_BUS_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_BUS_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_BUS_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_BUS_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_BUS_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SOU_BUS_SOU")), "#0") & ","
                ' The SYO_ groups follow the same six-field pattern, in the order SYO, INN, TUI
                ' and NIN. This order is not the same as the SOU_ order above.
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_SYO_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_SYO_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_SYO_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_SYO_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_SYO_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_SYO_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_INN_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_INN_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_INN_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_INN_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_INN_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_INN_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_TUI_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_TUI_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_TUI_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_TUI_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_TUI_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_TUI_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_NIN_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_NIN_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_NIN_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_NIN_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_NIN_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SYO_NIN_SOU")), "#0") & ","

                ' Three TA_URI groups follow, numbered 1 to 3, each with the same six fields.
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI1_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI1_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI1_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI1_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI1_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI1_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI2_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI2_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI2_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI2_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI2_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI2_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI3_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI3_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI3_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI3_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI3_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TA_URI3_SOU")), "#0") & ","

                ' The SEI group has only four fields. It omits KIN and RITU and starts at TESU.
                strBuff = strBuff & Format(CInt(drwM1.Item("SEI_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SEI_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SEI_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("SEI_SOU")), "#0") & ","
                ' TEKI11 sits between the SEI and TSOU blocks, so a reader expecting numbers at
                ' this position gets escaped free text instead.
                strBuff = strBuff & gobjCommDB.pfcCSV_Item(CStr(drwM1.Item("TEKI11"))) & ","

                ' The TSOU_ groups are URI and then NIN, each with the six-field pattern.
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_URI_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_URI_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_URI_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_URI_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_URI_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_URI_SOU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_NIN_KIN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_NIN_RITU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_NIN_TESU")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_NIN_GEN")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_NIN_STMP")), "#0") & ","
                strBuff = strBuff & Format(CInt(drwM1.Item("TSOU_NIN_SOU")), "#0") & ","

                ' The record ends with a comma after TEKI12, the same as after every other field.
                ' Each written record therefore finishes with a separator that has nothing after
                ' it.
                strBuff = strBuff & gobjCommDB.pfcCSV_Item(CStr(drwM1.Item("TEKI12"))) & ","

                ' The record is handed over as soon as it is built. Rows before a failed write
                ' have already gone through pfcCSV_Write_Item, and only the rows after it are
                ' skipped.
                If Not gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strBuff) Then
                    ' The message text is shown only if FncGET_MSG returns True. If the lookup
                    ' fails, the failure still makes the function return False, but no message
                    ' appears.
                    If gobjCommDB.FncGET_MSG(20, 20) Then MsgBox(gobjCommDB.mstrMsg_1)
                    fncKAIKEI_CSV_Write_Item = False
                    ' Leaving the loop at the first failure means no further rows are attempted.
                    ' The caller gets False and must handle an output that holds only the earlier
                    ' rows.
                    Exit For
                End If
            Next
        End With
    End Function

End Class
