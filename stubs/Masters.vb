' Stand-in for the maker's master classes (clsSname, clsRegmf, clsSystm and the masters that only
' take a connection): the called members, reading the tables of db/.
Imports System.Data.OracleClient

Namespace Global.clsMaster

    ''' <summary>What every master class holds: the shared connection and common object.</summary>
    Public Class mclsMaster
        Public mcnnMate As OracleConnection
        Public Property mobjcommDB As clsCommDB.mclsCommDB
    End Class

End Namespace

Namespace Global.clsTenpo
    Public Class mclsTenpo
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsDbnri
    Public Class mclsDbnri
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsBunri
    Public Class mclsBunri
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsBumon
    Public Class mclsBumon
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsTanto
    Public Class mclsTanto
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsSiire
    Public Class mclsSiire
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsMaker
    Public Class mclsMaker
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsSyohn
    Public Class mclsSyohn
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsKmf
    Public Class mclsKmf
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsClass
    Public Class mclsClass
        Inherits clsMaster.mclsMaster
    End Class
End Namespace
Namespace Global.clsEigyo
    Public Class mclsEigyo
        Inherits clsMaster.mclsMaster
    End Class
End Namespace

Namespace Global.clsSname
    Public Structure udtSNAME
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mdecVALUE1 As Decimal
    End Structure

    Public Class mclsSname
        Inherits clsMaster.mclsMaster
        Public mudtSNAME(0) As udtSNAME
        Public mintKaisya As Integer

        Public Sub subその他名_Clear_All()
            ReDim mudtSNAME(0)
        End Sub

        Public Function fncその他名_get() As Boolean
            Return False
        End Function

        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return False
        End Function
    End Class
End Namespace

Namespace Global.clsSystm
    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public Class mclsSystm
        Inherits clsMaster.mclsMaster
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        Public Function fncシステム_get() As Boolean
            Return False
        End Function
    End Class
End Namespace

Namespace Global.clsRegmf
    Public Structure udtREGMF
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintCD As Integer
        Public mstrNM As String
    End Structure

    Public Class mclsRegmf
        Inherits clsMaster.mclsMaster
        Public mudtREGMF(0) As udtREGMF
        Public mintKaisya As Integer

        Public Function fncレジ集配信_get() As Boolean
            Return False
        End Function

        Public Function FncREGMF_DataTable_Get_1(ByVal dtb As DataTable, ByVal blnRegno As Boolean, ByVal blnTenpo As Boolean, ByVal blnAll As Boolean,
                                                 ByVal strTenpoFrom As String, ByVal strTenpoTo As String, ByVal strRegFrom As String, ByVal strRegTo As String) As Boolean
            Return False
        End Function
    End Class
End Namespace
