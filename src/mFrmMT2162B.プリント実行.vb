' Loads the data for a store and register based report from the choices on gFrmプリント範囲. It reads
' the check boxes, date and store/register boxes, clears the shared tables and search ranges, and
' primes the date manager. When the first item flag is set it loads register master rows into
' gdtbMain, then caches many code-category names in globals. It then calls one fetch routine
' chosen by gintRbnFlag2 and rebuilds gdtbMain sorted by TENPO and REGNO. If mdecRec_Cnt is still
' zero, it shows message 36 and puts focus back on the form.
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System
Imports System.Xml


Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region "クラス宣言 ******************************************************************************************"
    'ＸＭＬ設定値
    Structure XmlData
        '項目名
        Public Xml名称 As String         'XML 帳票名称
        Public Xmlタイトル As String          'タイトル
        Public Xml店舗 As String          '店舗
        Public Xml年月 As String          '年月
        Public Xml日付 As String          '日付
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String


        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String

        '帳票項目
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String

        'プリンター情報
        Public Xmlプリンター As String
    End Structure

#End Region

#Region "定数宣言 ********************************************************************************************"
    'メイン座標


#End Region

#Region "プライベート変数エリア *******************************************************************************"

#End Region

#Region "パブリック・フォーム・目次、コントロール関連宣言 ****************************************************"

#End Region

#Region "プロパティプロシージャ *******************************************************************************"

#End Region

#Region "イベントプロシージャ *********************************************************************************"

#End Region

#Region "パブリックメソッド ***********************************************************************************"
    ''' <summary>
    ''' Needs gFrmプリント範囲 loaded with its text boxes filled. Progress and message updates go to that
    ''' form's function panel.
    ''' </summary>
    Private Sub subプリント実行処理()
        Dim strSort As String
        Dim dtbMain_Def As DataTable
        Dim dvwMain As DataView
        Dim drvMain As DataRowView

        ' Sort string for the DataView below: TENPO first, then REGNO.
        strSort = "TENPO" & COMMA & " " & "REGNO "  'ｿｰﾄの為の項目設定

        With gFrmプリント範囲
            ' Index 0 is set to 6. Index 1 starts at 1, moves to 6 after the fetch, and goes back
            ' to 0 when nothing is found. Every change is followed by cntsubFP_Disp(6).
            .CntFP.mcntFPintPbar(0) = 6
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            ' The in-progress text is set only when FncGET_MSG returns True. Disp(5) and Refresh
            ' repaint it now, before the queries below keep the form busy.
            If gobjCommDB.FncGET_MSG(c_MSG_処理中, c_MSG_処理中) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            gFrmプリント範囲.Refresh()

            ' The three check boxes become global flags that are passed to the register master
            ' query below.
            gblnItemRegno = gFrmプリント範囲.chk1_1.Checked 'レジ指定があるかないか
            gblnItemTenpo = gFrmプリント範囲.chk1_2.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_3.Checked

            ' Both global tables are emptied so rows from an earlier run do not mix into this one.
            gdtbMain.Clear()
            gdtbNebik.Clear()

            '前回印刷範囲をクリアする
            glngSearchFromTenpo = 0
            glngSearchToTenpo = 0
            glngSearchFromRegno = 0
            glngSearchToRegno = 0
            glngSearchFromS_date = 0
            glngSearchToS_date = 0


            '日付管理ｸﾗｽの初期設定
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            ' Slashes are removed before CInt, so text like yyyy/mm/dd becomes the integer
            ' yyyymmdd. Empty or non-numeric text makes CInt throw.
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", "")) '対象（自）開始日
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", "")) '対象（自）開始日
            ' Both range functions run only after the week start, fiscal start, closing day and
            ' both dates are assigned.
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            ' Reset before the fetch. It is tested again after sorting to decide whether the
            ' no-data path runs.
            mdecRec_Cnt = 0
            'レジマスター（検索・集計）
            If gudt項目Data(0).mintFlag = 1 Then
                '対象件数を求めるため、ここでSQL実行を行う
                gobjRegmf.mintKaisya = gintIni会社
                ' When gintIni処理店舗 is 99999, the store range is From to To. Otherwise txt店舗From is
                ' passed as both ends, so the query covers that one store.
                If gintIni処理店舗 = 99999 Then
                    gobjRegmf.FncREGMF_DataTable_Get_1(gdtbMain, gblnItemRegno, gblnItemTenpo, gblnAllTenpo, .txt店舗From.Text, .txt店舗To.Text, .txtレジFrom.Text, .txtレジTo.Text)
                Else
                    gobjRegmf.FncREGMF_DataTable_Get_1(gdtbMain, gblnItemRegno, gblnItemTenpo, gblnAllTenpo, .txt店舗From.Text, .txt店舗From.Text, .txtレジFrom.Text, .txtレジTo.Text)
                End If

            End If

            '売り上け名称取得（売上区分）

            gstrUri_Nebik_1_Nm = fnc名称取得(25, 1)
            gstrUri_Nebik_2_Nm = fnc名称取得(25, 2)
            gstrUri_Nebik_3_Nm = fnc名称取得(25, 3)
            gstrUri_Nebik_4_Nm = fnc名称取得(25, 4)
            gstrUri_Nebik_S_Nm = fnc名称取得(25, 5)
            '仕入値引き名称取得
            gstrUri_Snebik_1_Nm = fnc名称取得(26, 1)
            gstrUri_Snebik_2_Nm = fnc名称取得(26, 2)
            gstrUri_Snebik_3_Nm = fnc名称取得(26, 3)
            gstrUri_Snebik_4_Nm = fnc名称取得(26, 4)
            gstrUri_Snebik_S_Nm = fnc名称取得(26, 5)

            'パラメータ 項目区分7　01～20
            gstrTen_1_Nm = fnc名称取得(7, 1)
            gstrTen_2_Nm = fnc名称取得(7, 2)
            gstrTen_3_Nm = fnc名称取得(7, 3)
            gstrTen_4_Nm = fnc名称取得(7, 4)
            gstrTen_5_Nm = fnc名称取得(7, 5)
            gstrTen_6_Nm = fnc名称取得(7, 6)
            gstrTen_7_Nm = fnc名称取得(7, 7)
            gstrTen_8_Nm = fnc名称取得(7, 8)
            gstrTen_9_Nm = fnc名称取得(7, 9)
            gstrTen_10_Nm = fnc名称取得(7, 10)
            gstrTen_11_Nm = fnc名称取得(7, 11)
            gstrTen_12_Nm = fnc名称取得(7, 12)
            gstrTen_13_Nm = fnc名称取得(7, 13)
            gstrTen_14_Nm = fnc名称取得(7, 14)
            gstrTen_15_Nm = fnc名称取得(7, 15)
            gstrTen_16_Nm = fnc名称取得(7, 16)
            gstrTen_17_Nm = fnc名称取得(7, 17)
            gstrTen_18_Nm = fnc名称取得(7, 18)
            gstrTen_19_Nm = fnc名称取得(7, 19)
            gstrTen_20_Nm = fnc名称取得(7, 20)
            '入库名称
            gstrNyk_1_Nm = fnc名称取得(23, 1)
            gstrNyk_2_Nm = fnc名称取得(23, 2)
            gstrNyk_3_Nm = fnc名称取得(23, 3)
            gstrNyk_4_Nm = fnc名称取得(23, 4)
            gstrNyk_5_Nm = fnc名称取得(23, 5)
            gstrNyk_6_Nm = fnc名称取得(23, 6)
            gstrNyk_7_Nm = fnc名称取得(23, 7)
            gstrNyk_8_Nm = fnc名称取得(23, 8)
            gstrNyk_9_Nm = fnc名称取得(23, 9)
            gstrNyk_10_Nm = fnc名称取得(23, 10)
            '出库名称
            gstrSyk_1_Nm = fnc名称取得(24, 1)
            gstrSyk_2_Nm = fnc名称取得(24, 2)
            gstrSyk_3_Nm = fnc名称取得(24, 3)
            gstrSyk_4_Nm = fnc名称取得(24, 4)
            gstrSyk_5_Nm = fnc名称取得(24, 5)
            gstrSyk_6_Nm = fnc名称取得(24, 6)
            gstrSyk_7_Nm = fnc名称取得(24, 7)
            gstrSyk_8_Nm = fnc名称取得(24, 8)
            gstrSyk_9_Nm = fnc名称取得(24, 9)
            gstrSyk_10_Nm = fnc名称取得(24, 10)

            ' Values 1 to 6 each run exactly one fetch routine. Any other value skips fetching,
            ' leaving gdtbMain as the register query left it.
            Select Case gintRbnFlag2
                Case 1 '日次
                    '基礎ﾃｰﾌﾞﾙの取得
                    sub日次ﾃﾞｰﾀ取得()
                Case 2 '週間
                    '基礎ﾃｰﾌﾞﾙの取得
                    sub週ﾃﾞｰﾀ取得()
                Case 3 '月間
                    '基礎ﾃｰﾌﾞﾙの取得
                    sub月次ﾃﾞｰﾀ取得()
                Case 4 '四半期
                    '基礎ﾃｰﾌﾞﾙの取得
                    sub4半期ﾃﾞｰﾀ取得()
                Case 5 '年次
                    '基礎ﾃｰﾌﾞﾙの取得
                    sub年次ﾃﾞｰﾀ取得()
                Case 6 '期間
                    '基礎ﾃｰﾌﾞﾙの取得
                    sub期間ﾃﾞｰﾀ取得()
            End Select

            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)
            'gdtbMainの並び替え

            dvwMain = gdtbMain.DefaultView          'viewの取得
            dtbMain_Def = gdtbMain.Clone            '空テーブルのｺﾋﾟｰ
            dvwMain.Sort = strSort                  'viewにｿｰﾄをかける
            For Each drvMain In dvwMain                          'ソート順に行をインポート
                dtbMain_Def.ImportRow(drvMain.Row)  'ソートかけた順に行を移すことでｿｰﾄ
            Next
            gdtbMain.Clear()                        'gdtbMainのクリア
            gdtbMain = dtbMain_Def                  'gdtbMainに戻す
            ' Clears the in-progress text now that loading and sorting are done.
            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            ' With no records counted, message 36 is shown if FncGET_MSG finds it. Focus goes to
            ' the store start box when it is enabled, otherwise to the date box, and the progress
            ' index is reset to 0.
            If mdecRec_Cnt = 0 Then
                If gobjCommDB.FncGET_MSG(36, 36) = True Then
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If

                If gFrmプリント範囲.txt店舗From.Enabled = True Then
                    gFrmプリント範囲.txt店舗From.Focus()
                Else
                    gFrmプリント範囲.txt日付From.Focus()
                End If
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End If

        End With

    End Sub
#End Region

#Region "プライベートメソッド *********************************************************************************"


#End Region

#Region "内部クラス *******************************************************************************************"

#End Region


End Class
