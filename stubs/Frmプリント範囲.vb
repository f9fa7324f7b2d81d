' Stand-in for the maker's shared print-range screen Frmプリント範囲: entry area, check boxes, radios,
' header and key strip built from the item definitions; raises Frmプリント範囲_Out for each key.
Imports System.Data.OracleClient

Namespace Global.Frmプリント範囲

    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    ''' <summary>A group of up to six check boxes or radio buttons.</summary>
    Public Structure udtボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_ShownGo()

        Public mcnnMate As OracleConnection
        Public Property gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudt項目Data() As udt項目Data
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
        Public chk1_1 As New CheckBox
        Public chk1_2 As New CheckBox
        Public chk1_3 As New CheckBox
        Public rbn2_1 As New RadioButton
        Public rbn2_2 As New RadioButton
        Public rbn2_3 As New RadioButton
        Public rbn2_4 As New RadioButton
        Public rbn2_5 As New RadioButton
        Public rbn2_6 As New RadioButton
        Public txt店舗From As New NnsTextBox.NnsTextBox
        Public txt店舗To As New NnsTextBox.NnsTextBox
        Public txt年月From As New NnsTextBox.NnsTextBox
        Public txt日付From As New NnsTextBox.NnsTextBox
        Public txt日付To As New NnsTextBox.NnsTextBox
        Public txtレジFrom As New NnsTextBox.NnsTextBox
        Public txtレジTo As New NnsTextBox.NnsTextBox

        Private Const C_店舗 As Integer = 1
        Private Const C_年月 As Integer = 2
        Private Const C_日付 As Integer = 3
        Private Const C_レジ As Integer = 15
        Private Const C_F担当 As Integer = 13

        ' Entry rows by item number: caption, From box, "～" and To box. Only the rows the program
        ' reads have boxes; 年月 has no To box.
        Private ReadOnly mtxtFrom(15) As NnsTextBox.NnsTextBox
        Private ReadOnly mtxtTo(15) As NnsTextBox.NnsTextBox
        Private ReadOnly mlblName(15) As Label
        Private ReadOnly mlblKara(15) As Label
        Private ReadOnly mgbxChk As New GroupBox
        Private ReadOnly mgbxRbn As New GroupBox

        Public Sub New()
            KeyPreview = True
            StartPosition = FormStartPosition.CenterScreen
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            ClientSize = New Size(800, 580)
            mtxtFrom(C_店舗) = txt店舗From : mtxtTo(C_店舗) = txt店舗To
            mtxtFrom(C_年月) = txt年月From
            mtxtFrom(C_日付) = txt日付From : mtxtTo(C_日付) = txt日付To
            mtxtFrom(C_レジ) = txtレジFrom : mtxtTo(C_レジ) = txtレジTo
            For intRow = 1 To 15
                If mtxtFrom(intRow) Is Nothing Then Continue For
                mlblName(intRow) = New Label With {.AutoSize = True, .Visible = False}
                mlblKara(intRow) = New Label With {.AutoSize = True, .Text = "～", .Visible = False}
                Controls.AddRange({mlblName(intRow), mtxtFrom(intRow), mlblKara(intRow)})
                If mtxtTo(intRow) IsNot Nothing Then Controls.Add(mtxtTo(intRow))
            Next
            For Each txt In mtxtFrom.Concat(mtxtTo).Where(Function(t) t IsNot Nothing)
                txt.Visible = False
                AddHandler txt.TextChanged, Sub() sub入力Chk()
            Next
            mgbxChk.Controls.AddRange({chk1_1, chk1_2, chk1_3})
            mgbxRbn.Controls.AddRange({rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6})
            AddHandler rbn2_6.CheckedChanged, Sub() subTo_Disp()
            CntHP.SetBounds(0, 0, 800, 80)
            CntFP.SetBounds(0, 480, 800, 99)
            Controls.AddRange({mgbxChk, mgbxRbn, CntHP, CntFP})
        End Sub

        ''' <summary>Builds the entry area from the item data, then raises Frmプリント範囲_ShownGo.</summary>
        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            Dim dteSys = Date.ParseExact(CStr(gobjCommDB.mintSYSDATE), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
            For intRow = 15 To 1 Step -1
                If mtxtFrom(intRow) Is Nothing Then Continue For
                With gudt項目Data(intRow)
                    Dim intW = If(intRow = C_日付, 90, 70)
                    mlblName(intRow).Text = .mstrName.Trim
                    mlblName(intRow).Location = New Point(.mintPosX, .mintPosY + 3)
                    mlblName(intRow).Visible = .mintFlag = 1
                    mtxtFrom(intRow).SetBounds(.mintPosX + 110, .mintPosY, intW, 19)
                    mtxtFrom(intRow).Visible = .mintFlag = 1
                    mlblKara(intRow).Location = New Point(.mintPosX + 115 + intW, .mintPosY + 3)
                    If mtxtTo(intRow) IsNot Nothing Then mtxtTo(intRow).SetBounds(.mintPosX + 140 + intW, .mintPosY, intW, 19)
                    Select Case intRow
                        Case C_年月
                            mtxtFrom(intRow).Text = Format(dteSys, "yyyy/MM")
                        Case C_日付
                            mtxtFrom(intRow).Text = Format(dteSys, "yyyy/MM/dd")
                            mtxtTo(intRow).Text = mtxtFrom(intRow).Text
                        Case Else
                            mtxtFrom(intRow).MaxLength = .mintNnsMaxByte
                            mtxtTo(intRow).MaxLength = .mintNnsMaxByte
                            mtxtFrom(intRow).Text = CStr(.mlngInitFrom)
                            mtxtTo(intRow).Text = CStr(.mlngInitTo)
                    End Select
                    If .mintFlag = 1 Then mtxtFrom(intRow).Select()
                End With
            Next
            subBox_Set(mgbxChk, gudtチェックボックス項目Data(1), {chk1_1, chk1_2, chk1_3})
            subBox_Set(mgbxRbn, gudtラジオボックス項目Data(2), {rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6})
            RaiseEvent Frmプリント範囲_ShownGo()
            subTo_Disp()
        End Sub

        ''' <summary>A group box and its check boxes or radios from one group definition.</summary>
        Private Sub subBox_Set(ByVal gbx As GroupBox, ByVal udt As udtボックス項目Data, ByVal ctls() As ButtonBase)
            gbx.Text = udt.mstrGbxNm.Trim
            gbx.SetBounds(udt.mintLocationX, udt.mintLocationY, Math.Min(udt.mintSizeWidth, ClientSize.Width - 10 - udt.mintLocationX), udt.mintSizeHeight)
            gbx.Visible = udt.mintFlag = 1
            For intCnt = 1 To ctls.Length
                Dim n = CStr(intCnt)
                Dim fnc = Function(strName As String) GetType(udtボックス項目Data).GetField(Replace(strName, "#", n)).GetValue(udt)
                Dim ctl As Object = ctls(intCnt - 1)
                ctl.AutoSize = True
                ctl.Text = CStr(fnc("mstrchkNm#")).Trim
                ctl.Location = New Point(fnc("mintchkNm#_X"), fnc("mintchkNm#_Y"))
                ctl.Visible = fnc("mblnchkNm#Flag")
                ctl.Checked = fnc("mblnchkNm#_Chk")
            Next
        End Sub

        ''' <summary>Whether the row's To box is in use: its flag, or 日付 while 期間指定 is chosen.</summary>
        Private Function fncTo使用(ByVal intRow As Integer) As Boolean
            With gudt項目Data(intRow)
                Return mtxtTo(intRow) IsNot Nothing AndAlso .mintFlag = 1 AndAlso
                    (.mintToTxtFlag = 1 OrElse (intRow = C_日付 AndAlso rbn2_6.Checked))
            End With
        End Function

        Private Sub subTo_Disp()
            If gudt項目Data Is Nothing Then Exit Sub
            For intRow = 1 To 15
                If mtxtTo(intRow) Is Nothing Then Continue For
                mtxtTo(intRow).Visible = fncTo使用(intRow)
                mlblKara(intRow).Visible = fncTo使用(intRow)
            Next
            sub入力Chk()
        End Sub

        ''' <summary>The box's value (a date as yyyymmdd, a year-month as yyyymm), -1 when it is not valid.</summary>
        Private Function fnc値(ByVal intRow As Integer, ByVal strText As String) As Long
            Dim dte As Date
            Dim lng As Long
            Dim strFmt = If(intRow = C_年月, "yyyy/MM", "yyyy/MM/dd")
            If intRow <> C_年月 AndAlso intRow <> C_日付 Then
                If Long.TryParse(strText, Globalization.NumberStyles.None, Nothing, lng) Then Return lng
            ElseIf Date.TryParseExact(strText, {strFmt, Replace(strFmt, "/", "")}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dte) Then
                Return CLng(Format(dte, Replace(strFmt, "/", "")))
            End If
            Return -1
        End Function

        ''' <summary>Sets mblnERR_On and the strip's message while a box in use holds a wrong value or From > To.</summary>
        Private Sub sub入力Chk()
            If gudt項目Data Is Nothing Then Exit Sub
            Dim strMsg As String = Nothing
            For intRow = 1 To 15
                If mtxtFrom(intRow) Is Nothing OrElse gudt項目Data(intRow).mintFlag <> 1 Then Continue For
                Dim lngFrom = fnc値(intRow, mtxtFrom(intRow).Text)
                Dim lngTo = If(fncTo使用(intRow), fnc値(intRow, mtxtTo(intRow).Text), Long.MaxValue)
                Dim blnRange = lngFrom >= 0 AndAlso lngFrom > lngTo
                mtxtFrom(intRow).BackColor = If(lngFrom < 0 OrElse blnRange, Color.MistyRose, SystemColors.Window)
                If mtxtTo(intRow) IsNot Nothing Then mtxtTo(intRow).BackColor = If(lngTo < 0 OrElse blnRange, Color.MistyRose, SystemColors.Window)
                If strMsg Is Nothing AndAlso (lngFrom < 0 OrElse lngTo < 0) Then strMsg = gudt項目Data(intRow).mstrMemo1.Trim
                If strMsg Is Nothing AndAlso blnRange Then strMsg = gudt項目Data(intRow).mstrName.Trim.TrimEnd(":"c, "*"c) & "の範囲が逆です。"
            Next
            If strMsg IsNot Nothing OrElse mblnERR_On Then
                CntFP.mcntFPstrMsg = If(strMsg, "")
                CntFP.cntsubFP_Disp(5)
            End If
            mblnERR_On = strMsg IsNot Nothing
        End Sub

        ''' <summary>Takes Fkey to the strip: a key the host turned off is drawn disabled.</summary>
        Public Sub subFkey_Function()
            For intCnt = 1 To 24
                CntFP.mcntFPintF_FUNC(intCnt) = CntFP.mcntFPintF_FUNC(intCnt) AndAlso Fkey(intCnt)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode < Keys.F1 OrElse e.KeyCode > Keys.F12 Then Exit Sub
            e.Handled = True
            subFkey_Down(e.KeyCode - Keys.F1 + If(e.Shift, 13, 1))
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            subFkey_Down(e)
        End Sub

        ''' <summary>An accepted key: 13 first takes another operator number; then Frmプリント範囲_Out.</summary>
        Public Sub subFkey_Down(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Exit Sub
            Dim lng As Long
            If intKey = C_F担当 AndAlso
                Long.TryParse(Trim(InputBox("担当者番号を入力してください。", Text, Format(glngIni担当者, "00000"))), Globalization.NumberStyles.None, Nothing, lng) AndAlso
                lng <= 99999 Then
                glngIni担当者 = lng
                CntHP.mcntHP_NAME(8) = Format(lng, "00000")
                CntHP.mcntHP_Disp()
            End If
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub

        ''' <summary>The store's name from TENPO for the settings' company, "" when absent.</summary>
        Public Function fncTenpo_Nm_Get(ByVal lngTenpo As Long) As String
            Using cmd As New OracleCommand("SELECT NM FROM TENPO WHERE KAISYA = @kaisya AND CD = @cd", mcnnMate)
                cmd.Parameters("@kaisya") = CInt(gobjCommDB.Xml初期設定.Xml会社)
                cmd.Parameters("@cd") = lngTenpo
                Dim rdr = cmd.ExecuteReader()
                fncTenpo_Nm_Get = If(rdr.Read(), rdr.GetString(0), "")
                rdr.Close()
            End Using
        End Function

    End Class

End Namespace
