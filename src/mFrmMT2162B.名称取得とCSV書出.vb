' Builds the CSV export for this report form. subGetSnameNM loads the SNAME names into gdtbSname
' under a composite (MAIN, SUB) key, and fnc名称取得 looks names up by that key, falling back to
' message 87. sub4半期ﾃﾞｰﾀ取得 sets the quarter date range, runs two fetch-and-convert passes while
' stepping the progress display, and adds the output row count to mdecRec_Cnt. subＣＳＶ書出処理 prepares
' the save dialog through gobjCommDB and writes only when the status is 0. It writes the header
' line, then the title line, then the item rows, and each step runs only if the one before it
' succeeded.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports System.Text

Partial Public Class mFrmMT2162B
    Inherits System.Windows.Forms.Form

    '************************************************************************************************
    '　機能：画面定義(XML)を操作する為の定数
    '　備考：
    '************************************************************************************************
    Private mstr画面定義_File As String = "\INI\MT2162B_会計売上詳細表.xml"
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Screen definition object, paired with the XmlData serializer below and the INI-relative
    ''' definition file path above.
    ''' </summary>
    Public mXml画面定義 As New XmlData
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    'CSV出力処理

    Private mcmdMate As New OracleCommand()          'の条件に従い検索結果を取得する
    ''' <summary>
    ''' Output table whose row count is added to mdecRec_Cnt after each quarter fetch.
    ''' </summary>
    Private mdtbOutTable_1 As New DataTable          '伝票集計　出力用テーブル

    Private mintInitFlag As Integer = 0
    Private mintInitFlag_Sub As Integer = 0

    Private mintTenpo As Integer = 0
    Private mintRegno As Integer = 0
    Private mintDenp As Integer = 0

    '項目定義配列の添字

    '***************************************************************************************
    '   処理概要 : 項目定義配列を構築する
    '   戻り値 　: なし
    '   備　　考 :
    '***************************************************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Copies fields 1 to 18 of a split definition line into slot intI, so field 0 is never
        ' read. strData needs at least 19 elements or an IndexOutOfRangeException is thrown, and
        ' CInt or CLng throw on non-numeric text.
        gudt項目Data(intI).mstrName = strData(1)                                               '項目名
        gudt項目Data(intI).mintFlag = CInt(strData(2))                                         '表示中フラグ
        gudt項目Data(intI).mintKey = CInt(strData(3))                                          'キー項目
        gudt項目Data(intI).mintPosX = CInt(strData(4))
        gudt項目Data(intI).mintPosY = CInt(strData(5))
        gudt項目Data(intI).mintIndex = CInt(strData(6))
        gudt項目Data(intI).mintTabStop = CInt(strData(7))                                      'TABストップ
        gudt項目Data(intI).mintHome = CInt(strData(8))                                         '起動画面
        gudt項目Data(intI).mintOrder = CInt(strData(9))                                        '印字順序
        gudt項目Data(intI).mintNoteFlag = CInt(strData(10))                                    'マスタ存在チェック
        gudt項目Data(intI).mstrNoteContents = strData(11)                                      '適合マスタ名称
        gudt項目Data(intI).mintToTxtFlag = CInt(strData(12))
        gudt項目Data(intI).mlngInitFrom = CLng(strData(13))                                    '初期値From
        gudt項目Data(intI).mlngInitTo = CLng(strData(14))                                      '初期値To
        gudt項目Data(intI).mintNnsMaxByte = CInt(strData(15))                                  '最大バイト数
        gudt項目Data(intI).mintCopyFlag = CInt(strData(16))                                    'Copy機能({0：コピー項目対象外 1：コピー項目対象 }
        gudt項目Data(intI).mstrMemo1 = strData(17)                                             '備考1(リスト用)
        gudt項目Data(intI).mstrMemo2 = strData(18)                                             '備考2

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    '///////////////////////////////////////////////////////////////////////////////////
    '　機能：SNAMEテーブルより名称を取得する
    '　引数：
    '　戻値：なし
    '　備考：
    '///////////////////////////////////////////////////////////////////////////////////
    Private Sub subGetSnameNM()
        Dim key(1) As DataColumn

        ' The database connection is opened before the fill call below reads the SNAME rows.
        Call open_db_mate()

        ' Columns are added to the shared gdtbSname on every call, so this routine must run only
        ' once per table, because Add raises DuplicateNameException for an existing column name.
        key(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        key(1) = gdtbSname.Columns.Add("SUB", GetType(Long))

        ' The composite key lets Rows.Find in fnc名称取得 work, since Find needs a primary key. It
        ' also makes loading fail on a duplicate (MAIN, SUB) pair.
        gdtbSname.PrimaryKey = key
        gdtbSname.Columns.Add("NM", GetType(String))

        With gobjSname
            ' The company code is set before the fill so the query is limited to the INI company.
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSname)
        End With

    End Sub
    '///////////////////////////////////////////////////////////////////////////////////
    '　機能：SNAMEテーブルより名称を取得する
    '　引数：
    '　戻値：名称
    '　備考：
    '///////////////////////////////////////////////////////////////////////////////////
    Private Function fnc名称取得(ByVal intMain As Integer, ByVal intSub As Integer) As String
        Dim key(1) As Object
        Dim rw_Sname As DataRow
        Dim w_strSnameNM As String = ""

        ' Key values must follow the primary key order, MAIN then SUB.
        key(0) = intMain
        key(1) = intSub
        rw_Sname = gdtbSname.Rows.Find(key)
        ' A missing pair such as (10, 3) gets the text of message 87 instead. If that message
        ' cannot be read, an empty string is returned.
        If rw_Sname Is Nothing Then

            With gobjCommDB
                If .FncGET_MSG(87, 87) Then
                    w_strSnameNM = .mstrMsg_1
                End If
            End With
        Else
            ' CStr throws if NM holds DBNull, so every loaded row needs a name.
            w_strSnameNM = CStr(rw_Sname("NM"))
        End If

        Return w_strSnameNM

    End Function

    '*********************************************************************************
    '処理説明   : 4半期の出力対象データを取得し、件数を加算する
    '戻り値     : 
    '備考       : 
    '*********************************************************************************
    Public Sub sub4半期ﾃﾞｰﾀ取得()

        With gFrmプリント範囲

            ' Progress bar 1 moves through steps 2 to 5 across this routine, and each step is
            ' redrawn with cntsubFP_Disp(6).
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            ' These global search bounds are set before the fetches that follow read them.
            glngSearchFromS_date = gobj日付管理.mintStart４半日付
            glngSearchToS_date = gobj日付管理.mintEnd４半日付

            ' Kind 2 is fetched and converted into the discount data before kind 1 is fetched and
            ' converted into the main data. Each fetch is processed before the next fetch starts.
            Call subDBﾃﾞｰﾀ取得(2, False)
            Call subdtbData_To_dtbNebik_Syori()

            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)

            Call subDBﾃﾞｰﾀ取得(1, False)
            Call subdtbData_To_dtbMain_Syori()

            ' The counter is added to and never reset here, so repeated calls add up.
            mdecRec_Cnt = mdecRec_Cnt + mdtbOutTable_1.Rows.Count

            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

    End Sub

    '*********************************************************************************
    '処理説明   : 対象データがある時にCSVデータの作成からファイル出力までを行う
    '戻り値     : 
    '備考       : 
    '*********************************************************************************
    Private Sub subＣＳＶ書出処理()
        With gFrmプリント範囲.CntFP

            ' Message 26 is shown while the export is prepared.
            If gobjCommDB.FncGET_MSG(26, 26) Then .mcntFPstrMsg = gobjCommDB.mstrMsg_1

            .cntsubFP_Disp(5)
        End With

        'ファイル保存ダイアログにセットするタイトル
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        '前回のパス
        If gintIniCSV_WRITE_Last = 1 Then
            ' When the INI flag is 1, the dialog opens at the last path used. Otherwise it opens
            ' at the default CSV path.
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        '初期ファイル名定義
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        '拡張子定義
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        '拡張子判定定義
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        'CSVファイル出力パスの取得
        gobjCommDB.pfcCSV_Write_Main()

        ' The status is set by pfcCSV_Write_Main: 0 means ready, 1 means the file is in use, 2
        ' means the path is missing, and any other value is a general error with message 20.
        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0 ' ファイル出力成功？
                ' Item rows are written only after the header succeeds. The last path is stored
                ' only when both the header and the items succeed.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        If gobjCommDB.FncGET_MSG(27, 27) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        'iniファイルの更新用に最後に出力したパスを記憶
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1 'txtファイルが使用中の場合
                If gobjCommDB.FncGET_MSG(21, 21) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2 'txtファイル出力先パスが存在しない場合
                If gobjCommDB.FncGET_MSG(22, 22) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else 'その他エラー
                If gobjCommDB.FncGET_MSG(20, 20) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

    End Sub

    '*********************************************************************************
    '処理説明   : 帳票のヘッダー部に型（日次、週、月、半期、年次、期間）に応じた
    '             文字列を挿入する。
    '戻り値     : bool 成功・失敗
    '備考       : 
    '*********************************************************************************
    Private Function fncCSV_Write_Head() As Boolean
        ' gintRbnFlag2 values 1 to 6 pick the period label. Any other value leaves this empty, and
        ' the empty text is still written. For example, "売上 詳細表" with flag 3 becomes "売上詳細表(月次)("
        ' & gstrPGMID & ")" followed by CRLF, with full-width and half-width spaces removed.
        Dim strTxtTitleKata As String

        strTxtTitleKata = ""

        Select Case gintRbnFlag2
            Case 1
                strTxtTitleKata = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(日次)(" & gstrPGMID & ")" & vbCrLf
            Case 2
                strTxtTitleKata = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(週)(" & gstrPGMID & ")" & vbCrLf
            Case 3
                strTxtTitleKata = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(月次)(" & gstrPGMID & ")" & vbCrLf
            Case 4
                strTxtTitleKata = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(4半期)(" & gstrPGMID & ")" & vbCrLf
            Case 5
                strTxtTitleKata = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(年次)(" & gstrPGMID & ")" & vbCrLf
            Case 6
                strTxtTitleKata = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(期間)(" & gstrPGMID & ")" & vbCrLf
        End Select

        '１行目をヘッダーに書き込み
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strTxtTitleKata) Then
            ' The title line is written only after the header line succeeds, and the result
            ' reflects both.
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else : fncCSV_Write_Head = False
            End If
        Else
            '出力に失敗すると、エラー
            If gobjCommDB.FncGET_MSG(20, 20) Then MsgBox(gobjCommDB.mstrMsg_1)
            ' When the first line fails, message 20 is shown in a message box and False is
            ' returned.
            fncCSV_Write_Head = False
        End If

        ' Returns the value already assigned to the function name in the branches above.
        Return fncCSV_Write_Head

    End Function

End Class
