' Folds one summary row into the shared gItemData record, then writes that record into gdtbMain at
' up to three aggregation levels. The row's GITEMKUBN code decides which count and amount fields
' of gItemData are filled from its GDATA columns. Counts are cleared at entry, so one call adds at
' most plus or minus one to each count. For each level switched on by gblnItemRegno, gblnItemTenpo
' and gblnAllTenpo, the method sets the key in gItemData to the register, to the store with
' register 9999, or to store 99999 with register 9999. It then resets mintInitFlag and
' mintInitFlag_Sub, calls sub値引き取得, and passes the row with that store/register key to
' subMain_Insert or subMain_Update. gItemData is shared and not every amount field is cleared, so
' such a field keeps the last value written until a row of its own kind overwrites it.
Imports System.Data.OracleClient

Imports ActiveReports
Imports ActiveReports.Export.Pdf
Imports ActiveReports.Document
Imports cls共通処理

Partial Public Class mFrmMT2162B
    Inherits Form


#Region "row分類毎の処理"
    '---------------------------------------------------------------------
    '   機能：row値引き取得毎の処理
    '   引数：ROW : DataRow
    '  戻値：なし
    '---------------------------------------------------------------------
    Private Sub subRowData_Syori(ByVal dROW As DataRow)
        ' Holds the row's GITEMKUBN code for subMain_Insert and subMain_Update. It is set after
        ' all the branches, so every write pass gets the same code even when no branch matched the
        ' row.
        Dim intCodeNo As Integer
        ' Two-part search key (store, register) for gdtbMain.Rows.Find. It is reused by each
        ' aggregation level, so both elements are overwritten before every lookup. Find with an
        ' object array needs gdtbMain's primary key to be these two columns in this order.
        Dim aKey(1) As Object
        ' Existing aggregate row for the current key, or Nothing when that store/register pair has
        ' no row yet.
        Dim drFind As DataRow

        intCodeNo = 0

        '累積項目を初期化
        gItemData.decUri_Total_Uri_Kai = 0              '売上点数
        gItemData.decUri_Henpin_Kai = 0                 '売上返品点数
        ' The counters are cleared on every call, so gItemData never carries counts across calls;
        ' after the branches below each count is -1, 0 or 1 for this single row. No branch below
        ' writes the _Nebik_ counts or amounts, so this method leaves them at zero.
        gItemData.decUri_Nebik_1_Kai = 0                '値引点数
        gItemData.decUri_Nebik_2_Kai = 0                '値引点数1
        gItemData.decUri_Nebik_3_Kai = 0                '値引点数2
        gItemData.decUri_Nebik_4_Kai = 0                '従業員・科目値引点数
        gItemData.decUri_Nebik_S_Kai = 0                '値引点数3
        gItemData.decUri_Snebik_1_Kai = 0               '相殺値引点数
        gItemData.decUri_Snebik_2_Kai = 0               '相殺値引点数1
        gItemData.decUri_Snebik_3_Kai = 0               '相殺値引点数2
        gItemData.decUri_Snebik_4_Kai = 0
        gItemData.decUri_Snebik_S_Kai = 0               '相殺値引点数3
        gItemData.decTen_1_Kai = 0                      '点数1
        gItemData.decTen_2_Kai = 0                      '点数2
        gItemData.decTen_3_Kai = 0                      '点数3
        gItemData.decTen_4_Kai = 0                      '点数4
        gItemData.decTen_5_Kai = 0                      '点数5
        gItemData.decTen_6_Kai = 0                      '点数6
        gItemData.decTen_7_Kai = 0                      '点数7
        gItemData.decTen_8_Kai = 0                      '点数8
        gItemData.decTen_9_Kai = 0                      '点数9
        gItemData.decTen_10_Kai = 0                     '点数10
        gItemData.decTen_11_Kai = 0                     '点数11
        gItemData.decTen_12_Kai = 0                     '点数12
        gItemData.decTen_13_Kai = 0                     '点数13
        gItemData.decTen_14_Kai = 0                     '点数14
        gItemData.decTen_15_Kai = 0                     '点数15
        gItemData.decTen_16_Kai = 0                     '点数16
        gItemData.decTen_17_Kai = 0                     '点数17
        gItemData.decTen_18_Kai = 0                     '点数18
        gItemData.decTen_19_Kai = 0                     '点数19
        gItemData.decTen_20_Kai = 0                     '点数20
        gItemData.decNyk_1_Kai = 0                      '入金1
        gItemData.decNyk_2_Kai = 0                      '入金2
        gItemData.decNyk_3_Kai = 0                      '入金3
        gItemData.decNyk_4_Kai = 0                      '入金4
        gItemData.decNyk_5_Kai = 0                      '入金5
        gItemData.decNyk_6_Kai = 0                      '入金6
        gItemData.decNyk_7_Kai = 0                      '入金7
        gItemData.decNyk_8_Kai = 0                      '入金8
        gItemData.decNyk_9_Kai = 0                      '入金9
        gItemData.decNyk_10_Kai = 0                     '入金10
        gItemData.decSyk_1_Kai = 0                      '出金1
        gItemData.decSyk_2_Kai = 0                      '出金2
        gItemData.decSyk_3_Kai = 0                      '出金3
        gItemData.decSyk_4_Kai = 0                      '出金4
        gItemData.decSyk_5_Kai = 0                      '出金5
        gItemData.decSyk_6_Kai = 0                      '出金6
        gItemData.decSyk_7_Kai = 0                      '出金7
        gItemData.decSyk_8_Kai = 0                      '出金8
        gItemData.decSyk_9_Kai = 0                      '出金9
        gItemData.decSyk_10_Kai = 0                     '出金10
        gItemData.decUri_Nebik_1_Kin = 0                '値引金額1
        gItemData.decUri_Nebik_2_Kin = 0                '値引金額2
        gItemData.decUri_Nebik_3_Kin = 0                '値引金額3
        gItemData.decUri_Nebik_4_Kin = 0
        gItemData.decUri_Nebik_S_Kin = 0                '値引金額S
        ' Cleared here and set to 1 only by a kind-29 row.
        gItemData.intZai_S_Kai = 0                      '有効客数
        ' Kinds 91 to 94 assign these cancel and void fields rather than adding to them. Without
        ' this reset, a later row of another kind would carry the previous row's cancel and void
        ' values into its write.
        gItemData.decCANCEL1_Kai = 0                    '取消回数(F01)
        gItemData.decCANCEL1_Kin = 0                    '取消金額(F01)
        gItemData.decCANCEL2_Kai = 0                    '取消回数(S01)
        gItemData.decCANCEL2_Kin = 0                    '取消金額(S01)
        gItemData.decVOID1_Kai = 0                      '訂正回数(F01)
        gItemData.decVOID1_Kin = 0                      '訂正金額(F01)
        gItemData.decVOID2_Kai = 0                      '訂正回数(S01)
        gItemData.decVOID2_Kin = 0                      '訂正金額(S01)
        ' The tax-free fields are cleared because only a kind-95 row assigns them, and it copies
        ' them straight from the row.
        gItemData.decMen_Kai = 0                        '売上免税対象回数
        gItemData.decMen_Tai = 0                        '売上免税対象額
        gItemData.decMen_Kin = 0                        '売上免税税額

        ' The key fields come straight from the row; under implicit conversion a DBNull in GTENPO,
        ' GREGNO or GDENP raises an InvalidCastException. The store and all-store passes later
        ' overwrite intTENPO and intRegno, so the register values last only until the first write
        ' pass.
        gItemData.intTENPO = dROW("GTENPO")             '店舗
        gItemData.intRegno = dROW("GREGNO")             'レジ機CODE
        gItemData.intDenp = dROW("GDENP")               '伝票NO

        '売上点数     		売上金額
        If CInt(dROW("GITEMKUBN")) = 1 Then
            ' Kind 1 is a sale line. Its count goes from the cleared 0 to 1, and its amount is
            ' GDATA3.
            gItemData.decUri_Total_Uri_Kai = gItemData.decUri_Total_Uri_Kai + 1         '売上点数
            ' Amount fields like this one are not cleared at entry, so they keep the value from
            ' the last row that wrote them. The matching count is still zero for rows of other
            ' kinds.
            gItemData.decUri_Total_Uri_Kin = dROW("GDATA3")     '売上金額
        End If

        '売上返品点数   	売上返品金額
        If CInt(dROW("GITEMKUBN")) = 2 Then
            ' Kind 2 counts negatively, so the return count becomes -1. The amount is taken from
            ' GDATA3 as stored, with no change of sign.
            gItemData.decUri_Henpin_Kai = gItemData.decUri_Henpin_Kai - 1               '売上返品点数
            gItemData.decUri_Henpin_Kin = dROW("GDATA3")        '売上返品金額
        End If
        '相殺値引点数1  	値引点数Ⅰ      値引金額Ⅰ
        '相殺値引点数2  	値引点数Ⅱ  		値引金額Ⅱ
        '相殺値引点数3  	値引点数Ⅲ  		値引金額Ⅲ
        '相殺値引相殺累計 	値引点数Ⅲ  		値引金額Ⅲ
        '相殺値引従業員累計
        '																			相殺値引金額
        Select Case CInt(dROW("GITEMKUBN"))
            ' Kinds 4 to 8 fill offset-discount slots 1, 2, 3, 4 and S, but only when GDATA5 holds
            ' the matching slot number 1 to 5. For example, a kind-4 row whose GDATA5 is 2 changes
            ' nothing here. It is still written below, with all counts zero.
            Case 4
                If CInt(dROW("GDATA5")) = 1 Then
                    gItemData.decUri_Snebik_1_Kai = gItemData.decUri_Snebik_1_Kai + 1                '相殺値引点数1
                    gItemData.decUri_Snebik_1_Kin = dROW("GDATA6")                  '相殺値引金額1
                End If

            Case 5
                If CInt(dROW("GDATA5")) = 2 Then
                    gItemData.decUri_Snebik_2_Kai = gItemData.decUri_Snebik_2_Kai + 1               '相殺値引点数2
                    gItemData.decUri_Snebik_2_Kin = dROW("GDATA6")      '相殺値引金額2
                End If

            Case 6
                If CInt(dROW("GDATA5")) = 3 Then
                    gItemData.decUri_Snebik_3_Kai = gItemData.decUri_Snebik_3_Kai + 1           '相殺値引点数3
                    gItemData.decUri_Snebik_3_Kin = dROW("GDATA6")      '相殺値引金額3
                End If

            Case 7
                If CInt(dROW("GDATA5")) = 4 Then
                    gItemData.decUri_Snebik_4_Kai = gItemData.decUri_Snebik_4_Kai + 1           '相殺値引点数4
                    gItemData.decUri_Snebik_4_Kin = dROW("GDATA6")      '相殺値引金額4
                End If

            Case 8
                If CInt(dROW("GDATA5")) = 5 Then
                    gItemData.decUri_Snebik_S_Kai = gItemData.decUri_Snebik_S_Kai + 1           '相殺値引相殺累計
                    ' Slot S takes kind 8 with GDATA5 = 5; its amount is GDATA6 as stored.
                    gItemData.decUri_Snebik_S_Kin = dROW("GDATA6")      '相殺値引相殺累計
                End If

        End Select



        '消費税金額
        If CInt(dROW("GITEMKUBN")) = 3 Then
            ' The kind-3 tax amount is the sum of GDATA10 and GDATA11, so 80 and 20 give 100. Kind
            ' 50 below writes the same field with the same sum.
            gItemData.decUri_Vat_Kin = CDec(dROW("GDATA10")) + CDec(dROW("GDATA11"))        '消費税額
        End If

        ' Kinds 9 to 28 map in pairs to decTen_ slots 1 to 10 by slot = (kind - 7) \ 2, so 9 and
        ' 10 go to slot 1 and 27 and 28 to slot 10. In each pair the odd kind counts +1 for a
        ' non-negative GDATA1 and -1 for a negative one; the even kind does the opposite. The
        ' amount is GDATA1 unchanged.
        Select Case CInt(dROW("GITEMKUBN"))
            '点数1  うち店員バーコード 売上金額 売上点数     
            '点数2  うち店員バーコード 売上金額 売上点数 
            '点数3  うち店員バーコード 売上金額 売上点数     
            '点数4  うち店員バーコード 売上金額 売上点数
            '点数5  うち店員バーコード 売上金額 売上点数
            '点数6  うち店員バーコード 売上金額 売上点数     
            '点数7  うちレジ担当    	 売上金額 売上点数
            '点数8  うちレジ担当    	 売上金額 売上点数
            '点数9  バーコード　 			 売上金額 売上点数
            '点数10 バーコード　 			 売上金額 売上点数
            '点数11 セットテーブル定義 売上金額 売上点数     
            '点数12 セットテーブル定義 売上金額 売上点数
            '点数13 レシピテーブル定義 売上金額 売上点数     
            '点数14 レシピテーブル定義 売上金額 売上点数
            '点数15
            '点数16
            '点数17
            '点数18
            '点数19
            '点数20

            Case 9, 10
                ' Example: kind 10 with GDATA1 = -500 takes the else branch and its negative test,
                ' so the count becomes +1 and decTen_1_Kin becomes -500. Kind 9 with GDATA1 = 500
                ' also gives +1, and kind 9 with -500 gives -1.
                If CInt(dROW("GITEMKUBN")) = 9 Then
                    ' Zero counts as non-negative, so a zero-amount line of an odd kind still adds
                    ' one.
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_1_Kai = gItemData.decTen_1_Kai + 1
                    Else
                        gItemData.decTen_1_Kai = gItemData.decTen_1_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_1_Kai = gItemData.decTen_1_Kai - 1
                    Else
                        gItemData.decTen_1_Kai = gItemData.decTen_1_Kai + 1
                    End If
                End If
                ' The amount is assigned, not added, with its stored sign, whichever way the count
                ' moved.
                gItemData.decTen_1_Kin = dROW("GDATA1")


            Case 11, 12
                If CInt(dROW("GITEMKUBN")) = 11 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_2_Kai = gItemData.decTen_2_Kai + 1
                    Else
                        gItemData.decTen_2_Kai = gItemData.decTen_2_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_2_Kai = gItemData.decTen_2_Kai - 1
                    Else
                        gItemData.decTen_2_Kai = gItemData.decTen_2_Kai + 1
                    End If
                End If
                gItemData.decTen_2_Kin = dROW("GDATA1")


            Case 13, 14
                If CInt(dROW("GITEMKUBN")) = 13 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_3_Kai = gItemData.decTen_3_Kai + 1
                    Else
                        gItemData.decTen_3_Kai = gItemData.decTen_3_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_3_Kai = gItemData.decTen_3_Kai - 1
                    Else
                        gItemData.decTen_3_Kai = gItemData.decTen_3_Kai + 1
                    End If
                End If
                gItemData.decTen_3_Kin = dROW("GDATA1")

            Case 15, 16
                If CInt(dROW("GITEMKUBN")) = 15 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_4_Kai = gItemData.decTen_4_Kai + 1
                    Else
                        gItemData.decTen_4_Kai = gItemData.decTen_4_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_4_Kai = gItemData.decTen_4_Kai - 1
                    Else
                        gItemData.decTen_4_Kai = gItemData.decTen_4_Kai + 1
                    End If
                End If
                gItemData.decTen_4_Kin = dROW("GDATA1")

            Case 17, 18
                If CInt(dROW("GITEMKUBN")) = 17 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_5_Kai = gItemData.decTen_5_Kai + 1
                    Else
                        gItemData.decTen_5_Kai = gItemData.decTen_5_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_5_Kai = gItemData.decTen_5_Kai - 1
                    Else
                        gItemData.decTen_5_Kai = gItemData.decTen_5_Kai + 1
                    End If
                End If
                gItemData.decTen_5_Kin = dROW("GDATA1")


            ' Same pairing rule: kind 19 feeds slot 6 with the normal sign test, and kind 20 with
            ' the inverted one.
            Case 19, 20
                If CInt(dROW("GITEMKUBN")) = 19 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_6_Kai = gItemData.decTen_6_Kai + 1
                    Else
                        gItemData.decTen_6_Kai = gItemData.decTen_6_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_6_Kai = gItemData.decTen_6_Kai - 1
                    Else
                        gItemData.decTen_6_Kai = gItemData.decTen_6_Kai + 1
                    End If
                End If
                gItemData.decTen_6_Kin = dROW("GDATA1")

            Case 21, 22
                If CInt(dROW("GITEMKUBN")) = 21 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_7_Kai = gItemData.decTen_7_Kai + 1
                    Else
                        gItemData.decTen_7_Kai = gItemData.decTen_7_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_7_Kai = gItemData.decTen_7_Kai - 1
                    Else
                        gItemData.decTen_7_Kai = gItemData.decTen_7_Kai + 1
                    End If
                End If
                gItemData.decTen_7_Kin = dROW("GDATA1")


            Case 23, 24
                If CInt(dROW("GITEMKUBN")) = 23 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_8_Kai = gItemData.decTen_8_Kai + 1
                    Else
                        gItemData.decTen_8_Kai = gItemData.decTen_8_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_8_Kai = gItemData.decTen_8_Kai - 1
                    Else
                        gItemData.decTen_8_Kai = gItemData.decTen_8_Kai + 1
                    End If
                End If
                gItemData.decTen_8_Kin = dROW("GDATA1")


            Case 25, 26
                If CInt(dROW("GITEMKUBN")) = 25 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_9_Kai = gItemData.decTen_9_Kai + 1
                    Else
                        gItemData.decTen_9_Kai = gItemData.decTen_9_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_9_Kai = gItemData.decTen_9_Kai - 1
                    Else
                        gItemData.decTen_9_Kai = gItemData.decTen_9_Kai + 1
                    End If
                End If
                gItemData.decTen_9_Kin = dROW("GDATA1")

            Case 27, 28
                If CInt(dROW("GITEMKUBN")) = 27 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_10_Kai = gItemData.decTen_10_Kai + 1
                    Else
                        gItemData.decTen_10_Kai = gItemData.decTen_10_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_10_Kai = gItemData.decTen_10_Kai - 1
                    Else
                        gItemData.decTen_10_Kai = gItemData.decTen_10_Kai + 1
                    End If
                End If
                gItemData.decTen_10_Kin = dROW("GDATA1")

        End Select

        ' Kinds 109 to 128 map in pairs to slots 11 to 20 by slot = (kind - 87) \ 2, so 109 and
        ' 110 go to slot 11 and 127 and 128 to slot 20. The same sign rule applies: the odd kind
        ' counts normally and the even kind inverts.
        Select Case CInt(dROW("GITEMKUBN"))
            '点数1  セットテーブルNO 売上金額 売上点数
            '点数2  セットテーブルNO 売上金額 売上点数
            '点数3  セットテーブルNO 売上金額 売上点数     
            '点数4  セットテーブルNO 売上金額 売上点数
            '点数5  レシピテーブルNO 売上金額 売上点数
            '点数6  レシピテーブルNO 売上金額 売上点数     
            '点数7  科目　 					 売上金額 売上点数
            '点数8  科目　 					 売上金額 売上点数
            '点数9  科目　 					 売上金額 売上点数
            '点数10 科目　 				  	 売上金額 売上点数
            '点数11 科目　 				  	 売上金額 売上点数
            '点数12 科目　 				  	 売上金額 売上点数
            '点数13 科目　 				  	 売上金額 売上点数
            '点数14
            '点数15
            '点数16
            '点数17 科目　 				  	 売上金額 売上点数
            '点数18 科目　 				  	 売上金額 売上点数
            '点数19 科目　 				  	 売上金額 売上点数
            '点数20 科目　 				  	 売上金額 売上点数

            Case 109, 110
                ' Example: kind 110 with GDATA1 = 0 takes the non-negative test of the even
                ' branch, so decTen_11_Kai becomes -1 and decTen_11_Kin becomes 0.
                If CInt(dROW("GITEMKUBN")) = 109 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_11_Kai = gItemData.decTen_11_Kai + 1
                    Else
                        gItemData.decTen_11_Kai = gItemData.decTen_11_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_11_Kai = gItemData.decTen_11_Kai - 1
                    Else
                        gItemData.decTen_11_Kai = gItemData.decTen_11_Kai + 1
                    End If
                End If
                gItemData.decTen_11_Kin = dROW("GDATA1")

            Case 111, 112
                If CInt(dROW("GITEMKUBN")) = 111 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_12_Kai = gItemData.decTen_12_Kai + 1
                    Else
                        gItemData.decTen_12_Kai = gItemData.decTen_12_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_12_Kai = gItemData.decTen_12_Kai - 1
                    Else
                        gItemData.decTen_12_Kai = gItemData.decTen_12_Kai + 1
                    End If
                End If
                gItemData.decTen_12_Kin = dROW("GDATA1")

            Case 113, 114
                If CInt(dROW("GITEMKUBN")) = 113 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_13_Kai = gItemData.decTen_13_Kai + 1
                    Else
                        gItemData.decTen_13_Kai = gItemData.decTen_13_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_13_Kai = gItemData.decTen_13_Kai - 1
                    Else
                        gItemData.decTen_13_Kai = gItemData.decTen_13_Kai + 1
                    End If
                End If
                gItemData.decTen_13_Kin = dROW("GDATA1")


            Case 115, 116
                If CInt(dROW("GITEMKUBN")) = 115 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_14_Kai = gItemData.decTen_14_Kai + 1
                    Else
                        gItemData.decTen_14_Kai = gItemData.decTen_14_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_14_Kai = gItemData.decTen_14_Kai - 1
                    Else
                        gItemData.decTen_14_Kai = gItemData.decTen_14_Kai + 1
                    End If
                End If
                gItemData.decTen_14_Kin = dROW("GDATA1")


            Case 117, 118
                If CInt(dROW("GITEMKUBN")) = 117 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_15_Kai = gItemData.decTen_15_Kai + 1
                    Else
                        gItemData.decTen_15_Kai = gItemData.decTen_15_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_15_Kai = gItemData.decTen_15_Kai - 1
                    Else
                        gItemData.decTen_15_Kai = gItemData.decTen_15_Kai + 1
                    End If
                End If
                gItemData.decTen_15_Kin = dROW("GDATA1")


            Case 119, 120
                If CInt(dROW("GITEMKUBN")) = 119 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_16_Kai = gItemData.decTen_16_Kai + 1
                    Else
                        gItemData.decTen_16_Kai = gItemData.decTen_16_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_16_Kai = gItemData.decTen_16_Kai - 1
                    Else
                        gItemData.decTen_16_Kai = gItemData.decTen_16_Kai + 1
                    End If
                End If
                gItemData.decTen_16_Kin = dROW("GDATA1")


            Case 121, 122
                If CInt(dROW("GITEMKUBN")) = 121 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_17_Kai = gItemData.decTen_17_Kai + 1
                    Else
                        gItemData.decTen_17_Kai = gItemData.decTen_17_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_17_Kai = gItemData.decTen_17_Kai - 1
                    Else
                        gItemData.decTen_17_Kai = gItemData.decTen_17_Kai + 1
                    End If
                End If
                gItemData.decTen_17_Kin = dROW("GDATA1")


            Case 123, 124
                If CInt(dROW("GITEMKUBN")) = 123 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_18_Kai = gItemData.decTen_18_Kai + 1
                    Else
                        gItemData.decTen_18_Kai = gItemData.decTen_18_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_18_Kai = gItemData.decTen_18_Kai - 1
                    Else
                        gItemData.decTen_18_Kai = gItemData.decTen_18_Kai + 1
                    End If
                End If
                gItemData.decTen_18_Kin = dROW("GDATA1")


            Case 125, 126
                If CInt(dROW("GITEMKUBN")) = 125 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_19_Kai = gItemData.decTen_19_Kai + 1
                    Else
                        gItemData.decTen_19_Kai = gItemData.decTen_19_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_19_Kai = gItemData.decTen_19_Kai - 1
                    Else
                        gItemData.decTen_19_Kai = gItemData.decTen_19_Kai + 1
                    End If
                End If
                gItemData.decTen_19_Kin = dROW("GDATA1")


            Case 127, 128
                If CInt(dROW("GITEMKUBN")) = 127 Then
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_20_Kai = gItemData.decTen_20_Kai + 1
                    Else
                        gItemData.decTen_20_Kai = gItemData.decTen_20_Kai - 1
                    End If
                Else
                    If CDec(dROW("GDATA1")) >= 0 Then
                        gItemData.decTen_20_Kai = gItemData.decTen_20_Kai - 1
                    Else
                        gItemData.decTen_20_Kai = gItemData.decTen_20_Kai + 1
                    End If
                End If
                ' Slot 20 holds the last pair; kinds above 128 match none of the slot cases.
                gItemData.decTen_20_Kin = dROW("GDATA1")
        End Select


        '有効客数
        If CInt(dROW("GITEMKUBN")) = 29 Then
            ' Kind 29 sets this count to 1 and copies three amounts from GDATA1, GDATA2 and
            ' GDATA13. Unlike the slot counts, it applies no sign test.
            gItemData.intZai_S_Kai = gItemData.intZai_S_Kai + 1
            gItemData.decZai_J_Kin = dROW("GDATA1")
            gItemData.decZai_K_Kin = dROW("GDATA2")
            gItemData.decZai_KF_Kin = dROW("GDATA13")
        End If

        'おつり金額
        If CInt(dROW("GITEMKUBN")) = 300 Then
            ' Kind 300 only copies GDATA1 and keeps no count.
            gItemData.decZai_30_Kin = dROW("GDATA1")
        End If
        '準備金
        If CInt(dROW("GITEMKUBN")) = 291 Then
            ' Kind 291 reads GDATA3 rather than GDATA1, and it also keeps no count.
            gItemData.decZai_291_Kin = dROW("GDATA3")
        End If


        ' Kinds 30 to 39 map one-to-one to deposit slots 1 to 10 by slot = kind - 29. Kinds 40 to
        ' 49 in the next Select map to withdrawal slots 1 to 10 by slot = kind - 39. Each sets its
        ' count to 1 and copies GDATA1 with no sign test.
        Select Case CInt(dROW("GITEMKUBN"))
            '入金1
            '入金2
            '入金3
            '入金4
            '入金5
            '入金6
            '入金7
            '入金8
            '入金9
            '入金10
            Case 30
                gItemData.decNyk_1_Kai = gItemData.decNyk_1_Kai + 1
                gItemData.decNyk_1_Kin = dROW("GDATA1")
            Case 31
                gItemData.decNyk_2_Kai = gItemData.decNyk_2_Kai + 1
                gItemData.decNyk_2_Kin = dROW("GDATA1")
            Case 32
                gItemData.decNyk_3_Kai = gItemData.decNyk_3_Kai + 1
                gItemData.decNyk_3_Kin = dROW("GDATA1")
            Case 33
                gItemData.decNyk_4_Kai = gItemData.decNyk_4_Kai + 1
                gItemData.decNyk_4_Kin = dROW("GDATA1")

            Case 34
                gItemData.decNyk_5_Kai = gItemData.decNyk_5_Kai + 1
                gItemData.decNyk_5_Kin = dROW("GDATA1")
            Case 35
                gItemData.decNyk_6_Kai = gItemData.decNyk_6_Kai + 1
                gItemData.decNyk_6_Kin = dROW("GDATA1")
            Case 36
                gItemData.decNyk_7_Kai = gItemData.decNyk_7_Kai + 1
                gItemData.decNyk_7_Kin = dROW("GDATA1")
            Case 37
                gItemData.decNyk_8_Kai = gItemData.decNyk_8_Kai + 1
                gItemData.decNyk_8_Kin = dROW("GDATA1")
            Case 38
                gItemData.decNyk_9_Kai = gItemData.decNyk_9_Kai + 1
                gItemData.decNyk_9_Kin = dROW("GDATA1")
            Case 39
                gItemData.decNyk_10_Kai = gItemData.decNyk_10_Kai + 1
                gItemData.decNyk_10_Kin = dROW("GDATA1")

        End Select

        Select Case CInt(dROW("GITEMKUBN"))
            '出金1
            '出金2
            '出金3
            '出金4
            '出金5
            '出金6
            '出金7
            '出金8
            '出金9
            '出金10
            Case 40
                gItemData.decSyk_1_Kai = gItemData.decSyk_1_Kai + 1
                gItemData.decSyk_1_Kin = dROW("GDATA1")
            Case 41
                gItemData.decSyk_2_Kai = gItemData.decSyk_2_Kai + 1
                gItemData.decSyk_2_Kin = dROW("GDATA1")
            Case 42
                gItemData.decSyk_3_Kai = gItemData.decSyk_3_Kai + 1
                gItemData.decSyk_3_Kin = dROW("GDATA1")
            Case 43
                gItemData.decSyk_4_Kai = gItemData.decSyk_4_Kai + 1
                gItemData.decSyk_4_Kin = dROW("GDATA1")
            Case 44
                gItemData.decSyk_5_Kai = gItemData.decSyk_5_Kai + 1
                gItemData.decSyk_5_Kin = dROW("GDATA1")
            Case 45
                gItemData.decSyk_6_Kai = gItemData.decSyk_6_Kai + 1
                gItemData.decSyk_6_Kin = dROW("GDATA1")
            Case 46
                gItemData.decSyk_7_Kai = gItemData.decSyk_7_Kai + 1
                gItemData.decSyk_7_Kin = dROW("GDATA1")
            Case 47
                gItemData.decSyk_8_Kai = gItemData.decSyk_8_Kai + 1
                gItemData.decSyk_8_Kin = dROW("GDATA1")
            Case 48
                gItemData.decSyk_9_Kai = gItemData.decSyk_9_Kai + 1
                gItemData.decSyk_9_Kin = dROW("GDATA1")
            Case 49
                gItemData.decSyk_10_Kai = gItemData.decSyk_10_Kai + 1
                gItemData.decSyk_10_Kin = dROW("GDATA1")

            ' Kinds 91 to 94 set their count to the constant 1 and take the amount from GDATA3.
            ' The F01 kinds (91 and 93) keep the amount's sign.
            Case 91
                ''取消回数(F01)
                ''取消金額(F01)
                gItemData.decCANCEL1_Kai = 1
                gItemData.decCANCEL1_Kin = dROW("GDATA3")

            Case 92
                ''取消回数(S01)
                ''取消金額(S01)
                gItemData.decCANCEL2_Kai = 1
                ' The S01 amount is negated, so GDATA3 = 300 is stored as -300. Kind 94 below does
                ' the same for the void amount.
                gItemData.decCANCEL2_Kin = CDec(dROW("GDATA3")) * -1

            Case 93
                ''訂正回数(F01)
                ''訂正金額(F01)
                gItemData.decVOID1_Kai = 1
                gItemData.decVOID1_Kin = dROW("GDATA3")

            Case 94
                ''訂正回数(S01)
                ''訂正金額(S01)
                gItemData.decVOID2_Kai = 1
                gItemData.decVOID2_Kin = CDec(dROW("GDATA3")) * -1

        End Select

        If CInt(dROW("GITEMKUBN")) = 50 Then
            ' Kind 50 splits GDATA3 into taxable and non-taxable parts. Example: GDATA3 = 1100,
            ' GDATA10 = 80, GDATA11 = 20 and GDATA9 = 100 give a taxable net of 1100 - 200 = 900,
            ' tax of 100, a taxable gross of 1000 and a non-taxable part of 100. Net plus tax
            ' equals the taxable gross.
            gItemData.decVat_T_Taxable_Uri = CDec(dROW("GDATA3")) - (CDec(dROW("GDATA10")) + CDec(dROW("GDATA11")) + CDec(dROW("GDATA9")))
            gItemData.decVat_T_Taxable_Tax = CDec(dROW("GDATA10")) + CDec(dROW("GDATA11")) ''消費税額４

            ' This is the same tax field that kind 3 fills; a row has only one kind, so the two
            ' never clash within one call.
            gItemData.decUri_Vat_Kin = CDec(dROW("GDATA10")) + CDec(dROW("GDATA11"))

            gItemData.decVat_T_Taxable_Uris = CDec(dROW("GDATA3")) - CDec(dROW("GDATA9"))

            gItemData.decVat_N_Taxable_Uri = dROW("GDATA9")
            ' The non-taxable part carries no tax, so its tax is fixed at 0 and its gross equals
            ' its net, both GDATA9.
            gItemData.decVat_N_Taxable_Tax = 0

            gItemData.decVat_N_Taxable_Uris = dROW("GDATA9")
        End If

        If CInt(dROW("GITEMKUBN")) = 60 Or CInt(dROW("GITEMKUBN")) = 61 Then
            ' Kinds 60 and 61 share one set of fields, so each overwrites what the other left.
            ' Example: GDATA3 = 1100 with GDATA10 = 80 and GDATA11 = 20 gives 1000.
            gItemData.decPdc_Uri = CDec(dROW("GDATA3")) - CDec(dROW("GDATA10")) - CDec(dROW("GDATA11"))        '外税額
            gItemData.decPdc_Kosu = dROW("GDATA2")      '個数
            gItemData.decPdc_Kyaku = dROW("GDATA1")     '客数
        End If

        'ポイント
        If CInt(dROW("GITEMKUBN")) = 52 Then
            ' Kind 52 copies three point figures from GDATA4, GDATA2 and GDATA3, in that order.
            gItemData.decPnt_Return = dROW("GDATA4")    '返品数(消費)
            gItemData.decPnt_Add = dROW("GDATA2")       '付与数(付与)
            gItemData.decPnt_Adjustment = dROW("GDATA3") '調整数(付与)
        End If

        '売上免税
        If CInt(dROW("GITEMKUBN")) = 95 Then
            ' Kind 95 assigns the tax-free figures directly. The count is read from GDATA1 rather
            ' than incremented, so it can exceed 1.
            gItemData.decMen_Kai = dROW("GDATA1")       '売上免税対象回数
            gItemData.decMen_Tai = dROW("GDATA9")       '売上免税対象額
            gItemData.decMen_Kin = dROW("GDATA3")       '売上免税税額
        End If


        ' Read once here and passed to every write pass below; the changes each pass makes to
        ' gItemData do not affect it.
        intCodeNo = CInt(dROW("GITEMKUBN"))

        ' Register level: writes under the row's own store and register. It must run before the
        ' two passes below, because they overwrite intRegno and intTENPO in the shared gItemData.
        If gblnItemRegno = True Then
            ' Both flags are reset before each sub値引き取得 call, so every pass starts that routine
            ' from the same flag values. The three passes repeat the same reset, call and lookup
            ' sequence.
            mintInitFlag = 0
            mintInitFlag_Sub = 0
            Call sub値引き取得()
            aKey(0) = gItemData.intTENPO
            aKey(1) = gItemData.intRegno
            ' Find matches on gdtbMain's primary key; a miss means this store/register pair has no
            ' aggregate row yet.
            drFind = gdtbMain.Rows.Find(aKey)
            ' The first row for a key goes to subMain_Insert. Later rows for the same key go to
            ' subMain_Update together with the found row.
            If drFind Is Nothing Then
                Call subMain_Insert(intCodeNo)
            Else
                Call subMain_Update(intCodeNo, drFind)
            End If
        End If

        ' Store level: register number 9999 is used for the whole-store row, so all registers of
        ' one store meet on the key (store, 9999). The three flags are tested independently: any
        ' combination of levels can be written, and nothing is written when all are False.
        If gblnItemTenpo = True Then

            gItemData.intRegno = 9999

            mintInitFlag = 0
            mintInitFlag_Sub = 0
            Call sub値引き取得()
            aKey(0) = gItemData.intTENPO
            aKey(1) = gItemData.intRegno
            drFind = gdtbMain.Rows.Find(aKey)
            If drFind Is Nothing Then
                Call subMain_Insert(intCodeNo)
            Else
                Call subMain_Update(intCodeNo, drFind)
            End If
        End If

        ' All-store level: every row, from any store, is written under the key (99999, 9999).
        If gblnAllTenpo = True Then

            ' These overwrites stay in gItemData after the method returns, as does the store-level
            ' register change when this pass is off.
            gItemData.intTENPO = 99999
            gItemData.intRegno = 9999
            mintInitFlag = 0
            mintInitFlag_Sub = 0
            Call sub値引き取得()
            aKey(0) = gItemData.intTENPO
            aKey(1) = gItemData.intRegno
            drFind = gdtbMain.Rows.Find(aKey)
            If drFind Is Nothing Then
                Call subMain_Insert(intCodeNo)
            Else
                Call subMain_Update(intCodeNo, drFind)
            End If
        End If

    End Sub

#End Region

End Class
