Imports System.IO

''' <summary>The start: Load reads the settings and the screen definition, Shown opens the print-range screen.</summary>
<Collection("program")>
Public Class StartTests

    ''' <summary>
    ''' Reset seeds the operator code 00007, and the test then checks that it reaches both the
    ''' header and the saved settings.
    ''' </summary>
    <Fact>
    Public Sub Start_OpensTheScreen_AndCloseSavesTheSettings()
        Reset(Sub(s) s.Xml担当者 = "00007")
        ' The form is read only inside the callback, so its values are copied to locals and
        ' asserted after RunProgram returns.
        Dim strTitle = "", strHeader = "", blnChecks = False
        RunProgram(Sub(frm)
                       strTitle = frm.Text
                       strHeader = frm.CntHP.Text
                       ' And (not AndAlso) reads all three boxes, and the result is True only when
                       ' every one is checked.
                       blnChecks = frm.chk1_1.Checked And frm.chk1_2.Checked And frm.chk1_3.Checked
                   End Sub)
        Assert.Equal("MT2162B会計売上詳細表Ｂ", strTitle)
        Assert.Contains("会計売上詳細表Ｂ", strHeader)
        Assert.Contains("00007", strHeader)
        Assert.True(blnChecks)
        Assert.True(File.Exists(Path.Combine(IniDir, "MT2162B_会計売上詳細表.xml")))
        ' F1 writes the settings back.
        Assert.Equal("00007", Settings(True).Xml担当者)
    End Sub

    <Fact>
    Public Sub ScreenDefinition_IsReadOnTheNextStart_AndABadOneEndsTheProgram()
        Reset()
        RunProgram(Sub(frm)
                   End Sub)
        Dim strFile = Path.Combine(IniDir, "MT2162B_会計売上詳細表.xml")
        Dim sjis = Text.Encoding.GetEncoding("Shift_JIS")
        ' The file is read and written back as Shift_JIS so that the Japanese text keeps its
        ' bytes.
        Dim strDef = File.ReadAllText(strFile, sjis).Replace("基準日付", "処理日付")
        Dim strText = ""
        Reset()
        File.WriteAllText(strFile, strDef, sjis)
        RunProgram(Sub(frm) strText = AllText(frm))
        Assert.Contains("処理日付", strText)

        Reset()
        File.WriteAllText(strFile, "<broken", sjis)
        Dim blnShown = False
        RunProgram(Sub(frm) blnShown = True)
        ' A malformed definition must end the start before the callback runs, with message 90
        ' recorded.
        Assert.False(blnShown)
        Assert.Contains(Msg(90), Messages)
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first; a form "A" holding one childless control "B" gives
    ''' "A|B|".
    ''' </summary>
    Private Function AllText(ByVal ctl As Control) As String
        Return ctl.Text & "|" & String.Join("|", ctl.Controls.Cast(Of Control).Select(AddressOf AllText))
    End Function

End Class
