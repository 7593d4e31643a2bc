Imports System.Globalization
Imports System.IO
Imports System.Net

''' <summary>
''' Shared helpers that the forms call unqualified or as bmBase.X.
''' </summary>
Public Module bmBase
    Public gINIFile As String = ""
    Public gLOGFile As String = ""
    Public gCalendar As String = "yyyy/MM/dd"
    ' Scratch SQL text of the report jobs in frmMain.
    Public vSQL As String = ""

    Private Const INI_SECTION As String = "BI3"

    ''' <summary>psA is not used by any caller (always "").</summary>
    Public Sub InitGlobal(psA As String, psPath As String)
        gINIFile = psPath & "\BI3.ini"
        gLOGFile = psPath & "\BI3.log"
        gCalendar = "yyyy/MM/dd"
    End Sub

    ''' <summary>A key of the [BI3] section of gINIFile.</summary>
    Public Function getIni(psKey As String) As String
        Return getIni(gINIFile, INI_SECTION, psKey)
    End Function

    ''' <summary>Plain INI text: section and key names ignore case, the value is all after the first "="; "" when missing.</summary>
    Public Function getIni(psFile As String, psSection As String, psKey As String) As String
        If Not FileExists(psFile) Then Return ""
        Dim sSection As String = "", i As Integer
        For Each s As String In File.ReadAllLines(psFile)
            s = s.Trim
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                sSection = s.Substring(1, s.Length - 2).Trim
            ElseIf String.Equals(sSection, psSection, StringComparison.OrdinalIgnoreCase) Then
                i = s.IndexOf("=")
                If i > 0 AndAlso String.Equals(s.Substring(0, i).Trim, psKey, StringComparison.OrdinalIgnoreCase) Then Return s.Substring(i + 1).Trim
            End If
        Next
        Return ""
    End Function

    ''' <summary>Display text. The project has no translation table, so the text itself.</summary>
    Public Function _T(psText As String, Optional psX As String = "") As String
        Return psText
    End Function

    ''' <summary>A PostgreSQL string literal: 'text' with each ' doubled. The flag's meaning is unknown from the callers; both forms give the same literal.</summary>
    Public Function QuotStr(psText As String, Optional pbX As Boolean = True) As String
        Return "'" & Replace(psText & "", "'", "''") & "'"
    End Function

    ''' <summary>The number in a text or cell (thousands commas allowed); 0 for "", Nothing, DBNull or no number.</summary>
    Public Function ValFS(pValue As Object) As Double
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return 0
        If TypeOf pValue Is String Then Return Val(Replace(pValue, ",", ""))
        Return Val(pValue)
    End Function

    ''' <summary>Money rounding to whole units, halves away from zero.</summary>
    Public Function RoundFS(pValue As Object) As Double
        Return Math.Round(ValFS(pValue), 0, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>Invariant culture, so "/" stays "/".</summary>
    Public Function FormatFS(pValue As Date, psFormat As String) As String
        Return pValue.ToString(psFormat, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Like VB's CDate (e.g. "2025/03/01"); throws on bad input.</summary>
    Public Function CVDate(pValue As String) As Date
        Return CDate(pValue)
    End Function

    ''' <summary>VB's own IsDate (this one shadows it for unqualified calls).</summary>
    Public Function IsDate(pValue As String) As Boolean
        Return Information.IsDate(pValue)
    End Function

    ''' <summary>星期日 … 星期六 for a Date or a date text.</summary>
    Public Function CWeekDay(pDate As Object) As String
        Dim d As Date = If(TypeOf pDate Is Date, pDate, CVDate(pDate))
        Return "星期" & "日一二三四五六".Substring(d.DayOfWeek, 1)
    End Function

    Public Function AddBackslash(psPath As String, psSep As String) As String
        ' An empty path stays empty, so the file name is used as given.
        If psPath = "" OrElse psPath.EndsWith(psSep) Then Return psPath
        Return psPath & psSep
    End Function

    Public Function FileExists(psFile As String) As Boolean
        Return File.Exists(psFile)
    End Function

    ''' <summary>Appends a time-stamped line to psFile (gLOGFile when empty). Never throws.</summary>
    Public Sub WriteLog(psMsg As String, Optional psFile As String = "")
        If psFile = "" Then psFile = gLOGFile
        If psFile = "" Then psFile = App.Path & "\BI3.log"
        Try
            File.AppendAllText(psFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & psMsg & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub WriteErr(ex As Exception, Optional psA As String = "", Optional psSQL As String = "")
        WriteLog(If(psA = "", "", psA & ": ") & ex.ToString & If(psSQL = "", "", vbCrLf & "SQL: " & psSQL))
    End Sub

    ''' <summary>From On Error handlers: logs the current Err and shows it (only logs in an unattended run, where nobody could close the message).</summary>
    Public Sub ErrorProc(psProcName As String)
        Dim s As String = psProcName & ": " & Err.Number & " " & Err.Description
        WriteLog(s)
        If My.Application.FileName = "" Then frmMsg.ShowMsg(s, _T("錯誤"), False)
    End Sub

    ''' <summary>Logs the current Err only (frmMsg itself calls it, so it shows nothing).</summary>
    Public Sub ErrorSave(psProcName As String, psX As String)
        WriteLog(psProcName & ": " & Err.Number & " " & Err.Description & If(psX = "", "", " " & psX))
    End Sub

    Public Sub CCenterForm(pForm As Form)
        Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea
        pForm.StartPosition = FormStartPosition.Manual
        pForm.Location = New Point(r.Left + (r.Width - pForm.Width) \ 2, r.Top + (r.Height - pForm.Height) \ 2)
    End Sub

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    ''' <summary>Waits piSeconds while the windows keep processing events.</summary>
    Public Sub Pause(piSeconds As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew
        While sw.ElapsedMilliseconds < piSeconds * 1000L
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Downloads psExeName from the folder in BI3.ini [FTP] (Host, Port, Folder, User, Password) and
    ''' puts it in place of the program's file in App.Path, the old one kept as .bak. Names are matched
    ''' ignoring case on both sides. Errors are logged and reported, never thrown.
    ''' </summary>
    Public Sub FTPUpdateProg(psExeName As String, pbShowMsg As Boolean)
        Dim sMsg As String
        Try
            Dim sHost As String = getIni(gINIFile, "FTP", "Host")
            If sHost = "" Then Throw New Exception(_T("BI3.ini 未設定 [FTP] Host"))
            Dim sPort As String = getIni(gINIFile, "FTP", "Port")
            Dim sDir As String = getIni(gINIFile, "FTP", "Folder").Trim("/"c)
            Dim sUri As String = "ftp://" & sHost & If(sPort = "", "", ":" & sPort) & "/" & If(sDir = "", "", sDir & "/")
            Dim sUser As String = getIni(gINIFile, "FTP", "User")
            Dim cred As New NetworkCredential(If(sUser = "", "anonymous", sUser), getIni(gINIFile, "FTP", "Password"))

            Dim req As FtpWebRequest = WebRequest.Create(sUri)
            req.Method = WebRequestMethods.Ftp.ListDirectory : req.Credentials = cred
            Dim sNames() As String
            Using rsp As WebResponse = req.GetResponse(), sr As New StreamReader(rsp.GetResponseStream())
                sNames = sr.ReadToEnd.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
            Dim sRemote As String = sNames.Select(Function(s) Path.GetFileName(s.Trim)).FirstOrDefault(Function(s) String.Equals(s, psExeName, StringComparison.OrdinalIgnoreCase))
            If sRemote Is Nothing Then Throw New Exception(_T("更新資料夾中找不到 ") & psExeName & " (" & sUri & ")")

            Dim sLocal As String = Directory.GetFiles(App.Path).Select(Function(s) Path.GetFileName(s)).FirstOrDefault(Function(s) String.Equals(s, psExeName, StringComparison.OrdinalIgnoreCase))
            Dim sFile As String = App.Path & "\" & If(sLocal, sRemote)

            req = WebRequest.Create(sUri & sRemote)
            req.Method = WebRequestMethods.Ftp.DownloadFile : req.Credentials = cred : req.UseBinary = True
            Using rsp As WebResponse = req.GetResponse(), fs As New FileStream(sFile & ".new", FileMode.Create)
                rsp.GetResponseStream().CopyTo(fs)
            End Using

            If File.Exists(sFile) Then
                If File.Exists(sFile & ".bak") Then File.Delete(sFile & ".bak")
                File.Move(sFile, sFile & ".bak")
            End If
            File.Move(sFile & ".new", sFile)
            sMsg = _T("程式已更新，請重新啟動程式: ") & If(sLocal, sRemote)
            WriteLog(sMsg & " <- " & sUri & sRemote)
        Catch ex As Exception
            WriteErr(ex, "FTPUpdateProg")
            sMsg = _T("程式更新失敗: ") & ex.Message
        End Try
        If pbShowMsg Then frmMsg.ShowMsg(sMsg, _T("程式更新"), False)
    End Sub
End Module
