' Stand-in for the maker's common library clsCommDB (built as clsCommDB.dll beside the program):
' the settings file of the terminal, the database connection, the database clock, message texts,
' the log, and the save dialog and writer of CSV/PDF files.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Data.OracleClient

Namespace clsCommDB

    Public Class mclsCommDB

        ''' <summary>The terminal's settings, read from INI\clsCommDB.xml under mstrPATH.</summary>
        Public Structure XmlInit
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String          ' connection string of the database
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String               ' 1 = write the log of psbログ出力
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String           ' print sequence shown on reports
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xml週開始曜日 As String        ' first day of the week: 1 = Sunday … 7 = Saturday
            Dim Xmlプリンター As String
            Dim Xml合計検証 As String
            Dim Xml複数実行 As String
            Dim Xml履歴実行 As String
            Dim XmlMATE As String
            Dim Xml発仕分配 As String
            Dim Xml伝票変更Pass As String
            Dim Xml伝票削除Pass As String
            Dim Xml下代表示 As String
        End Structure

        Public Xml初期設定 As XmlInit
        Public mstrPATH As String = ""
        Public mcnnMate As New OracleConnection
        Public gintSYS_TYPE As Integer = 0               ' 1 = ASP mode; this terminal runs in normal mode
        Public mbln起動終了No_Log As Boolean = False     ' True = no start/end lines in the log
        Public mintPrintSEQ_999 As Integer

        Public mstrMsg_1 As String = ""
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        ''' <summary>0 ready, 1 dialog cancelled, 2 file open in another program, 9 any other failure.</summary>
        Public mintCSV_Write_Status As Integer

        Private ReadOnly mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly mserializer As New XmlSerializer(GetType(XmlInit))

        Private ReadOnly Property mstrIniFile As String
            Get
                Return Path.Combine(mstrPATH, "INI", "clsCommDB.xml")
            End Get
        End Property

        ''' <summary>A folder of the settings, taken from the program folder when it is relative.</summary>
        Private Function fncFolder(ByVal strFolder As String) As String
            Return Path.Combine(mstrPATH, If(strFolder, ""))
        End Function

        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using reader As New StreamReader(mstrIniFile, mShift_JIS)
                    Xml初期設定 = CType(mserializer.Deserialize(reader), XmlInit)
                End Using
                mintPrintSEQ_999 = CInt(Val(Xml初期設定.XmlPrintNo))
            Catch ex As Exception
                Return False
            End Try
            If Not mbln起動終了No_Log Then psbログ出力("開始")
            Return True
        End Function

        Public Sub psb共通終了()
            If Not mbln起動終了No_Log Then psbログ出力("終了")
            Using writer As New StreamWriter(mstrIniFile, False, mShift_JIS)
                mserializer.Serialize(writer, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("clsCommDB", "DB OPEN", ex)
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim cmd As New OracleCommand("SELECT TO_CHAR(CURRENT_TIMESTAMP,'YYYYMMDD') AS D, TO_CHAR(CURRENT_TIMESTAMP,'HH24MISS') AS T FROM DUAL", mcnnMate)
            Using reader As OracleDataReader = cmd.ExecuteReader()
                reader.Read()
                mintSYSDATE = CInt(reader("D"))
                mintSYSDATE_Time = CInt(reader("T"))
            End Using
        End Sub

        ''' <summary>Reads message text (a, b) of the message table into mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            Dim cmd As New OracleCommand("SELECT MSG1 FROM MESSAGE WHERE CD1 = :CD1 AND CD2 = :CD2", mcnnMate)
            cmd.Parameters.AddWithValue("CD1", intNo1)
            cmd.Parameters.AddWithValue("CD2", intNo2)
            Try
                Dim objMsg As Object = cmd.ExecuteScalar()
                If objMsg Is Nothing OrElse IsDBNull(objMsg) Then Return False
                mstrMsg_1 = CStr(objMsg)
                Return True
            Catch ex As Exception
                psbログ出力ERR("clsCommDB", "FncGET_MSG", ex)
                Return False
            End Try
        End Function

        Private Sub subLog(ByVal strText As String)
            Dim strFolder As String = fncFolder(Xml初期設定.XmlLOG_PATH)
            Directory.CreateDirectory(strFolder)
            File.AppendAllText(Path.Combine(strFolder, Format(Now, "yyyyMMdd") & ".log"),
                               Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strText & vbCrLf, mShift_JIS)
        End Sub

        Public Sub psbログ出力(ByVal strText As String)
            If Xml初期設定.XmlLOG = "1" Then subLog(strText)
        End Sub

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strText As String, ByVal ex As Exception)
            subLog("ERR," & strPGMID & "," & strText & If(ex Is Nothing, "", "," & ex.Message))
        End Sub

        ''' <summary>
        ''' Asks for the file to write with a save dialog, and sets mstrCSV_Write_File_Name, its folder
        ''' mstrCSV_Write_Path and mintCSV_Write_Status.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = Directory.CreateDirectory(fncFolder(mstrCSV_Write_Path)).FullName
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Return
                    End If
                    mstrCSV_Write_File_Name = dlg.FileName
                End Using
                If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                    mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk.ToLower
                End If
                mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = If(fncOpenElsewhere(mstrCSV_Write_File_Name), 2, 0)
            Catch ex As Exception
                psbログ出力ERR("clsCommDB", "pfcCSV_Write_Main", ex)
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>True when a program holds the file open (this one, or another process on this machine).</summary>
        Private Function fncOpenElsewhere(ByVal strFile As String) As Boolean
            If Not File.Exists(strFile) Then Return False
            Try
                Using New FileStream(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
            Catch ex As IOException
                Return True
            End Try
            Dim strFull As String = Path.GetFullPath(strFile)
            For Each strFd As String In Directory.GetDirectories("/proc")
                If Not IsNumeric(Path.GetFileName(strFd)) Then Continue For
                Try
                    For Each strLink As String In Directory.GetFiles(Path.Combine(strFd, "fd"))
                        If fncLinkTarget(strLink) = strFull Then Return True
                    Next
                Catch ex As Exception
                    ' a process that ended or is not ours to read
                End Try
            Next
            Return False
        End Function

        Private Function fncLinkTarget(ByVal strLink As String) As String
            Dim buf(4095) As Byte
            Dim intLen As Integer = readlink(strLink, buf, buf.Length)
            If intLen <= 0 Then Return ""
            Return System.Text.Encoding.UTF8.GetString(buf, 0, intLen)
        End Function

        <System.Runtime.InteropServices.DllImport("libc", SetLastError:=True)>
        Private Shared Function readlink(ByVal path As String, ByVal buf() As Byte, ByVal bufsiz As Integer) As Integer
        End Function

        ''' <summary>
        ''' Writes the text in Shift_JIS to mstrCSV_Write_File_Name as lines, starting the file afresh
        ''' when blnAppend is False.
        ''' </summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using writer As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mShift_JIS)
                    writer.Write(strText)
                    If Not strText.EndsWith(vbCrLf) Then writer.Write(vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, "pfcCSV_Write_Item", ex)
                Return False
            End Try
        End Function

    End Class

End Namespace
