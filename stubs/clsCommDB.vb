' Stand-in for the maker's common library clsCommDB: settings file, database connection, system
' date, messages, error log and the CSV/PDF save dialog, with the members the program calls.
Imports System.IO
Imports System.Text
Imports System.Data.OracleClient

Namespace Global.clsCommDB

    ''' <summary>The common settings, one field per setting the program reads.</summary>
    Public Class clsXml初期設定
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "1"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "1"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "00001"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "1"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = "1"
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "99999"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "1"
        Public XmlTotalPage As String = "0"
    End Class

    Public Class mclsCommDB
        Public Const C_設定File As String = "\INI\共通設定.xml"

        Public mstrPATH As String = ""
        Public Xml初期設定 As New clsXml初期設定
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private ReadOnly mSerializer As New Xml.Serialization.XmlSerializer(GetType(clsXml初期設定))
        Private ReadOnly mShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        Private ReadOnly Property mstr設定File As String
            Get
                Return mstrPATH & C_設定File
            End Get
        End Property

        ''' <summary>Reads the common settings; False when the file is missing or unreadable.</summary>
        Public Function pfc共通開始() As Boolean
            If Not File.Exists(mstr設定File) Then Return False
            Try
                Using sr As New StreamReader(mstr設定File, mShift_JIS)
                    Xml初期設定 = CType(mSerializer.Deserialize(sr), clsXml初期設定)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the common settings back to the file.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstr設定File, False, mShift_JIS)
                mSerializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcDBOpen", "", ex)
                Return False
            End Try
        End Function

        ''' <summary>The database's date and time into mintSYSDATE (yyyymmdd) and mintSYSDATE_Time (hhmmss).</summary>
        Public Function pfcGetSysdate() As Boolean
            Using cmd As New OracleCommand("SELECT DATE_FORMAT(SYSDATE(),'%Y%m%d'), DATE_FORMAT(SYSDATE(),'%H%i%s') FROM DUAL", mcnnMate)
                Dim rdr = cmd.ExecuteReader()
                rdr.Read()
                mintSYSDATE = CInt(rdr.GetString(0))
                mintSYSDATE_Time = CInt(rdr.GetString(1))
                rdr.Close()
            End Using
            Return True
        End Function

        ''' <summary>The text of message (intNo1, intNo2) into mstrMsg_1; False when it is not in the table.</summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            Try
                Using cmd As New OracleCommand("SELECT MSG FROM MSGMF WHERE NO1 = @no1 AND NO2 = @no2", mcnnMate)
                    cmd.Parameters("@no1") = intNo1
                    cmd.Parameters("@no2") = intNo2
                    Dim rdr = cmd.ExecuteReader()
                    Dim blnFound = rdr.Read()
                    If blnFound Then mstrMsg_1 = rdr.GetString(0)
                    rdr.Close()
                    Return blnFound
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Appends one error line to the log under the settings' LOG path.</summary>
        Public Sub psbログ出力ERR(ByVal strPGM As String, ByVal strSQL As String, ByVal ex As Exception)
            Try
                Dim strDir = Xml初期設定.XmlLOG_PATH
                If strDir = "" Then strDir = Path.Combine(mstrPATH, "LOG")
                Directory.CreateDirectory(strDir)
                File.AppendAllText(Path.Combine(strDir, "ERR.log"),
                    Now.ToString("yyyy/MM/dd HH:mm:ss") & "," & strPGM & "," & strSQL & "," &
                    If(ex Is Nothing, "", ex.Message) & vbCrLf, mShift_JIS)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' The save dialog: mintCSV_Write_Status 0 a writable file chosen, 1 cancelled or the file in
        ''' use, 2 the folder does not exist, 9 any other failure.
        ''' </summary>
        Public Function pfcCSV_Write_Main() As Boolean
            Try
                mstrCSV_Write_File_Name = fncファイル名選択()
                If mstrCSV_Write_File_Name = "" Then
                    mintCSV_Write_Status = 1
                    Return False
                End If
                If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                    mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
                End If
                mintCSV_Write_Status = fncCSV_Write_Status(mstrCSV_Write_File_Name)
                If mintCSV_Write_Status = 0 Then mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
            Return mintCSV_Write_Status = 0
        End Function

        ''' <summary>Shows the save dialog; the chosen file name, "" when cancelled.</summary>
        Protected Overridable Function fncファイル名選択() As String
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                dlg.OverwritePrompt = False
                If mstrCSV_Write_Path <> "" AndAlso Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                If dlg.ShowDialog() <> DialogResult.OK Then Return ""
                Return dlg.FileName
            End Using
        End Function

        ''' <summary>The status of a chosen file name, as pfcCSV_Write_Main gives it.</summary>
        Private Function fncCSV_Write_Status(ByVal strFile As String) As Integer
            If Not Directory.Exists(Path.GetDirectoryName(strFile)) Then Return 2
            If File.Exists(strFile) Then
                Try
                    Using fs As New FileStream(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    End Using
                Catch ex As IOException
                    Return 1
                Catch
                    Return 9
                End Try
            End If
            Return 0
        End Function

        ''' <summary>Writes strLine and CRLF to mstrCSV_Write_File_Name in Shift_JIS; blnAppend False starts the file.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGM As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mShift_JIS)
                    sw.Write(strLine & vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGM, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function

    End Class

End Namespace
