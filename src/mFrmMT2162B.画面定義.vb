Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.text

Partial Public Class mFrmMT2162B
	Inherits System.Windows.Forms.Form
#Region " サブ処理 "
#Region " メンバー変数 "
	'画面定義ファイル名
	'XML画面定義


#End Region
#Region " 初期値設定処理 "
#Region " C_F設定 "

#End Region
#Region " C_得意先 "
#End Region
#Region " C_担当者 "
#End Region
#Region " C_レポート "
#End Region
#Region " C_レジ "
#End Region
#End Region
#Region " Xml画面定義_Read xml画面定義_Read(xml画面定義_Read) "
	Private Sub subXml_画面定義_Read()

		' No separator is inserted, so gstrAPL_PATH must end with one.
		mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
		'XMLファイルが存在する時オブジェクトに読み込み
		If System.IO.File.Exists(mstrXml画面定義_File) Then
			' The same Shift_JIS encoding is used for reading and writing, so the Japanese text
			' survives the round trip.
			Dim sr As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
			' The Try also covers subXml_to_項目Data, so a bad value in an existing file shows
			' message 90 and closes the form instead of raising.
			Try
				mXml画面定義 = serializer.Deserialize(sr)
				sr.Close()
				'XMLテストデータをオブジェクトに変換、項目データにセット
				subXml_to_項目Data()
			Catch ex As Exception
				With gobjCommDB
					If .FncGET_MSG(90, 90) = True Then
						MsgBox(.mstrMsg_1)
					End If
				End With
				sr.Close()
				Me.Close()
			End Try
			'XMLファイルが存在しない場合画面初項目定義をXMLファイルに書き込み
		Else
			' No Try here: a write or parse failure on the default layout propagates to the
			' caller.
			subXML_NoFile()
			'XMLテストデータをオブジェクトに変換、項目データにセット
			subXml_to_項目Data()
		End If

	End Sub

#End Region
#Region " XmlData_NoFile xmlData_NoFile(XmlData_NoFile) "
	''' <summary>
	''' mXml画面定義, serializer and Shift_JIS must already be set. This fills every property and then
	''' overwrites the file with those values.
	''' </summary>
	Private Sub subXML_NoFile()
		' Split keeps the space padding in each part, and the trailing comma adds one empty final
		' part.
		mXml画面定義.Xml名称 = _
		"Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
		mXml画面定義.Xmlタイトル = _
		"Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,会計売上詳細表Ｂ                                    ,                  ,"
		mXml画面定義.Xml店舗 = _
		"Dummy,店舗コード*:   ,0001,003,0270,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
		mXml画面定義.Xml年月 = _
		"Dummy,基準年月*:     ,0001,000,0270,0176,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
		mXml画面定義.Xml日付 = _
		"Dummy,基準日付*:     ,0001,001,0270,0202,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000007,00000000,日付を設定してください。                                   ,                  ,"
		mXml画面定義.Xml大分類 = _
		"Dummy,大分類*:     ,0000,004,0270,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
		mXml画面定義.Xml分類 = _
		"Dummy,分類*:         ,0000,005,0270,0286,0000,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
		mXml画面定義.Xml部門 = _
		"Dummy,部門*:         ,0000,006,0270,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
		mXml画面定義.Xml仕入先 = _
		"Dummy,仕入先*:     ,0000,007,0270,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
		mXml画面定義.Xmlメーカー = _
		"Dummy,メーカー*: ,0000,008,0270,0442,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
		mXml画面定義.Xml商品 = _
		"Dummy,商品*:         ,0000,010,0270,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
		mXml画面定義.Xml得意先 = _
		"Dummy,得意先*:     ,0000,012,0270,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
		mXml画面定義.Xml担当者 = _
		"Dummy,担当者*:   　,0000,011,0270,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
		mXml画面定義.Xmlクラス = _
		"Dummy,クラス*:   　,0000,009,0270,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
		mXml画面定義.Xml委託 = _
		"Dummy,委託   :     　,0000,019,0270,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
		mXml画面定義.Xmlレポート = _
		"Dummy,レポート : ,0000,015,0270,0582,0000,0001,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
		mXml画面定義.Xmlレジ = _
		"Dummy,レジ番号 :     ,0001,020,0270,0234,0004,0001,0004,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
		mXml画面定義.Xmlチェック1 = _
		"Use     ,1,プリント店舗,270,410,590,062,1,150,024,レジ個別,1,275,024,店舗個別,1,400,024,店舗合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
		mXml画面定義.Xmlチェック2 = _
		"使用禁止,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
		mXml画面定義.Xmlラジオ1 = _
		"　使用禁止,0,プリント明細,220,480,590,062,1,152,024,部門別  ,1,388,024,分類別  ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
		mXml画面定義.Xmlラジオ2 = _
		"　Dummy   ,1,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"
		mXml画面定義.Xml帳票ヘッダーA = _
		"Dummy,───　純　売　上　───,項目名,回数,金額,総売上,返品,合　　計,純売上額,消費税,合　　計,───　テンダー　───,項目名,回数,金額,合　　計,───　在高　───,現金在高,準備金,回収金,───　入金・出金　───,項目名,回数,金額,合　　計,合　　計,───　消費税計算　───,項目名,税抜売上,税金額,税込額,,"
		mXml画面定義.Xml帳票ヘッダーB = _
		"Dummy,総額課税,非課税,合　　計,───　生産性分析　───,税抜売上,売上点数,客　数,客単価,平均単価,───　ポイント分析　───,ポイント還元,ポイント加算,ポイント調整,過不足金,精算回数,上様,顧客,合計,在高登録額,,,────　免税項目　────,免税取引回数,免税対象額,免税金額,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーC = _
		"Dummy,商品名称　,        ,金額　　　,　　　　　,　　　　　,          ,          ,　　　　  ,　　　　　,　　　　　,達成率　　,　　      ,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーD = _
		"Dummy,中止(売上),中止(返品),取消(売上),取消(返品),,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xmlプリンター = _
		""

		'シリアルをするために初期ファイルを作成する。
		Dim sw As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
		serializer.Serialize(sw, mXml画面定義)
		sw.Close()

	End Sub
#End Region
#Region " xmlData_to_ItemData(xmlData_To_ItemData) "
	''' <summary>
	''' Each definition string fills a fixed slot. Rows 0 to 15 follow screen item order, and the
	''' checkbox, radio and header sets start at index 1.
	''' </summary>
	Private Sub subXml_to_項目Data()

        gudt項目Data(0).mintHome = C_レポート

		Dim strData() As String

		'======================================================================================================
		'変換処理
		'====================================================================================================
		strData = Split(mXml画面定義.Xmlタイトル, ",")
		sub各項目定義変換処理(strData, 0)

		strData = Split(mXml画面定義.Xml店舗, ",")
		sub各項目定義変換処理(strData, C_店舗)

		strData = Split(mXml画面定義.Xml年月, ",")
		sub各項目定義変換処理(strData, C_年月)

		strData = Split(mXml画面定義.Xml日付, ",")
		sub各項目定義変換処理(strData, C_日付)

		strData = Split(mXml画面定義.Xml大分類, ",")
		sub各項目定義変換処理(strData, C_大分)

		strData = Split(mXml画面定義.Xml分類, ",")
		sub各項目定義変換処理(strData, C_分類)

		strData = Split(mXml画面定義.Xml部門, ",")
		sub各項目定義変換処理(strData, C_部門)

		strData = Split(mXml画面定義.Xml仕入先, ",")
		sub各項目定義変換処理(strData, C_仕入先)

		strData = Split(mXml画面定義.Xmlメーカー, ",")
		sub各項目定義変換処理(strData, C_メーカー)

		strData = Split(mXml画面定義.Xml商品, ",")
		sub各項目定義変換処理(strData, C_商品)

		strData = Split(mXml画面定義.Xml得意先, ",")
		sub各項目定義変換処理(strData, C_得意先)

		strData = Split(mXml画面定義.Xml担当者, ",")
		sub各項目定義変換処理(strData, C_担当者)

		strData = Split(mXml画面定義.Xmlクラス, ",")
		sub各項目定義変換処理(strData, C_クラス)

		strData = Split(mXml画面定義.Xml委託, ",")
		sub各項目定義変換処理(strData, C_委託)

		strData = Split(mXml画面定義.Xmlレポート, ",")
		sub各項目定義変換処理(strData, C_レポート)

		strData = Split(mXml画面定義.Xmlレジ, ",")
		sub各項目定義変換処理(strData, C_レジ)

		strData = Split(mXml画面定義.Xmlチェック1, ",")
		subチェックボックス定義変換処理(strData, C_チェック1)

		strData = Split(mXml画面定義.Xmlチェック2, ",")
		subチェックボックス定義変換処理(strData, C_チェック2)

		strData = Split(mXml画面定義.Xmlラジオ1, ",")
		subラジオボックス定義変換処理(strData, C_ラジオ1)

		strData = Split(mXml画面定義.Xmlラジオ2, ",")
		subラジオボックス定義変換処理(strData, C_ラジオ2)

		strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
		sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

		strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
		sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

		strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
		sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

		strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
		sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

		gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' mstrCommand must be set before this runs, since its parts feed the command slots.
        strData = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub
#End Region
#Region " Ｃｏｍｍａｎｄ項目定義変換処理 "
    ''' <summary>
    ''' Only the first five parts are used, stored in slots 1 to 5. Extra parts are ignored, and
    ''' fewer parts leave the later slots unchanged. For example, "A,B" sets only slots 1 and 2.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim i As Integer

        For i = 0 To strData.GetUpperBound(0) Step 1
            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)

                Case Else
            End Select
        Next i

    End Sub
#End Region
#Region "帳票ヘッダー項目定義変換処理 "
	''' <summary>
	''' Reads positions 1 to 30 and ignores position 0 and anything past 30, so each header string
	''' needs at least 31 comma-separated parts or an index error is raised.
	''' </summary>
	Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

		With gudt帳票ヘッダー項目Data(intI)
			.mstrHeaderNm1 = strData(1)
			.mstrHeaderNm2 = strData(2)
			.mstrHeaderNm3 = strData(3)
			.mstrHeaderNm4 = strData(4)
			.mstrHeaderNm5 = strData(5)
			.mstrHeaderNm6 = strData(6)
			.mstrHeaderNm7 = strData(7)
			.mstrHeaderNm8 = strData(8)
			.mstrHeaderNm9 = strData(9)
			.mstrHeaderNm10 = strData(10)
			.mstrHeaderNm11 = strData(11)
			.mstrHeaderNm12 = strData(12)
			.mstrHeaderNm13 = strData(13)
			.mstrHeaderNm14 = strData(14)
			.mstrHeaderNm15 = strData(15)
			.mstrHeaderNm16 = strData(16)
			.mstrHeaderNm17 = strData(17)
			.mstrHeaderNm18 = strData(18)
			.mstrHeaderNm19 = strData(19)
			.mstrHeaderNm20 = strData(20)
			.mstrHeaderNm21 = strData(21)
			.mstrHeaderNm22 = strData(22)
			.mstrHeaderNm23 = strData(23)
			.mstrHeaderNm24 = strData(24)
			.mstrHeaderNm25 = strData(25)
			.mstrHeaderNm26 = strData(26)
			.mstrHeaderNm27 = strData(27)
			.mstrHeaderNm28 = strData(28)
			.mstrHeaderNm29 = strData(29)
			.mstrHeaderNm30 = strData(30)

		End With
	End Sub
#End Region
#Region "チェックボックス定義変換処理 "
	''' <summary>
	''' Layout: 0 label, 1 flag, 2 group caption, 3-6 X, Y, width and height, then six groups of
	''' flag, X, Y and caption at 7-10 up to 27-30. For example, "1,150,024,レジ個別" fills box 1 with
	''' True, 150, 24 and レジ個別.
	''' </summary>
	Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

		With gudtチェックボックス項目Data(intI)
			' CInt and CBool throw on a blank or non-numeric part, and this is not caught in the
			' missing-file path.
			.mintFlag = CInt(strData(1))
			.mstrGbxNm = strData(2)
			.mintLocationX = CInt(strData(3))
			.mintLocationY = CInt(strData(4))
			.mintSizeWidth = CInt(strData(5))
			.mintSizeHeight = CInt(strData(6))
			.mblnchkNm1Flag = CBool(strData(7))
			.mintchkNm1_X = CInt(strData(8))
			.mintchkNm1_Y = CInt(strData(9))
			.mstrchkNm1 = strData(10)
			.mblnchkNm2Flag = CBool(strData(11))
			.mintchkNm2_X = CInt(strData(12))
			.mintchkNm2_Y = CInt(strData(13))
			.mstrchkNm2 = strData(14)
			.mblnchkNm3Flag = CBool(strData(15))
			.mintchkNm3_X = CInt(strData(16))
			.mintchkNm3_Y = CInt(strData(17))
			.mstrchkNm3 = strData(18)
			.mblnchkNm4Flag = CBool(strData(19))
			.mintchkNm4_X = CInt(strData(20))
			.mintchkNm4_Y = CInt(strData(21))
			.mstrchkNm4 = strData(22)
			.mblnchkNm5Flag = CBool(strData(23))
			.mintchkNm5_X = CInt(strData(24))
			.mintchkNm5_Y = CInt(strData(25))
			.mstrchkNm5 = strData(26)
			.mblnchkNm6Flag = CBool(strData(27))
			.mintchkNm6_X = CInt(strData(28))
			.mintchkNm6_Y = CInt(strData(29))
			.mstrchkNm6 = strData(30)
		End With
	End Sub
#End Region
#Region "ラジオボックス定義変換処理 "
	''' <summary>
	''' Uses the same 31-position layout as the checkbox parser, so the two default strings must
	''' keep the same shape.
	''' </summary>
	Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

		With gudtラジオボックス項目Data(intI)
			.mintFlag = CInt(strData(1))
			.mstrGbxNm = strData(2)
			.mintLocationX = CInt(strData(3))
			.mintLocationY = CInt(strData(4))
			.mintSizeWidth = CInt(strData(5))
			.mintSizeHeight = CInt(strData(6))
			.mblnchkNm1Flag = CBool(strData(7))
			.mintchkNm1_X = CInt(strData(8))
			.mintchkNm1_Y = CInt(strData(9))
			.mstrchkNm1 = strData(10)
			.mblnchkNm2Flag = CBool(strData(11))
			.mintchkNm2_X = CInt(strData(12))
			.mintchkNm2_Y = CInt(strData(13))
			.mstrchkNm2 = strData(14)
			.mblnchkNm3Flag = CBool(strData(15))
			.mintchkNm3_X = CInt(strData(16))
			.mintchkNm3_Y = CInt(strData(17))
			.mstrchkNm3 = strData(18)
			.mblnchkNm4Flag = CBool(strData(19))
			.mintchkNm4_X = CInt(strData(20))
			.mintchkNm4_Y = CInt(strData(21))
			.mstrchkNm4 = strData(22)
			.mblnchkNm5Flag = CBool(strData(23))
			.mintchkNm5_X = CInt(strData(24))
			.mintchkNm5_Y = CInt(strData(25))
			.mstrchkNm5 = strData(26)
			.mblnchkNm6Flag = CBool(strData(27))
			.mintchkNm6_X = CInt(strData(28))
			.mintchkNm6_Y = CInt(strData(29))
			.mstrchkNm6 = strData(30)
		End With
	End Sub
#End Region
#End Region
End Class
