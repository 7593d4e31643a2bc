Imports BI3

''' <summary>
''' BI3.exe run as its own process, as a user or a scheduled task starts it (the paths that end the
''' process cannot run inside the test host). Dialogs get keys through the X server's XTEST.
''' </summary>
Public Class StartupTests
    Declare Function XOpenDisplay Lib "libX11.so.6" (d As IntPtr) As IntPtr
    Declare Function XStringToKeysym Lib "libX11.so.6" (s As String) As IntPtr
    Declare Function XKeysymToKeycode Lib "libX11.so.6" (d As IntPtr, k As IntPtr) As Integer
    Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (d As IntPtr, k As Integer, down As Integer, t As IntPtr) As Integer
    Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (d As IntPtr, s As Integer, x As Integer, y As Integer, t As IntPtr) As Integer
    Declare Function XFlush Lib "libX11.so.6" (d As IntPtr) As Integer
    Shared ReadOnly Dpy As IntPtr = XOpenDisplay(IntPtr.Zero)
    Const ARGS As String = "#2025/03/01#2025/03/31#BI3#"
    Shared ReadOnly Ini As String = IO.File.ReadAllText(IO.Path.Combine(BinDir, "BI3.ini"))

    ''' <summary>Once a window named psTitle is up (Nothing: at once), keys to the dialog in the middle of the screen.</summary>
    Shared Sub Keys(psTitle As String, ParamArray psKeys() As String)
        Dim sw = Stopwatch.StartNew
        Do While psTitle IsNot Nothing AndAlso sw.ElapsedMilliseconds < 20000
            Dim p = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            If p.StandardOutput.ReadToEnd.Contains("""" & psTitle & """") Then Exit Do
            Threading.Thread.Sleep(200)
        Loop
        Threading.Thread.Sleep(500)
        XTestFakeMotionEvent(Dpy, -1, Screen.PrimaryScreen.Bounds.Width \ 2, Screen.PrimaryScreen.Bounds.Height \ 2, IntPtr.Zero)
        For Each k In psKeys
            Dim c = XKeysymToKeycode(Dpy, XStringToKeysym(k))
            XTestFakeKeyEvent(Dpy, c, 1, IntPtr.Zero) : XTestFakeKeyEvent(Dpy, c, 0, IntPtr.Zero) : XFlush(Dpy)
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Shared Function TempDir() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "bi3-" & Guid.NewGuid.ToString("N"))).FullName
    End Function

    ''' <summary>A copy of the program in a temp folder, with files (name, text, …) added beside it.</summary>
    Shared Function CopyOfProgram(ParamArray psFiles() As String) As String
        Dim d = TempDir()
        For Each s In IO.Directory.GetFiles(BinDir).Where(Function(x) Not x.EndsWith(".log"))
            IO.File.Copy(s, IO.Path.Combine(d, IO.Path.GetFileName(s)))
        Next
        For i = 0 To psFiles.Length - 1 Step 2 : IO.File.WriteAllText(IO.Path.Combine(d, psFiles(i)), psFiles(i + 1)) : Next
        Return d
    End Function

    Shared Function Start(psDir As String, psArg As String, Optional psCwd As String = Nothing) As Process
        Dim psi As New ProcessStartInfo("mono", $"""{psDir}/BI3.exe"" ""{psArg}""") With {.UseShellExecute = False, .WorkingDirectory = If(psCwd, psDir)}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' BI3 is single-instance per user name: an own name keeps a BI3 open elsewhere from taking the run.
        psi.EnvironmentVariables("USER") = "bi3-" & Guid.NewGuid.ToString("N")
        Return Process.Start(psi)
    End Function

    ''' <summary>True when the process ends within 40 s (pressing Enter every second if asked to); else it is killed.</summary>
    Shared Function Ends(p As Process, Optional pbEnter As Boolean = False) As Boolean
        For i = 1 To 40
            If p.WaitForExit(1000) Then Return True
            If pbEnter Then Keys(Nothing, "Return")
        Next
        p.Kill() : Return False
    End Function

    <Fact>
    Sub UnattendedRunSavesTheNamedStoresReportAndEnds_ExitEnds()
        Dim d = TempDir()
        Assert.True(Ends(Start(BinDir, "cmdYNK01" & ARGS & "S02#out.xls", d)))
        Dim rows = MainWindowTests.XlsRows(IO.Path.Combine(d, "out.xls"))
        Assert.Contains(rows, Function(r) r(0) = "店代號:" AndAlso r(1) = "S02")
        Assert.Contains(rows, Function(r) String.Join("|", r.Skip(3).Take(5)) = "PO003|300|宅配|匯款|9981111111")
        Assert.Equal(1, rows.Where(Function(r) r(3).StartsWith("PO")).Count)
        ' The same way, the exit button ends the program.
        Assert.True(Ends(Start(BinDir, "cmdExit" & ARGS & "S01#x.xls", d)))
        IO.Directory.Delete(d, True)
    End Sub

    <Fact>
    Sub StartUpTakesExternalIniAndOneHeadquartersBehindThePassword()
        Dim d = CopyOfProgram("BHQList.txt", "BHQ,總部" & vbLf)
        IO.File.WriteAllText(d & "/BI3R.ini", Ini.Replace("RemoteMode=N", "RemoteMode=Y").Replace("FilePath=", "FilePath=" & d & "/out"))
        IO.Directory.CreateDirectory(d & "/out")
        Dim p = Start(d, "cmdYNK01" & ARGS & "S01#o.xls")
        Keys("BI3", "Return")
        Keys("密碼", "1", "1", "1", "1", "Return")
        Assert.True(Ends(p))
        Assert.Contains(MainWindowTests.XlsRows(d & "/out/o.xls"), Function(r) r(3) = "PO001")
        IO.Directory.Delete(d, True)
    End Sub

    <Fact>
    Sub WrongPasswordOrRefusedHeadquartersEnds()
        Dim d = CopyOfProgram("BI3.ini", Ini.Replace("RemoteMode=N", "RemoteMode=Y"))
        Dim p = Start(d, "cmdYNK01" & ARGS & "S01#o.xls")
        Keys("密碼", "9", "9", "9", "9", "Return")
        Assert.True(Ends(p, True))
        Assert.False(IO.File.Exists(d & "/o.xls"))
        Dim d2 = CopyOfProgram("BHQList.txt", "NOPE,不存在")
        Assert.True(Ends(Start(d2, "cmdYNK01" & ARGS & "S01#o.xls"), True))
        Assert.Contains("無法連線到總部資料庫主機:DRIVER={PostgreSQL Unicode};DATABASE=NOPE;", IO.File.ReadAllText(d2 & "/BI3.log"))
        IO.Directory.Delete(d, True) : IO.Directory.Delete(d2, True)
    End Sub

    <Fact>
    Sub UpdateButtonReplacesTheProgramFromFtp()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start() : Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
        Dim srv = TempDir()
        IO.Directory.CreateDirectory(srv & "/update")
        IO.File.WriteAllText(srv & "/update/BI3.exe", "new build")
        Dim d = CopyOfProgram("BI3.ini", Ini.Replace("Port=2121", "Port=" & port))
        Dim ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m pyftpdlib -i 127.0.0.1 -p {port} -d {srv}") With {.UseShellExecute = False})
        Try
            ' An unattended run clicks the named button during load, here the update button.
            Dim p = Start(d, "cmdUpdateProg" & ARGS & "S01#x.xls"), sw = Stopwatch.StartNew
            Do Until IO.File.Exists(d & "/BI3.exe.bak") OrElse sw.ElapsedMilliseconds > 30000 : Threading.Thread.Sleep(200) : Loop
            Threading.Thread.Sleep(500) : If Not p.HasExited Then p.Kill()
            Assert.Equal("new build", IO.File.ReadAllText(d & "/BI3.exe"))
            Assert.Equal(New IO.FileInfo(BinDir & "/BI3.exe").Length, New IO.FileInfo(d & "/BI3.exe.bak").Length)
            Assert.Contains("程式已更新", IO.File.ReadAllText(d & "/BI3.log"))
        Finally
            ftp.Kill()
        End Try
        IO.Directory.Delete(d, True) : IO.Directory.Delete(srv, True)
    End Sub
End Class
