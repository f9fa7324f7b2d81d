' Defines the column layouts of two shared tables, gdtbMain and gdtbNebik, each keyed by store and
' register, with gdtbNebik also keyed by NKUBN. The main table gets its keys, then columns
' appended by a series of helper subs, then cancel, void and MEN columns. The discount table gets
' its keys plus NEBIK and NEBIK_KAI. Every column added directly here defaults to 0, so new rows
' start zeroed.
Option Strict Off
Option Explicit On

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region "テーブル定義関連処理"
    ''' <summary>
    ''' メインデータテーブルの定義を設定する
    ''' </summary>
    Private Sub subMainDataTable_Set()
        ' VB array bounds are upper indices, so this holds two columns.
        Dim Key(1) As DataColumn

        ' Clear removes rows only, not columns, so calling this again on the same table would fail
        ' when re-adding an existing column name.
        gdtbMain.Clear()

        'キー設定
        Key(0) = gdtbMain.Columns.Add("TENPO", Type.GetType("System.Int32"))
        Key(1) = gdtbMain.Columns.Add("REGNO", Type.GetType("System.Int32"))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("REGNO").DefaultValue = 0
        ' A composite key, so adding a second row with the same TENPO and REGNO throws a
        ' constraint error.
        gdtbMain.PrimaryKey = Key

        ' The helpers run after the keys and in this order, so each one's columns follow the
        ' previous one's.
        subﾃﾞｰﾀﾃｰﾌﾞﾙ純売上()
        subﾃﾞｰﾀﾃｰﾌﾞﾙﾃﾝﾀﾞｰ()
        subﾃﾞｰﾀﾃｰﾌﾞﾙ在高()
        subﾃﾞｰﾀﾃｰﾌﾞﾙ入金()
        subﾃﾞｰﾀﾃｰﾌﾞﾙ出金()
        subﾃﾞｰﾀﾃｰﾌﾞﾙ消費税計算()
        subﾃﾞｰﾀﾃｰﾌﾞﾙ生産性分析()
        subﾃﾞｰﾀﾃｰﾌﾞﾙﾎﾟｲﾝﾄ分析()

        ' These count and amount pairs are Decimal, unlike the Int32 key columns.
        gdtbMain.Columns.Add("CANCEL1_KAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("CANCEL1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("CANCEL1_KIN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("CANCEL1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("CANCEL2_KAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("CANCEL2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("CANCEL2_KIN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("CANCEL2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("VOID1_KAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("VOID1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("VOID1_KIN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("VOID1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("VOID2_KAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("VOID2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("VOID2_KIN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("VOID2_KIN").DefaultValue = 0

        gdtbMain.Columns.Add("MEN_KAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("MEN_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("MEN_TAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("MEN_TAI").DefaultValue = 0
        gdtbMain.Columns.Add("MEN_KIN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("MEN_KIN").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' ネビキデータテーブルの定義を設定する
    ''' </summary>
    Private Sub subNebikDataTable_Set()
        ' Upper bound 2 gives three key columns.
        Dim Key(2) As DataColumn

        gdtbNebik.Clear()

        'キー設定
        Key(0) = gdtbNebik.Columns.Add("TENPO", Type.GetType("System.Int32"))
        Key(1) = gdtbNebik.Columns.Add("REGNO", Type.GetType("System.Int32"))
        Key(2) = gdtbNebik.Columns.Add("NKUBN", Type.GetType("System.Int32"))
        gdtbNebik.Columns("TENPO").DefaultValue = 0
        gdtbNebik.Columns("REGNO").DefaultValue = 0
        gdtbNebik.Columns("NKUBN").DefaultValue = 0
        ' One store and register can hold one row per distinct NKUBN value.
        gdtbNebik.PrimaryKey = Key

        gdtbNebik.Columns.Add("NEBIK", Type.GetType("System.Decimal"))
        gdtbNebik.Columns("NEBIK").DefaultValue = 0
        gdtbNebik.Columns.Add("NEBIK_KAI", Type.GetType("System.Int32"))
        gdtbNebik.Columns("NEBIK_KAI").DefaultValue = 0

    End Sub

#End Region

End Class
