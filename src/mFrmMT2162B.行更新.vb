' Adds amounts from the shared gItemData values onto one DataRow, choosing the column group by a
' numeric type code. subMain_Update takes a code and the row to change. The Select Case adds the
' matching gItemData fields to the row's current values. A one-time block then copies the NEBIK
' fields in while mintInitFlag_Sub is 0. Last, URI_J_URI_KIN grows on every call whatever the
' code. The row and that flag are the state this method shares with the rest of the form, and
' gItemData is only read here.
Imports System.Data.OracleClient

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes rowFind in place and returns nothing. rowFind must not be Nothing, and every column
    ''' a branch touches must hold a value CDec can convert. CDec of DBNull raises
    ''' InvalidCastException; it does not treat the value as zero.
    ''' </summary>
    Private Sub subMain_Update(ByVal intTYpe As Integer, ByVal rowFind As DataRow)
        ' A code with no matching Case changes no column here, but the NEBIK block and the
        ' URI_J_URI_KIN line below still run. The cases are not in numeric order (60 and 61 come
        ' before 52), which does not matter because each code matches at most one Case.
        Select Case intTYpe

            Case 1  '売上                      
                    ' Each branch reads the stored value, converts it with CDec and adds the
                    ' gItemData amount, so repeated calls keep a running total. A stored 3 plus an
                    ' incoming 2 leaves 5, and a second call with 2 leaves 7.
                    rowFind.Item("URI_TOTAL_URI_KAI") = CDec(rowFind.Item("URI_TOTAL_URI_KAI")) + gItemData.decUri_Total_Uri_Kai
                    ' This line does not depend on the one above. If only this column holds
                    ' DBNull, the line above has already been applied when this one throws, and
                    ' the row is left half updated.
                    rowFind.Item("URI_TOTAL_URI_KIN") = CDec(rowFind.Item("URI_TOTAL_URI_KIN")) + gItemData.decUri_Total_Uri_Kin

            ' Code 2 updates the URI_HENPIN count and amount pair in the same add-to-stored way.
            ' It has no label comment of its own.
            Case 2
                    rowFind.Item("URI_HENPIN_KAI") = CDec(rowFind.Item("URI_HENPIN_KAI")) + gItemData.decUri_Henpin_Kai
                    rowFind.Item("URI_HENPIN_KIN") = CDec(rowFind.Item("URI_HENPIN_KIN")) + gItemData.decUri_Henpin_Kin

            Case 3 'VAT
                    ' This code touches only an amount column, with no _KAI partner, unlike most
                    ' other branches.
                    rowFind.Item("URI_VAT_KIN") = CDec(rowFind.Item("URI_VAT_KIN")) + gItemData.decUri_Vat_Kin

            Case 4  '値引（１）               
                    ' Codes 4 to 8 each own one SNEBIK slot. Code 8 maps to the S slot, not to a
                    ' fifth numbered one.
                    rowFind.Item("URI_SNEBIK_1_KAI") = CDec(rowFind.Item("URI_SNEBIK_1_KAI")) + gItemData.decUri_Snebik_1_Kai
                    rowFind.Item("URI_SNEBIK_1_KIN") = CDec(rowFind.Item("URI_SNEBIK_1_KIN")) + gItemData.decUri_Snebik_1_Kin

            Case 5  '値引（２）               
                    rowFind.Item("URI_SNEBIK_2_KAI") = CDec(rowFind.Item("URI_SNEBIK_2_KAI")) + gItemData.decUri_Snebik_2_Kai
                    rowFind.Item("URI_SNEBIK_2_KIN") = CDec(rowFind.Item("URI_SNEBIK_2_KIN")) + gItemData.decUri_Snebik_2_Kin

            Case 6  '値引（３）               
                    rowFind.Item("URI_SNEBIK_3_KAI") = CDec(rowFind.Item("URI_SNEBIK_3_KAI")) + gItemData.decUri_Snebik_3_Kai
                    rowFind.Item("URI_SNEBIK_3_KIN") = CDec(rowFind.Item("URI_SNEBIK_3_KIN")) + gItemData.decUri_Snebik_3_Kin

            Case 7  '値引（４）               
                    rowFind.Item("URI_SNEBIK_4_KAI") = CDec(rowFind.Item("URI_SNEBIK_4_KAI")) + gItemData.decUri_Snebik_4_Kai
                    rowFind.Item("URI_SNEBIK_4_KIN") = CDec(rowFind.Item("URI_SNEBIK_4_KIN")) + gItemData.decUri_Snebik_4_Kin

            Case 8  '値引（５）               
                    rowFind.Item("URI_SNEBIK_S_KAI") = CDec(rowFind.Item("URI_SNEBIK_S_KAI")) + gItemData.decUri_Snebik_S_Kai
                    rowFind.Item("URI_SNEBIK_S_KIN") = CDec(rowFind.Item("URI_SNEBIK_S_KIN")) + gItemData.decUri_Snebik_S_Kin

            ' From here two codes share each branch, and slot n uses codes 2n+7 and 2n+8. So 9 and
            ' 10 both add to TEN_1, and 27 and 28 add to TEN_10. Both codes of a pair add the same
            ' gItemData fields, so the row cannot show which of the two was passed.
            Case 9, 10  '移動：手数料10          
                    rowFind.Item("TEN_1_KAI") = CDec(rowFind.Item("TEN_1_KAI")) + gItemData.decTen_1_Kai
                    rowFind.Item("TEN_1_KIN") = CDec(rowFind.Item("TEN_1_KIN")) + gItemData.decTen_1_Kin

            Case 11, 12 '移動：手数料20          
                    rowFind.Item("TEN_2_KAI") = CDec(rowFind.Item("TEN_2_KAI")) + gItemData.decTen_2_Kai
                    rowFind.Item("TEN_2_KIN") = CDec(rowFind.Item("TEN_2_KIN")) + gItemData.decTen_2_Kin

            Case 13, 14 '移動：手数料30          
                    rowFind.Item("TEN_3_KAI") = CDec(rowFind.Item("TEN_3_KAI")) + gItemData.decTen_3_Kai
                    rowFind.Item("TEN_3_KIN") = CDec(rowFind.Item("TEN_3_KIN")) + gItemData.decTen_3_Kin

            Case 15, 16 '移動：手数料40          
                    rowFind.Item("TEN_4_KAI") = CDec(rowFind.Item("TEN_4_KAI")) + gItemData.decTen_4_Kai
                    rowFind.Item("TEN_4_KIN") = CDec(rowFind.Item("TEN_4_KIN")) + gItemData.decTen_4_Kin

            Case 17, 18 '移動：手数料50          
                    rowFind.Item("TEN_5_KAI") = CDec(rowFind.Item("TEN_5_KAI")) + gItemData.decTen_5_Kai
                    rowFind.Item("TEN_5_KIN") = CDec(rowFind.Item("TEN_5_KIN")) + gItemData.decTen_5_Kin

            Case 19, 20 '移動：手数料60          
                    rowFind.Item("TEN_6_KAI") = CDec(rowFind.Item("TEN_6_KAI")) + gItemData.decTen_6_Kai
                    rowFind.Item("TEN_6_KIN") = CDec(rowFind.Item("TEN_6_KIN")) + gItemData.decTen_6_Kin

            Case 21, 22 '移動：手数料70          
                    rowFind.Item("TEN_7_KAI") = CDec(rowFind.Item("TEN_7_KAI")) + gItemData.decTen_7_Kai
                    rowFind.Item("TEN_7_KIN") = CDec(rowFind.Item("TEN_7_KIN")) + gItemData.decTen_7_Kin

            Case 23, 24 '移動：手数料80          
                    rowFind.Item("TEN_8_KAI") = CDec(rowFind.Item("TEN_8_KAI")) + gItemData.decTen_8_Kai
                    rowFind.Item("TEN_8_KIN") = CDec(rowFind.Item("TEN_8_KIN")) + gItemData.decTen_8_Kin

            Case 25, 26 '移動：手数料90          
                    rowFind.Item("TEN_9_KAI") = CDec(rowFind.Item("TEN_9_KAI")) + gItemData.decTen_9_Kai
                    rowFind.Item("TEN_9_KIN") = CDec(rowFind.Item("TEN_9_KIN")) + gItemData.decTen_9_Kin

            Case 27, 28 '移動：手数料100         
                    rowFind.Item("TEN_10_KAI") = CDec(rowFind.Item("TEN_10_KAI")) + gItemData.decTen_10_Kai
                    rowFind.Item("TEN_10_KIN") = CDec(rowFind.Item("TEN_10_KIN")) + gItemData.decTen_10_Kin

            ' Slots 11 to 20 keep the same pairing but start at code 109, so slot n uses 2n+87 and
            ' 2n+88. For example, slot 11 takes 109 and 110, and slot 20 takes 127 and 128. A new
            ' slot has to follow this numbering or it will overlap an existing case.
            Case 109, 110  '移動：手数料11
                    rowFind.Item("TEN_11_KAI") = CDec(rowFind.Item("TEN_11_KAI")) + gItemData.decTen_11_Kai
                    rowFind.Item("TEN_11_KIN") = CDec(rowFind.Item("TEN_11_KIN")) + gItemData.decTen_11_Kin

            Case 111, 112  '移動：手数料12
                    rowFind.Item("TEN_12_KAI") = CDec(rowFind.Item("TEN_12_KAI")) + gItemData.decTen_12_Kai
                    rowFind.Item("TEN_12_KIN") = CDec(rowFind.Item("TEN_12_KIN")) + gItemData.decTen_12_Kin

            Case 113, 114  '移動：手数料13
                    rowFind.Item("TEN_13_KAI") = CDec(rowFind.Item("TEN_13_KAI")) + gItemData.decTen_13_Kai
                    rowFind.Item("TEN_13_KIN") = CDec(rowFind.Item("TEN_13_KIN")) + gItemData.decTen_13_Kin

            Case 115, 116  '移動：手数料14
                    rowFind.Item("TEN_14_KAI") = CDec(rowFind.Item("TEN_14_KAI")) + gItemData.decTen_14_Kai
                    rowFind.Item("TEN_14_KIN") = CDec(rowFind.Item("TEN_14_KIN")) + gItemData.decTen_14_Kin

            Case 117, 118  '移動：手数料15
                    rowFind.Item("TEN_15_KAI") = CDec(rowFind.Item("TEN_15_KAI")) + gItemData.decTen_15_Kai
                    rowFind.Item("TEN_15_KIN") = CDec(rowFind.Item("TEN_15_KIN")) + gItemData.decTen_15_Kin

            Case 119, 120  '移動：手数料16
                    rowFind.Item("TEN_16_KAI") = CDec(rowFind.Item("TEN_16_KAI")) + gItemData.decTen_16_Kai
                    rowFind.Item("TEN_16_KIN") = CDec(rowFind.Item("TEN_16_KIN")) + gItemData.decTen_16_Kin

            Case 121, 122  '移動：手数料17
                    rowFind.Item("TEN_17_KAI") = CDec(rowFind.Item("TEN_17_KAI")) + gItemData.decTen_17_Kai
                    rowFind.Item("TEN_17_KIN") = CDec(rowFind.Item("TEN_17_KIN")) + gItemData.decTen_17_Kin

            Case 123, 124  '移動：手数料18
                    rowFind.Item("TEN_18_KAI") = CDec(rowFind.Item("TEN_18_KAI")) + gItemData.decTen_18_Kai
                    rowFind.Item("TEN_18_KIN") = CDec(rowFind.Item("TEN_18_KIN")) + gItemData.decTen_18_Kin

            Case 125, 126  '移動：手数料19
                    rowFind.Item("TEN_19_KAI") = CDec(rowFind.Item("TEN_19_KAI")) + gItemData.decTen_19_Kai
                    rowFind.Item("TEN_19_KIN") = CDec(rowFind.Item("TEN_19_KIN")) + gItemData.decTen_19_Kin

            Case 127, 128  '移動：手数料20
                    rowFind.Item("TEN_20_KAI") = CDec(rowFind.Item("TEN_20_KAI")) + gItemData.decTen_20_Kai
                    rowFind.Item("TEN_20_KIN") = CDec(rowFind.Item("TEN_20_KIN")) + gItemData.decTen_20_Kin

            Case 29 '在庫  
                    ' intZai_S_Kai is the only int-prefixed source in this method. Adding it to
                    ' the CDec result still gives a Decimal sum as long as it is numeric. Code 29
                    ' moves all four ZAI columns together.
                    rowFind.Item("ZAI_S_KAI") = CDec(rowFind.Item("ZAI_S_KAI")) + gItemData.intZai_S_Kai
                    rowFind.Item("ZAI_J_KIN") = CDec(rowFind.Item("ZAI_J_KIN")) + gItemData.decZai_J_Kin
                    rowFind.Item("ZAI_K_KIN") = CDec(rowFind.Item("ZAI_K_KIN")) + gItemData.decZai_K_Kin
                    rowFind.Item("ZAI_KF_KIN") = CDec(rowFind.Item("ZAI_KF_KIN")) + gItemData.decZai_KF_Kin

            Case 30  '入荷返品
                    ' Codes 30 to 39 each own one NYK slot, with the slot number equal to the code
                    ' minus 29, so 33 updates NYK_4. Unlike the TEN run, these codes are not
                    ' paired.
                    rowFind.Item("NYK_1_KAI") = CDec(rowFind.Item("NYK_1_KAI")) + gItemData.decNyk_1_Kai
                    rowFind.Item("NYK_1_KIN") = CDec(rowFind.Item("NYK_1_KIN")) + gItemData.decNyk_1_Kin

            Case 31  '入荷返品   
                    rowFind.Item("NYK_2_KAI") = CDec(rowFind.Item("NYK_2_KAI")) + gItemData.decNyk_2_Kai
                    rowFind.Item("NYK_2_KIN") = CDec(rowFind.Item("NYK_2_KIN")) + gItemData.decNyk_2_Kin

            Case 32  '入荷返品   
                    rowFind.Item("NYK_3_KAI") = CDec(rowFind.Item("NYK_3_KAI")) + gItemData.decNyk_3_Kai
                    rowFind.Item("NYK_3_KIN") = CDec(rowFind.Item("NYK_3_KIN")) + gItemData.decNyk_3_Kin

            Case 33  '入荷返品   
                    rowFind.Item("NYK_4_KAI") = CDec(rowFind.Item("NYK_4_KAI")) + gItemData.decNyk_4_Kai
                    rowFind.Item("NYK_4_KIN") = CDec(rowFind.Item("NYK_4_KIN")) + gItemData.decNyk_4_Kin

            Case 34  '入荷返品   
                    rowFind.Item("NYK_5_KAI") = CDec(rowFind.Item("NYK_5_KAI")) + gItemData.decNyk_5_Kai
                    rowFind.Item("NYK_5_KIN") = CDec(rowFind.Item("NYK_5_KIN")) + gItemData.decNyk_5_Kin

            Case 35  '入荷返品   
                    rowFind.Item("NYK_6_KAI") = CDec(rowFind.Item("NYK_6_KAI")) + gItemData.decNyk_6_Kai
                    rowFind.Item("NYK_6_KIN") = CDec(rowFind.Item("NYK_6_KIN")) + gItemData.decNyk_6_Kin

            Case 36  '入荷返品   
                    rowFind.Item("NYK_7_KAI") = CDec(rowFind.Item("NYK_7_KAI")) + gItemData.decNyk_7_Kai
                    rowFind.Item("NYK_7_KIN") = CDec(rowFind.Item("NYK_7_KIN")) + gItemData.decNyk_7_Kin

            Case 37  '入荷返品   
                    rowFind.Item("NYK_8_KAI") = CDec(rowFind.Item("NYK_8_KAI")) + gItemData.decNyk_8_Kai
                    rowFind.Item("NYK_8_KIN") = CDec(rowFind.Item("NYK_8_KIN")) + gItemData.decNyk_8_Kin

            Case 38  '入荷返品   
                    rowFind.Item("NYK_9_KAI") = CDec(rowFind.Item("NYK_9_KAI")) + gItemData.decNyk_9_Kai
                    rowFind.Item("NYK_9_KIN") = CDec(rowFind.Item("NYK_9_KIN")) + gItemData.decNyk_9_Kin

            Case 39  '入荷返品   
                    rowFind.Item("NYK_10_KAI") = CDec(rowFind.Item("NYK_10_KAI")) + gItemData.decNyk_10_Kai
                    rowFind.Item("NYK_10_KIN") = CDec(rowFind.Item("NYK_10_KIN")) + gItemData.decNyk_10_Kin

            Case 40  '移動調整入
                    ' Codes 40 to 49 map to SYK slots 1 to 10 the same way, with slot = code minus
                    ' 39, so 45 updates SYK_6.
                    rowFind.Item("SYK_1_KAI") = CDec(rowFind.Item("SYK_1_KAI")) + gItemData.decSyk_1_Kai
                    rowFind.Item("SYK_1_KIN") = CDec(rowFind.Item("SYK_1_KIN")) + gItemData.decSyk_1_Kin

            Case 41  '移動調整入
                    rowFind.Item("SYK_2_KAI") = CDec(rowFind.Item("SYK_2_KAI")) + gItemData.decSyk_2_Kai
                    rowFind.Item("SYK_2_KIN") = CDec(rowFind.Item("SYK_2_KIN")) + gItemData.decSyk_2_Kin

            Case 42  '移動調整入
                    rowFind.Item("SYK_3_KAI") = CDec(rowFind.Item("SYK_3_KAI")) + gItemData.decSyk_3_Kai
                    rowFind.Item("SYK_3_KIN") = CDec(rowFind.Item("SYK_3_KIN")) + gItemData.decSyk_3_Kin

            Case 43  '移動調整入
                    rowFind.Item("SYK_4_KAI") = CDec(rowFind.Item("SYK_4_KAI")) + gItemData.decSyk_4_Kai
                    rowFind.Item("SYK_4_KIN") = CDec(rowFind.Item("SYK_4_KIN")) + gItemData.decSyk_4_Kin

            Case 44  '移動調整入
                    rowFind.Item("SYK_5_KAI") = CDec(rowFind.Item("SYK_5_KAI")) + gItemData.decSyk_5_Kai
                    rowFind.Item("SYK_5_KIN") = CDec(rowFind.Item("SYK_5_KIN")) + gItemData.decSyk_5_Kin

            Case 45  '移動調整入
                    rowFind.Item("SYK_6_KAI") = CDec(rowFind.Item("SYK_6_KAI")) + gItemData.decSyk_6_Kai
                    rowFind.Item("SYK_6_KIN") = CDec(rowFind.Item("SYK_6_KIN")) + gItemData.decSyk_6_Kin

            Case 46  '移動調整入
                    rowFind.Item("SYK_7_KAI") = CDec(rowFind.Item("SYK_7_KAI")) + gItemData.decSyk_7_Kai
                    rowFind.Item("SYK_7_KIN") = CDec(rowFind.Item("SYK_7_KIN")) + gItemData.decSyk_7_Kin

            Case 47  '移動調整入
                    rowFind.Item("SYK_8_KAI") = CDec(rowFind.Item("SYK_8_KAI")) + gItemData.decSyk_8_Kai
                    rowFind.Item("SYK_8_KIN") = CDec(rowFind.Item("SYK_8_KIN")) + gItemData.decSyk_8_Kin

            Case 48  '移動調整入
                    rowFind.Item("SYK_9_KAI") = CDec(rowFind.Item("SYK_9_KAI")) + gItemData.decSyk_9_Kai
                    rowFind.Item("SYK_9_KIN") = CDec(rowFind.Item("SYK_9_KIN")) + gItemData.decSyk_9_Kin

            Case 49  '移動調整入
                    rowFind.Item("SYK_10_KAI") = CDec(rowFind.Item("SYK_10_KAI")) + gItemData.decSyk_10_Kai
                    rowFind.Item("SYK_10_KIN") = CDec(rowFind.Item("SYK_10_KIN")) + gItemData.decSyk_10_Kin

            Case 50  'ＶＡＴ
                    ' Code 50 updates six columns in one call, three T and three N, each from its
                    ' own gItemData field. A field meant to leave its column unchanged has to
                    ' carry 0.
                    rowFind.Item("VAT_T_TAXABLE_URI") = CDec(rowFind.Item("VAT_T_TAXABLE_URI")) + gItemData.decVat_T_Taxable_Uri
                    rowFind.Item("VAT_T_TAXABLE_TAX") = CDec(rowFind.Item("VAT_T_TAXABLE_TAX")) + gItemData.decVat_T_Taxable_Tax
                    rowFind.Item("VAT_T_TAXABLE_URIS") = CDec(rowFind.Item("VAT_T_TAXABLE_URIS")) + gItemData.decVat_T_Taxable_Uris

                    rowFind.Item("VAT_N_TAXABLE_URI") = CDec(rowFind.Item("VAT_N_TAXABLE_URI")) + gItemData.decVat_N_Taxable_Uri
                    rowFind.Item("VAT_N_TAXABLE_TAX") = CDec(rowFind.Item("VAT_N_TAXABLE_TAX")) + gItemData.decVat_N_Taxable_Tax
                    rowFind.Item("VAT_N_TAXABLE_URIS") = CDec(rowFind.Item("VAT_N_TAXABLE_URIS")) + gItemData.decVat_N_Taxable_Uris

            Case 60
                    ' Code 60 adds each of the three PDC amounts twice: once to the unsuffixed
                    ' column and once to the 0-suffixed one. Code 61 does the same with the
                    ' 1-suffixed columns. So the unsuffixed columns sum both codes: 4 sent under
                    ' 60 and 6 under 61 give PDC_URI 10, PDC_URI0 4 and PDC_URI1 6.
                    rowFind.Item("PDC_URI") = CDec(rowFind.Item("PDC_URI")) + gItemData.decPdc_Uri
                    rowFind.Item("PDC_KOSU") = CDec(rowFind.Item("PDC_KOSU")) + gItemData.decPdc_Kosu
                    rowFind.Item("PDC_KYAKU") = CDec(rowFind.Item("PDC_KYAKU")) + gItemData.decPdc_Kyaku
                    rowFind.Item("PDC_URI0") = CDec(rowFind.Item("PDC_URI0")) + gItemData.decPdc_Uri
                    rowFind.Item("PDC_KOSU0") = CDec(rowFind.Item("PDC_KOSU0")) + gItemData.decPdc_Kosu
                    rowFind.Item("PDC_KYAKU0") = CDec(rowFind.Item("PDC_KYAKU0")) + gItemData.decPdc_Kyaku

            Case 61 ' PDC
                    ' The unsuffixed PDC columns equal the 0 column plus the 1 column only while
                    ' this branch and code 60 add the same gItemData fields. A change to one
                    ' branch has to be matched in the other.
                    rowFind.Item("PDC_URI") = CDec(rowFind.Item("PDC_URI")) + gItemData.decPdc_Uri
                    rowFind.Item("PDC_KOSU") = CDec(rowFind.Item("PDC_KOSU")) + gItemData.decPdc_Kosu
                    rowFind.Item("PDC_KYAKU") = CDec(rowFind.Item("PDC_KYAKU")) + gItemData.decPdc_Kyaku
                    rowFind.Item("PDC_URI1") = CDec(rowFind.Item("PDC_URI1")) + gItemData.decPdc_Uri
                    rowFind.Item("PDC_KOSU1") = CDec(rowFind.Item("PDC_KOSU1")) + gItemData.decPdc_Kosu
                    rowFind.Item("PDC_KYAKU1") = CDec(rowFind.Item("PDC_KYAKU1")) + gItemData.decPdc_Kyaku

            Case 52 'ポイント
                    ' Code 52 adds to all three point columns at once. Nothing is skipped, so a
                    ' zero in gItemData is the only way to leave one of them unchanged.
                    rowFind.Item("PNT_RETURN") = CDec(rowFind.Item("PNT_RETURN")) + gItemData.decPnt_Return
                    rowFind.Item("PNT_ADD") = CDec(rowFind.Item("PNT_ADD")) + gItemData.decPnt_Add
                    rowFind.Item("PNT_ADJUSTMENT") = CDec(rowFind.Item("PNT_ADJUSTMENT")) + gItemData.decPnt_Adjustment

            Case 91  'キャンセル合計１    
                    ' Codes 91 to 94 each own one CANCEL or VOID count and amount pair, one code
                    ' per pair with no sharing.
                    rowFind.Item("CANCEL1_KAI") = CDec(rowFind.Item("CANCEL1_KAI")) + gItemData.decCANCEL1_Kai
                    rowFind.Item("CANCEL1_KIN") = CDec(rowFind.Item("CANCEL1_KIN")) + gItemData.decCANCEL1_Kin

            Case 92  'キャンセル合計２    
                    rowFind.Item("CANCEL2_KAI") = CDec(rowFind.Item("CANCEL2_KAI")) + gItemData.decCANCEL2_Kai
                    rowFind.Item("CANCEL2_KIN") = CDec(rowFind.Item("CANCEL2_KIN")) + gItemData.decCANCEL2_Kin

            Case 93  'ＶＯＩＤ１合計１    
                    rowFind.Item("VOID1_KAI") = CDec(rowFind.Item("VOID1_KAI")) + gItemData.decVOID1_Kai
                    rowFind.Item("VOID1_KIN") = CDec(rowFind.Item("VOID1_KIN")) + gItemData.decVOID1_Kin

            Case 94  'ＶＯＩＤ２合計２    
                    rowFind.Item("VOID2_KAI") = CDec(rowFind.Item("VOID2_KAI")) + gItemData.decVOID2_Kai
                    rowFind.Item("VOID2_KIN") = CDec(rowFind.Item("VOID2_KIN")) + gItemData.decVOID2_Kin

            Case 300 '在庫(30日)

                    ' Codes 300 and 291 are far outside the other code ranges, and each updates a
                    ' single ZAI amount column. Code 300 writes ZAI_30_KIN and code 291 writes
                    ' ZAI_291_KIN.
                    rowFind.Item("ZAI_30_KIN") = CDec(rowFind.Item("ZAI_30_KIN")) + gItemData.decZai_30_Kin

            Case 291 '在庫(30日超)

                    rowFind.Item("ZAI_291_KIN") = CDec(rowFind.Item("ZAI_291_KIN")) + gItemData.decZai_291_Kin

            Case 95 '名札

                    ' Code 95 updates three MEN columns, including MEN_TAI, which has no
                    ' counterpart in the other branches.
                    rowFind.Item("MEN_KAI") = CDec(rowFind.Item("MEN_KAI")) + gItemData.decMen_Kai
                    rowFind.Item("MEN_TAI") = CDec(rowFind.Item("MEN_TAI")) + gItemData.decMen_Tai
                    rowFind.Item("MEN_KIN") = CDec(rowFind.Item("MEN_KIN")) + gItemData.decMen_Kin

        End Select


        '値引（金額・回数）
        If mintInitFlag_Sub = 0 Then

            ' Unlike the Select branches, these lines overwrite the NEBIK columns with the
            ' gItemData values instead of adding to them. They run only while mintInitFlag_Sub is
            ' 0. Once the flag is 1, later calls skip this block whatever code they pass, so NEBIK
            ' values arriving after the first run are not written. The SNEBIK columns above look
            ' similar but add on every matching call.
            rowFind.Item("URI_NEBIK_1_KAI") = gItemData.decUri_Nebik_1_Kai
            rowFind.Item("URI_NEBIK_1_KIN") = gItemData.decUri_Nebik_1_Kin

            rowFind.Item("URI_NEBIK_2_KAI") = gItemData.decUri_Nebik_2_Kai
            rowFind.Item("URI_NEBIK_2_KIN") = gItemData.decUri_Nebik_2_Kin

            rowFind.Item("URI_NEBIK_3_KAI") = gItemData.decUri_Nebik_3_Kai
            rowFind.Item("URI_NEBIK_3_KIN") = gItemData.decUri_Nebik_3_Kin

            rowFind.Item("URI_NEBIK_4_KAI") = gItemData.decUri_Nebik_4_Kai
            rowFind.Item("URI_NEBIK_4_KIN") = gItemData.decUri_Nebik_4_Kin

            rowFind.Item("URI_NEBIK_S_KAI") = gItemData.decUri_Nebik_S_Kai
            rowFind.Item("URI_NEBIK_S_KIN") = gItemData.decUri_Nebik_S_Kin

            ' The flag is set only after all ten assignments succeed. If one of them throws, the
            ' flag stays 0 and the next call runs the whole block again. The URI_J_URI_KIN line
            ' after this block runs on every call, so each call adds decUri_J_Uri_Kin once more,
            ' even for an unmatched code.
            mintInitFlag_Sub = 1

        End If


        ' 税抜売上計
        rowFind.Item("URI_J_URI_KIN") = CDec(rowFind.Item("URI_J_URI_KIN")) + gItemData.decUri_J_Uri_Kin

    End Sub

End Class
