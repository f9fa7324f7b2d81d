' Sets up the settings screen for the sales detail report. When first shown, it fills the header
' and the function-key panel, turns on slot 0 and keys 1, 3 and 12, and copies the enabled flags
' into Fkey. It then asks for the super password before anything else. F1 closes the form.
Option Explicit On

Imports Microsoft.VisualBasic
Public Class FrmMT2162B_設定
    ''' <summary>
    ''' Enabled state per function key. Indexes 1 to 24 are copied from the panel in the Shown
    ''' handler; index 0 is not copied.
    ''' </summary>
    Dim Fkey(24) As Boolean

    ''' <summary>
    ''' Panel slot numbers equal the F-key number, so F1 is slot 1, F3 is slot 3 and F12 is slot 12.
    ''' </summary>
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const F実行 As Integer = 12

    Private Sub FrmMT2162B_設定_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Me.CntHP.mcntHP_Init()
        Me.CntFP.mcntFP_Init()

        With Me
            .CntHP.mcntHP_NAME(0) = "会計売上詳細表　設定"
            Me.CntHP.mcntHP_Disp()

            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(F終了) = True
            .CntFP.mcntFPintF_FUNC(F中止) = True
            .CntFP.mcntFPintF_FUNC(F実行) = True

            .CntFP.mcntFPstrL_NAME(F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(F終了) = "終了"
            .CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
            .CntFP.mcntFPcolFColor(F終了) = Color.Black

            .CntFP.mcntFPstrL_NAME(F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(F中止) = "中止"
            .CntFP.mcntFPcolBColor(F中止) = Color.LightPink
            .CntFP.mcntFPcolFColor(F中止) = Color.Red

            .CntFP.mcntFPstrL_NAME(F実行) = "F12"
            .CntFP.mcntFPstrB_NAME(F実行) = "実行"
            .CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen


        End With
        ' The copy runs after every slot above is set, so Fkey holds the final enabled flags.
        Dim intCnt As Integer
        For intCnt = 1 To 24
            Fkey(intCnt) = Me.CntFP.mcntFPintF_FUNC(intCnt)
        Next intCnt

        Me.CntFP.cntsubFP_Disp(1)
        ' Runs last, after the panel is drawn, so the form is already visible behind the password
        ' dialog.
        Call sub処理開始()
    End Sub

    Private Sub FrmMT2162B_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Maps F1..F12 to 1..12, the same numbers the function-key panel uses.
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            Me.CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        Else : Exit Sub
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        ' Only F終了 has an action here: it closes the form. F中止 and F実行 are matched but run no
        ' code.
        Select Case e
            Case F終了
                Me.Close()
            Case F中止
            Case F実行
        End Select

    End Sub

    Private Sub sub処理開始()

        ' ShowDialog is modal, so the comparison below reads the value entered before the dialog
        ' closed.
        gobjPassWord.ShowDialog()
        ' Any value other than gintIniSuperPassWord shows the message and then closes this form.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
            Exit Sub
        End If


    End Sub


End Class
