' Stand-in for the maker's function-key strip cntFkeyPanel86: 24 keys in two rows, a message line
' and a progress bar.
Namespace Global.cntFkeyPanel86

    Public Module mdlFkeyEnum_86
    End Module

    Public Class cntFkeyPanel86
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)

        Private ReadOnly mbtnKey(24) As Button
        Private ReadOnly mlblMsg As New Label
        Private ReadOnly mpbr As New ProgressBar

        Public Sub New()
            Me.BackColor = Color.Gainsboro
            For intCnt = 1 To 24
                Dim btn As New Button With {.Tag = intCnt, .Size = New Size(64, 36), .FlatStyle = FlatStyle.Flat, .TabStop = False}
                btn.Location = New Point(4 + ((intCnt - 1) Mod 12) * 66, 26 + ((intCnt - 1) \ 12) * 36)
                AddHandler btn.Click, Sub(s, ev) cntFkey_Down_Chk(CInt(CType(s, Button).Tag))
                mbtnKey(intCnt) = btn
                Controls.Add(btn)
            Next
            mlblMsg.Location = New Point(4, 4) : mlblMsg.Size = New Size(560, 22)
            mpbr.Location = New Point(570, 4) : mpbr.Size = New Size(220, 20)
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For intCnt = 0 To 24
                mcntFPintF_FUNC(intCnt) = False
                mcntFPstrL_NAME(intCnt) = ""
                mcntFPstrB_NAME(intCnt) = ""
                mcntFPcolBColor(intCnt) = Color.LightGray
                mcntFPcolFColor(intCnt) = Color.Black
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1 redraws the keys, 5 shows mcntFPstrMsg, 6 shows the progress mcntFPintPbar(1) of (0).</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For intCnt = 1 To 24
                        With mbtnKey(intCnt)
                            .Text = mcntFPstrL_NAME(intCnt) & vbCrLf & mcntFPstrB_NAME(intCnt)
                            .BackColor = mcntFPcolBColor(intCnt)
                            .ForeColor = mcntFPcolFColor(intCnt)
                            .Enabled = mcntFPintF_FUNC(intCnt)
                            .Visible = mcntFPstrB_NAME(intCnt) <> ""
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbr.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mpbr.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpbr.Maximum))
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down for an enabled key.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

    End Class

End Namespace
