' Accumulates discount (NEBIK) amounts and counts into gdtbNebik and handles the output keys of
' the print-range screen for this report. Each of the 年次, 月次, 週, 日次 and 期間 data methods first sets
' the search dates. It then fetches in mode 2 and passes every row of mdtbOutTable_1 through
' subRowData_Syori_Nebik, which adds to rows keyed by store, register and discount kind at up to
' three summary levels. After that it fetches in mode 1, paging for the yearly and period cases,
' and adds the output row count to mdecRec_Cnt. gFrmプリント範囲_Out checks the run conditions, runs
' subプリント実行処理, and opens the print form, writes a PDF or writes a CSV only when mdecRec_Cnt is
' above zero. gItemData is shared scratch state throughout: the accumulation code overwrites its
' key fields, and sub値引き取得 later copies the five discount kinds for the current store and register
' into it.
Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

    'テーブル設計　ここから----------------------------------------------------------------------

    'DataTable(テーブル)

    '2013/10/30 標準版修正 ADD ----------------------------------- START
    '2013/10/30 標準版修正 ADD ----------------------------------- E N D

    'テーブル設計　ここまで----------------------------------------------------------------------
    '2013/08/02 保留対応分 START
    '2013/08/02 保留対応分 END

    '
    '   処理名  ： 値引き取得
    '   処理内容： 値引き区分1～4、Ｓの回数と金額を取得する
    '   返り値  ： なし
    '   引数    ： なし
    '
    Private Sub sub値引き取得()
        Dim dROW As DataRow
        ' objPkey(2) gives three slots, because VB takes the upper bound. Their order (store,
        ' register, discount kind) must match the primary key of gdtbNebik for Rows.Find to work,
        ' the same order subNebik_Insert fills.
        Dim objPkey(2) As Object

        ' The lookups run only while mintInitFlag is 0. The flag is set to 1 at the end, so later
        ' calls leave the gItemData discount fields as they are.
        If mintInitFlag = 0 Then '初回（未取得）

            '--- 値引き区分1～4、Ｓ取得
            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = 1 '値引き1

            ' Rows.Find on the three-part key returns Nothing when no discount of kind 1 was
            ' accumulated for this store and register.
            dROW = gdtbNebik.Rows.Find(objPkey)


            '---------------------------------------------------------------------
            If dROW Is Nothing Then
                ' With no row, the amount for this kind is zeroed so an earlier store's value does
                ' not carry over.
                gItemData.decUri_Nebik_1_Kin = 0

            Else
                '値引き内金額取得
                gItemData.decUri_Nebik_1_Kai = dROW("NEBIK_KAI")
                ' NEBIK holds the summed amount and NEBIK_KAI the number of source rows added,
                ' both built by subNebik_Update.
                gItemData.decUri_Nebik_1_Kin = dROW("NEBIK") '値引き1

            End If

            '---------------------------------------------------------------------
            '２コメ

            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = 2 '値引き2

            ' Same lookup for kind 2; only the third key slot changes between the five blocks.
            dROW = gdtbNebik.Rows.Find(objPkey)


            '---------------------------------------------------------------------
            If dROW Is Nothing Then
                gItemData.decUri_Nebik_2_Kin = 0

            Else
                '値引き内金額取得
                gItemData.decUri_Nebik_2_Kai = dROW("NEBIK_KAI")
                gItemData.decUri_Nebik_2_Kin = dROW("NEBIK") '値引き2

            End If

            '---------------------------------------------------------------------
            '３コメ

            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = 3 '値引き3

            dROW = gdtbNebik.Rows.Find(objPkey)


            '---------------------------------------------------------------------
            If dROW Is Nothing Then
                gItemData.decUri_Nebik_3_Kin = 0
            Else
                '値引き内金額取得
                gItemData.decUri_Nebik_3_Kai = dROW("NEBIK_KAI")
                gItemData.decUri_Nebik_3_Kin = dROW("NEBIK") '値引き3

            End If

            '---------------------------------------------------------------------
            '４コメ
            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = 4 '値引き4

            dROW = gdtbNebik.Rows.Find(objPkey)

            '---------------------------------------------------------------------
            If dROW Is Nothing Then
                gItemData.decUri_Nebik_4_Kin = 0
            Else
                '値引き内金額取得
                gItemData.decUri_Nebik_4_Kai = dROW("NEBIK_KAI")
                gItemData.decUri_Nebik_4_Kin = dROW("NEBIK") '値引き4

            End If

            '---------------------------------------------------------------------
            '小計コメ
            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            ' Kind 5 is the key this code uses for the S (subtotal) discount. It is copied into
            ' the _S_ fields, not into a fifth numbered field.
            objPkey(2) = 5 '値引きs

            dROW = gdtbNebik.Rows.Find(objPkey)

            '---------------------------------------------------------------------
            If dROW Is Nothing Then
                gItemData.decUri_Nebik_S_Kin = 0
            Else
                '値引き内金額取得
                gItemData.decUri_Nebik_S_Kai = dROW("NEBIK_KAI")
                gItemData.decUri_Nebik_S_Kin = dROW("NEBIK") '値引きs

            End If
            '---------------------------------------------------------------------

            mintInitFlag = 1

        End If

    End Sub


    '
    '   処理名  ：ネビキデータテーブル用　データセット  
    '   処理内容： データテーブルNebikワーク（作成は日次売上日計テーブルで作成ずみ）
    '              時間補正したテーブル（gdtbNebik）を上書きする
    '
    '   返り値  ： なし
    '   引数    ：  
    '
    Private Sub subdtbData_To_dtbNebik_Syori()
        Dim intIndex As Integer
        Dim intRowCo As Integer

        ' The row count is read once. Every row of mdtbOutTable_1, as the preceding mode 2 fetch
        ' left it, is folded into gdtbNebik.
        intRowCo = mdtbOutTable_1.Rows.Count

        For intIndex = 0 To intRowCo - 1
            ' Each row is added to the totals already in gdtbNebik, so calling this twice on the
            ' same data counts every discount twice.
            subRowData_Syori_Nebik(mdtbOutTable_1.Rows(intIndex))
        Next intIndex

    End Sub

    '
    '   処理名  ： ネビキデータテーブル用　データセット
    '   処理内容：  データテーブルNebikワーク（作成は日次売上日計テーブルで作成ずみ）
    '              時間補正したテーブル（gdtbNebik）を上書きする
    '
    '   返り値  ： なし
    '   引数    ：  
    '
    Private Sub subRowData_Syori_Nebik(ByVal dROW As DataRow)
        Dim dROWFind As DataRow 'ワーク
        Dim objPkey(2) As Object

        ' The four source columns are converted implicitly into gItemData. A DBNull in any of them
        ' fails the conversion before any total is touched.
        gItemData.intTENPO = dROW("GTENPO")
        gItemData.intRegno = dROW("GREGNO")
        gItemData.intNkubn = dROW("GNKUBN")
        gItemData.decNebik = dROW("GNEBIK")


        '1.店ー登録NO単位での集計 'フラグにより、集計切り分け
        If gblnItemRegno = True Then
            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = gItemData.intNkubn


            ' If a row already exists for this key, this source row's amount is added to it.
            ' Otherwise a new row is created.
            dROWFind = gdtbNebik.Rows.Find(objPkey)

            '新規データか更新データかのチェック
            If dROWFind Is Nothing Then
                '新規データ

                subNebik_Insert()

            Else
                'ネビキ内金額を追加更新
                subNebik_Update(dROWFind)
            End If

        End If

        '2.店ー登録NO単位での集計('フラグにより、集計切り分け  店小計をセット
        If gblnItemTenpo = True Then

            ' Register 9999 serves as the store-subtotal key. For example, source rows for store 3
            ' from registers 12 and 15 with kind 2 both add into the row (3, 9999, 2).
            gItemData.intRegno = 9999 '店ー登録NO単位での集計で使用されていない項目名を入れる

            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = gItemData.intNkubn

            dROWFind = gdtbNebik.Rows.Find(objPkey)

            '新規データか更新データかのチェック
            If dROWFind Is Nothing Then
                '新規データ

                subNebik_Insert()

            Else
                'ネビキ内金額を追加更新
                subNebik_Update(dROWFind)
            End If

        End If

        '3.全店集計 'フラグにより、集計切り分け  GT合計をセット
        If gblnAllTenpo = True Then

            ' Store 99999 with register 9999 forms the all-store total key. With all three flags
            ' on, a row with GTENPO 3, GREGNO 12, GNKUBN 2 and GNEBIK 150 adds 150 and a count of
            ' 1 to (3,12,2), (3,9999,2) and (99999,9999,2).
            gItemData.intTENPO = 99999 '全店集計で使用されていない項目名を入れる
            gItemData.intRegno = 9999 '店ー登録NO単位での集計で使用されていない項目名を入れる

            objPkey(0) = gItemData.intTENPO
            objPkey(1) = gItemData.intRegno
            objPkey(2) = gItemData.intNkubn

            dROWFind = gdtbNebik.Rows.Find(objPkey)

            '新規データか更新データかのチェック
            If dROWFind Is Nothing Then
                '新規データ

                subNebik_Insert()

            Else
                'ネビキ内金額を追加更新
                subNebik_Update(dROWFind)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates the row for a key not yet in gdtbNebik. It uses the key fields and decNebik left in
    ''' gItemData by subRowData_Syori_Nebik.
    ''' </summary>
    Private Sub subNebik_Insert()
        Dim dROWFind As DataRow

        dROWFind = gdtbNebik.NewRow()

        dROWFind("TENPO") = gItemData.intTENPO
        dROWFind("REGNO") = gItemData.intRegno
        dROWFind("NKUBN") = gItemData.intNkubn

        'ネビキ内金額の初期値
        dROWFind("NEBIK") = 0
        ' Starting both columns at 0 lets the shared update add to them. A new row ends with NEBIK
        ' equal to decNebik and NEBIK_KAI equal to 1.
        dROWFind("NEBIK_KAI") = 0

        'Updateを使用する為
        subNebik_Update(dROWFind)

        ' The row is added only after its values are set, so Rows.Find never sees it half filled.
        ' Adding a key that already exists would violate the primary key, which is why callers
        ' call Find first.
        gdtbNebik.Rows.Add(dROWFind) '行を追加
    End Sub

    ''' <summary>
    ''' Adds the current source row to an existing or new gdtbNebik row. Callers decide which by
    ''' calling Find first.
    ''' </summary>
    Private Sub subNebik_Update(ByVal rowFind As DataRow)

        rowFind("NEBIK") = CDec(rowFind("NEBIK")) + gItemData.decNebik 'ネビキ内金額を追加更新
        ' NEBIK_KAI counts source rows: each call adds exactly 1 whatever the amount, including a
        ' zero or negative GNEBIK.
        rowFind("NEBIK_KAI") = CDec(rowFind("NEBIK_KAI")) + 1D '値引き回数

    End Sub

    '   処理名  ：帳票出力処理（共通，各フォーム）
    '   処理内容：帳票出力読み込み時にFORM内での帳票出力ボタンイベント処理の為、ここに移し
    '             念のため、デフォは何もしないようにする
    '
    '   返り値  ： em処理 
    '   引数    ：em処理 
    '   備考    ： F1,F5,F6,F7,F8をどのFORMでも使用
    '
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' One print form instance is created per key press. Each branch that shows it disposes it
        ' afterwards, and no branch shows it twice.
        Dim frmPrint As New mFrmRptPrint()
        Dim rtn As Integer 'プリント選択画面か戻り値
        Dim frmFilter As FrmMT2162B_設定

        With gFrmプリント範囲
            ' Setting mcntFPintPbar(1) is followed by cntsubFP_Disp(6), and setting the message by
            ' cntsubFP_Disp(5). This pairing is used throughout, so a value change shows only
            ' after its Disp call.
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' gintRbnFlag2 records which rbn2 option is checked as 1 to 6. It stays 0 if none is
            ' checked; the first checked button in this order wins.
            gintRbnFlag2 = 0
            If gFrmプリント範囲.rbn2_1.Checked Then
                gintRbnFlag2 = 1
            ElseIf gFrmプリント範囲.rbn2_2.Checked Then
                gintRbnFlag2 = 2
            ElseIf gFrmプリント範囲.rbn2_3.Checked Then
                gintRbnFlag2 = 3
            ElseIf gFrmプリント範囲.rbn2_4.Checked Then
                gintRbnFlag2 = 4
            ElseIf gFrmプリント範囲.rbn2_5.Checked Then
                gintRbnFlag2 = 5
            ElseIf gFrmプリント範囲.rbn2_6.Checked Then
                gintRbnFlag2 = 6
            End If

            ' e is the key number: settings, end, preview, print at once, PDF or CSV.
            Select Case e
                ' The settings dialog is modal. After it closes, cntsubFP_Disp(1) refreshes the
                ' print-range screen so any changed settings show.
                Case C_F設定 '設定ボタン
                    '-------------------------------
                    '   個別設定画面（必要な場合）
                    '-------------------------------
                    '--------------------------------------------------
                    'これから呼ぶ個別設定画面のフォームインスタンス生成
                    '--------------------------------------------------
                    frmFilter = New FrmMT2162B_設定
                    '-----------------------
                    '個別設定画面呼び出し
                    '-----------------------
                    frmFilter.ShowDialog()
                    frmFilter.Dispose()
                    '--------------------------
                    'インスタンス削除
                    '--------------------------
                    frmFilter = Nothing
                    '--------------------------
                    '画面の再表示
                    '--------------------------
                    .CntFP.cntsubFP_Disp(1)

                ' The 担当者 value is copied out before closing, because the print-range form's field
                ' cannot be read once the form is closed.
                Case C_F終了 '閉じるボタン
                    '----------------------------------------------
                    '担当者を退避
                    '----------------------------------------------
                    glngIni担当者 = .glngIni担当者
                    '-----------------------------------------------------------
                    'プリント範囲画面を閉じる（呼び出し元を表示しフォーム間連結をEND
                    '-----------------------------------------------------------
                    .Close()
                    ' Closing this form as well ends the chain of linked forms.
                    Me.Close()
                ' Preview, print, PDF and CSV all run the same steps first: check conditions, run
                ' subプリント実行処理, then act only if mdecRec_Cnt is above zero.
                Case C_F印刷 'プレビューボタン

                    '----------------------------
                    '実行条件チェック
                    '----------------------------
                    If Not fnc実行条件チェック() Then Exit Sub
                    '----------------------------
                    'データ取得＆出力ワーク作成
                    '----------------------------
                    subプリント実行処理()

                    '2013/08/02 保留対応 START
                    If mdecRec_Cnt <= 0 Then

                    Else
                        ' gintPrintType tells the print form which mode to run in. This code sets
                        ' 1 for preview, 2 for direct print and 3 for PDF.
                        gintPrintType = 1
                        '---------------------------------------------
                        'プレビュー画面呼び出し
                        '---------------------------------------------
                        'プレビュー画面、モーダル表示
                        frmPrint.ShowDialog()
                        ' After the modal dialog returns, the form is disposed and the reference
                        ' cleared, so it cannot be reused in this call.
                        frmPrint.Dispose()
                        frmPrint = Nothing
                    End If
                    '2013/08/02 保留対応 END

                Case C_F即印刷 'プリントボタン
                    '----------------------------
                    '実行条件チェック
                    '----------------------------
                    If Not fnc実行条件チェック() Then Exit Sub
                    '----------------------------
                    'データ取得＆出力ワーク作成
                    '----------------------------
                    subプリント実行処理()

                    '2013/08/02 保留対応 START
                    If mdecRec_Cnt <= 0 Then

                    Else

                        With gobjCommDB
                            ' FncGET_MSG returns whether it found the message. On False the
                            ' previous text stays, but cntsubFP_Disp(5) still redraws it.
                            If .FncGET_MSG(24, 24) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        'MSG表示のため再描画をかける
                        gFrmプリント範囲.CntFP.Refresh()

                        ' Direct print uses the same print form as preview, with mode 2.
                        gintPrintType = 2
                        '---------------------------------------------
                        'プレビュー画面呼び出し
                        '---------------------------------------------
                        'プレビュー画面、モーダル表示
                        frmPrint.ShowDialog()

                        ' Once the dialog has returned, the second message (25) replaces the first
                        ' (24), with a forced Refresh for each so the text shows at once.
                        frmPrint.Dispose()
                        frmPrint = Nothing

                        '----------------------------------------------
                        'MSG消去
                        '----------------------------------------------

                        With gobjCommDB
                            If .FncGET_MSG(25, 25) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        'MSG表示のため再描画をかける
                        gFrmプリント範囲.CntFP.Refresh()

                    End If
                    '2013/08/02 保留対応 END

                Case C_FＰＤＦ 'PDF出力ボタン
                    '----------------------------
                    '実行条件チェック
                    '----------------------------
                    If Not fnc実行条件チェック() Then Exit Sub
                    '----------------------------
                    'データ取得＆出力ワーク作成
                    '----------------------------
                    subプリント実行処理()

                    '2013/08/02 保留対応 START
                    If mdecRec_Cnt <= 0 Then
                        With gobjCommDB
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                        End With
                        ' With no records, the message is cleared and nothing is written.
                        .CntFP.cntsubFP_Disp(5)

                    Else

                        With gobjCommDB
                            If .FncGET_MSG(28, 28) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' subPDFFile_Out runs the save-file step and returns its status code. It
                        ' shows its own message for each status.
                        rtn = subPDFFile_Out()

                        '------------
                        'プリント実行
                        '------------
                        If rtn = 0 Then
                            ' The print form is shown with mode 3 only when the status returned is
                            ' 0. For every other status, no print form is shown.
                            gintPrintType = 3

                            '2013/07/31 START
                            '---------------------------------------------
                            'プレビュー画面呼び出し
                            '---------------------------------------------
                            'プレビュー画面、モーダル表示
                            frmPrint.ShowDialog()
                            frmPrint.Dispose()
                            frmPrint = Nothing
                            '2013/07/31 END
                        End If
                    End If
                    '2013/08/02 保留対応 END

                Case C_FＣＳＶ 'CSV出力ボタン
                    '----------------------------
                    '実行条件チェック
                    '----------------------------
                    If Not fnc実行条件チェック() Then Exit Sub
                    '----------------------------
                    'データ取得＆出力ワーク作成
                    '----------------------------
                    subプリント実行処理()

                    '2013/08/02 保留対応 START
                    If mdecRec_Cnt <= 0 Then
                        ' With no records, the CSV branch clears the message and writes nothing.
                        .CntFP.mcntFPstrMsg = ""
                        .CntFP.cntsubFP_Disp(5)
                    Else
                        ' CSV output is written only when mdecRec_Cnt is above zero after
                        ' subプリント実行処理.
                        subＣＳＶ書出処理()
                    End If

            End Select
        End With

    End Sub

    '
    '   処理名  ：  実行条件チェック　ここから
    '   処理内容： 
    '   返り値  ： 内部用なし
    '   引数    ： なし
    '   備考    ： 
    '
    Private Function fnc実行条件チェック() As Boolean
        ' This returns True unless an error is showing or none of the chk1_1 to chk1_3 boxes is
        ' checked. Both failures show message 17 and stop the button action.
        fnc実行条件チェック = True 'デフォルト
        With gFrmプリント範囲
            If .mblnERR_On Then 'エラー表示がある場合
                '実行不可
                With gobjCommDB
                    ' The error flag is checked before the check boxes. Both failures show the
                    ' same message and return before any data is fetched.
                    If .FncGET_MSG(17, 17) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If
            ' At least one of chk1_1, chk1_2 or chk1_3 must be checked. For example, only chk1_3
            ' checked passes this test.
            If .chk1_1.Checked = False And .chk1_2.Checked = False And .chk1_3.Checked = False Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

        End With
    End Function

    '
    '   実行条件チェック　ここまで
    '   データ取得　ここから
    '
    '
    '   処理名  ： データ取得メイン（年次）
    '   処理内容：  
    '   返り値  ： なし(gdccMeisaiC_Fへデータを格納）
    '   引数    ：なし
    '   備考    ： 
    '
    Public Sub sub年次ﾃﾞｰﾀ取得()
        ' The progress bar moves through stages 2, 3, 4 and 5. Stages 3 and 4 are set back to back
        ' here, so stage 3 is visible only briefly.
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 2 '集計中の設定
            .CntFP.cntsubFP_Disp(6)

            '検索日付を決定する
            glngSearchFromS_date = gobj日付管理.mintStart年日付
            ' The yearly range comes from the start and end values held by gobj日付管理, not from the
            ' text boxes.
            glngSearchToS_date = gobj日付管理.mintEnd年日付

            ' Mode 2 is fetched first, and subdtbData_To_dtbNebik_Syori reads mdtbOutTable_1 as
            ' that fetch leaves it, before the mode 1 fetch below.
            subDBﾃﾞｰﾀ取得(2, False)

            'ネビキ値引きデータセット
            subdtbData_To_dtbNebik_Syori()

            .CntFP.mcntFPintPbar(1) = 3 '集計値読込中の設定
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4 '出力データ格納中の設定
            .CntFP.cntsubFP_Disp(6)

            '2013/10/30 標準版修正 UPD ----------------------------------- START
            mintSplitFrom = 1
            ' The window starts at rows 1 to SPLIT_SPAN. For example, with a span of 500 the
            ' passes read 1 to 500, then 501 to 1000, and so on.
            mintSplitTo = SPLIT_SPAN

            ' The loop repeats only while mintRowCo equals SPLIT_SPAN, meaning a full window. A
            ' shorter or empty window ends it, so a total that is an exact multiple of the span
            ' needs one extra empty pass.
            Do
                '処理対象のレコードのみ取得
                subDBﾃﾞｰﾀ取得(1, True)

                'DataTableをデータに格納(データを集計する）
                subdtbData_To_dtbMain_Syori()

                '2013/08/02 保留対応 START
                mdecRec_Cnt = mdecRec_Cnt + mdtbOutTable_1.Rows.Count


                ' Both window bounds move forward by the same span, so the windows never overlap
                ' or leave gaps.
                mintSplitFrom = mintSplitFrom + SPLIT_SPAN
                mintSplitTo = mintSplitTo + SPLIT_SPAN

            Loop While mintRowCo = SPLIT_SPAN
            '2013/10/30 標準版修正 UPD ----------------------------------- E N D

            '-------------------------------------------------------------------------
            .CntFP.mcntFPintPbar(1) = 5 '終了時のバー設定
            .CntFP.cntsubFP_Disp(6)
        End With

    End Sub

    '
    '   処理名  ： データ取得メイン（日次）
    '   処理内容：  
    '   返り値  ： なし(gdccMeisaiC_Fへデータを格納）
    '   引数    ：なし
    '   備考    ： 
    '
    Public Sub sub日次ﾃﾞｰﾀ取得()
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 2 '集計中の設定
            .CntFP.cntsubFP_Disp(6)

            '検索日付を決定する
            glngSearchFromS_date = CLng(Replace((gFrmプリント範囲.txt日付From.Text), "/", "", 1))
            ' Both bounds come from txt日付From, so the daily search covers one day. The slashes are
            ' removed and the rest converted with CLng, so text 1234/56/78 becomes 12345678, and
            ' non-numeric text makes CLng throw.
            glngSearchToS_date = CLng(Replace((gFrmプリント範囲.txt日付From.Text), "/", "", 1))

            subDBﾃﾞｰﾀ取得(2, False)

            'ネビキ値引きデータセット
            subdtbData_To_dtbNebik_Syori()

            .CntFP.mcntFPintPbar(1) = 3 '集計値読込中の設定
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4 '出力データ格納中の設定
            .CntFP.cntsubFP_Disp(6)

            ' The daily, monthly and weekly cases fetch mode 1 in one call with False, and do not
            ' page through windows.
            subDBﾃﾞｰﾀ取得(1, False)
            'DataTableをデータに格納(データを集計する）
            subdtbData_To_dtbMain_Syori()

            '2013/08/02 保留対応 START
            mdecRec_Cnt = mdecRec_Cnt + mdtbOutTable_1.Rows.Count

            '-------------------------------------------------------------------------
            .CntFP.mcntFPintPbar(1) = 5 '終了時のバー設定
            .CntFP.cntsubFP_Disp(6)
        End With

    End Sub

    '
    '   処理名  ： データ取得メイン（月次）
    '   処理内容：  
    '   返り値  ： なし(gdccMeisaiC_Fへデータを格納）
    '   引数    ：なし
    '   備考    ： 
    '
    Public Sub sub月次ﾃﾞｰﾀ取得()
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 2 '集計中の設定
            .CntFP.cntsubFP_Disp(6)

            '検索日付を決定する
            glngSearchFromS_date = gobj日付管理.mintStart月日付
            ' The monthly range comes from gobj日付管理, like the yearly and weekly cases.
            glngSearchToS_date = gobj日付管理.mintEnd月日付

            subDBﾃﾞｰﾀ取得(2, False)

            'ネビキ値引きデータセット
            subdtbData_To_dtbNebik_Syori()

            .CntFP.mcntFPintPbar(1) = 3 '集計値読込中の設定
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4 '出力データ格納中の設定
            .CntFP.cntsubFP_Disp(6)

            subDBﾃﾞｰﾀ取得(1, False)
            'DataTableをデータに格納(データを集計する）
            subdtbData_To_dtbMain_Syori()

            '2013/08/02 保留対応 START
            mdecRec_Cnt = mdecRec_Cnt + mdtbOutTable_1.Rows.Count

            '-------------------------------------------------------------------------
            .CntFP.mcntFPintPbar(1) = 5 '終了時のバー設定
            .CntFP.cntsubFP_Disp(6)
        End With
    End Sub

    '
    '   処理名  ： データ取得メイン（期間）
    '   処理内容：  
    '   返り値  ： なし(gdccMeisaiC_Fへデータを格納）
    '   引数    ：なし
    '   備考    ： 
    '
    Public Sub sub期間ﾃﾞｰﾀ取得()
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 2 '集計中の設定
            .CntFP.cntsubFP_Disp(6)
            '検索日付を決定する
            glngSearchFromS_date = CLng(Replace((gFrmプリント範囲.txt日付From.Text), "/", "", 1))
            ' The period case takes From and To from the two text boxes, after the same slash
            ' removal and CLng conversion as the daily case.
            glngSearchToS_date = CLng(Replace((gFrmプリント範囲.txt日付To.Text), "/", "", 1))
            subDBﾃﾞｰﾀ取得(2, False)

            'ネビキ値引きデータセット
            subdtbData_To_dtbNebik_Syori()

            .CntFP.mcntFPintPbar(1) = 3 '集計値読込中の設定
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4 '出力データ格納中の設定
            .CntFP.cntsubFP_Disp(6)

            '2013/10/30 標準版修正 UPD ----------------------------------- START
            mintSplitFrom = 1
            mintSplitTo = SPLIT_SPAN

            Do
                '処理対象のレコードのみ取得
                subDBﾃﾞｰﾀ取得(1, True)

                'DataTableをデータに格納(データを集計する）
                subdtbData_To_dtbMain_Syori()

                '2013/08/02 保留対応 START
                mdecRec_Cnt = mdecRec_Cnt + mdtbOutTable_1.Rows.Count

                mintSplitFrom = mintSplitFrom + SPLIT_SPAN
                mintSplitTo = mintSplitTo + SPLIT_SPAN

            Loop While mintRowCo = SPLIT_SPAN
            '2013/10/30 標準版修正 UPD ----------------------------------- E N D

            '-------------------------------------------------------------------------
            .CntFP.mcntFPintPbar(1) = 5 '終了時のバー設定
            .CntFP.cntsubFP_Disp(6)
        End With
    End Sub

    '
    '   処理名  ： データ取得メイン（週次）
    '   処理内容：  
    '   返り値  ： なし(gdccMeisaiC_Fへデータを格納）
    '   引数    ：なし
    '   備考    ： 
    '
    Public Sub sub週ﾃﾞｰﾀ取得()
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 2 '集計中の設定
            .CntFP.cntsubFP_Disp(6)

            '検索日付を決定する
            glngSearchFromS_date = gobj日付管理.mintStart週日付
            glngSearchToS_date = gobj日付管理.mintEnd週日付

            subDBﾃﾞｰﾀ取得(2, False)

            'ネビキ値引きデータセット
            subdtbData_To_dtbNebik_Syori()

            .CntFP.mcntFPintPbar(1) = 3 '集計値読込中の設定
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4 '出力データ格納中の設定
            .CntFP.cntsubFP_Disp(6)

            subDBﾃﾞｰﾀ取得(1, False)
            'DataTableをデータに格納(データを集計する）
            subdtbData_To_dtbMain_Syori()

            '2013/08/02 保留対応 START
            mdecRec_Cnt = mdecRec_Cnt + mdtbOutTable_1.Rows.Count


            '-------------------------------------------------------------------------
            .CntFP.mcntFPintPbar(1) = 5 '終了時のバー設定
            .CntFP.cntsubFP_Disp(6)
        End With
    End Sub


    '
    '   処理名  ：  PDFファイル格納処理
    '   処理内容：
    '   返り値  ：  書出しステータス
    '   引数    ：
    '   備考    ：
    '
    Private Function subPDFFile_Out() As Integer

        Dim intStatus As Integer


        '-----------------------------
        '先にPDF出力ファイル名を入れないとPathが飛ぶ
        '-----------------------------
        'PDF出力ファイル名設定
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' Title, path, file name and filter are all set on gobjCommDB before pfcCSV_Write_Main,
        ' which reads them, is called.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        ' Both full-width and ASCII spaces are removed from gHeaderTitle, and gstrPGMID is
        ' appended with an underscore and the .PDF extension.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
            "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        '拡張子に小文字と大文字対応するため対応 20120517 Start
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        '拡張子に小文字と大文字対応するため対応 20120517 End
        gobjCommDB.pfcCSV_Write_Main()
        ' The status is read from gobjCommDB after the write call. It is passed back unchanged to
        ' the caller, which tests it.
        intStatus = gobjCommDB.mintCSV_Write_Status
        ' Statuses 0, 1 and 2 each select their own message. Any other value, negative or above 2,
        ' takes the Case Else message.
        Select Case intStatus
            Case 0 'ファイル名入力無
                'メッセージは表示しない
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Exit Select
            Case 1 '処理キャンセル
                'メッセージは表示しない
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Exit Select
            Case 2
                'ファイル名重複
                'メッセージは表示しない
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Exit Select
            Case Else

                'ファイル作成完
                'メッセージは表示しない
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

        ' The caller receives the same code that chose the message, so both always agree.
        subPDFFile_Out = intStatus
    End Function


    '2013/08/02 追加分Start
    '*************************************************************
    '
    '   処理名  ： 純売上
    '   処理内容： データテーブル　カラムをセットする
    '
    '   返り値  ： なし
    '   引数    ：  
    '
    Public Sub subﾃﾞｰﾀﾃｰﾌﾞﾙ純売上()

        ' Adds 26 Decimal columns to gdtbMain. Running this twice on the same table would throw,
        ' because the column names already exist.
        gdtbMain.Columns.Add("URI_TOTAL_URI_KAI", GetType(Decimal))
        ' A default of 0 makes every new row start each count (KAI) and amount (KIN) at zero, so
        ' totals can be added to without null checks.
        gdtbMain.Columns("URI_TOTAL_URI_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_TOTAL_URI_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_TOTAL_URI_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_HENPIN_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_HENPIN_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_HENPIN_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_HENPIN_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_1_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_1_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_2_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_2_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_3_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_3_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_3_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_4_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_4_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_4_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_S_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_S_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_NEBIK_S_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_NEBIK_S_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_1_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_1_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_1_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_1_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_2_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_2_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_2_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_2_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_3_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_3_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_3_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_3_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_4_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_4_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_4_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_4_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_S_KAI", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_S_KAI").DefaultValue = 0
        gdtbMain.Columns.Add("URI_SNEBIK_S_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_SNEBIK_S_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_J_URI_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_J_URI_KIN").DefaultValue = 0
        gdtbMain.Columns.Add("URI_VAT_KIN", GetType(Decimal))
        gdtbMain.Columns("URI_VAT_KIN").DefaultValue = 0
    End Sub
    '2013/08/02 追加分End

End Class
