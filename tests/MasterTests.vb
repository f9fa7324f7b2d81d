' The register rows FncREGMF_DataTable_Get_1 adds to the report table (needs the database).
Imports System.Data.OracleClient

Public Class MasterTests
    Implements IDisposable

    ' A company number of these tests only.
    Private Const C_会社 As Integer = 91
    Private ReadOnly mcnn As New OracleConnection(Settings().Xmlオラクル)
    Private ReadOnly mobjRegmf As New clsRegmf.mclsRegmf
    Private ReadOnly mdtb As New DataTable

    Public Sub New()
        mcnn.Open()
        subSQL("DELETE FROM REGMF WHERE KAISYA = @p0")
        subSQL("INSERT INTO REGMF (KAISYA, TENPO, CD, NM) VALUES (@p0, 1, 1, 'A'), (@p0, 1, 2, 'B'), (@p0, 2, 1, 'C'), (@p0, 3, 1, 'D')")
        mobjRegmf.mcnnMate = mcnn
        mobjRegmf.mintKaisya = C_会社
        ' Like gdtbMain: key TENPO, REGNO and figures defaulting to 0.
        mdtb.PrimaryKey = {mdtb.Columns.Add("TENPO", GetType(Integer)), mdtb.Columns.Add("REGNO", GetType(Integer))}
        mdtb.Columns.Add("URI_TOTAL_URI_KIN", GetType(Decimal)).DefaultValue = 0
    End Sub

    Private Sub subSQL(ByVal strSQL As String)
        Dim cmd As New OracleCommand(strSQL, mcnn)
        cmd.Parameters("@p0") = C_会社
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        subSQL("DELETE FROM REGMF WHERE KAISYA = @p0")
        mcnn.Close()
    End Sub

    Private Function fncKeys() As String()
        Return mdtb.Select("", "TENPO, REGNO").Select(Function(r) $"{r("TENPO")}/{r("REGNO")}").ToArray()
    End Function

    <Fact>
    Public Sub All_levels_within_the_ranges_keep_rows_already_there()
        mdtb.Rows.Add(1, 1, 500)
        Assert.True(mobjRegmf.FncREGMF_DataTable_Get_1(mdtb, True, True, True, "1", "2", "1", "1"))
        Assert.True(mobjRegmf.FncREGMF_DataTable_Get_1(mdtb, True, True, True, "1", "2", "1", "1"))
        Assert.Equal({"1/1", "1/9999", "2/1", "2/9999", "99999/9999"}, fncKeys())
        Assert.Equal(500D, mdtb.Rows.Find({1, 1})("URI_TOTAL_URI_KIN"))
        Assert.Equal(0D, mdtb.Rows.Find({2, 1})("URI_TOTAL_URI_KIN"))
    End Sub

    <Fact>
    Public Sub Store_level_only_gives_the_stores_of_registers_in_range()
        Assert.True(mobjRegmf.FncREGMF_DataTable_Get_1(mdtb, False, True, False, "0", "99999", "2", "9999"))
        Assert.Equal({"1/9999"}, fncKeys())
    End Sub

End Class
