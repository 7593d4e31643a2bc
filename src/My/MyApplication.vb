' Runs application startup and shutdown. Startup picks the settings file, reads a default
' connection string from its PARAM/GCNT entry, loads an optional list of headquarters IDs and
' names, lets the user choose one, and connects through BHQ.Open. The chosen ID replaces "BHQ"
' after an equals sign in the connection string. A failed connection, a cancelled password prompt
' or a wrong password in remote mode ends the process. Shutdown closes the shared connection and
' ignores any error.
Option Strict Off

Imports System.Text
Imports System.IO

Namespace My
Partial Friend Class MyApplication
    Public Property BHQ_ID As String = "BHQ"
    Public Property BHQ_Name As String = ""
    Private mList As New List(Of KeyValuePair(Of String, String))
    Private msDefCntString As String = ""

    Public ReadOnly Property BHQList As List(Of KeyValuePair(Of String, String))
        Get
            Return mList
        End Get
    End Property

    Public Property FileName As String
    Public Property MailAddress As String

    ''' <summary>
    ''' Errors are swallowed, including the case where cnt is Nothing because startup never
    ''' connected.
    ''' </summary>
    Private Sub MyApplication_Shutdown(sender As Object, e As System.EventArgs) Handles Me.Shutdown
        Try
            BI3.BHQ.cnt.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each nonblank line is "ID" or "ID,Name". The name falls back to the ID when it is missing or
    ''' empty, and lines with an empty ID are skipped, so "A01," adds (A01, A01). A read error is
    ''' logged and the entries read so far are kept.
    ''' </summary>
    Private Sub GetBHQList(psFile As String)
        If bmBase.FileExists(psFile) = False Then Exit Sub
        Dim sr As StreamReader = Nothing
        Dim ss As String
        Dim ws() As String
        Dim sID As String, sName As String

        Try
            sr = New StreamReader(psFile, Encoding.Default)
            ss = ""
            While Not sr.EndOfStream
                ss = sr.ReadLine()
                If ss = "" Then Continue While
                ws = Split(ss, ",")
                sID = ws(0) : sName = ""
                If ws.Count = 1 Then
                    sName = sID
                Else
                    sName = ws(1)
                End If
                If sName = "" Then sName = sID
                If sID <> "" Then mList.Add(New KeyValuePair(Of String, String)(sID, sName))
            End While
        Catch ex As Exception
            bmBase.WriteLog("讀入BHQ系列檔(BHQList.txt)錯誤")
        End Try

        ' Closing sits in its own Try so that a reader which never opened, with sr still Nothing,
        ' does not raise.
        Try
            sr.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' psCntString is set to the default first, so it still holds the unchanged default when False
    ''' is returned for an empty list or a cancelled choice.
    ''' </summary>
    Public Function SelectBHQ(ByRef psCntString As String) As Boolean
        psCntString = msDefCntString

        If mList.Count = 0 Then Return False
        Dim sID As String = ""
        Select Case mList.Count
            Case 1
                BHQ_ID = mList.Item(0).Key
                BHQ_Name = mList.Item(0).Value
            Case Else
                If fmCombo.SelectItem(sID, mList, "請選擇要連接的系列別") = True Then
                    BHQ_ID = sID
                    BHQ_Name = fmCombo.SelectedValue
                Else
                    Return False
                End If
        End Select

        ' Replace changes every "=BHQ", so with ID A01 "DATABASE=BHQ;" becomes "DATABASE=A01;".
        ' Any other value that starts with BHQ after "=" is changed too.
        psCntString = Replace(msDefCntString, "=BHQ", "=" & BHQ_ID)
        Return True
    End Function

    Private Sub MyApplication_Startup(ByVal Sender As Object, ByVal E As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        InitGlobal("", App.Path)

        BHQ_ID = "BHQ" : BHQ_Name = getIni("CustName")

        Dim sFile As String
        Dim s As String
        sFile = App.Path & "\BI3R.ini"
        If FileExists(sFile) Then
            s = _T("請問是否使用外部網路連線?")
            ' Answering yes makes later getIni(gINIFile, ...) reads use BI3R.ini, so this must
            ' happen before GCNT is read below.
            If frmMsg.Sure(s, App.Title, "是", "否") Then
                gINIFile = sFile
            End If
        End If

        Dim sCnt As String

        msDefCntString = getIni(gINIFile, "PARAM", "GCNT")
        sCnt = msDefCntString

        sFile = App.Path & "\BHQList.txt"
        If FileExists(sFile) Then GetBHQList(sFile)

        ' The result is ignored: on False sCnt keeps the default and the connection still goes
        ' ahead with it.
        SelectBHQ(sCnt)
        ConnectBHQ(sCnt)
    End Sub

    Public Sub ConnectBHQ(psCntString As String)
        ' End stops the whole application at once when the connection fails.
        If BHQ.Open(psCntString) = False Then End
        Dim sRemoteMode As String = getIni("RemoteMode").ToUpper

        If sRemoteMode = "Y" Then
            Dim sPWD As String, s1 As String
            sPWD = BHQ.cnt.Param("BI3PWD")

            ' The stored password is upper-cased and compared exactly with the typed input, so the
            ' input must be typed in upper case. An empty parameter falls back to a fixed default.
            If sPWD = "" Then sPWD = "1111" Else sPWD = sPWD.ToUpper

            s1 = ""
            If frmANumKey.ShowInput2(s1, "請輸入密碼", "") = False Then End
            If s1 <> sPWD Then frmMsg.ShowMsg(_T("密碼錯誤"), "", False) : End
        End If
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal Sender As Object, ByVal E As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        WriteErr(E.Exception)
    End Sub
End Class
End Namespace
