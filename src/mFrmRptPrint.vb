Imports System.Drawing.Printing
Imports ActiveReports.Export.Pdf

''' <summary>
''' 帳票画面：gdtbMain の1行（店舗・レジ）を1ページとして、gintPrintType 1 プレビュー、2 即プリント、
''' 3 PDF書出し（gobjCommDB.mstrCSV_Write_File_Name）を行う。数値は fncCSV_Write_Item の値と同じ。
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Private WithEvents mdocPrint As New PrintDocument
    Private mctlPreview As New PrintPreviewControl
    Private mintRow As Integer          '印刷中の行（ページ）
    Private mdrw As DataRow             '印刷中の行データ
    Private mfnt As Font                '明細の字
    Private mfntTitle As Font           'タイトルの字
    Friend ReadOnly mlstPages As New List(Of String)    '描いたページの文字（行は改行、列はタブ区切り）

    '位置は 1/100インチ（A4縦 827×1169）
    Private Const C_左 As Integer = 40
    Private Const C_段幅 As Integer = 249      '3段
    Private Const C_行高 As Integer = 19
    Private Const C_数幅 As Integer = 62       '数値1列の幅
    Private Const C_明細Y As Integer = 130
    Private Const C_頁幅 As Integer = 827
    Private Const C_頁高 As Integer = 1169

    ''' <summary>
    ''' The Gothic font is tried first; when that family is not installed, the Font constructor
    ''' substitutes another family, so the Name check detects the miss and falls back to the second
    ''' family. The title font reuses whichever family won.
    ''' </summary>
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mfnt = New Font("IPAGothic", 9.0F)
        If mfnt.Name <> "IPAGothic" Then mfnt = New Font("MS Gothic", 9.0F)
        mfntTitle = New Font(mfnt.FontFamily, 14.0F, FontStyle.Bold)
        mdocPrint.DocumentName = gHeaderTitle
        ' PaperSize takes hundredths of an inch, so 827×1169 is A4 portrait and matches the layout
        ' constants used in PrintPage.
        mdocPrint.DefaultPageSettings.PaperSize = New PaperSize("A4", C_頁幅, C_頁高)

        Select Case gintPrintType
            ' Only the preview type builds controls here. Types 2 and 3 draw nothing on the form
            ' and are handled in Shown.
            Case 1 'プレビュー（閉じると戻る）
                Text = gHeaderTitle
                Bounds = Screen.PrimaryScreen.WorkingArea
                WindowState = FormWindowState.Maximized
                mctlPreview.Dock = DockStyle.Fill
                mctlPreview.Document = mdocPrint
                ' Zoom 1.0 shows the page at actual size, with one page at a time starting at
                ' StartPage, which the buttons move.
                mctlPreview.Zoom = 1.0           '等倍
                Controls.Add(mctlPreview)
                Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
                ' btn_Click dispatches on these exact captions, so renaming a caption here also
                ' requires renaming it there.
                For Each strBtn As String In {"前頁", "次頁", "閉じる"}
                    Dim btn As New Button With {.Text = strBtn}
                    AddHandler btn.Click, AddressOf btn_Click
                    pnl.Controls.Add(btn)
                Next
                Controls.Add(pnl)
        End Select
    End Sub

    ''' <summary>即プリントとPDF書出しは画面が出てから行って閉じる（Mono は Load 中の Close で画面を残す）。</summary>
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Select Case gintPrintType
            Case 2 '即プリント（プリンター名が空白なら通常使うプリンター）
                ' An empty printer name leaves PrinterSettings on the system default printer.
                If gstrPrinterNm <> "" Then mdocPrint.PrinterSettings.PrinterName = gstrPrinterNm
                mdocPrint.Print()
            Case 3 'PDF書出し
                Dim objPdf As New PdfExport
                objPdf.Export(mdocPrint, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
        ' Preview stays open until its own close button; every other print type closes as soon as
        ' its output is done.
        If gintPrintType <> 1 Then Close()
    End Sub

    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case CType(sender, Button).Text
            ' StartPage is clamped to 0 through Rows.Count-1. For example, with 3 rows and the
            ' preview on page index 2, the next-page button leaves it at 2.
            Case "前頁" : mctlPreview.StartPage = Math.Max(0, mctlPreview.StartPage - 1)
            Case "次頁" : mctlPreview.StartPage = Math.Min(gdtbMain.Rows.Count - 1, mctlPreview.StartPage + 1)
            Case Else : Close()
        End Select
    End Sub

    ''' <summary>
    ''' BeginPrint fires at the start of each print run, including every preview render. Resetting
    ''' here makes each run start again at the first row and leaves mlstPages holding only the
    ''' latest run's page text.
    ''' </summary>
    Private Sub mdocPrint_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles mdocPrint.BeginPrint
        mintRow = 0
        mlstPages.Clear()
    End Sub

    '================================================================================
    '機能      :1ページ（gdtbMain の1行）を描く
    '================================================================================
    Private Sub mdocPrint_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles mdocPrint.PrintPage
        'ページは 200dpi の画像に描いて貼る（Mono の印刷では字の位置・大きさがずれるため）
        Dim bmp As New Bitmap(C_頁幅 * 2, C_頁高 * 2, Imaging.PixelFormat.Format24bppRgb)
        bmp.SetResolution(100, 100)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim sfR As New StringFormat With {.Alignment = StringAlignment.Far}
        Dim sfC As New StringFormat With {.Alignment = StringAlignment.Center}
        ' NoWrap with character trimming cuts an item name at its rectangle edge instead of
        ' wrapping it into the next row.
        Dim sfL As New StringFormat(StringFormatFlags.NoWrap) With {.Trimming = StringTrimming.Character}
        ' This list is indexed by gintRbnFlag2, so only 0 to 6 are usable, and 0 gives an empty
        ' period label.
        Dim strKikan() As String = {"", "日次", "週", "月次", "４半期", "年次", "期間"}
        Dim intX, intR, intY As Integer     '段の左端・右端、行の上端

        g.Clear(Color.White)
        g.ScaleTransform(2, 2)
        ' mdrw must be set before the header and detail calls below, because fnc店舗レジ名, fnc明細 and
        ' fnc値 all read the current row through it.
        mdrw = gdtbMain.Rows(mintRow)
        '見出し：タイトル、頁、期間、店舗・レジ
        Dim strHead() As String = {gHeaderTitle, "P." & (mintRow + 1) & "/" & gdtbMain.Rows.Count,
            "期間：" & strKikan(gintRbnFlag2) & "　" & Format(glngSearchFromS_date, "0000/00/00") & " ～ " & Format(glngSearchToS_date, "0000/00/00"),
            fnc店舗レジ名()}
        ' The title is centred at 40 + 1.5×249 = 413.5, the middle of the three columns spanning
        ' 40 to 787. The page number is right-aligned at 787, for example "P.2/5".
        g.DrawString(strHead(0), mfntTitle, Brushes.Black, C_左 + C_段幅 * 1.5F, 40, sfC)
        g.DrawString(strHead(1), mfnt, Brushes.Black, C_左 + C_段幅 * 3, 40, sfR)
        g.DrawString(strHead(2), mfnt, Brushes.Black, C_左, 80)
        g.DrawString(strHead(3), mfnt, Brushes.Black, C_左, 100)
        ' This rule at y=120 sits just above the detail start at y=130.
        g.DrawLine(Pens.Black, C_左, 120, C_左 + C_段幅 * 3, 120)

        '明細：段ごとに区分見出し(T)、列見出し(H)、明細(D) {種別, 項目名, 値1, 値2, 値3}
        Dim lst() As List(Of String()) = fnc明細()
        ' Each column is 249 wide with a 12-unit gutter. For example, column 1 runs from intX=289
        ' to intR=526.
        For intDan As Integer = 0 To 2
            intX = C_左 + C_段幅 * intDan
            intR = intX + C_段幅 - 12
            intY = C_明細Y
            For Each str As String() In lst(intDan)
                If str(0) = "T" Then
                    ' Every section title after the first in a column gets an extra half-row gap,
                    ' since 19\2 = 9 units.
                    If intY > C_明細Y Then intY += C_行高 \ 2
                    g.DrawString(str(1), mfnt, Brushes.Black, (intX + intR) \ 2, intY, sfC)
                Else
                    '項目名は値の列の手前まで、値は右寄せ
                    g.DrawString(str(1), mfnt, Brushes.Black, New RectangleF(intX, intY, intR - intX - If(str(2) = "", 2, 3) * C_数幅, C_行高), sfL)
                    For j As Integer = 2 To 4
                        ' The three values are right-aligned at intR−124, intR−62 and intR, so
                        ' each one ends at its own 62-wide column edge.
                        g.DrawString(str(j), mfnt, Brushes.Black, intR - (4 - j) * C_数幅, intY, sfR)
                    Next
                    ' Heading rows are underlined 3 units above the next row's top.
                    If str(0) = "H" Then g.DrawLine(Pens.Black, intX, intY + C_行高 - 3, intR, intY + C_行高 - 3)
                End If
                intY += C_行高
            Next
        Next

        ' Each page is also kept as text: the four heading lines, then every detail row without
        ' its kind code, with fields joined by tabs. T rows give just their name.
        mlstPages.Add(String.Join(vbLf, strHead.Concat(lst.SelectMany(Function(l) l).Select(Function(str) String.Join(vbTab, str.Skip(1))))))
        ' The Graphics is disposed before the bitmap is used, so all drawing is finished when the
        ' image is copied.
        g.Dispose()
        ' The printer Graphics works in hundredths of an inch, so drawing at 827×1169 shrinks the
        ' bitmap to exactly one A4 page.
        e.Graphics.DrawImage(bmp, 0, 0, C_頁幅, C_頁高)
        bmp.Dispose()

        mintRow += 1
        ' One row becomes one page, and pages continue until every row of gdtbMain has been drawn.
        e.HasMorePages = mintRow < gdtbMain.Rows.Count
    End Sub

    '================================================================================
    '機能      :店舗・レジの表示（名称は fncCSV_Write_Item と同じく取得）
    '================================================================================
    Private Function fnc店舗レジ名() As String
        Dim strTenpo As String
        Dim strRegi As String

        ' A store code of 99999 marks the all-store total row, which returns without any register
        ' part.
        If CInt(mdrw("TENPO")) = 99999 Then Return "店舗：全店合計"
        strTenpo = gFrmプリント範囲.fncTenpo_Nm_Get(mdrw("TENPO"))
        If strTenpo = "" Then strTenpo = fncマスタ未設定()
        If CInt(mdrw("REGNO")) = 9999 Then
            strRegi = "店舗合計"
        Else
            ' The shared gobjRegmf record array is reduced to one entry and filled with company,
            ' store and register codes as the lookup key. Its previous contents are discarded.
            ReDim gobjRegmf.mudtREGMF(0)
            With gobjRegmf
                .mudtREGMF(0).mintKAISYA = gintIni会社
                .mudtREGMF(0).mintTENPO = mdrw("TENPO")
                .mudtREGMF(0).mintCD = mdrw("REGNO")
                ' When the register lookup fails, the placeholder from fncマスタ未設定 is shown after
                ' the register number instead.
                strRegi = mdrw("REGNO").ToString & " " & If(.fncレジ集配信_get, .mudtREGMF(0).mstrNM, fncマスタ未設定())
            End With
        End If
        Return "店舗：" & mdrw("TENPO").ToString & " " & strTenpo & "　　レジ：" & strRegi
    End Function

    Private Function fncマスタ未設定() As String
        With gobjCommDB
            ' Message 87 supplies the placeholder text. If that message cannot be read, the name
            ' is left blank.
            If .FncGET_MSG(87, 87) = True Then Return .mstrMsg_1
        End With
        Return ""
    End Function

    '================================================================================
    '機能      :1ページの明細を3段分作る（見出しは gudt帳票ヘッダー項目Data(1),(2),(4)）
    '返り値    :段ごとの行 {種別 T/H/D, 項目名, 値1, 値2, 値3}
    '================================================================================
    Private Function fnc明細() As List(Of String())()
        ' The three lists are the three printed columns. Each entry is a kind code followed by its
        ' fields; T rows carry only a name.
        Dim lst() As List(Of String()) = {New List(Of String()), New List(Of String()), New List(Of String())}
        Dim A As udt帳票ヘッダー項目Data = gudt帳票ヘッダー項目Data(1)
        Dim B As udt帳票ヘッダー項目Data = gudt帳票ヘッダー項目Data(2)
        Dim D As udt帳票ヘッダー項目Data = gudt帳票ヘッダー項目Data(4)
        ' These suffixes build column names such as URI_NEBIK_S_KIN, paired by position with the
        ' discount name arrays below.
        Dim strSfx() As String = {"1", "2", "3", "4", "S"}
        Dim strNebik() As String = {gstrUri_Nebik_1_Nm, gstrUri_Nebik_2_Nm, gstrUri_Nebik_3_Nm, gstrUri_Nebik_4_Nm, gstrUri_Nebik_S_Nm}
        Dim strSnebik() As String = {gstrUri_Snebik_1_Nm, gstrUri_Snebik_2_Nm, gstrUri_Snebik_3_Nm, gstrUri_Snebik_4_Nm, gstrUri_Snebik_S_Nm}
        Dim strTen() As String = {gstrTen_1_Nm, gstrTen_2_Nm, gstrTen_3_Nm, gstrTen_4_Nm, gstrTen_5_Nm, gstrTen_6_Nm, gstrTen_7_Nm,
            gstrTen_8_Nm, gstrTen_9_Nm, gstrTen_10_Nm, gstrTen_11_Nm, gstrTen_12_Nm, gstrTen_13_Nm, gstrTen_14_Nm, gstrTen_15_Nm,
            gstrTen_16_Nm, gstrTen_17_Nm, gstrTen_18_Nm, gstrTen_19_Nm, gstrTen_20_Nm}
        Dim strNyk() As String = {gstrNyk_1_Nm, gstrNyk_2_Nm, gstrNyk_3_Nm, gstrNyk_4_Nm, gstrNyk_5_Nm, gstrNyk_6_Nm, gstrNyk_7_Nm,
            gstrNyk_8_Nm, gstrNyk_9_Nm, gstrNyk_10_Nm}
        Dim strSyk() As String = {gstrSyk_1_Nm, gstrSyk_2_Nm, gstrSyk_3_Nm, gstrSyk_4_Nm, gstrSyk_5_Nm, gstrSyk_6_Nm, gstrSyk_7_Nm,
            gstrSyk_8_Nm, gstrSyk_9_Nm, gstrSyk_10_Nm}
        ' The cancel and void column stems pair by index with the four D heading names on the next
        ' line.
        Dim strCancel() As String = {"CANCEL1", "CANCEL2", "VOID1", "VOID2"}
        Dim strCancelNm() As String = {D.mstrHeaderNm1, D.mstrHeaderNm2, D.mstrHeaderNm3, D.mstrHeaderNm4}

        '1段目：純売上、テンダー
        With lst(0)
            .Add({"T", A.mstrHeaderNm1})
            ' The heading row leaves value 1 empty, which widens the heading name as for data rows
            ' without a first value.
            .Add({"H", A.mstrHeaderNm2, "", A.mstrHeaderNm3, A.mstrHeaderNm4})
            .Add(fnc行(A.mstrHeaderNm5, "", "URI_TOTAL_URI_KAI", "URI_TOTAL_URI_KIN"))
            .Add(fnc行(A.mstrHeaderNm6, "", "URI_HENPIN_KAI", "URI_HENPIN_KIN"))
            For i As Integer = 0 To 4
                .Add(fnc行(strNebik(i), "", "URI_NEBIK_" & strSfx(i) & "_KAI", "URI_NEBIK_" & strSfx(i) & "_KIN"))
            Next
            For i As Integer = 0 To 4
                .Add(fnc行(strSnebik(i), "", "URI_SNEBIK_" & strSfx(i) & "_KAI", "URI_SNEBIK_" & strSfx(i) & "_KIN"))
            Next
            .Add(fnc行(A.mstrHeaderNm8, "", "", "@純売上額"))
            .Add(fnc行(A.mstrHeaderNm9, "", "", "URI_VAT_KIN"))
            .Add({"T", A.mstrHeaderNm11})
            .Add({"H", A.mstrHeaderNm12, "", A.mstrHeaderNm13, A.mstrHeaderNm14})
            For i As Integer = 1 To 20
                .Add(fnc行(strTen(i - 1), "", "TEN_" & i & "_KAI", "TEN_" & i & "_KIN"))
            Next
        End With

        '2段目：在高、入金・出金
        With lst(1)
            .Add({"T", A.mstrHeaderNm16})
            .Add(fnc行(B.mstrHeaderNm15, "", "ZAI_S_KAI", ""))
            .Add(fnc行(A.mstrHeaderNm18, "", "", "ZAI_J_KIN"))
            ' The "0|" prefix makes fnc値 format the value with the pattern "0".
            .Add(fnc行(A.mstrHeaderNm19, "", "", "0|ZAI_291_KIN"))
            .Add(fnc行(A.mstrHeaderNm17, "", "", "@現金在高"))
            .Add(fnc行(B.mstrHeaderNm19, "", "", "ZAI_K_KIN"))
            .Add(fnc行(B.mstrHeaderNm14, "", "", "ZAI_KF_KIN"))
            .Add({"T", A.mstrHeaderNm20})
            .Add({"H", A.mstrHeaderNm21, "", A.mstrHeaderNm22, A.mstrHeaderNm23})
            For i As Integer = 1 To 10
                .Add(fnc行(strNyk(i - 1), "", "NYK_" & i & "_KAI", "NYK_" & i & "_KIN"))
            Next
            .Add(fnc行(A.mstrHeaderNm24, "", "", "@入金計"))
            For i As Integer = 1 To 10
                .Add(fnc行(strSyk(i - 1), "", "SYK_" & i & "_KAI", "SYK_" & i & "_KIN"))
            Next
            .Add(fnc行(A.mstrHeaderNm25, "", "", "@出金計"))
        End With

        '3段目：消費税計算、生産性分析、ポイント分析、免税項目、中止・取消
        With lst(2)
            .Add({"T", A.mstrHeaderNm26})
            .Add({"H", A.mstrHeaderNm27, A.mstrHeaderNm28, A.mstrHeaderNm29, A.mstrHeaderNm30})
            .Add(fnc行(B.mstrHeaderNm1, "VAT_T_TAXABLE_URI", "VAT_T_TAXABLE_TAX", "VAT_T_TAXABLE_URIS"))
            .Add(fnc行(B.mstrHeaderNm2, "VAT_N_TAXABLE_URI", "VAT_N_TAXABLE_TAX", "VAT_N_TAXABLE_URIS"))
            .Add(fnc行(B.mstrHeaderNm3, "@税抜売上", "@税金額", "@税込額"))
            .Add({"T", B.mstrHeaderNm4})
            .Add(fnc行(B.mstrHeaderNm5, "", "", "@税抜売上"))
            .Add(fnc行(B.mstrHeaderNm6, "", "", "PDC_KOSU"))
            .Add(fnc行(B.mstrHeaderNm7, "", "", "PDC_KYAKU"))
            .Add(fnc行(B.mstrHeaderNm8, "", "", "@客単価"))
            .Add(fnc行(B.mstrHeaderNm9, "", "", "@平均単価"))
            .Add({"T", B.mstrHeaderNm10})
            .Add(fnc行(B.mstrHeaderNm11, "", "", "PNT_RETURN"))
            .Add(fnc行(B.mstrHeaderNm12, "", "", "PNT_ADD"))
            .Add(fnc行(B.mstrHeaderNm13, "", "", "PNT_ADJUSTMENT"))
            .Add({"T", B.mstrHeaderNm22})
            .Add(fnc行(B.mstrHeaderNm23, "", "", "MEN_KAI"))
            .Add(fnc行(B.mstrHeaderNm24, "", "", "MEN_TAI"))
            .Add(fnc行(B.mstrHeaderNm25, "", "", "MEN_KIN"))
            ' The cancel and void section appears only when gintIni取消中止 is 1. Its "#0" format is
            ' applied through fnc値's pipe rule.
            If gintIni取消中止 = 1 Then
                .Add({"T", "───　中止・取消　───"})
                .Add({"H", A.mstrHeaderNm2, "", A.mstrHeaderNm3, A.mstrHeaderNm4})
                For i As Integer = 0 To 3
                    .Add(fnc行(strCancelNm(i), "", "#0|" & strCancel(i) & "_KAI", "#0|" & strCancel(i) & "_KIN"))
                Next
            End If
        End With
        Return lst
    End Function

    ''' <summary>明細1行 {"D", 項目名, 値1, 値2, 値3}</summary>
    Private Function fnc行(ByVal strNm As String, ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String) As String()
        ' Each key is resolved independently through fnc値, so an empty key gives a blank cell.
        Return {"D", strNm, fnc値(strKey1), fnc値(strKey2), fnc値(strKey3)}
    End Function

    '================================================================================
    '機能      :印刷中の行の値（計算項目は fncCSV_Write_Item と同じ計算）
    '引数      :列名、"書式|列名"、"@計算項目"、"" は空欄
    '================================================================================
    Private Function fnc値(ByVal strKey As String) As String
        Dim decNyk As Decimal = 0     '入金額　小計額
        Dim decSyk As Decimal = 0     '出金額　小計額
        Dim decZeinuki As Decimal     '税抜売上（総額課税＋非課税）

        ' Keys are tried in a fixed order: empty, then "format|column", then a plain column, then
        ' "@" computed items. A key with a pipe therefore never reaches the "@" cases.
        If strKey = "" Then Return ""
        If strKey.Contains("|") Then Return Format(mdrw(Split(strKey, "|")(1)), Split(strKey, "|")(0))
        If Not strKey.StartsWith("@") Then Return mdrw(strKey).ToString

        ' Deposit and withdrawal totals over columns 1 to 10 are recomputed on every "@" call,
        ' whichever item is asked for.
        For i As Integer = 1 To 10
            decNyk = decNyk + CDec(mdrw("NYK_" & i & "_KIN"))
            decSyk = decSyk + CDec(mdrw("SYK_" & i & "_KIN"))
        Next
        decZeinuki = CDec(mdrw("VAT_T_TAXABLE_URI")) + CDec(mdrw("VAT_N_TAXABLE_URI"))
        Select Case strKey
            Case "@純売上額" : Return (CDec(mdrw("URI_TOTAL_URI_KIN")) + CDec(mdrw("URI_HENPIN_KIN"))).ToString
            ' Cash on hand is TEN_1_KIN + ZAI_30_KIN + deposits − withdrawals. For example, 1000 +
            ' 500 + 200 − 50 gives "1650".
            Case "@現金在高" : Return Format((CDec(mdrw("TEN_1_KIN")) + CDec(mdrw("ZAI_30_KIN"))) + decNyk - decSyk, "0")
            Case "@入金計" : Return decNyk.ToString
            Case "@出金計" : Return decSyk.ToString
            Case "@税抜売上" : Return decZeinuki.ToString
            Case "@税金額" : Return (CDec(mdrw("VAT_T_TAXABLE_TAX")) + CDec(mdrw("VAT_N_TAXABLE_TAX"))).ToString
            Case "@税込額" : Return (CDec(mdrw("VAT_T_TAXABLE_URIS")) + CDec(mdrw("VAT_N_TAXABLE_URIS"))).ToString
            Case "@客単価" : Return fnc単価(decZeinuki, "PDC_KYAKU")
            ' Any "@" key not matched above is treated as the average per item, which divides by
            ' PDC_KOSU.
            Case Else : Return fnc単価(decZeinuki, "PDC_KOSU")    '@平均単価
        End Select
    End Function

    ''' <summary>税抜売上÷客数（点数）、小数点以下切り捨て。どちらかが0なら0</summary>
    Private Function fnc単価(ByVal decZeinuki As Decimal, ByVal strCol As String) As String
        ' Or evaluates both sides, so the divisor column is always read. Fix truncates toward
        ' zero; for example, 10000 / 3 gives "3333" and −10000 / 3 gives "−3333".
        If decZeinuki = 0 Or CDec(mdrw(strCol)) = 0 Then Return "0"
        Return Fix(decZeinuki / CDec(mdrw(strCol))).ToString
    End Function

End Class
