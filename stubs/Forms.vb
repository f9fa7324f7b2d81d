' Stand-ins for the maker's small screens: the password dialog, the master search and the
' summary-detail screen, with the members the program calls.
Imports System.Data.OracleClient

Namespace Global.FrmPassWord
    ''' <summary>The password dialog: a masked box; OK or Enter closes it and mintPassWord is the number
    ''' entered (0 when blank, not a number or cancelled). Closing hides it, so it can be shown again.</summary>
    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer
        Private ReadOnly mtxtPassWord As New TextBox With {.PasswordChar = "*"c, .Location = New Point(12, 32), .Width = 236}
        Private ReadOnly mbtnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(173, 62)}

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(260, 96)
            AcceptButton = mbtnOK
            Controls.AddRange({New Label With {.Text = "パスワードを入力してください。", .Location = New Point(12, 10), .AutoSize = True}, mtxtPassWord, mbtnOK})
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If DialogResult <> DialogResult.OK OrElse Not Integer.TryParse(mtxtPassWord.Text, mintPassWord) Then mintPassWord = 0
            mtxtPassWord.Text = ""
            ActiveControl = mtxtPassWord
            MyBase.OnFormClosing(e)
        End Sub
    End Class
End Namespace

Namespace Global.FrmMs_Get
    Public Class mFrmMs_Get
        Inherits Form
        Public mcnnMate As OracleConnection
    End Class
End Namespace

Namespace Global.Frm集計明細
    Public Class mFrm集計明細
        Inherits Form
        Public gcnnMate As OracleConnection
    End Class
End Namespace
