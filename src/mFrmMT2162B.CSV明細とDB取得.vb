' Reads register sales totals from Oracle and writes them out as CSV lines, one line per store and
' register. subDBﾃﾞｰﾀ取得 calls subMake_Sql first, which copies the store and register ranges from
' the print-range screen into global search variables and then hands off to the SQL builder for
' the chosen table type. fncDATA_Get then runs the finished mstrSQL into mdtb取得ﾃﾞｰﾀ, and the rows
' are re-sorted into mdtbOutTable_1. subWhere＿共通 appends conditions built from those same globals,
' so the globals must be set before it runs. fncCSV_Write_Item separately walks gdtbMain and
' passes each formatted line to the shared CSV writer.
#Region " Imports宣言 "

Imports System.Data.OracleClient
Imports clsCommDB.mclsCommDB
Imports cls共通処理.mcls共通処理

#End Region

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region " サブシステム情報（変更しないでください） "
    'SYSTEM   ：マスタ管理システム
    'SUBSYS   ：基幹保守
    'FILE NAME：mFrm基幹保守.vb
#End Region

#Region "メンバー変数定義"

    'Insert文作成用

    '帳票出力用テーブル

    '大量データ対応

#End Region

#Region "定数"


#End Region

    '================================================================================
    '機能      :CSVヘッダー部書込処理
    '
    '返り値    :True,False
    '機能説明  :CSV出力ヘッダー部項目摘要行を出力
    '================================================================================
    Private Function fncCSV_Write_Item() As Boolean

        Dim drw As DataRow
        Dim strWrite_Line As String
        ' Per-row totals of the ten deposit amounts and the ten withdrawal amounts; both are reset
        ' on every row.
        Dim decNyk_Gokei As Decimal
        Dim decSyk_Gokei As Decimal '2016/02/05 ADD

        ' Count of rows processed so far, shown on the progress display as the current position.
        Dim intRowCo As Integer = 0     'Ver1.02
        Dim decZeinuki As Decimal


        ' The progress maximum is the row count of gdtbMain, the table this loop reads, not
        ' mdtb取得ﾃﾞｰﾀ.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count() '最大レコード数設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRowCo              '作成データ件数カウント用

        ' Assigning the function name sets the default result, so finishing the loop returns True;
        ' an empty gdtbMain writes nothing and also returns True.
        fncCSV_Write_Item = True
        For Each drw In gdtbMain.Rows

            intRowCo = intRowCo + 1
            ' The counter is updated and the display refreshed before each line is built, so the
            ' progress shows the row being worked on.
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRowCo   '処理件数アップ
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6) 'Ver1.02
            '----- ﾃﾞｰﾀ書込 -----
            strWrite_Line = ""

            '------ 項目情報のセット　-------
            If CInt(drw("TENPO")) = 99999 Then
                ' A TENPO of 99999 marks the all-store total row: the store code field stays blank
                ' and the name field gets the literal "店舗合計".
                strWrite_Line = strWrite_Line & ","
                strWrite_Line = strWrite_Line & "店舗合計,"
            Else
                strWrite_Line = strWrite_Line & drw("TENPO").ToString & ","
                ' An empty name from fncTenpo_Nm_Get means the store is not in the master, and the
                ' text of message 87 is used in its place; otherwise the function is called a
                ' second time to write the name.
                If gFrmプリント範囲.fncTenpo_Nm_Get(drw("TENPO")) = "" Then
                    With gobjCommDB
                        If .FncGET_MSG(87, 87) = True Then
                            strWrite_Line = strWrite_Line & .mstrMsg_1 & ","   '該当ﾏｽﾀ未存在の場合、「ﾏｽﾀ未設定」とする。
                        End If
                    End With
                Else
                    strWrite_Line = strWrite_Line & gFrmプリント範囲.fncTenpo_Nm_Get(drw("TENPO")) & ","
                End If
            End If
            ' The register number is always written. The register-name column then depends on the
            ' row kind: TENPO 99999 takes priority over REGNO 9999, so the grand-total row gets
            ' "全店合計" whatever its REGNO.
            strWrite_Line = strWrite_Line & drw("REGNO").ToString & ","

            If CInt(drw("TENPO")) = 99999 Then
                '店舗=全店の場合
                strWrite_Line = strWrite_Line & "全店合計,"
            ElseIf CInt(drw("REGNO")) = 9999 Then
                '店舗が全レジの場合
                strWrite_Line = strWrite_Line & "店舗合計,"
            Else
                '店舗が全レジ以外の場合
                'DBよりレジ名取得
                ReDim gobjRegmf.mudtREGMF(0)
                ' The register lookup takes its key from the single-element mudtREGMF array:
                ' company from the ini setting, plus this row's store and register. When
                ' fncレジ集配信_get returns True, the name is read back from the same element.
                With gobjRegmf
                    .mudtREGMF(0).mintKAISYA = gintIni会社
                    .mudtREGMF(0).mintTENPO = drw("TENPO")
                    .mudtREGMF(0).mintCD = drw("REGNO")
                    If .fncレジ集配信_get = True Then
                        strWrite_Line = strWrite_Line & .mudtREGMF(0).mstrNM & ","
                    Else
                        With gobjCommDB
                            If .FncGET_MSG(87, 87) = True Then
                                strWrite_Line = strWrite_Line & .mstrMsg_1 & ","   '該当ﾏｽﾀ未存在の場合、「ﾏｽﾀ未設定」とする。
                            End If
                        End With
                    End If
                End With
            End If

            '売上合計回数、金額設定------
            strWrite_Line = strWrite_Line & drw("URI_TOTAL_URI_KAI").ToString & ","
            ' The order of appends from here on is the column order of the output line. Each field
            ' is followed by a comma, so every line ends with a trailing comma.
            strWrite_Line = strWrite_Line & drw("URI_TOTAL_URI_KIN").ToString & ","

            '内、値引込額、金額設定------
            strWrite_Line = strWrite_Line & drw("URI_HENPIN_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_HENPIN_KIN").ToString & ","

            '値引き額　金額設定------
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_1_KAI").ToString & ","
            ' Count and amount pairs for discount kinds 1 to 4 and S come next, followed by the
            ' same five pairs for the SNEBIK columns.
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_1_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_2_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_2_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_3_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_3_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_4_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_4_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_S_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_NEBIK_S_KIN").ToString & ","

            '売上値引き額　金額設定------
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_1_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_1_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_2_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_2_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_3_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_3_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_4_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_4_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_S_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_SNEBIK_S_KIN").ToString & ","

            ' This extra column is the sum of the total sales amount and the return amount, e.g.
            ' 50000 + 3000 written as 53000. CDec requires both columns to hold numeric values.
            strWrite_Line = strWrite_Line & (CDec(drw("URI_TOTAL_URI_KIN")) + CDec(drw("URI_HENPIN_KIN"))).ToString & ","
            strWrite_Line = strWrite_Line & drw("URI_VAT_KIN").ToString & ","

            'つり銭符号  売掛　クレジット　小切手　手形　商品券  各回数　金額設定------
            strWrite_Line = strWrite_Line & drw("TEN_1_KAI").ToString & ","
            ' Twenty tender count and amount pairs, TEN_1 through TEN_20, make 40 columns in fixed
            ' order.
            strWrite_Line = strWrite_Line & drw("TEN_1_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_2_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_2_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_3_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_3_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_4_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_4_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_5_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_5_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_6_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_6_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_7_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_7_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_8_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_8_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_9_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_9_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_10_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_10_KIN").ToString & ","
            'Add Start 2017/02/18 訂正対応 -->
            strWrite_Line = strWrite_Line & drw("TEN_11_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_11_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_12_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_12_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_13_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_13_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_14_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_14_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_15_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_15_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_16_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_16_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_17_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_17_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_18_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_18_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_19_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_19_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_20_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("TEN_20_KIN").ToString & ","
            'Add End 2017/02/18 訂正対応 <--

            '前日在庫設定------
            strWrite_Line = strWrite_Line & drw("ZAI_S_KAI").ToString & ","
            ' The stock block writes ZAI_S_KAI as the count but ZAI_J_KIN as the amount, then
            ' ZAI_291_KIN through Format with "0", which prints a whole number with no grouping
            ' separators.
            strWrite_Line = strWrite_Line & drw("ZAI_J_KIN").ToString & ","

            '270在庫設定------
            strWrite_Line = strWrite_Line & Format(drw("ZAI_291_KIN"), "0") & ","

            '入金額　小計額
            decNyk_Gokei = CDec(drw("NYK_1_KIN")) + CDec(drw("NYK_2_KIN")) + CDec(drw("NYK_3_KIN")) + CDec(drw("NYK_4_KIN")) + CDec(drw("NYK_5_KIN")) + CDec(drw("NYK_6_KIN")) + CDec(drw("NYK_7_KIN")) + CDec(drw("NYK_8_KIN")) + CDec(drw("NYK_9_KIN")) + CDec(drw("NYK_10_KIN"))
            '出金額　小計額
            decSyk_Gokei = CDec(drw("SYK_1_KIN")) + CDec(drw("SYK_2_KIN")) + CDec(drw("SYK_3_KIN")) + CDec(drw("SYK_4_KIN")) + CDec(drw("SYK_5_KIN")) + CDec(drw("SYK_6_KIN")) + CDec(drw("SYK_7_KIN")) + CDec(drw("SYK_8_KIN")) + CDec(drw("SYK_9_KIN")) + CDec(drw("SYK_10_KIN"))
            ' Cash on hand is computed as TEN_1_KIN + ZAI_30_KIN + deposits − withdrawals,
            ' formatted as a whole number. For example, 10000 + 5000 + 3000 − 1000 gives 17000.
            strWrite_Line = strWrite_Line & Format((CDec(drw("TEN_1_KIN")) + CDec(drw("ZAI_30_KIN"))) + decNyk_Gokei - decSyk_Gokei, "0") & ","
            '前日在庫額
            strWrite_Line = strWrite_Line & drw("ZAI_K_KIN").ToString & ","
            '前日現金額
            strWrite_Line = strWrite_Line & drw("ZAI_KF_KIN").ToString & ","


            '入金　回数、金額設定------
            strWrite_Line = strWrite_Line & drw("NYK_1_KAI").ToString & ","
            ' Ten deposit count and amount pairs, then ten withdrawal pairs. Each amount here is
            ' also part of the totals summed above.
            strWrite_Line = strWrite_Line & drw("NYK_1_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_2_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_2_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_3_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_3_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_4_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_4_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_5_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_5_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_6_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_6_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_7_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_7_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_8_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_8_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_9_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_9_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_10_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("NYK_10_KIN").ToString & ","

            '出金　回数、金額設定------
            strWrite_Line = strWrite_Line & drw("SYK_1_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_1_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_2_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_2_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_3_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_3_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_4_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_4_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_5_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_5_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_6_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_6_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_7_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_7_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_8_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_8_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_9_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_9_KIN").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_10_KAI").ToString & ","
            strWrite_Line = strWrite_Line & drw("SYK_10_KIN").ToString & ","

            '課税対象額,内税額,対象額　内課税額,対象額　外課税額（外税額は、課税対象額・内税額・内課税区分の売上免税集計額より計算）
            strWrite_Line = strWrite_Line & drw("VAT_T_TAXABLE_URI").ToString & ","
            ' The T columns and then the N columns each write three values: taxable sales, tax,
            ' and the URIS figure.
            strWrite_Line = strWrite_Line & drw("VAT_T_TAXABLE_TAX").ToString & ","
            strWrite_Line = strWrite_Line & drw("VAT_T_TAXABLE_URIS").ToString & ","
            strWrite_Line = strWrite_Line & drw("VAT_N_TAXABLE_URI").ToString & ","
            strWrite_Line = strWrite_Line & drw("VAT_N_TAXABLE_TAX").ToString & ","
            strWrite_Line = strWrite_Line & drw("VAT_N_TAXABLE_URIS").ToString & ","
            '外税額の計算も行う
            ' This sum is written as a column and is also the numerator for both averages below.
            ' For example, 80000 + 20000 = 100000.
            decZeinuki = CDec(drw("VAT_T_TAXABLE_URI")) + CDec(drw("VAT_N_TAXABLE_URI"))
            strWrite_Line = strWrite_Line & decZeinuki.ToString & ","


            '客数、客数内在庫確認分
            '客数は、客数・客数内在庫確認分ともに売上補正額を含めた数値とする。
            '客数・客数内在庫確認分は、客数・客数内在庫確認分ともにチェーンストア為替分を含めた数値とする。（後日確認事項）
            strWrite_Line = strWrite_Line & drw("PDC_KOSU").ToString & ","
            ' PDC_KOSU is written before PDC_KYAKU, but the two averages below are written in the
            ' other order: first divided by PDC_KYAKU, then by PDC_KOSU.
            strWrite_Line = strWrite_Line & drw("PDC_KYAKU").ToString & ","

            '客単価、点単価
            '客単価 = 外税額の計算を正味客数で割る。
            '点単価 = 外税額の計算を点数で割る。
            If decZeinuki = 0 Or CDec(drw("PDC_KYAKU")) = 0 Then     'Ver1.02
                strWrite_Line = strWrite_Line & "0" & ","       'Ver1.02
            Else
                '小数点以下切り捨て.'Ver1.02
                strWrite_Line = strWrite_Line & Fix(decZeinuki / CDec(drw("PDC_KYAKU"))).ToString & ","
            End If
            ' Same rule as above with PDC_KOSU as the divisor; for example, 100000 / 400 gives
            ' 250.
            If decZeinuki = 0 Or CDec(drw("PDC_KOSU")) = 0 Then      'Ver1.02
                strWrite_Line = strWrite_Line & "0" & ","       'Ver1.02
            Else
                '小数点以下切り捨て.'Ver1.02
                strWrite_Line = strWrite_Line & Fix(decZeinuki / CDec(drw("PDC_KOSU"))).ToString & ","
            End If

            'ポイント設定------
            strWrite_Line = strWrite_Line & drw("PNT_RETURN").ToString & ","
            ' Three point columns are written, adjustment last. With the optional block below off,
            ' the line ends here.
            strWrite_Line = strWrite_Line & drw("PNT_ADD").ToString & ","
            'ADD Start 2017/02/18 訂正対応 -->
            strWrite_Line = strWrite_Line & drw("PNT_ADJUSTMENT").ToString & ","
            'ADD End 2017/02/18 訂正対応 <--

            '取消1回数、金額、取消2回数、金額
            '中止1回数、金額、中止2回数、金額' Ver1.05 Add
            'Add Start 2021/04/16 Ver2.00
            If gintIni取消中止 = 1 Then
                ' The eight cancel and void columns appear only when the ini setting gintIni取消中止
                ' is 1. Format "#0" prints at least one digit, so a zero value is written as "0".
                strWrite_Line = strWrite_Line & Format(drw("CANCEL1_KAI"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("CANCEL1_KIN"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("CANCEL2_KAI"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("CANCEL2_KIN"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("VOID1_KAI"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("VOID1_KIN"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("VOID2_KAI"), "#0") & ","
                strWrite_Line = strWrite_Line & Format(drw("VOID2_KIN"), "#0") & ","
            End If
            'Add End 2021/04/16 Ver2.00
            '---------------------------------------------------------------------------
            'ファイル書込み
            '---------------------------------------------------------------------------
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite_Line) Then
            Else
                ' On a failed write, message 20 is shown and the function returns False straight
                ' away. Lines already written for earlier rows stay in the output, and later rows
                ' are not processed.
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
        Next
    End Function

    '================================================================================
    '機能      :該当するデータを取得
    '
    '返り値    : 
    '機能説明  :　抽出項目選択に該当するデータを取得
    '           intType＝１　:　基本売上テーブル
    '           intType＝２　:　値引売上テーブル
    '================================================================================
    Public Sub subDBﾃﾞｰﾀ取得(ByVal intType As Integer, Optional ByVal split As Boolean = False)
        ' This builds the query, loads the rows and replaces mdtb取得ﾃﾞｰﾀ and mdtbOutTable_1 with a
        ' copy sorted by store and register. intType 1 is the basic sales query, and only that
        ' type can be split into row ranges.
        Dim dtb As DataTable
        Dim strSort As String
        Dim dvw As DataView
        Dim drw As DataRowView

        Dim objbldSql As System.Text.StringBuilder

        ' Ascending sort on store, then register. Both query types must return GTENPO and GREGNO,
        ' or setting the view sort fails.
        strSort = "GTENPO , GREGNO " '昇順

        ' A fresh table is created on every call, so fncDATA_Get loads into an empty table and
        ' PreserveChanges has no earlier rows to merge with.
        mdtb取得ﾃﾞｰﾀ = New DataTable
        If intType = 1 Then
            '基本売上テーブル----------------------------------------
            subMake_Sql(1)


            '------大量データ（18万行以上）対応用
            If split Then
                ' For large results, the query from subMake_Sql is wrapped in an outer query.
                ' ROWNUM numbers the rows in the order the inner query returns them, and only rows
                ' with ROW_NO from mintSplitFrom to mintSplitTo inclusive are kept. For example, 1
                ' and 180000 keep the first 180000 rows. Callers must set both bounds before
                ' passing split as True.
                objbldSql = New System.Text.StringBuilder

                objbldSql.Append("SELECT * FROM (")
                objbldSql.Append(" SELECT ")
                objbldSql.Append("  ROWNUM AS ROW_NO, ")
                ' Only these columns reach the result when split is on, plus ROW_NO. The inner
                ' query must therefore expose exactly these names.
                objbldSql.Append("  GTENPO, ")
                objbldSql.Append("  GREGNO, ")
                objbldSql.Append("  GKUBN, ")
                objbldSql.Append("  GDENP,  ")
                objbldSql.Append("  GDKUBN, ")
                objbldSql.Append("  GITEMKUBN, ")
                objbldSql.Append("  GDATA1, ")
                objbldSql.Append("  GDATA2, ")
                objbldSql.Append("  GDATA3, ")
                objbldSql.Append("  GDATA4, ")
                objbldSql.Append("  GDATA5, ")
                objbldSql.Append("  GDATA6, ")
                objbldSql.Append("  GDATA7, ")
                objbldSql.Append("  GDATA8, ")
                objbldSql.Append("  GDATA9, ")
                objbldSql.Append("  GDATA10, ")
                objbldSql.Append("  GDATA11, ")
                objbldSql.Append("  GDATA12, ")
                objbldSql.Append("  GDATA13 ")
                objbldSql.Append(" FROM ( ")
                objbldSql.Append(mstrSQL)
                objbldSql.Append("  )")
                objbldSql.Append(" )")
                objbldSql.Append("WHERE ")
                objbldSql.AppendFormat(" ROW_NO BETWEEN {0} AND {1}", mintSplitFrom, mintSplitTo)

                ' mstrSQL is replaced with the wrapped text, so fncDATA_Get runs the ranged query
                ' without needing to know about splitting.
                mstrSQL = objbldSql.ToString
            End If


        ElseIf intType = 2 Then
            '値引売上テーブル-------------------------------------
            subMake_Sql(2)
        End If

        ' The return value is not checked here. The row count below is read straight from the
        ' table, which gives zero if nothing was loaded.
        fncDATA_Get()            '対象データ有り

        'データ件数取得
        mintRowCo = mdtb取得ﾃﾞｰﾀ.Rows.Count

        ' The view sorts rows but does not reorder the table itself. Importing the rows in view
        ' order into an empty clone produces a table that is physically in store and register
        ' order.
        dvw = mdtb取得ﾃﾞｰﾀ.DefaultView     '並べ替え用データビュー作成
        dtb = mdtb取得ﾃﾞｰﾀ.Clone          ' テーブルの枠組みだけコピー
        dvw.Sort = strSort                  '小計データの並べ替え
        For Each drw In dvw
            dtb.ImportRow(drw.Row())        '行データのコピー
        Next

        ' The original table is emptied after its sorted copy is built. Both mdtb取得ﾃﾞｰﾀ and
        ' mdtbOutTable_1 then refer to the same sorted table.
        mdtb取得ﾃﾞｰﾀ.Clear()   'データテーブルの初期化
        'Insert文作成のためグローバル変数に格納
        mdtb取得ﾃﾞｰﾀ = dtb
        mdtbOutTable_1 = dtb   'mdtbOutTable_1：データソース
        mdtb取得ﾃﾞｰﾀ.Dispose()

    End Sub
    '================================================================================
    '機能      :該当するデータを取得
    '
    '返り値    : 
    '機能説明  :　抽出項目選択に該当するデータを取得
    '           intType＝１　:　基本売上テーブル
    '           intType＝２　:　値引売上テーブル
    '================================================================================
    Private Sub subMake_Sql(ByVal intType As Integer)

        ' Store limits are taken only when the store item is flagged as selected. When it is not,
        ' glngSearchFromTenpo and glngSearchToTenpo keep whatever values they already held.
        If gudt項目Data(C_店舗).mintFlag = 1 Then  '選択あり

            ' With a processing store of 99999 (all stores), the screen range is used unless it is
            ' the default 0 to 99999 or above. In that default case the globals are left
            ' unchanged. CLng requires both text boxes to hold numbers.
            If gintIni処理店舗 = 99999 Then   '全店の場合
                '既に、ユーザーが選択条件入力画面で入力している場合は
                '入力条件を優先とする

                If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                    'デフォルト設定（指定なし）の場合条件パラメータなし
                Else
                    'ユーザー入力値をローカル変数に格納
                    '２行目の読込では、gFrmプリント範囲上のﾃｷｽﾄボックスの値をクリアしている
                    glngSearchFromTenpo = CLng(gFrmプリント範囲.txt店舗From.Text)   'グローバル変数
                    glngSearchToTenpo = CLng(gFrmプリント範囲.txt店舗To.Text)
                End If
            Else
                '全店以外の場合
                glngSearchFromTenpo = gintIni処理店舗    'グローバル変数に処理店舗を代入
                ' A single processing store sets From and To to the same value, so subWhere＿共通
                ' later produces an equality condition on A.TENPO.
                glngSearchToTenpo = gintIni処理店舗
            End If
        End If

        ' The register range follows the same pattern with 9999 as its upper default. There is no
        ' processing-register override.
        If gudt項目Data(C_レジ).mintFlag = 1 Then
            '選択ありの場合-------------------

            If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                'デフォルト設定（指定なし）の場合条件パラメータなし
            Else
                'ユーザー入力値をローカル変数に格納
                '２行目の読込では、gFrmプリント範囲上のﾃｷｽﾄボックスの値をクリアしている
                glngSearchFromRegno = CLng(gFrmプリント範囲.txtレジFrom.Text)   'グローバル変数
                ' For example, a From of 1 and a To of 20 are stored as the range 1 to 20, which
                ' subWhere＿共通 turns into a BETWEEN condition.
                glngSearchToRegno = CLng(gFrmプリント範囲.txtレジTo.Text)
            End If

        End If

        ' Only types 1 and 2 build SQL. Any other value leaves mstrSQL as it was before the call.
        If intType = 1 Then
            Call subMake_Main_Sql()    'SQL作成
        ElseIf intType = 2 Then
            Call subMake_Nebik_Sql()    'SQL作成
        End If

    End Sub
    '--------------------------------------------------------------------------------
    '機能      :抽出用データのＳＱＬ文を発行し、データセットを作成する
    '
    '返り値    :整数   0:該当データなし  1:該当データあり
    '機能説明  :
    '引数      :な　し
    '備考      :
    '--------------------------------------------------------------------------------
    Private Function fncDATA_Get() As Integer
        Dim drMate As OracleDataReader = Nothing
        Dim intRowCount As Integer

        Try

            ' The shared command object is pointed at the current mstrSQL and the member
            ' connection, so both must be set up before this runs.
            With mcmdMate
                .CommandText = mstrSQL
                .Connection = mcnnMate
            End With

            drMate = mcmdMate.ExecuteReader()
            ' Load reads the whole reader into mdtb取得ﾃﾞｰﾀ. The count returned is the table's total
            ' row count after loading.
            mdtb取得ﾃﾞｰﾀ.Load(drMate, LoadOption.PreserveChanges)
            intRowCount = mdtb取得ﾃﾞｰﾀ.Rows.Count
        Catch ex As Exception
            'ログ出力
            gobjCommDB.psbログ出力ERR("," & gstrPGMID, mstrSQL, Nothing)
            mintRowCo = 0
            intRowCount = -1
            If drMate IsNot Nothing Then drMate.Close()
            Return intRowCount
        End Try

        ' The reader is closed on the success path as well, which releases it before the count is
        ' returned.
        drMate.Close()

        Return intRowCount

    End Function
    '================================================================================
    '機能      :WHERE句追加処理
    '
    '返り値    :なし
    '機能説明  :店舗・レジ・処理日の検索条件をWHERE句に追加する
    '================================================================================
    Private Sub subWhere＿共通()

        '店舗設定
        '入力条件がありで、全店以外の場合
        '店舗処理権限がある場合（ローカル変数設定時にグローバル変数に格納）
        If glngSearchFromTenpo = 0 And glngSearchToTenpo = 0 Or _
           glngSearchFromTenpo = 99999 And glngSearchToTenpo = 99999 Then
        ElseIf glngSearchFromTenpo = glngSearchToTenpo Then
            'FROMとTOが等しい場合
            mstrSQL = mstrSQL & "  AND  A.TENPO = " & glngSearchFromTenpo
        ElseIf glngSearchFromTenpo = 0 And glngSearchToTenpo >= 99999 Then
            '空白から99999の場合
        Else
            ' Store conditions: both 0 or both 99999 add nothing; equal bounds add an equality; 0
            ' to 99999 or above adds nothing; anything else adds a range. For example, 100 and 250
            ' append "AND A.TENPO BETWEEN 100 AND 250". And binds tighter than Or, so the first
            ' test reads as two paired checks. mstrSQL must already contain a WHERE clause on a
            ' table aliased A.
            mstrSQL = mstrSQL & "  AND  A.TENPO BETWEEN " & glngSearchFromTenpo & " AND " & glngSearchToTenpo
        End If

        'レジ設定
        If glngSearchFromRegno = 0 And glngSearchToRegno = 0 Or _
           glngSearchFromRegno = 9999 And glngSearchToRegno = 9999 Then
        ElseIf glngSearchFromRegno = glngSearchToRegno Then
            'FROMとTOが等しい場合
            mstrSQL = mstrSQL & "  AND  A.REGNO = " & glngSearchFromRegno
        ElseIf glngSearchFromRegno = 0 And glngSearchToRegno >= 9999 Then
            '空白から9999の場合
        Else
            ' Register conditions use the same four cases with 9999 as the sentinel. For example,
            ' From and To both 5 append "AND A.REGNO = 5".
            mstrSQL = mstrSQL & "  AND  A.REGNO BETWEEN " & glngSearchFromRegno & " AND " & glngSearchToRegno
        End If

        '修正_ｾ_No98 Add 2008/07/02 2008/07/14>>>>>>>
        '処理日
        If glngSearchFromS_date = 0 And glngSearchToS_date = 0 Or _
           glngSearchFromS_date = 99999999 And glngSearchToS_date = 99999999 Then
        ElseIf glngSearchFromS_date = glngSearchToS_date Then
            'FROMとTOが等しい場合
            mstrSQL = mstrSQL & "  AND  A.S_DATE = " & glngSearchFromS_date
        ElseIf glngSearchFromS_date = 0 And glngSearchToS_date >= 99999999 Then
            '空白から99999999の場合
        Else
            ' The processing-date range follows the same cases, with 99999999 as the all-dates
            ' sentinel. The values are appended as bare numbers, so A.S_DATE is compared
            ' numerically.
            mstrSQL = mstrSQL & "  AND  A.S_DATE BETWEEN " & glngSearchFromS_date & " AND " & glngSearchToS_date
        End If
        '修正_ｾ_No98 Add 2008/07/02 2008/07/14<<<<<<<

    End Sub

End Class
