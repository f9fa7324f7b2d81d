Imports System.IO

''' <summary>F8 ＣＳＶ: the figures of every period and level, written through the program's own path.</summary>
<Collection("program")>
Public Class CsvTests

    ''' <summary>
    ''' The save dialog is answered with this path, and RunCsv deletes it first, so whether it
    ''' exists afterwards tells whether F8 wrote anything.
    ''' </summary>
    Private ReadOnly mstrFile As String = Path.Combine(Path.GetTempPath(), "MT2162B_test.csv")
    ''' <summary>
    ''' Copied from the key strip while the screen is still open, because the harness closes the
    ''' screen before RunCsv returns.
    ''' </summary>
    Private mstrMsg As String

    ''' <summary>Two stores with registers 1-3 and 1-2; sales on days that tell the periods apart (2026/12/10 is a Thursday).</summary>
    Friend Shared Sub SalesData(Optional ByVal intCancel As Integer = 0)
        ' Worked rows: in December, store 1 register 1 has 1000 and 2000 and register 2 has 3000;
        ' store 2 has 4000 in November, 5000 in May 2026 and 7000 in April 2027. Registers 1-3 of
        ' store 1 and 1-2 of store 2 all get lines, even with no sales.
        Sql("DELETE FROM URTZT WHERE KAISYA = 1", "DELETE FROM URTZM WHERE KAISYA = 1", "DELETE FROM SNAME WHERE KAISYA = 1",
            "DELETE FROM TENPO WHERE KAISYA = 1", "DELETE FROM REGMF WHERE KAISYA = 1", "DELETE FROM SYSTM WHERE KAISYA = 1",
            "INSERT INTO SYSTM VALUES (1, 4, 31)",
            "INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店')",
            "INSERT INTO REGMF VALUES (1, 1, 1, 'レジ1'), (1, 1, 2, 'レジ2'), (1, 1, 3, 'レジ3'), (1, 2, 1, 'レジA'), (1, 2, 2, 'レジB')",
            "INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1) VALUES (1, 25, 1, '値引一', 0), (1, 26, 1, '売変一', 0), (1, 7, 1, '現金', 0), (1, 23, 1, '両替', 0), (1, 999, 47, '', " & intCancel & ")",
            "INSERT INTO URTZT (KAISYA, TENPO, REGNO, KUBN, DENP, DKUBN, S_DATE, DATA3) VALUES " &
            "(1, 1, 1, 1, 1, 0, 20261210, 1000), (1, 1, 1, 1, 2, 0, 20261207, 2000), (1, 1, 2, 1, 1, 0, 20261220, 3000), " &
            "(1, 2, 1, 1, 1, 0, 20261115, 4000), (1, 2, 1, 1, 2, 0, 20260501, 5000), (1, 2, 2, 1, 1, 0, 20270402, 7000)")
    End Sub

    ''' <summary>Runs F8 with the radio intRadio (1 日次 … 6 期間指定) on 2026/12/10; the lines written, Nothing when none.</summary>
    Private Function RunCsv(ByVal intRadio As Integer, Optional ByVal onScreen As Action(Of Frmプリント範囲.mFrmプリント範囲) = Nothing) As String()
        ' A file left by an earlier test would otherwise pass as this run's output.
        File.Delete(mstrFile)
        ' The overridden file-name selection returns this field, so the program's save dialog is
        ' answered with it.
        CommDB.mstr選択File = mstrFile
        RunProgram(Sub(frm)
                       frm.txt日付From.Text = "2026/12/10"
                       frm.txt日付To.Text = "2027/04/30"
                       ' The radio is found through its field name rbn2_<n>, so one helper covers
                       ' all six periods.
                       CType(frm.GetType.GetField("rbn2_" & intRadio).GetValue(frm), RadioButton).Checked = True
                       If onScreen IsNot Nothing Then onScreen(frm)
                       ' Pressed through the strip's own check, so F8 goes through the same event
                       ' a click would raise, and only when the screen has enabled it.
                       frm.CntFP.cntFkey_Down_Chk(8)
                       mstrMsg = frm.CntFP.mcntFPstrMsg
                   End Sub)
        If Not File.Exists(mstrFile) Then Return Nothing
        ' Read as Shift_JIS so the Japanese headings compare equal to the literals in the asserts.
        Return File.ReadAllLines(mstrFile, Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    Private Function Line(ByVal strLines() As String, ByVal strStart As String) As String()
        ' Takes the first line with that start and splits it on every comma; First throws when no
        ' line matches, which fails the test.
        Return strLines.First(Function(s) s.StartsWith(strStart)).Split(","c)
    End Function

    <Fact>
    Public Sub Csv_Monthly_WritesEveryRegisterStoreAndAllStores()
        Reset()
        SalesData()
        Dim strLines = RunCsv(3)
        Assert.Equal("会計売上詳細表Ｂ(月次)(MT2162B)", strLines(0))
        Dim strHead = strLines.First(Function(s) s.StartsWith("店舗,"))
        Assert.Contains("純売上＿値引一＿回数", strHead)
        Assert.Contains("テンダー＿" & Msg(87) & "＿回数", strHead)
        Assert.DoesNotContain("中止(売上)", strHead)
        ' Blank lines, the title and the heading are dropped, and each row keeps six fields:
        ' store, store name, register, register name, count and amount. Register 1 of store 1
        ' gives 2 and 3000, from the 1000 and 2000 sales in December.
        Dim strRows = strLines.Where(Function(s) s <> "" AndAlso Not s.StartsWith("会計") AndAlso Not s.StartsWith("店舗,")).Select(Function(s) String.Join(",", s.Split(","c).Take(6))).ToArray()
        Assert.Equal({"1,本店,1,レジ1,2,3000", "1,本店,2,レジ2,1,3000", "1,本店,3,レジ3,0,0", "1,本店,9999,店舗合計,3,6000",
                      "2,駅前店,1,レジA,0,0", "2,駅前店,2,レジB,0,0", "2,駅前店,9999,店舗合計,0,0", ",店舗合計,9999,全店合計,3,6000"}, strRows)
        ' The text is read from the database, so the assert follows whatever message 27 holds
        ' there.
        Assert.Contains(Msg(27), mstrMsg)
        ' The chosen folder is the next start's CSV path.
        Assert.Equal(Path.GetDirectoryName(mstrFile), Settings(True).XmlCSV_WRITE_PATHLast)
    End Sub

    ''' <summary>
    ''' Worked sums: 1 takes only the 12/10 sale (1000); 2 adds 12/07 (3000); 4 also adds 12/20 and
    ''' 11/15 (10000); 5 also takes 2026/05/01 (15000); 6 runs from 12/10 to 2027/04/30, so 1000 +
    ''' 3000 + 7000 = 11000.
    ''' </summary>
    <Theory>
    <InlineData(1, 1000)>
    <InlineData(2, 3000)>
    <InlineData(4, 10000)>
    <InlineData(5, 15000)>
    <InlineData(6, 11000)>
    Public Sub Csv_EachPeriod_SumsExactlyThatPeriod(ByVal intRadio As Integer, ByVal decAll As Decimal)
        Reset()
        SalesData()
        Dim strAll = Line(RunCsv(intRadio), ",店舗合計,9999,全店合計,")
        ' Field 5 is the amount on the all-stores line.
        Assert.Equal(decAll.ToString, strAll(5))
    End Sub

    <Fact>
    Public Sub Csv_Ranges_Levels_AndCancelColumns()
        ' Only store 2, register lines only; with 999/47 = 1 the 中止/取消 columns are there, and a deleted 中止 is not counted.
        Reset()
        SalesData(1)
        ' Both rows are on store 2 register 1, but only the one with DELDATE 0 is expected in the
        ' cancel columns (count 1, 300); the other has a delete date.
        Sql("INSERT INTO URTZT (KAISYA, DELDATE, TENPO, REGNO, KUBN, DENP, DKUBN, S_DATE, DATA3) VALUES (1, 0, 2, 1, 91, 3, 0, 20261210, 300), (1, 20261211, 2, 1, 91, 4, 0, 20261210, 500)")
        Dim strLines = RunCsv(5, Sub(frm)
                                     frm.txt店舗From.Text = "2" : frm.txt店舗To.Text = "2"
                                     frm.chk1_2.Checked = False : frm.chk1_3.Checked = False
                                 End Sub)
        Dim intCancel = Array.IndexOf(strLines.First(Function(s) s.StartsWith("店舗,")).Split(","c), "中止(売上)_回数")
        ' Only registers A and B of store 2 are written, with no store or all-stores totals.
        Assert.Equal(2, strLines.Count(Function(s) s.StartsWith("2,")))
        ' 9000 is 4000 + 5000 for register A; register B's 7000 falls outside the period of radio
        ' 5.
        Assert.Equal(9000D, CDec(Line(strLines, "2,駅前店,1,")(5)))
        ' The cancel count and amount are the two fields starting at the 中止(売上)_回数 heading.
        Assert.Equal({"1", "300"}, Line(strLines, "2,駅前店,1,").Skip(intCancel).Take(2))
        Assert.DoesNotContain(strLines, Function(s) s.StartsWith("1,") OrElse s.Contains("店舗合計"))
    End Sub

    <Fact>
    Public Sub Csv_OnlyTheSettingsStore_WhenItIsNot99999()
        Reset(Sub(x) x.Xml処理店舗 = "2")
        SalesData()
        Dim strLines = RunCsv(5)
        Assert.DoesNotContain(strLines, Function(s) s.StartsWith("1,"))
        ' The store 2 total equals register A's 9000, because register B has nothing inside the
        ' period.
        Assert.Equal(9000D, CDec(Line(strLines, "2,駅前店,9999,")(5)))
    End Sub

    ''' <summary>
    ''' Four refusals, each after a fresh Reset; Nothing means no file was written.
    ''' </summary>
    <Fact>
    Public Sub Csv_Refused_NoBox_NoSales_Cancelled()
        Reset()
        SalesData()
        ' With all three level boxes cleared, nothing is written and message 17 appears on the
        ' message line.
        Assert.Null(RunCsv(3, Sub(frm)
                                  frm.chk1_1.Checked = False : frm.chk1_2.Checked = False : frm.chk1_3.Checked = False
                              End Sub))
        Assert.Equal(Msg(17), mstrMsg)

        Reset()
        SalesData()
        Assert.Null(RunCsv(3, Sub(frm)
                                  ' A store range whose From is above its To is refused with the
                                  ' same message 17.
                                  frm.txt店舗From.Text = "3" : frm.txt店舗To.Text = "2"
                              End Sub))
        Assert.Equal(Msg(17), mstrMsg)

        Reset()
        ' Reset leaves the database alone, so the sales must be deleted here; this message comes
        ' in a message box, not on the strip.
        Sql("DELETE FROM URTZT WHERE KAISYA = 1")
        Assert.Null(RunCsv(3))
        Assert.Contains(Msg(36), Messages)

        Reset()
        SalesData()
        ' An empty file name from the dialog counts as cancelled: message 21 and no file.
        Assert.Null(RunCsv(3, Sub(frm) CommDB.mstr選択File = ""))
        Assert.Equal(Msg(21), mstrMsg)
    End Sub

End Class
