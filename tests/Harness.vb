Imports System.IO
Imports System.Data.OracleClient
Imports Frmプリント範囲

''' <summary>The common object with the save dialog answered by the test.</summary>
Friend Class TestCommDB
    Inherits clsCommDB.mclsCommDB
    Public mstr選択File As String = ""
    Protected Overrides Function fncファイル名選択() As String
        Return mstr選択File
    End Function
End Class

''' <summary>
''' Runs MT2162B in this process as its start does (Load, Shown, the print-range screen), answers
''' its message boxes and save dialogs, and gives the tests the database.
''' </summary>
Friend Module Harness
    Public ReadOnly Messages As New List(Of String)
    Public CommDB As TestCommDB

    Public ReadOnly Property IniDir As String
        Get
            Return Path.Combine(Application.StartupPath, "INI")
        End Get
    End Property

    Private ReadOnly ser As New Xml.Serialization.XmlSerializer(GetType(clsCommDB.clsXml初期設定))
    Private ReadOnly sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>The settings file as the program reads it: the shipped one, or the run's own (blnRun).</summary>
    Public Function Settings(Optional ByVal blnRun As Boolean = False) As clsCommDB.clsXml初期設定
        Using sr As New StreamReader(If(blnRun, Path.Combine(IniDir, "共通設定.xml"), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "共通設定.xml")), sjis)
            Return ser.Deserialize(sr)
        End Using
    End Function

    ''' <summary>Fresh settings and program values, as a new start has them.</summary>
    Public Sub Reset(Optional ByVal edit As Action(Of clsCommDB.clsXml初期設定) = Nothing)
        Directory.CreateDirectory(IniDir)
        File.Delete(Path.Combine(IniDir, "MT2162B_会計売上詳細表.xml"))
        Dim x = Settings()
        x.XmlCSV_WRITE_PATHLast = Path.GetTempPath()
        If edit IsNot Nothing Then edit(x)
        Using sw As New StreamWriter(Path.Combine(IniDir, "共通設定.xml"), False, sjis)
            ser.Serialize(sw, x)
        End Using
        Messages.Clear()
        CommDB = New TestCommDB
        gobjCommDB = CommDB
        gFrmプリント範囲 = New mFrmプリント範囲
        gobjTenpo = New clsTenpo.mclsTenpo : gobjDbnri = New clsDbnri.mclsDbnri : gobjBunri = New clsBunri.mclsBunri
        gobjBumon = New clsBumon.mclsBumon : gobjTanto = New clsTanto.mclsTanto : gobjSiire = New clsSiire.mclsSiire
        gobjMaker = New clsMaker.mclsMaker : gobjSyohn = New clsSyohn.mclsSyohn : gobjKmf = New clsKmf.mclsKmf
        gobjClass = New clsClass.mclsClass : gobjSname = New clsSname.mclsSname : gobjEigyo = New clsEigyo.mclsEigyo
        gobjRegmf = New clsRegmf.mclsRegmf : gobjSystm = New clsSystm.mclsSystm
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get : gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gdtbMain = New DataTable : gdtbNebik = New DataTable : gdtbSname = New DataTable
    End Sub

    ''' <summary>
    ''' Starts the program; onScreen runs once the print-range screen is shown, then key 1 (終了)
    ''' closes it unless onScreen did; the screen is returned, or the program's own exception raised. Message boxes are answered and their texts kept in Messages.
    ''' </summary>
    Public Function RunProgram(ByVal onScreen As Action(Of mFrmプリント範囲)) As mFrmプリント範囲
        Dim exFailed As Exception = Nothing
        Dim frmScreen = gFrmプリント範囲
        AddHandler frmScreen.Frmプリント範囲_ShownGo,
            Sub() frmScreen.BeginInvoke(Sub()
                                            Try
                                                onScreen(frmScreen)
                                            Catch ex As Exception
                                                exFailed = ex
                                            End Try
                                            If frmScreen.Visible Then frmScreen.CntFP.cntFkey_Down_Chk(1)
                                        End Sub)
        Dim tmr As New Timer With {.Interval = 100}
        Dim dtmEnd = Now.AddSeconds(60)
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If frm.GetType.Name = "MessageBoxForm" Then
                                         Messages.Add(frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm))
                                         frm.Close()
                                     ElseIf Now > dtmEnd Then
                                         frm.Close()
                                     End If
                                 Next
                             End Sub
        ' An exception that the message loop catches would otherwise go unseen.
        Dim exLoop As Exception = Nothing
        Dim hdlThread As Threading.ThreadExceptionEventHandler = Sub(s, e) exLoop = If(exLoop, e.Exception)
        AddHandler Application.ThreadException, hdlThread
        tmr.Start()
        Try
            Main()
        Finally
            tmr.Stop()
            RemoveHandler Application.ThreadException, hdlThread
        End Try
        If exLoop IsNot Nothing Then Throw New Exception("in the program: " & exLoop.Message, exLoop)
        If exFailed IsNot Nothing Then Throw New Exception("on the screen: " & exFailed.Message, exFailed)
        Return frmScreen
    End Function

    ''' <summary>Runs SQL on the program's database, e.g. to lay down a test's own rows.</summary>
    Public Sub Sql(ByVal ParamArray strSQL() As String)
        Using cnn As New OracleConnection(Settings().Xmlオラクル)
            cnn.Open()
            For Each s In strSQL
                Using cmd As New OracleCommand(s, cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>The text of message number intNo as the database holds it.</summary>
    Public Function Msg(ByVal intNo As Integer) As String
        Dim obj As New clsCommDB.mclsCommDB
        obj.mcnnMate.ConnectionString = Settings().Xmlオラクル
        obj.mcnnMate.Open()
        obj.FncGET_MSG(intNo, intNo)
        obj.mcnnMate.Close()
        Return obj.mstrMsg_1
    End Function
End Module
