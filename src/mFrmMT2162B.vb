' Hosts a small disabled form that prepares shared state and then runs the print-range dialog
' gFrmプリント範囲 modally. Load starts the common DB object, either opens a connection or reuses the
' existing module connection, and hands the connection and common object to every master-access
' object and to both dialog forms. It then copies the XML initial settings into globals and reads
' three その他名 flags, the screen definition and the system period. Shown runs after Load, wires the
' dialog's events, shares the screen-definition arrays with it, fills the header and function-key
' panels, sets defaults, shows the dialog and closes this form when the dialog returns. FormClosed
' writes three settings back, ends the common object and releases the globals.
Option Strict Off
Option Explicit On


Imports cntFkeyPanel86.mdlFkeyEnum_86
Imports cntHaedPanel86.mdlHeaderEnum_86

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

#Region "メンバー定数"

    '　オブジェクトであること、サービスであることを表す
    '　コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes the connection only in
    ''' that case, so a connection that was already open and reused is left for its owner.
    ''' </summary>
    Private mblnDBOpen As Boolean '及びDBオープンフラグ


    Private mstrXml画面定義_File As String

    Private mdecRec_Cnt As Decimal
    Private mdecRec_Cnt_M As Decimal
    Private mdecRec_Cnt_T As Decimal
    '---クラス内変数

    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String

    Private mstrSQL As String                                                     'SQL文
    Private mdtb取得ﾃﾞｰﾀ As DataTable                                             'DB取得ﾃﾞｰﾀ
    Private mintRowCo As Integer

    '印刷分割用

    Private mintSplitFrom As Integer        '分割印刷用、開始行番号
    Private mintSplitTo As Integer          '分割印刷用、終了行番号
    ''' <summary>
    ''' Number of rows per chunk when printing is split. mintSplitFrom and mintSplitTo hold the row
    ''' range of the current chunk.
    ''' </summary>
    Private Const SPLIT_SPAN As Integer = 100000 '分割印刷用、レコード分割区切り値

    '入力許容ファンクションキーナンバー定義
    Private Const C_F終了 As Integer = 1 '終了
    Private Const C_F中止 As Integer = 3 '中止
    Private Const C_F印刷 As Integer = 5 '印刷
    Private Const C_F即印刷 As Integer = 6 '即印刷
    Private Const C_FＰＤＦ As Integer = 7 'ＰＤＦ
    Private Const C_FＣＳＶ As Integer = 8 'ＣＳＶ
    Private Const C_F実行 As Integer = 12  '実行
    ''' <summary>
    ''' Function-key numbers index both CntFP's arrays and the dialog's Fkey array (1–24). Keys 13
    ''' and 17 come after the first twelve keys, and Shown labels them "F1 " and "F5 " on the second
    ''' row.
    ''' </summary>
    Private Const C_F担当 As Integer = 13  '担当者

    Private Const C_F設定 As Integer = 17 '設定

    '項目定義
    Private Const C_店舗 As Integer = 1
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15

    '**********************************************************************************
    '　定数定義(Private)
    '**********************************************************************************

    '項目定義
    Private Const C_チェック1 As Integer = 1
    Private Const C_チェック2 As Integer = 2

    ''' <summary>
    ''' Indexes into gudtラジオボックス項目Data. Shown checks the first choice of group 1, and subCommand_処理
    ''' picks the choice for group 2 from the command data.
    ''' </summary>
    Private Const C_ラジオ1 As Integer = 1
    Private Const C_ラジオ2 As Integer = 2

    Private Const C_ヘッダー1 As Integer = 1
    Private Const C_ヘッダー2 As Integer = 2
    Private Const C_ヘッダー3 As Integer = 3
    Private Const C_ヘッダー4 As Integer = 4


    Private Const C_基本 As Integer = 0
    Private Const C_バラ As Integer = 1

#End Region

    ''' <summary>
    ''' Disposes the designer's component container only on an explicit Dispose (disposing True),
    ''' then lets the base form release its own resources.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmMT2162B
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmMT2162B"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    '**********************************************************************************
    '　機能：フォーム終了時処理
    '　引数：なし
    '　戻値：なし
    '**********************************************************************************
    Private Sub mFrmMT2162B_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The current 担当者 is written back padded to five digits (42 becomes "00042"), with the
        ' level as one digit and the last CSV write path. These values are set on the XML settings
        ' object before psb共通終了 runs, so the next Load reads them back.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        ' A connection that Load reused rather than opened (mblnDBOpen False) is not closed here.
        If mblnDBOpen = True Then gobjCommDB.mcnnMate.Close()


        ' Clearing these globals is what the guards in Load and Shown test for, so work stops once
        ' the form has been closed early.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing
        gobjEigyo = Nothing

        gFrmMs_Get = Nothing
        '複数起動チェック用
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' Order matters here: the common object must start and the connection must be distributed
    ''' before any master object or その他名 lookup runs a query.
    ''' </summary>
    Private Sub mFrmMT2162B_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' If the common start fails, End terminates the whole process, and no later setup runs.
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        ' 2010/06/02 テスト対応 ADD START

        'DB接続
        If mcnnMate.State = ConnectionState.Closed Then
            ' When the module connection is closed, the common object opens its own connection and
            ' this form takes ownership of it for closing.
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            ' An already open module connection is shared into the common object instead, and
            ' ownership stays elsewhere.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' 2010/06/02 テスト対応 ADD END

        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every master object and both dialog forms receive the same connection, so all of their
        ' queries run on this one connection.
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate


        ' Each object gets a reference to the same common object, so the sysdate and settings it
        ' holds are shared by all of them.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB


        '初期処理
        gobjCommDB.pfcGetSysdate()
        ' The start date and time are captured once, at load, from the server date read by
        ' pfcGetSysdate.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' The XML initial settings are copied into globals here. Only 担当者, 担当Level and the last
        ' CSV write path are written back on close.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '処理中止取消区分取得 IF5830 2014/10/02 START
        gintIni取消中止 = 0
        ' その他名 lookup pattern: clear, set the key (company, main 999, sub 47), then fetch. VALUE1
        ' becomes the flag only when the fetch succeeds; otherwise the preset 0 stays.
        With gobjSname
            .subその他名_Clear_All()
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 47
            If .fncその他名_get Then gintIni取消中止 = .mudtSNAME(0).mdecVALUE1
        End With
        '処理中止取消区分取得 IF5830 2014/10/02 END


        'データボタンF10深夜時、01印を使用するかを取得する。 IF5842 2015/02/02 START
        gintDkubn30 = 0
        ' Same lookup with sub 232. On a miss, gintDkubn30 stays 0.
        With gobjSname
            .subその他名_Clear_All()
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 232
            If .fncその他名_get Then gintDkubn30 = .mudtSNAME(0).mdecVALUE1
        End With
        'データボタンF10深夜時、01印を使用するかを取得する。 IF5842 2015/02/02 END

        ' 2010/02/18 消費税改正対応 ADD START
        gintTaxFree = 0
        ' Same lookup with sub 319. On a miss, gintTaxFree stays 0.
        With gobjSname
            .subその他名_Clear_All()
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 319
            If .fncその他名_get Then gintTaxFree = .mudtSNAME(0).mdecVALUE1
        End With
        ' 2010/02/18 消費税改正対応 ADD END

        mstrCommand = Command()

        ' Reading the screen definition can close the form. The Nothing check below then skips the
        ' rest of Load.
        Call subXml_画面定義_Read()
        ' A bad screen definition has closed the form, and Mono's FormClosed has cleared the objects.
        If gobjSystm Is Nothing Then Exit Sub

        ' Reads the company's system record for the period start (期首) and the closing day (締日).
        With gobjSystm
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            Call .fncシステム_get()
            gint期首 = .mudtSYSTM(0).mintHAJIME
            gint締日 = .mudtSYSTM(0).mintSIME
        End With

        'データテーブルの定義をやっています。
        Call subMainDataTable_Set()

        'IF5734 2014/04/18 START 得意先明細取得処理追加
        Call subNebikDataTable_Set()
        'IF5734 2014/04/18 END

        Call subGetSnameNM()

    End Sub

    ''' <summary>
    ''' Added as a handler in the Shown event before ShowDialog, so it runs while the dialog is
    ''' open. When 処理店舗 is 99999, the store item is left as the screen definition set it.
    ''' </summary>
    Private Sub gFrmプリント範囲_ShownGo()

        ' Runs when the dialog raises ShownGo. For a 処理店舗 other than 99999 it clears the store
        ' item's mintToTxtFlag and selects the year-month From text, so typing replaces it.
        If gintIni処理店舗 <> 99999 Then
            gFrmプリント範囲.gudt項目Data(C_店舗).mintToTxtFlag = 0
            gFrmプリント範囲.txt年月From.SelectAll()
        End If

    End Sub
    ''' <summary>
    ''' Runs after Load. It blocks in ShowDialog for the whole time the dialog is in use, and only
    ''' then closes this form.
    ''' </summary>
    Private Sub FrmMT2162B_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intCnt As Integer

        ' Mono raises Shown even when Load has closed the form (a bad screen definition).
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        ' The handlers are added before ShowDialog so that the dialog's Out and ShownGo events
        ' reach this form.
        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_Out, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_OutEventHandler(AddressOf gFrmプリント範囲_Out)
            AddHandler .Frmプリント範囲_ShownGo, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_ShownGoEventHandler(AddressOf gFrmプリント範囲_ShownGo)

            .mstr画面定義_File = mstr画面定義_File
            '共通ボタン情報
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData

            'チェック項目
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            'ラジオ項目
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data


            'Text項目
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data


            ' The title comes from item 0's mstrMemo1 with trailing spaces trimmed. The title bar
            ' also removes full-width and half-width spaces, so "売上 一覧" becomes gstrPGMID &
            ' "売上一覧".
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd

            '画面タイトルの設定処理
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") ''タイトルバー表示処理

            'ヘッダーメニュータイトル設定
            .CntHP.mcntHP_Init()

            'タイトル
            .CntHP.mcntHP_NAME(0) = gHeaderTitle

            .CntHP.mcntHP_NAME(1) = gstrName

            .CntHP.mcntHP_NAME(2) = gstrVER

            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" shows the store number without padding: 5 shows as "5" and 0 as "0".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")

            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")

            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            ' A printer name from the screen definition goes into header slot 11. When it is blank,
            ' that slot is left as set by mcntHP_Init.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                ' Slot 11 receives the printer name only when the screen definition supplies one
                ' that is not blank.
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()

            'Fkey初期処理
            .CntFP.mcntFP_Init()

            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(C_F終了) = True : .CntFP.mcntFPstrL_NAME(C_F終了) = "F1" : .CntFP.mcntFPstrB_NAME(C_F終了) = "終了" : .CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral : .CntFP.mcntFPcolFColor(C_F終了) = Color.Black

            ' 中止, 担当 and 設定 start with their panel flags False. The Fkey assignments further down
            ' still set them True on the dialog.
            .CntFP.mcntFPintF_FUNC(C_F中止) = False : .CntFP.mcntFPstrL_NAME(C_F中止) = "F3" : .CntFP.mcntFPstrB_NAME(C_F中止) = "中止" : .CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink : .CntFP.mcntFPcolFColor(C_F中止) = Color.Red

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True : .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5" : .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示" : .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示 : .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True : .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6" : .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字" : .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字 : .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True : .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7" : .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ" : .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ : .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True : .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8" : .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ" : .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ : .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(C_F担当) = False : .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 " : .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者" : .CntFP.mcntFPcolBColor(C_F担当) = Color.LightGray : .CntFP.mcntFPcolFColor(C_F担当) = Color.Black
            .CntFP.mcntFPintF_FUNC(C_F設定) = False : .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 " : .CntFP.mcntFPstrB_NAME(C_F設定) = "設定" : .CntFP.mcntFPcolBColor(C_F設定) = Color.LightGray : .CntFP.mcntFPcolFColor(C_F設定) = Color.Black

            ' Copies the panel's enable flags for keys 1–24 into the dialog's Fkey array.
            ' cntsubFP_Disp(1) then draws the panel.
            For intCnt = 1 To 24
                .Fkey(intCnt) = .CntFP.mcntFPintF_FUNC(intCnt)
            Next

            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            ' The 担当者 slot is rewritten with five-digit padding and the header is redrawn, so 42
            ' first shows as "42" and then as "00042".
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' These Fkey values override what the loop above copied. The panel flags themselves
            ' are not changed, so keys 3, 13 and 17 differ between Fkey and CntFP.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True

            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True

            ' Called after every Fkey value is final, so the dialog acts on the overridden values.
            .subFkey_Function()

            '全店表示制御 IF5689 2012/07/26 START
            If gintIni処理店舗 = 99999 Then
                ' 処理店舗 99999 checks all three boxes of checkbox group 1. Any other store leaves
                ' the third box unchecked.
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm3_Chk = True
            Else
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm3_Chk = False
            End If
            '全店表示制御 IF5689 2012/07/26 END

            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True

            ' Runs after the group 1 radio default is set and before ShowDialog, so the report
            ' type chosen for group 2 is in place when the dialog appears.
            Call subCommand_処理()

            '※この位置で表示され、終了するのを待つ
            .ShowDialog()


        End With

        ' Reached only after the dialog closes. Close raises FormClosed, which performs the
        ' cleanup.
        Call Close()
    End Sub

    '******************************************************************************
    '　機能：コマンド処理
    '　引数：なし
    '　戻値：なし
    '******************************************************************************
    Private Sub subCommand_処理()

        '帳票選択モード
        With gFrmプリント範囲
            ' Only when radio group 2 is in use (mintFlag 1) is the report type taken from the first
            ' command value.
            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                ' Empty or Nothing text (which compare equal in VB), non-numeric text and 0 all
                ' select choice 6. Values 1–6 select the matching choice, and anything else
                ' selects 6. CInt rounds half to even, so "2.6" selects 3, "2.5" selects 2 and
                ' "0.4" gives 0, which selects 6. Only the chosen flag is set True; the other
                ' flags are left as they were.
                If gudtCommandData(1).mstrConnand = Nothing Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                ElseIf IsNumeric(gudtCommandData(1).mstrConnand) = False Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                Else
                    Select Case CInt(gudtCommandData(1).mstrConnand)
                        Case 1
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True '売上一覧表
                        Case 2
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk = True '売上推移表
                        Case 3
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True '売上原価表
                        Case 4
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm4_Chk = True '粗利一覧表
                        Case 5
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm5_Chk = True '荒利構成比表
                        Case 6
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True '割戻充填率
                        Case Else
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True '割戻充填率
                    End Select
                End If


            End If
        End With

    End Sub

End Class
