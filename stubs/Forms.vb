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

Namespace Global.cls日付管理
    ''' <summary>The date ranges of a week, closing month, fiscal quarter and fiscal year.</summary>
    Public Class mcls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart４半日付 As Integer
        Public mintEnd４半日付 As Integer
        Public mintStart年日付 As Integer
        Public mintEnd年日付 As Integer

        Public Function Fnc日付範囲取得() As Boolean
            Return False
        End Function

        Public Function Fnc年月範囲取得() As Boolean
            Return False
        End Function
    End Class
End Namespace

