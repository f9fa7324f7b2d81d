' Stand-ins for the maker's small screens: the password dialog, the master search and the
' summary-detail screen, with the members the program calls.
Imports System.Data.OracleClient

Namespace Global.FrmPassWord
    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer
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
