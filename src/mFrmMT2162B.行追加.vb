' Builds one new row for the in-memory table gdtbMain and appends it to that table. The row takes
' TENPO and REGNO from gItemData and sets each listed count and amount column to zero. It then
' passes the row and the type flag to subMain_Update, and only adds it to gdtbMain after that call
' returns. While subMain_Update fills it, the row is still detached from the table.
Imports System.Data.OracleClient
Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region "明細処理"

	''' <summary>
	''' テーブルの更新
	''' </summary>
	''' <param name="intTYpe">0:追加,1:更新</param>
    Private Sub subMain_Insert(ByVal intTYpe As Integer)

        ' NewRow returns a detached row with gdtbMain's columns. A column not assigned below keeps
        ' its DefaultValue, which is DBNull unless the column sets one.
        Dim rowa As DataRow = gdtbMain.NewRow
        ' TENPO and REGNO are the only values copied from gItemData here, and every other column
        ' below starts at zero.
        rowa("TENPO") = gItemData.intTENPO
        rowa("REGNO") = gItemData.intRegno
        ' Each listed column is set to 0 so that later code sees numbers rather than DBNull. For
        ' example, if subMain_Update never touches TEN_5_KIN, the added row still holds 0 there.
        ' Each name must exist in gdtbMain, or the indexer throws ArgumentException.
        rowa("URI_TOTAL_URI_KAI") = 0
        rowa("URI_TOTAL_URI_KIN") = 0
        rowa("URI_HENPIN_KAI") = 0
        rowa("URI_HENPIN_KIN") = 0
        rowa("URI_NEBIK_1_KAI") = 0
        rowa("URI_NEBIK_1_KIN") = 0
        rowa("URI_NEBIK_2_KAI") = 0
        rowa("URI_NEBIK_2_KIN") = 0
        rowa("URI_NEBIK_3_KAI") = 0
        rowa("URI_NEBIK_3_KIN") = 0
        rowa("URI_NEBIK_4_KAI") = 0
        rowa("URI_NEBIK_4_KIN") = 0
        rowa("URI_NEBIK_S_KAI") = 0
        rowa("URI_NEBIK_S_KIN") = 0
        rowa("URI_SNEBIK_1_KAI") = 0
        rowa("URI_SNEBIK_1_KIN") = 0
        rowa("URI_SNEBIK_2_KAI") = 0
        rowa("URI_SNEBIK_2_KIN") = 0
        rowa("URI_SNEBIK_3_KAI") = 0
        rowa("URI_SNEBIK_3_KIN") = 0
        rowa("URI_SNEBIK_4_KAI") = 0
        rowa("URI_SNEBIK_4_KIN") = 0
        rowa("URI_SNEBIK_S_KAI") = 0
        rowa("URI_SNEBIK_S_KIN") = 0
        rowa("URI_J_URI_KIN") = 0
        rowa("URI_VAT_KIN") = 0
        rowa("TEN_1_KAI") = 0
        rowa("TEN_1_KIN") = 0
        rowa("TEN_2_KAI") = 0
        rowa("TEN_2_KIN") = 0
        rowa("TEN_3_KAI") = 0
        rowa("TEN_3_KIN") = 0
        rowa("TEN_4_KAI") = 0
        rowa("TEN_4_KIN") = 0
        rowa("TEN_5_KAI") = 0
        rowa("TEN_5_KIN") = 0
        rowa("TEN_6_KAI") = 0
        rowa("TEN_6_KIN") = 0
        rowa("TEN_7_KAI") = 0
        rowa("TEN_7_KIN") = 0
        rowa("TEN_8_KAI") = 0
        rowa("TEN_8_KIN") = 0
        rowa("TEN_9_KAI") = 0
        rowa("TEN_9_KIN") = 0
        rowa("TEN_10_KAI") = 0
        rowa("TEN_10_KIN") = 0
        rowa("TEN_11_KAI") = 0
        rowa("TEN_11_KIN") = 0
        rowa("TEN_12_KAI") = 0
        rowa("TEN_12_KIN") = 0
        rowa("TEN_13_KAI") = 0
        rowa("TEN_13_KIN") = 0
        rowa("TEN_14_KAI") = 0
        rowa("TEN_14_KIN") = 0
        rowa("TEN_15_KAI") = 0
        rowa("TEN_15_KIN") = 0
        rowa("TEN_16_KAI") = 0
        rowa("TEN_16_KIN") = 0
        rowa("TEN_17_KAI") = 0
        rowa("TEN_17_KIN") = 0
        rowa("TEN_18_KAI") = 0
        rowa("TEN_18_KIN") = 0
        rowa("TEN_19_KAI") = 0
        rowa("TEN_19_KIN") = 0
        rowa("TEN_20_KAI") = 0
        rowa("TEN_20_KIN") = 0
        rowa("ZAI_G_KIN") = 0
        rowa("ZAI_J_KIN") = 0
        rowa("ZAI_K_KIN") = 0
        rowa("ZAI_KF_KIN") = 0
        rowa("NYK_1_KAI") = 0
        rowa("NYK_1_KIN") = 0
        rowa("NYK_2_KAI") = 0
        rowa("NYK_2_KIN") = 0
        rowa("NYK_3_KAI") = 0
        rowa("NYK_3_KIN") = 0
        rowa("NYK_4_KAI") = 0
        rowa("NYK_4_KIN") = 0
        rowa("NYK_5_KAI") = 0
        rowa("NYK_5_KIN") = 0
        rowa("NYK_6_KAI") = 0
        rowa("NYK_6_KIN") = 0
        rowa("NYK_7_KAI") = 0
        rowa("NYK_7_KIN") = 0
        rowa("NYK_8_KAI") = 0
        rowa("NYK_8_KIN") = 0
        rowa("NYK_9_KAI") = 0
        rowa("NYK_9_KIN") = 0
        rowa("NYK_10_KAI") = 0
        rowa("NYK_10_KIN") = 0
        rowa("SYK_1_KAI") = 0
        rowa("SYK_1_KIN") = 0
        rowa("SYK_2_KAI") = 0
        rowa("SYK_2_KIN") = 0
        rowa("SYK_3_KAI") = 0
        rowa("SYK_3_KIN") = 0
        rowa("SYK_4_KAI") = 0
        rowa("SYK_4_KIN") = 0
        rowa("SYK_5_KAI") = 0
        rowa("SYK_5_KIN") = 0
        rowa("SYK_6_KAI") = 0
        rowa("SYK_6_KIN") = 0
        rowa("SYK_7_KAI") = 0
        rowa("SYK_7_KIN") = 0
        rowa("SYK_8_KAI") = 0
        rowa("SYK_8_KIN") = 0
        rowa("SYK_9_KAI") = 0
        rowa("SYK_9_KIN") = 0
        rowa("SYK_10_KAI") = 0
        rowa("SYK_10_KIN") = 0
        rowa("VAT_T_TAXABLE_URI") = 0
        rowa("VAT_T_TAXABLE_TAX") = 0
        rowa("VAT_T_TAXABLE_URIS") = 0
        rowa("VAT_N_TAXABLE_URI") = 0
        rowa("VAT_N_TAXABLE_TAX") = 0
        rowa("VAT_N_TAXABLE_URIS") = 0
        rowa("PDC_URI") = 0
        rowa("PDC_KOSU") = 0
        rowa("PDC_KYAKU") = 0
        rowa("PNT_ISSUE") = 0
        rowa("PNT_RETURN") = 0
        rowa("PNT_ADD") = 0
        rowa("PNT_ADJUSTMENT") = 0

        ' ZAI_30_KIN follows the same zero rule as the block above. A new column that needs a
        ' starting value belongs here, before the call below.
        rowa("ZAI_30_KIN") = 0

        ' intTYpe is passed on unchanged, and this method does not branch on it.
        subMain_Update(intTYpe, rowa)

        ' Add runs after subMain_Update, so if that call throws, the row never joins gdtbMain.
        ' Once added, the row's RowState is Added.
        gdtbMain.Rows.Add(rowa)


    End Sub
#End Region

End Class
