''' <summary>Shift+F5 設定 behind the super password; Shift+F1 担当者 kept in the settings at close.</summary>
<Collection("program")>
Public Class SettingsTests

    ''' <summary>
    ''' Key 17 on the screen, the password dialog answered with strPassWord; with blnF1, once the dialog
    ''' is gone F1 on the settings screen, and its header and keys as then shown are returned.
    ''' </summary>
    Private Function Key設定(ByVal frm As Frmプリント範囲.mFrmプリント範囲, ByVal strPassWord As String, ByVal blnF1 As Boolean) As String
        ' Stays empty unless the F1 timer reached the settings screen.
        Dim strShown = ""
        Dim tmrF1 As New Timer With {.Interval = 100}
        AddHandler tmrF1.Tick, Sub()
                                   Dim frmSet = Application.OpenForms.OfType(Of FrmMT2162B_設定).SingleOrDefault()
                                   ' Waits until the password dialog is hidden and one settings
                                   ' screen is open; SingleOrDefault throws if there are two.
                                   If gobjPassWord.Visible OrElse frmSet Is Nothing Then Exit Sub
                                   tmrF1.Stop()
                                   Dim cntFP = CType(frmSet.Controls("CntFP"), cntFkeyPanel86.cntFkeyPanel86)
                                   ' Header text, then "|", then the captions of the visible keys,
                                   ' with each key's two name lines joined by a space, as in "F1
                                   ' 終了".
                                   strShown = frmSet.Controls("CntHP").Text & "|" & String.Join(",", cntFP.Controls.OfType(Of Button).Where(Function(b) b.Visible).Select(Function(b) b.Text.Replace(vbCrLf, " ")))
                                   ' Closing the settings screen lets subFkey_Down(17) return.
                                   cntFP.cntFkey_Down_Chk(1)
                               End Sub
        ' Answered after Shown: a dialog closed inside its Shown is not shown-raised again on Mono.
        Dim answer As EventHandler = Sub() gobjPassWord.BeginInvoke(Sub()
                                                                       gobjPassWord.Controls.OfType(Of TextBox).Single().Text = strPassWord
                                                                       gobjPassWord.AcceptButton.PerformClick()
                                                                       ' The timer runs only when blnF1 is set; with a
                                                                       ' wrong password no settings screen is expected.
                                                                       tmrF1.Enabled = blnF1
                                                                   End Sub)
        AddHandler gobjPassWord.Shown, answer
        Try
            ' 17 is 12 + 5: the fifth key of the second row of twelve, Shift+F5.
            frm.subFkey_Down(17)
        Finally
            ' Removed so a later call in the same run does not answer its dialog twice.
            RemoveHandler gobjPassWord.Shown, answer
            tmrF1.Dispose()
        End Try
        Return strShown
    End Function

    <Fact>
    Public Sub Settings_StayOpenOnlyForTheSuperPassword()
        Reset()
        Dim strShown = "", blnBack = False
        RunProgram(Sub(frm)
                       strShown = Key設定(frm, Settings().XmlSuperPassWord.ToString, True)
                       Assert.Empty(Messages)
                       ' A wrong password and an empty one each give the message box and leave the
                       ' settings screen closed.
                       Key設定(frm, "1", False)
                       Key設定(frm, "", False)
                       ' The print-range screen must still be up after both refusals.
                       blnBack = frm.Visible
                   End Sub)
        Assert.Equal("会計売上詳細表　設定 |F1 終了,F3 中止,F12 実行", strShown)
        Assert.Equal({"パスワードが違います。処理を終了します。", "パスワードが違います。処理を終了します。"}, Messages)
        Assert.True(blnBack)
    End Sub

    <Fact>
    Public Sub Operator_EnteredWithShiftF1_IsShownAndSavedAtClose()
        Reset()
        Dim strHeader = ""
        RunProgram(Sub(frm)
                       frm.BeginInvoke(Sub()
                                           ' The operator prompt is a plain Form, matched by its
                                           ' exact type; the BeginInvoke is queued before key 13
                                           ' (Shift+F1), so it runs once the prompt pumps
                                           ' messages.
                                           Dim frmInput = Application.OpenForms.Cast(Of Form).Single(Function(f) f.GetType Is GetType(Form))
                                           frmInput.Controls.OfType(Of TextBox).Single().Text = "7"
                                           frmInput.AcceptButton.PerformClick()
                                       End Sub)
                       frm.subFkey_Down(13)
                       strHeader = frm.CntHP.Text
                   End Sub)
        ' "7" comes back padded to five digits, both in the header and in the run's settings
        ' written at close.
        Assert.Contains("担当者:  00007", strHeader)
        Assert.Equal("00007", Settings(True).Xml担当者)
    End Sub

End Class
