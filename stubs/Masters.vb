' Stand-in for the maker's master classes (clsSname, clsRegmf, clsSystm and the masters that only
' take a connection): the called members, reading the tables of db/.
Imports System.Data.OracleClient

Namespace Global.clsMaster

    ''' <summary>What every master class holds: the shared connection and common object.</summary>
    Public Class mclsMaster
        Public mcnnMate As OracleConnection
        Public Property mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' Runs a SELECT whose values are @p0, @p1 … and gives its rows; Nothing (and a log line)
        ''' when it fails.
        ''' </summary>
        Protected Function fncSelect(ByVal strSQL As String, ByVal ParamArray objValue() As Object) As DataTable
            Try
                Using cmd As New OracleCommand(strSQL, mcnnMate)
                    For i = 0 To objValue.Length - 1
                        cmd.Parameters("@p" & i) = objValue(i)
                    Next
                    Dim dtb As New DataTable
                    Dim rdr = cmd.ExecuteReader()
                    dtb.Load(rdr)
                    rdr.Close()
                    Return dtb
                End Using
            Catch ex As Exception
                If mobjcommDB IsNot Nothing Then mobjcommDB.psbログ出力ERR(Me.GetType().Name, strSQL, ex)
                Return Nothing
            End Try
        End Function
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

        ''' <summary>The row of the key in mudtSNAME(0) (KAISYA, MAIN, SUB): True and its VALUE1 when found.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim dtb = fncSelect("SELECT VALUE1 FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2",
                                    .mintKAISYA, .mintMAIN, .mlngSUB)
                If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then Return False
                .mdecVALUE1 = CDec(dtb.Rows(0)("VALUE1"))
            End With
            Return True
        End Function

        ''' <summary>Adds MAIN, SUB and NM of every row of company mintKaisya to dtb (the caller made the columns).</summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Dim dtbSname = fncSelect("SELECT MAIN, SUB, NM FROM SNAME WHERE KAISYA = @p0", mintKaisya)
            If dtbSname Is Nothing Then Return False
            For Each drw As DataRow In dtbSname.Rows
                dtb.Rows.Add(CInt(drw("MAIN")), CLng(drw("SUB")), CStr(drw("NM")))
            Next
            Return True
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

        ''' <summary>期首 month (HAJIME) and 締日 (SIME) of company mudtSYSTM(0).mintKAISYA; True when found.</summary>
        Public Function fncシステム_get() As Boolean
            With mudtSYSTM(0)
                Dim dtb = fncSelect("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", .mintKAISYA)
                If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then Return False
                .mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
                .mintSIME = CInt(dtb.Rows(0)("SIME"))
            End With
            Return True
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

        ''' <summary>The register of the key in mudtREGMF(0) (KAISYA, TENPO, CD): True and its name when found.</summary>
        Public Function fncレジ集配信_get() As Boolean
            With mudtREGMF(0)
                Dim dtb = fncSelect("SELECT NM FROM REGMF WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2",
                                    .mintKAISYA, .mintTENPO, .mintCD)
                If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then Return False
                .mstrNM = CStr(dtb.Rows(0)("NM"))
            End With
            Return True
        End Function

        ''' <summary>
        ''' Adds to dtb (key TENPO, REGNO) a row for each register of company mintKaisya in the store and
        ''' register ranges (blnRegno), for each store of those registers with REGNO 9999 (blnTenpo) and
        ''' TENPO 99999 / REGNO 9999 (blnAll), so that registers without sales get a page too. Rows
        ''' already in dtb are left as they are.
        ''' </summary>
        Public Function FncREGMF_DataTable_Get_1(ByVal dtb As DataTable, ByVal blnRegno As Boolean, ByVal blnTenpo As Boolean, ByVal blnAll As Boolean,
                                                 ByVal strTenpoFrom As String, ByVal strTenpoTo As String, ByVal strRegFrom As String, ByVal strRegTo As String) As Boolean
            Dim dtbReg = fncSelect("SELECT TENPO, CD FROM REGMF WHERE KAISYA = @p0 AND TENPO BETWEEN @p1 AND @p2" &
                                   " AND CD BETWEEN @p3 AND @p4",
                                   mintKaisya, Val(strTenpoFrom), Val(strTenpoTo), Val(strRegFrom), Val(strRegTo))
            If dtbReg Is Nothing Then Return False
            For Each drw As DataRow In dtbReg.Rows
                If blnRegno Then subRow_Add(dtb, drw("TENPO"), drw("CD"))
                If blnTenpo Then subRow_Add(dtb, drw("TENPO"), 9999)
                If blnAll Then subRow_Add(dtb, 99999, 9999)
            Next
            Return True
        End Function

        ''' <summary>Adds the row (intTenpo, intRegno) with its other columns at their defaults, unless dtb has it.</summary>
        Private Shared Sub subRow_Add(ByVal dtb As DataTable, ByVal intTenpo As Integer, ByVal intRegno As Integer)
            If dtb.Rows.Find(New Object() {intTenpo, intRegno}) IsNot Nothing Then Return
            Dim drw = dtb.NewRow()
            drw("TENPO") = intTenpo
            drw("REGNO") = intRegno
            dtb.Rows.Add(drw)
        End Sub
    End Class
End Namespace
