' Builds the single header row of a CSV export and hands it to the shared DB helper for writing.
' Most column names are fixed text joined with labels looked up through fnc名称取得(group, index);
' each label produces a count column and an amount column. The global gintRbnFlag2 picks one
' settlement-count column, and gintIni取消中止 decides whether four cancel/void pairs are added from
' gudt帳票ヘッダー項目Data. The function returns False after showing a message if the write fails,
' otherwise True.
Imports ActiveReports.Document

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region " 固定情報セット処理 "

    '''--------------------------------------------------------------------------------
    '''　機能：CSVのタイトル行を出力する
    '''　引数：なし
    '''　戻値：True 正常、False 異常
    '''--------------------------------------------------------------------------------
    Private Function fncCSV_Write_Title() As Boolean

        ' Accumulates the whole header as one string; every fragment appended below ends with a
        ' comma, so the finished row also ends with a trailing comma.
        Dim strOutData As String   'Y20051226

        'Y20051226 戻り値追加
        strOutData = "店舗,店舗名称," &
            "ﾚｼﾞ番号,ﾚｼﾞ名称,"

        '① 純売上
        strOutData = strOutData _
                & "純売上＿総売上＿回数,純売上＿総売上＿金額,純売上＿返品＿回数,純売上＿返品＿金額," _
                & "純売上＿" & fnc名称取得(25, 1) & "＿回数,純売上＿" & fnc名称取得(25, 1) & "＿金額," _
                & "純売上＿" & fnc名称取得(25, 2) & "＿回数,純売上＿" & fnc名称取得(25, 2) & "＿金額," _
                & "純売上＿" & fnc名称取得(25, 3) & "＿回数,純売上＿" & fnc名称取得(25, 3) & "＿金額," _
                & "純売上＿" & fnc名称取得(25, 4) & "＿回数,純売上＿" & fnc名称取得(25, 4) & "＿金額," _
                & "純売上＿" & fnc名称取得(25, 5) & "＿回数,純売上＿" & fnc名称取得(25, 5) & "＿金額," _
                & "純売上＿" & fnc名称取得(26, 1) & "＿回数,純売上＿" & fnc名称取得(26, 1) & "＿金額," _
                & "純売上＿" & fnc名称取得(26, 2) & "＿回数,純売上＿" & fnc名称取得(26, 2) & "＿金額," _
                & "純売上＿" & fnc名称取得(26, 3) & "＿回数,純売上＿" & fnc名称取得(26, 3) & "＿金額," _
                & "純売上＿" & fnc名称取得(26, 4) & "＿回数,純売上＿" & fnc名称取得(26, 4) & "＿金額," _
                & "純売上＿" & fnc名称取得(26, 5) & "＿回数,純売上＿" & fnc名称取得(26, 5) & "＿金額," _
                & "純売上＿純売上計＿金額," _
                & "純売上＿消費税＿金額," _
                & "テンダー＿" & fnc名称取得(7, 1) & "＿回数,テンダー＿" & fnc名称取得(7, 1) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 2) & "＿回数,テンダー＿" & fnc名称取得(7, 2) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 3) & "＿回数,テンダー＿" & fnc名称取得(7, 3) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 4) & "＿回数,テンダー＿" & fnc名称取得(7, 4) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 5) & "＿回数,テンダー＿" & fnc名称取得(7, 5) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 6) & "＿回数,テンダー＿" & fnc名称取得(7, 6) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 7) & "＿回数,テンダー＿" & fnc名称取得(7, 7) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 8) & "＿回数,テンダー＿" & fnc名称取得(7, 8) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 9) & "＿回数,テンダー＿" & fnc名称取得(7, 9) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 10) & "＿回数,テンダー＿" & fnc名称取得(7, 10) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 11) & "＿回数,テンダー＿" & fnc名称取得(7, 11) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 12) & "＿回数,テンダー＿" & fnc名称取得(7, 12) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 13) & "＿回数,テンダー＿" & fnc名称取得(7, 13) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 14) & "＿回数,テンダー＿" & fnc名称取得(7, 14) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 15) & "＿回数,テンダー＿" & fnc名称取得(7, 15) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 16) & "＿回数,テンダー＿" & fnc名称取得(7, 16) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 17) & "＿回数,テンダー＿" & fnc名称取得(7, 17) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 18) & "＿回数,テンダー＿" & fnc名称取得(7, 18) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 19) & "＿回数,テンダー＿" & fnc名称取得(7, 19) & "＿金額," _
                & "テンダー＿" & fnc名称取得(7, 20) & "＿回数,テンダー＿" & fnc名称取得(7, 20) & "＿金額,"

        ' Only values 1 to 6 add a column here; any other value adds nothing, so the header is one
        ' column shorter. For example, gintRbnFlag2 = 3 appends "在高＿月精算回数,".
        Select Case gintRbnFlag2
            Case 1 : strOutData = strOutData & "在高＿日精算回数,"
            Case 2 : strOutData = strOutData & "在高＿週精算回数,"
            Case 3 : strOutData = strOutData & "在高＿月精算回数,"
            Case 4 : strOutData = strOutData & "在高＿４半精算回数,"
            Case 5 : strOutData = strOutData & "在高＿年精算回数,"
            Case 6 : strOutData = strOutData & "在高＿期間精算回数,"
        End Select

        ' Five fixed cash-balance columns, then groups 23 and 24 for indices 1 to 10, each index
        ' giving a count and an amount, which is 5 + 40 = 45 columns.
        strOutData = strOutData _
            & "在高＿準備金＿金額,在高＿回収金＿金額,在高＿現金在高金＿金額,在高＿在高登録額＿金額,在高＿過不足金＿金額," _
            & "入金＿" & fnc名称取得(23, 1) & "＿回数,入金＿" & fnc名称取得(23, 1) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 2) & "＿回数,入金＿" & fnc名称取得(23, 2) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 3) & "＿回数,入金＿" & fnc名称取得(23, 3) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 4) & "＿回数,入金＿" & fnc名称取得(23, 4) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 5) & "＿回数,入金＿" & fnc名称取得(23, 5) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 6) & "＿回数,入金＿" & fnc名称取得(23, 6) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 7) & "＿回数,入金＿" & fnc名称取得(23, 7) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 8) & "＿回数,入金＿" & fnc名称取得(23, 8) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 9) & "＿回数,入金＿" & fnc名称取得(23, 9) & "＿金額," _
            & "入金＿" & fnc名称取得(23, 10) & "＿回数,入金＿" & fnc名称取得(23, 10) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 1) & "＿回数,出金＿" & fnc名称取得(24, 1) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 2) & "＿回数,出金＿" & fnc名称取得(24, 2) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 3) & "＿回数,出金＿" & fnc名称取得(24, 3) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 4) & "＿回数,出金＿" & fnc名称取得(24, 4) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 5) & "＿回数,出金＿" & fnc名称取得(24, 5) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 6) & "＿回数,出金＿" & fnc名称取得(24, 6) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 7) & "＿回数,出金＿" & fnc名称取得(24, 7) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 8) & "＿回数,出金＿" & fnc名称取得(24, 8) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 9) & "＿回数,出金＿" & fnc名称取得(24, 9) & "＿金額," _
            & "出金＿" & fnc名称取得(24, 10) & "＿回数,出金＿" & fnc名称取得(24, 10) & "＿金額,"

        ' Fourteen fixed columns (3 tax-inclusive, 3 non-taxable, 5 productivity, 3 point columns)
        ' with no looked-up names.
        strOutData = strOutData _
            & "消費税計算＿総額課税＿税抜売上,消費税計算＿総額課税＿税金額,消費税計算＿総額課税＿税込額," _
            & "消費税計算＿非課税＿税抜売上,消費税計算＿非課税＿税金額,消費税計算＿非課税＿税込額," _
            & "生産性分析＿税抜売上,生産性分析＿売上点数,生産性分析＿客数,生産性分析＿客単価,生産性分析＿平均単価," _
            & "ポイント分析＿還元,ポイント分析＿加算,ポイント分析＿調整,"


        '[実施確認] 2010/05/18

        If gintIni取消中止 = 1 Then         '中止・取消に名称があれば出力し、
            ' Entered only when gintIni取消中止 is 1. The four names come from the C_ヘッダー4 entry of
            ' gudt帳票ヘッダー項目Data, and these columns join name and suffix with a half-width "_"
            ' rather than the full-width "＿" used above.
            With gudt帳票ヘッダー項目Data(C_ヘッダー4)         ' なければ項目名そのままを出力する

                ' An empty name falls back to the fixed label, so "" yields
                ' "中止(売上)_回数,中止(売上)_金額,", while a name such as X yields "X_回数,X_金額,".
                If .mstrHeaderNm1 = "" Then                         '中止(売上)
                    strOutData = strOutData & "中止(売上)_回数,"
                    strOutData = strOutData & "中止(売上)_金額,"
                Else
                    strOutData = strOutData & .mstrHeaderNm1 & "_回数,"
                    strOutData = strOutData & .mstrHeaderNm1 & "_金額,"
                End If

                ' Same fallback as above for the second name, with "中止(返品)" as the default label.
                If .mstrHeaderNm2 = "" Then                         '中止(返品)
                    strOutData = strOutData & "中止(返品)_回数,"
                    strOutData = strOutData & "中止(返品)_金額,"
                Else
                    strOutData = strOutData & .mstrHeaderNm2 & "_回数,"
                    strOutData = strOutData & .mstrHeaderNm2 & "_金額,"
                End If

                ' Same fallback for the third name, with "取消(売上)" as the default label.
                If .mstrHeaderNm3 = "" Then                         '取消(売上)
                    strOutData = strOutData & "取消(売上)_回数,"
                    strOutData = strOutData & "取消(売上)_金額,"
                Else
                    strOutData = strOutData & .mstrHeaderNm3 & "_回数,"
                    strOutData = strOutData & .mstrHeaderNm3 & "_金額,"
                End If

                ' Same fallback for the fourth name, with "取消(返品)" as the default label; the four
                ' pairs are always appended in this order.
                If .mstrHeaderNm4 = "" Then                         '取消(返品)
                    strOutData = strOutData & "取消(返品)_回数,"
                    strOutData = strOutData & "取消(返品)_金額,"
                Else
                    strOutData = strOutData & .mstrHeaderNm4 & "_回数,"
                    strOutData = strOutData & .mstrHeaderNm4 & "_金額,"
                End If


            End With
        End If
        '2010.05.18 End

        'ﾀｲﾄﾙ出力
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strOutData) = False Then
            ' Runs when pfcCSV_Write_Item reports failure. FncGET_MSG(20, 20) loads the message
            ' text, and the box is shown only if that lookup returns True, so a failed lookup ends
            ' the function with no message.
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            ' Returning False here lets the caller stop before any data rows are written after a
            ' header that was not written.
            fncCSV_Write_Title = False
            Exit Function
        End If

        ' Reached only after the header write returned something other than False.
        fncCSV_Write_Title = True


    End Function


#End Region


End Class
