' Builds, in the shared field mstrSQL, a query that returns per row the store (GTENPO), register
' number (GREGNO), category (GNKUBN) and a net amount (GNEBIK) from table URTZM, split into five
' UNION ALL branches by NKUBN. It also walks the rows of mdtbOutTable_1 and passes each one to
' subRowData_Syori, clearing two per-row flags first. Both routines work only through form-level
' fields, so the right field must hold data before each is called.
Imports System
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports ActiveReports

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region "メンバー"
'------------------------------------------------------------------------------------------------
'   メンバー定義↓（ここから）
    '----- ここからデータバインド ----------------------------------------------------------------------------

    '---------------------------------------------------------------------------------------------
    '   データバインド↑（ここまで）
    '------------------------------------------------------------------------------------------------

#End Region

#Region "処理"
'------------------------------------------------------------------------------------------------
'   処理↓（ここから）
#Region "データバインド"

    '----- データバインド　
    Private Sub subMake_Nebik_Sql()

        ' The field is cleared first, so each call rebuilds the whole statement instead of adding
        ' to earlier text.
        mstrSQL = ""
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "       NVL(A.TENPO,0) AS GTENPO, "
        mstrSQL = mstrSQL & "       NVL(A.REGNO,0) AS GREGNO, "
        mstrSQL = mstrSQL & "       NVL(A.NKUBN,0) AS GNKUBN, "
        ' GNEBIK is NEBKS minus SKEIANBN, with NULL read as 0. For example, NEBKS 300 and SKEIANBN
        ' 100 give 200, and NEBKS 300 with SKEIANBN NULL gives 300.
        mstrSQL = mstrSQL & "       +NVL(A.NEBKS   ,0) "
        mstrSQL = mstrSQL & "       -NVL(A.SKEIANBN,0)  AS GNEBIK "
        mstrSQL = mstrSQL & " FROM  URTZM A "
        ' The company value is joined straight into the SQL text. Every branch repeats the same
        ' company, deletion, KUBN and MKUBN filters and differs only in its NKUBN condition.
        mstrSQL = mstrSQL & " WHERE A.KAISYA = " & gintIni会社 & "  AND A.DELDATE = 0 "
        mstrSQL = mstrSQL & " AND A.KUBN < 90 "
        mstrSQL = mstrSQL & " AND A.MKUBN IN ( 0 , 1 ) "
        mstrSQL = mstrSQL & " AND A.NKUBN = 1 "

        ' This call comes after each branch's own WHERE conditions and before the next UNION ALL,
        ' so it runs once for each of the five branches.
        subWhere＿共通()

        mstrSQL = mstrSQL & " UNION ALL "
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "       NVL(A.TENPO,0) AS GTENPO, "
        mstrSQL = mstrSQL & "       NVL(A.REGNO,0) AS GREGNO, "
        mstrSQL = mstrSQL & "       NVL(A.NKUBN,0) AS GNKUBN, "
        mstrSQL = mstrSQL & "       +NVL(A.NEBKS   ,0) "
        mstrSQL = mstrSQL & "       -NVL(A.SKEIANBN,0)  AS GNEBIK "
        mstrSQL = mstrSQL & " FROM  URTZM A "
        mstrSQL = mstrSQL & " WHERE A.KAISYA = " & gintIni会社 & "  AND A.DELDATE = 0 "
        mstrSQL = mstrSQL & " AND A.KUBN < 90 "
        mstrSQL = mstrSQL & " AND A.MKUBN IN ( 0 , 1 ) "
        mstrSQL = mstrSQL & " AND A.NKUBN = 2 "

        subWhere＿共通()

        mstrSQL = mstrSQL & " UNION ALL "
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "       NVL(A.TENPO,0) AS GTENPO, "
        mstrSQL = mstrSQL & "       NVL(A.REGNO,0) AS GREGNO, "
        mstrSQL = mstrSQL & "       NVL(A.NKUBN,0) AS GNKUBN, "
        mstrSQL = mstrSQL & "       +NVL(A.NEBKS   ,0) "
        mstrSQL = mstrSQL & "       -NVL(A.SKEIANBN,0)  AS GNEBIK "
        mstrSQL = mstrSQL & " FROM  URTZM A "
        mstrSQL = mstrSQL & " WHERE A.KAISYA = " & gintIni会社 & "  AND A.DELDATE = 0 "
        mstrSQL = mstrSQL & " AND A.KUBN < 90 "
        mstrSQL = mstrSQL & " AND A.MKUBN IN ( 0 , 1 ) "
        mstrSQL = mstrSQL & " AND A.NKUBN = 3 "

        subWhere＿共通()

        mstrSQL = mstrSQL & " UNION ALL "
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "       NVL(A.TENPO,0) AS GTENPO, "
        mstrSQL = mstrSQL & "       NVL(A.REGNO,0) AS GREGNO, "
        mstrSQL = mstrSQL & "       NVL(A.NKUBN,0) AS GNKUBN, "
        mstrSQL = mstrSQL & "       +NVL(A.NEBKS   ,0) "
        mstrSQL = mstrSQL & "       -NVL(A.SKEIANBN,0)  AS GNEBIK "
        mstrSQL = mstrSQL & " FROM  URTZM A "
        mstrSQL = mstrSQL & " WHERE A.KAISYA = " & gintIni会社 & "  AND A.DELDATE = 0 "
        mstrSQL = mstrSQL & " AND A.KUBN < 90 "
        mstrSQL = mstrSQL & " AND A.MKUBN IN ( 0 , 1 ) "
        mstrSQL = mstrSQL & " AND A.NKUBN = 4 "

        subWhere＿共通()

        mstrSQL = mstrSQL & " UNION ALL "
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "       NVL(A.TENPO,0) AS GTENPO, "
        mstrSQL = mstrSQL & "       NVL(A.REGNO,0) AS GREGNO, "
        ' The fifth branch outputs the literal 5 rather than NKUBN. Every category from 5 upward
        ' therefore lands in one group.
        mstrSQL = mstrSQL & "       5 AS GNKUBN, "
        mstrSQL = mstrSQL & "       +NVL(A.NEBKS   ,0) "
        mstrSQL = mstrSQL & "       -NVL(A.SKEIANBN,0)  AS GNEBIK "
        mstrSQL = mstrSQL & " FROM  URTZM A "
        mstrSQL = mstrSQL & " WHERE A.KAISYA = " & gintIni会社 & "  AND A.DELDATE = 0 "
        mstrSQL = mstrSQL & " AND A.KUBN < 90 "
        mstrSQL = mstrSQL & " AND A.MKUBN IN ( 0 , 1 ) "
        ' A row with NKUBN 7 passes here and comes out with GNKUBN 5. Rows with NKUBN 1 to 4 match
        ' only their own branch, so no row is counted twice.
        mstrSQL = mstrSQL & " AND A.NKUBN >= 5 "

        subWhere＿共通()

        ' This ORDER BY applies to the whole union and sorts by the first three output columns:
        ' store, register and category.
        mstrSQL = mstrSQL & " ORDER BY 1,2,3 "

    End Sub

    ''' <summary>
    ''' Hands each row of mdtbOutTable_1 to subRowData_Syori in table order; an empty table makes no
    ''' calls, and the table must be set first.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori()
        Dim i As Integer

        '----- 外側のデータテーブルに行データをセットする
        For i = 0 To mdtbOutTable_1.Rows.Count - 1
            ' Both flags are reset before every row, so a value left by one row's processing does
            ' not carry over into the next.
            mintInitFlag = 0
            mintInitFlag_Sub = 0
            subRowData_Syori(mdtbOutTable_1.Rows(i))
        Next i

    End Sub

#End Region

#End Region

End Class
