' Builds the column layout of the form's shared gdtbMain DataTable, one public Sub per group of
' figures: 20 tender count/amount pairs, 7 on-hand columns, 10 deposit pairs, 10 withdrawal pairs,
' 6 tax columns, 15 productivity columns and 4 point columns. Every column gets a default of 0.
' The Subs share no state but gdtbMain, which must already exist before any of them runs.
' DataColumnCollection.Add rejects a name already in the table, so each Sub can run only once per
' table. Columns are appended in call order, so the order in which the Subs are called fixes every
' column's position.
Option Strict Off
Option Explicit On

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------------------------
#Region " [クラス定数] "
#Region " マスターのフィールド名 "
    '担当者モード
#End Region
#End Region

    ''' <summary>
    ''' データテーブルテンダー
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙﾃﾝﾀﾞｰ()
        ' Each tender number n gets a _KAI column and then a _KIN column, both Decimal. Each
        ' column is added and then looked up again by the same name to set its default, so the two
        ' name strings in each pair must match; a mismatched lookup returns Nothing and the
        ' DefaultValue assignment throws.
        gdtbMain.Columns.Add("TEN_1_KAI", GetType(Decimal))
        ' The Integer literal 0 is converted to the column's Decimal type when stored as the
        ' default. With a default set, a row made by gdtbMain.NewRow holds 0 here rather than
        ' DBNull, so arithmetic over rows that never received a value still works.
        gdtbMain.Columns("TEN_1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_1_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_2_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_2_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_3_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_3_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_3_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_4_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_4_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_4_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_5_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_5_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_5_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_5_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_6_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_6_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_6_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_6_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_7_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_7_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_7_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_7_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_8_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_8_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_8_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_8_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_9_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_9_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_9_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_9_KIN").DefaultValue = 0
        ' Numbers 1 to 10 are written out by hand and 11 to 20 come from the loop below. The table
        ' therefore ends with 40 tender columns in the order TEN_1_KAI, TEN_1_KIN, and so on up to
        ' TEN_20_KIN.
        gdtbMain.Columns.Add("TEN_10_KAI", GetType(Decimal))
        gdtbMain.Columns("TEN_10_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("TEN_10_KIN", GetType(Decimal))
        gdtbMain.Columns("TEN_10_KIN").DefaultValue = 0
        ' The loop names tender columns 11 to 20, e.g. i = 11 gives "TEN_11_KAI" and "TEN_11_KIN".
        ' The "00" format changes nothing here because every i is already two digits.
        For i As Integer = 11 To 20
            Dim strKaisuu As String = "TEN_" & Format(i, "00") & "_KAI"
            Dim strKin As String = "TEN_" & Format(i, "00") & "_KIN"
            ' Columns.Add returns the new DataColumn, so the default can be set in the same
            ' statement. This gives the same result as the two-line pattern above without a second
            ' lookup by name.
            gdtbMain.Columns.Add(strKaisuu, GetType(Decimal)).DefaultValue = 0
            ' The amount column is added right after the count column for the same i, so each pair
            ' stays adjacent, as in columns 1 to 10.
            gdtbMain.Columns.Add(strKin, GetType(Decimal)).DefaultValue = 0
        Next i
    End Sub
    ''' <summary>
    ''' データテーブル在高
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙ在高()
        ' ZAI_S_KAI is the only Integer column in this file; every other column is Decimal. Values
        ' read from it come back boxed as Integer, so a DirectCast to Decimal on them would throw,
        ' while the 0 default matches its type exactly.
        gdtbMain.Columns.Add("ZAI_S_KAI", GetType(Integer))
        gdtbMain.Columns("ZAI_S_KAI").DefaultValue = 0
        ' The remaining six on-hand columns are all Decimal amounts. They keep the same
        ' add-then-default pattern, so renaming one means changing both of its lines.
        gdtbMain.Columns.Add("ZAI_G_KIN", GetType(Decimal))
        gdtbMain.Columns("ZAI_G_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("ZAI_J_KIN", GetType(Decimal))
        gdtbMain.Columns("ZAI_J_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("ZAI_K_KIN", GetType(Decimal))
        gdtbMain.Columns("ZAI_K_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("ZAI_KF_KIN", GetType(Decimal))
        gdtbMain.Columns("ZAI_KF_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("ZAI_30_KIN", GetType(Decimal))
        gdtbMain.Columns("ZAI_30_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("ZAI_291_KIN", GetType(Decimal))
        gdtbMain.Columns("ZAI_291_KIN").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' データテーブル入金
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙ入金()
        ' The deposit group has 20 columns for numbers 1 to 10, each count column before its
        ' amount column. Unlike the tender group, every pair here is written out, so the group
        ' stops at 10.
        gdtbMain.Columns.Add("NYK_1_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_1_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_2_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_2_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_3_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_3_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_3_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_4_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_4_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_4_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_5_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_5_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_5_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_5_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_6_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_6_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_6_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_6_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_7_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_7_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_7_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_7_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_8_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_8_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_8_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_8_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_9_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_9_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_9_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_9_KIN").DefaultValue = 0

        gdtbMain.Columns.Add("NYK_10_KAI", GetType(Decimal))
        gdtbMain.Columns("NYK_10_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("NYK_10_KIN", GetType(Decimal))
        gdtbMain.Columns("NYK_10_KIN").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' データテーブル出金
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙ出金()
        ' The withdrawal group mirrors the deposit group one for one: same numbers 1 to 10, same
        ' _KAI/_KIN order and the same Decimal type. For each n from 1 to 10, SYK_n_KAI and
        ' SYK_n_KIN exist wherever both Subs have run.
        gdtbMain.Columns.Add("SYK_1_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_1_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_2_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_2_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_3_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_3_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_3_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_4_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_4_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_4_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_5_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_5_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_5_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_5_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_6_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_6_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_6_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_6_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_7_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_7_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_7_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_7_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_8_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_8_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_8_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_8_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_9_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_9_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_9_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_9_KIN").DefaultValue = 0

        gdtbMain.Columns.Add("SYK_10_KAI", GetType(Decimal))
        gdtbMain.Columns("SYK_10_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("SYK_10_KIN", GetType(Decimal))
        gdtbMain.Columns("SYK_10_KIN").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' データテーブル消費税計算
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙ消費税計算()
        ' The six tax columns form a T set and an N set of three, each in the order _URI, _TAX,
        ' _URIS, all Decimal with default 0.
        gdtbMain.Columns.Add("VAT_T_TAXABLE_URI", GetType(Decimal))
        gdtbMain.Columns("VAT_T_TAXABLE_URI").DefaultValue = 0
        gdtbMain.Columns.Add("VAT_T_TAXABLE_TAX", GetType(Decimal))
        gdtbMain.Columns("VAT_T_TAXABLE_TAX").DefaultValue = 0
        gdtbMain.Columns.Add("VAT_T_TAXABLE_URIS", GetType(Decimal))
        gdtbMain.Columns("VAT_T_TAXABLE_URIS").DefaultValue = 0
        gdtbMain.Columns.Add("VAT_N_TAXABLE_URI", GetType(Decimal))
        gdtbMain.Columns("VAT_N_TAXABLE_URI").DefaultValue = 0
        gdtbMain.Columns.Add("VAT_N_TAXABLE_TAX", GetType(Decimal))
        gdtbMain.Columns("VAT_N_TAXABLE_TAX").DefaultValue = 0
        gdtbMain.Columns.Add("VAT_N_TAXABLE_URIS", GetType(Decimal))
        gdtbMain.Columns("VAT_N_TAXABLE_URIS").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' データテーブル生産性分析
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙ生産性分析()
        ' Fifteen columns: the five base names URI, KOSU, KYAKU, K_TANKA and A_TANKA are added
        ' plain, then again with suffix 0, then with suffix 1. Each of the three sets therefore
        ' holds the same five figures in the same order.
        gdtbMain.Columns.Add("PDC_URI", GetType(Decimal))
        gdtbMain.Columns("PDC_URI").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_KOSU", GetType(Decimal))
        gdtbMain.Columns("PDC_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_KYAKU", GetType(Decimal))
        gdtbMain.Columns("PDC_KYAKU").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_K_TANKA", GetType(Decimal))
        gdtbMain.Columns("PDC_K_TANKA").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_A_TANKA", GetType(Decimal))
        gdtbMain.Columns("PDC_A_TANKA").DefaultValue = 0
        ' The suffixed sets start here. Plain PDC_URI and suffixed PDC_URI0 are separate columns,
        ' so a lookup must use the exact suffix.
        gdtbMain.Columns.Add("PDC_URI0", GetType(Decimal))
        gdtbMain.Columns("PDC_URI0").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_KOSU0", GetType(Decimal))
        gdtbMain.Columns("PDC_KOSU0").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_KYAKU0", GetType(Decimal))
        gdtbMain.Columns("PDC_KYAKU0").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_K_TANKA0", GetType(Decimal))
        gdtbMain.Columns("PDC_K_TANKA0").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_A_TANKA0", GetType(Decimal))
        gdtbMain.Columns("PDC_A_TANKA0").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_URI1", GetType(Decimal))
        gdtbMain.Columns("PDC_URI1").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_KOSU1", GetType(Decimal))
        gdtbMain.Columns("PDC_KOSU1").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_KYAKU1", GetType(Decimal))
        gdtbMain.Columns("PDC_KYAKU1").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_K_TANKA1", GetType(Decimal))
        gdtbMain.Columns("PDC_K_TANKA1").DefaultValue = 0
        gdtbMain.Columns.Add("PDC_A_TANKA1", GetType(Decimal))
        gdtbMain.Columns("PDC_A_TANKA1").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' データテーブルポイント分析
    ''' </summary>
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙﾎﾟｲﾝﾄ分析()
        ' Four point columns, all Decimal with default 0. As with every group here, calling this
        ' Sub a second time on the same table throws DuplicateNameException at the first Add,
        ' before any default is touched.
        gdtbMain.Columns.Add("PNT_ISSUE", GetType(Decimal))
        gdtbMain.Columns("PNT_ISSUE").DefaultValue = 0
        gdtbMain.Columns.Add("PNT_RETURN", GetType(Decimal))
        gdtbMain.Columns("PNT_RETURN").DefaultValue = 0
        gdtbMain.Columns.Add("PNT_ADD", GetType(Decimal))
        gdtbMain.Columns("PNT_ADD").DefaultValue = 0
        gdtbMain.Columns.Add("PNT_ADJUSTMENT", GetType(Decimal))
        gdtbMain.Columns("PNT_ADJUSTMENT").DefaultValue = 0
    End Sub


End Class
