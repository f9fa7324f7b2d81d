Imports System.Data.OracleClient

''' <summary>
''' The start of MT2162B and the program-wide values that the pieces of mFrmMT2162B share.
''' </summary>
Module mdlMT2162B

    Public Const gstrPGMID As String = "MT2162B"
    Public Const COMMA As String = ","
    Public Const c_MSG_処理中 As Integer = 35

    ''' <summary>
    ''' Initialized to "" rather than left as Nothing, so String members such as Length or Trim can
    ''' be called on these four before anything assigns them. The gstrIni… strings further down have
    ''' no initializer, and such a call on one of them throws NullReferenceException until it is
    ''' set.
    ''' </summary>
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""
    Public gstrName As String = ""
    Public gHeaderTitle As String = ""

    ''' <summary>
    ''' Starts as a fresh, unopened connection with no connection string, so its State reads Closed
    ''' and the first open_db_mate call goes to gobjCommDB. After that call the field refers to the
    ''' common object's connection rather than to this first instance.
    ''' </summary>
    Public mcnnMate As New OracleConnection

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    ''' <summary>
    ''' These are Public fields, not constants, so any piece can change the colors at run time. Each
    ''' gcolB… has a gcolF… partner with the same suffix, and all four gcolF… start as Black, so
    ''' only the gcolB… values differ between the pairs.
    ''' </summary>
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black

    '共通設定の写し
    Public gintIni会社 As Integer
    ''' <summary>
    ''' Without initializers these start at the type defaults: 0 for Integer and Long, False for
    ''' gblnIni実行chk and Nothing for the Strings. A value that was never set therefore reads the
    ''' same as a real 0.
    ''' </summary>
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer

    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gintIni取消中止 As Integer
    Public gintDkubn30 As Integer
    Public gintTaxFree As Integer
    Public gintRbnFlag2 As Integer
    Public gintPrintType As Integer
    Public gstrPrinterNm As String = ""

    '集計単位と検索範囲
    Public gblnItemRegno As Boolean
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public glngSearchFromTenpo As Long
    Public glngSearchToTenpo As Long
    Public glngSearchFromRegno As Long
    Public glngSearchToRegno As Long
    Public glngSearchFromS_date As Long
    Public glngSearchToS_date As Long

    ''' <summary>
    ''' Each is created empty, with no columns or rows, when the module initializes. The same three
    ''' instances are shared by all code, so a piece that clears or refills one changes what every
    ''' other piece sees.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbNebik As New DataTable
    Public gdtbSname As New DataTable

    ''' <summary>The figures of one fetched row, handed between the pieces.</summary>
    Public Structure udtItemData
        ''' <summary>
        ''' A Structure, so it is a value type: assigning gItemData to a local copies every field,
        ''' and changes to that copy do not reach gItemData. Kai and Kin fields come in pairs with
        ''' one suffix, and the numbered groups run Nyk 1–10, Syk 1–10 and Ten 1–20. New
        ''' udtItemData, or assigning Nothing, sets every field to 0.
        ''' </summary>
        Public decCANCEL1_Kai As Decimal
        Public decCANCEL1_Kin As Decimal
        Public decCANCEL2_Kai As Decimal
        Public decCANCEL2_Kin As Decimal
        Public decMen_Kai As Decimal
        Public decMen_Kin As Decimal
        Public decMen_Tai As Decimal
        Public decNebik As Decimal
        Public decNyk_10_Kai As Decimal
        Public decNyk_10_Kin As Decimal
        Public decNyk_1_Kai As Decimal
        Public decNyk_1_Kin As Decimal
        Public decNyk_2_Kai As Decimal
        Public decNyk_2_Kin As Decimal
        Public decNyk_3_Kai As Decimal
        Public decNyk_3_Kin As Decimal
        Public decNyk_4_Kai As Decimal
        Public decNyk_4_Kin As Decimal
        Public decNyk_5_Kai As Decimal
        Public decNyk_5_Kin As Decimal
        Public decNyk_6_Kai As Decimal
        Public decNyk_6_Kin As Decimal
        Public decNyk_7_Kai As Decimal
        Public decNyk_7_Kin As Decimal
        Public decNyk_8_Kai As Decimal
        Public decNyk_8_Kin As Decimal
        Public decNyk_9_Kai As Decimal
        Public decNyk_9_Kin As Decimal
        Public decPdc_Kosu As Decimal
        Public decPdc_Kyaku As Decimal
        Public decPdc_Uri As Decimal
        Public decPnt_Add As Decimal
        Public decPnt_Adjustment As Decimal
        Public decPnt_Return As Decimal
        Public decSyk_10_Kai As Decimal
        Public decSyk_10_Kin As Decimal
        Public decSyk_1_Kai As Decimal
        Public decSyk_1_Kin As Decimal
        Public decSyk_2_Kai As Decimal
        Public decSyk_2_Kin As Decimal
        Public decSyk_3_Kai As Decimal
        Public decSyk_3_Kin As Decimal
        Public decSyk_4_Kai As Decimal
        Public decSyk_4_Kin As Decimal
        Public decSyk_5_Kai As Decimal
        Public decSyk_5_Kin As Decimal
        Public decSyk_6_Kai As Decimal
        Public decSyk_6_Kin As Decimal
        Public decSyk_7_Kai As Decimal
        Public decSyk_7_Kin As Decimal
        Public decSyk_8_Kai As Decimal
        Public decSyk_8_Kin As Decimal
        Public decSyk_9_Kai As Decimal
        Public decSyk_9_Kin As Decimal
        Public decTen_10_Kai As Decimal
        Public decTen_10_Kin As Decimal
        Public decTen_11_Kai As Decimal
        Public decTen_11_Kin As Decimal
        Public decTen_12_Kai As Decimal
        Public decTen_12_Kin As Decimal
        Public decTen_13_Kai As Decimal
        Public decTen_13_Kin As Decimal
        Public decTen_14_Kai As Decimal
        Public decTen_14_Kin As Decimal
        Public decTen_15_Kai As Decimal
        Public decTen_15_Kin As Decimal
        Public decTen_16_Kai As Decimal
        Public decTen_16_Kin As Decimal
        Public decTen_17_Kai As Decimal
        Public decTen_17_Kin As Decimal
        Public decTen_18_Kai As Decimal
        Public decTen_18_Kin As Decimal
        Public decTen_19_Kai As Decimal
        Public decTen_19_Kin As Decimal
        Public decTen_1_Kai As Decimal
        Public decTen_1_Kin As Decimal
        Public decTen_20_Kai As Decimal
        Public decTen_20_Kin As Decimal
        Public decTen_2_Kai As Decimal
        Public decTen_2_Kin As Decimal
        Public decTen_3_Kai As Decimal
        Public decTen_3_Kin As Decimal
        Public decTen_4_Kai As Decimal
        Public decTen_4_Kin As Decimal
        Public decTen_5_Kai As Decimal
        Public decTen_5_Kin As Decimal
        Public decTen_6_Kai As Decimal
        Public decTen_6_Kin As Decimal
        Public decTen_7_Kai As Decimal
        Public decTen_7_Kin As Decimal
        Public decTen_8_Kai As Decimal
        Public decTen_8_Kin As Decimal
        Public decTen_9_Kai As Decimal
        Public decTen_9_Kin As Decimal
        Public decUri_Henpin_Kai As Decimal
        Public decUri_Henpin_Kin As Decimal
        Public decUri_J_Uri_Kin As Decimal
        Public decUri_Nebik_1_Kai As Decimal
        Public decUri_Nebik_1_Kin As Decimal
        Public decUri_Nebik_2_Kai As Decimal
        Public decUri_Nebik_2_Kin As Decimal
        Public decUri_Nebik_3_Kai As Decimal
        Public decUri_Nebik_3_Kin As Decimal
        Public decUri_Nebik_4_Kai As Decimal
        Public decUri_Nebik_4_Kin As Decimal
        Public decUri_Nebik_S_Kai As Decimal
        Public decUri_Nebik_S_Kin As Decimal
        Public decUri_Snebik_1_Kai As Decimal
        Public decUri_Snebik_1_Kin As Decimal
        Public decUri_Snebik_2_Kai As Decimal
        Public decUri_Snebik_2_Kin As Decimal
        Public decUri_Snebik_3_Kai As Decimal
        Public decUri_Snebik_3_Kin As Decimal
        Public decUri_Snebik_4_Kai As Decimal
        Public decUri_Snebik_4_Kin As Decimal
        Public decUri_Snebik_S_Kai As Decimal
        Public decUri_Snebik_S_Kin As Decimal
        Public decUri_Total_Uri_Kai As Decimal
        Public decUri_Total_Uri_Kin As Decimal
        Public decUri_Vat_Kin As Decimal
        Public decVOID1_Kai As Decimal
        Public decVOID1_Kin As Decimal
        Public decVOID2_Kai As Decimal
        Public decVOID2_Kin As Decimal
        Public decVat_N_Taxable_Tax As Decimal
        Public decVat_N_Taxable_Uri As Decimal
        Public decVat_N_Taxable_Uris As Decimal
        Public decVat_T_Taxable_Tax As Decimal
        Public decVat_T_Taxable_Uri As Decimal
        Public decVat_T_Taxable_Uris As Decimal
        Public decZai_291_Kin As Decimal
        Public decZai_30_Kin As Decimal
        Public decZai_J_Kin As Decimal
        Public decZai_KF_Kin As Decimal
        Public decZai_K_Kin As Decimal
        ''' <summary>
        ''' These five fields are Integer, not Decimal, and intZai_S_Kai is the only _Kai field of
        ''' that type. Assigning a Decimal to one rounds half to even (2.5 becomes 2, 3.5 becomes
        ''' 4). A value outside −2147483648 to 2147483647 throws OverflowException.
        ''' </summary>
        Public intDenp As Integer
        Public intNkubn As Integer
        Public intRegno As Integer
        Public intTENPO As Integer
        Public intZai_S_Kai As Integer
    End Structure
    ''' <summary>
    ''' The one shared instance. To change a figure, assign to a field of gItemData directly,
    ''' because copying it out or passing it ByVal yields a separate value.
    ''' </summary>
    Public gItemData As udtItemData

    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' Thirty String fields, all Nothing in a new value, so a header text that was never set
        ''' must be checked for Nothing before String methods are called on it.
        ''' </summary>
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure
    ''' <summary>
    ''' The 4 is the last index, so the array holds five elements, 0 through 4, each a separate
    ''' udt帳票ヘッダー項目Data value.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    '帳票の名称
    Public gstrNyk_1_Nm As String
    ''' <summary>
    ''' The suffixes match the Kai/Kin pairs of udtItemData one for one (Nyk 1–10, Syk 1–10, Ten
    ''' 1–20, Uri_Nebik and Uri_Snebik 1–4 and S), fifty names in all. Like the settings strings
    ''' above, they start as Nothing.
    ''' </summary>
    Public gstrNyk_10_Nm As String
    Public gstrNyk_2_Nm As String
    Public gstrNyk_3_Nm As String
    Public gstrNyk_4_Nm As String
    Public gstrNyk_5_Nm As String
    Public gstrNyk_6_Nm As String
    Public gstrNyk_7_Nm As String
    Public gstrNyk_8_Nm As String
    Public gstrNyk_9_Nm As String
    Public gstrSyk_1_Nm As String
    Public gstrSyk_10_Nm As String
    Public gstrSyk_2_Nm As String
    Public gstrSyk_3_Nm As String
    Public gstrSyk_4_Nm As String
    Public gstrSyk_5_Nm As String
    Public gstrSyk_6_Nm As String
    Public gstrSyk_7_Nm As String
    Public gstrSyk_8_Nm As String
    Public gstrSyk_9_Nm As String
    Public gstrTen_1_Nm As String
    Public gstrTen_10_Nm As String
    Public gstrTen_11_Nm As String
    Public gstrTen_12_Nm As String
    Public gstrTen_13_Nm As String
    Public gstrTen_14_Nm As String
    Public gstrTen_15_Nm As String
    Public gstrTen_16_Nm As String
    Public gstrTen_17_Nm As String
    Public gstrTen_18_Nm As String
    Public gstrTen_19_Nm As String
    Public gstrTen_2_Nm As String
    Public gstrTen_20_Nm As String
    Public gstrTen_3_Nm As String
    Public gstrTen_4_Nm As String
    Public gstrTen_5_Nm As String
    Public gstrTen_6_Nm As String
    Public gstrTen_7_Nm As String
    Public gstrTen_8_Nm As String
    Public gstrTen_9_Nm As String
    Public gstrUri_Nebik_1_Nm As String
    Public gstrUri_Nebik_2_Nm As String
    Public gstrUri_Nebik_3_Nm As String
    Public gstrUri_Nebik_4_Nm As String
    Public gstrUri_Nebik_S_Nm As String
    Public gstrUri_Snebik_1_Nm As String
    Public gstrUri_Snebik_2_Nm As String
    Public gstrUri_Snebik_3_Nm As String
    Public gstrUri_Snebik_4_Nm As String
    Public gstrUri_Snebik_S_Nm As String

    '画面の項目定義（プリント範囲画面に渡す）
    Public gudt項目Data(15) As Frmプリント範囲.udt項目Data
    ''' <summary>
    ''' As with each array declaration in this module, the number is the last index. gudt項目Data(15)
    ''' therefore has sixteen elements, 0–15, gudtCommandData(5) has six, and the two box arrays
    ''' have three each, with every field starting at its default.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data

    ''' <summary>
    ''' All these New objects are built when the module's shared fields are initialized, no later
    ''' than the first use of a module member. If one constructor throws, that use fails with
    ''' TypeInitializationException, and the module cannot be used for the rest of the run. Each
    ''' object is a single instance shared by the whole program, so state that one piece leaves in
    ''' it is seen by the next.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gobjTenpo As New clsTenpo.mclsTenpo
    Public gobjDbnri As New clsDbnri.mclsDbnri
    Public gobjBunri As New clsBunri.mclsBunri
    Public gobjBumon As New clsBumon.mclsBumon
    Public gobjTanto As New clsTanto.mclsTanto
    Public gobjSiire As New clsSiire.mclsSiire
    Public gobjMaker As New clsMaker.mclsMaker
    Public gobjSyohn As New clsSyohn.mclsSyohn
    Public gobjKmf As New clsKmf.mclsKmf
    Public gobjClass As New clsClass.mclsClass
    Public gobjSname As New clsSname.mclsSname
    Public gobjEigyo As New clsEigyo.mclsEigyo
    Public gobjRegmf As New clsRegmf.mclsRegmf
    Public gobjSystm As New clsSystm.mclsSystm
    Public gobj日付管理 As New cls日付管理.mcls日付管理
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    Public gFrmMs_Get As New FrmMs_Get.mFrmMs_Get
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細

    Public Sub Main()
        Dim frm As New mFrmMT2162B()
        Application.EnableVisualStyles()
        ' The host form is designed disabled; Mono closes only an enabled form, and a modal loop
        ' ends when the print-range screen closes it.
        frm.Enabled = True
        ' ShowDialog runs its own modal message loop, so Main needs no Application.Run. It blocks
        ' until the form is closed or hidden by setting a DialogResult, and Main then returns,
        ' which ends the program.
        frm.ShowDialog()
    End Sub

    ''' <summary>Opens mcnnMate through the common object when it is closed.</summary>
    Public Sub open_db_mate()
        ' Only the Closed state leads to an open. An Open connection is reused as it is, and a
        ' Broken or busy one is left untouched.
        If mcnnMate.State = ConnectionState.Closed Then
            gobjCommDB.pfcDBOpen()
            ' Replaces the field with the common object's connection, so after the first call
            ' mcnnMate and gobjCommDB.mcnnMate are one object. The connection is taken whether or
            ' not the open succeeded, and its State decides whether the next call tries again.
            mcnnMate = gobjCommDB.mcnnMate
        End If
    End Sub

End Module
