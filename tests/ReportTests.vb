Imports System.IO
Imports System.Text.RegularExpressions
Imports Frmプリント範囲

''' <summary>F5 preview, F6 print and F7 PDF of the report, one page per row, through the program's own path.</summary>
<Collection("program")>
Public Class ReportTests

    ''' <summary>
    ''' The save dialog is answered with this path in the PDF tests.
    ''' </summary>
    Private ReadOnly mstrPdf As String = Path.Combine(Path.GetTempPath(), "MT2162B_test.pdf")
    Private mstrMsg As String

    ''' <summary>Presses key intKey for the month of 2026/12/10. A report window that opens has its pages'
    ''' texts kept, and a preview is closed (print and PDF close by themselves); the texts are returned,
    ''' Nothing when no window opened.</summary>
    Private Function Run(ByVal intKey As Integer, Optional ByVal onScreen As Action(Of mFrmプリント範囲) = Nothing) As List(Of String)
        ' Stays Nothing unless a tick finds a report window, which is how callers tell that none
        ' opened.
        Dim lstPages As List(Of String) = Nothing
        ' Started just before the key and stopped after it returns, so ticks only land while the
        ' key's own handling pumps messages, as with the report window open.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 Dim frmRpt = Application.OpenForms.OfType(Of mFrmRptPrint).FirstOrDefault
                                 If frmRpt Is Nothing Then Return
                                 frmRpt.Refresh()
                                 lstPages = frmRpt.mlstPages.ToList
                                 ' Only a preview waits to be closed; the pages are copied on
                                 ' every tick until then, so the list holds the latest set.
                                 If gintPrintType = 1 Then frmRpt.Close()
                             End Sub
        RunProgram(Sub(frm)
                       frm.txt日付From.Text = "2026/12/10"
                       frm.rbn2_3.Checked = True
                       If onScreen IsNot Nothing Then onScreen(frm)
                       tmr.Start()
                       frm.CntFP.cntFkey_Down_Chk(intKey)
                       tmr.Stop()
                       mstrMsg = frm.CntFP.mcntFPstrMsg
                   End Sub)
        Return lstPages
    End Function

    Private Function PdfPages(ByVal strFile As String) As Integer
        ' ISO-8859-1 maps each byte to one char, so binary streams read without loss; the
        ' lookahead skips /Type /Pages, which names the page tree rather than a page.
        Return Regex.Matches(File.ReadAllText(strFile, Text.Encoding.GetEncoding("iso-8859-1")), "/Type\s*/Page(?!s)").Count
    End Function

    <Fact>
    Public Sub Preview_OnePagePerRow_WithNamesAndFigures()
        Reset()
        CsvTests.SalesData()
        Dim lstPages = Run(5)
        ' One page for each row of gdtbMain as the program left it after the run.
        Assert.Equal(gdtbMain.Rows.Count, lstPages.Count)
        Dim strFirst = lstPages(0)
        ' The first page is store 1 register 1 in December, the same 2 sales and 3000 as the CSV's
        ' first line; the last page repeats the all-stores 3 and 6000.
        Assert.Contains("期間：月次　2026/12/01 ～ 2026/12/31", strFirst)
        Assert.Contains("店舗：1 本店　　レジ：1 レジ1", strFirst)
        Assert.Contains("───　純　売　上　───", strFirst)
        Assert.Contains("総売上" & vbTab & vbTab & "2" & vbTab & "3000", strFirst)
        Assert.Contains("値引一" & vbTab & vbTab & "0" & vbTab & "0", strFirst)
        Assert.Contains("現金" & vbTab, strFirst)
        Assert.Contains(Msg(87) & vbTab, strFirst)
        Assert.DoesNotContain("中止", strFirst)
        Assert.Contains("店舗：全店合計", lstPages.Last)
        Assert.Contains("総売上" & vbTab & vbTab & "3" & vbTab & "6000", lstPages.Last)
    End Sub

    <Fact>
    Public Sub Preview_CaptionsFromTheHeaderDefinitions_CancelRowsWhen999_47Is1()
        Reset()
        CsvTests.SalesData(1)
        Dim lstPages = Run(5, Sub(frm)
                                  ' Captions are changed on the screen before the key, so the page
                                  ' must take them from gudt帳票ヘッダー項目Data at the time of the press.
                                  gudt帳票ヘッダー項目Data(1).mstrHeaderNm5 = "総売上高"
                                  gudt帳票ヘッダー項目Data(4).mstrHeaderNm1 = "中止売上"
                              End Sub)
        Assert.Contains("総売上高" & vbTab & vbTab & "2" & vbTab & "3000", lstPages(0))
        Assert.Contains("中止売上" & vbTab & vbTab & "0" & vbTab & "0", lstPages(0))
        ' With 999/47 = 1 the 取消(返品) row is printed as well, under its own caption.
        Assert.Contains("取消(返品)" & vbTab, lstPages(0))
    End Sub

    <Fact>
    Public Sub Pdf_OnePagePerRow_CancelWritesNothing()
        Reset()
        CsvTests.SalesData()
        File.Delete(mstrPdf)
        CommDB.mstr選択File = mstrPdf
        Run(7)
        Assert.Equal(gdtbMain.Rows.Count, PdfPages(mstrPdf))

        ' After Reset the file selection is "" again, so the dialog counts as cancelled: message
        ' 21 and no PDF.
        Reset()
        CsvTests.SalesData()
        File.Delete(mstrPdf)
        Run(7)
        Assert.Equal(Msg(21), mstrMsg)
        Assert.False(File.Exists(mstrPdf))
    End Sub

    <Fact>
    Public Sub Print_GoesToTheDefaultPrinter()
        ' The default printer is cups-pdf: the printed pages land as a PDF file in ~/PDF.
        Dim strDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(strDir)
        Dim strOld = Directory.GetFiles(strDir)
        Reset()
        CsvTests.SalesData()
        Run(6)
        Assert.Equal(Msg(25), mstrMsg)
        Dim dtmEnd = Now.AddSeconds(60)
        Dim strNew As String() = {}
        ' Waits up to 60 seconds for a new file whose text ends in %%EOF, since the file may still
        ' be being written after Run returns.
        Do Until strNew.Length > 0 AndAlso File.ReadAllText(strNew(0)).TrimEnd.EndsWith("%%EOF") OrElse Now > dtmEnd
            Threading.Thread.Sleep(500)
            strNew = Directory.GetFiles(strDir).Except(strOld).ToArray
        Loop
        ' Exactly one new file: one print job for all the rows.
        Assert.Single(strNew)
        Assert.Equal(gdtbMain.Rows.Count, PdfPages(strNew(0)))
        File.Delete(strNew(0))
    End Sub

    <Fact>
    Public Sub NoSales_Message36_NoWindow_NoFile()
        Reset()
        Sql("DELETE FROM URTZT WHERE KAISYA = 1")
        Assert.Null(Run(5))
        Assert.Contains(Msg(36), Messages)

        ' Reset keeps the database as it is, so the sales are still deleted and the PDF run also
        ' stops on message 36 before any file is made.
        Reset()
        File.Delete(mstrPdf)
        CommDB.mstr選択File = mstrPdf
        Run(7)
        Assert.Contains(Msg(36), Messages)
        Assert.False(File.Exists(mstrPdf))
    End Sub

End Class
