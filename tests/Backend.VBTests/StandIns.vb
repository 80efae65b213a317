Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Starts the stand-ins that the tests need, once per test run, and stops them at the end.
''' </summary>
Friend Module StandIns

    Private mstrSoapUrl As String

    Friend Function RepositoryRoot() As String
        Dim strDir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strDir, "Backend.slnx"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return strDir
    End Function

    Friend Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>
    ''' Starts the stand-in program of stubs/FOLDER under Mono and waits for its first line.
    ''' </summary>
    Private Sub StartStandIn(ByVal strFolder As String, ByVal strArguments As String, ByVal strReadyPrefix As String)
        Dim strExe = Directory.GetFiles(Path.Combine(RepositoryRoot(), "stubs", strFolder, "bin"), strFolder & ".exe", SearchOption.AllDirectories)(0)
        Dim objProcess = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & strArguments) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() objProcess.Kill()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() objProcess.Kill()
        Dim strLine = objProcess.StandardOutput.ReadLine()
        If strLine Is Nothing OrElse Not strLine.StartsWith(strReadyPrefix) Then Throw New InvalidOperationException(strFolder & " did not start: " & strLine)
    End Sub

    ''' <summary>
    ''' A new Draneza database stand-in over the data file; answers its connection string.
    ''' </summary>
    Friend Function StartDatabase(ByVal strDataFile As String) As String
        Dim intPort = FreePort()
        StartStandIn("DranezaDb", intPort & " """ & strDataFile & """", "Listening ")
        Return "Data Source=127.0.0.1," & intPort & ";User ID=draneza;Password=test;Encrypt=false;Pooling=false"
    End Function

    ''' <summary>
    ''' The POS vendor web service stand-in's URL, over stubs/SoapHost/posdata.xml.
    ''' </summary>
    Friend Function PosServiceUrl() As String
        SyncLock GetType(StandIns)
            If mstrSoapUrl Is Nothing Then
                Dim strHostDir = Path.Combine(RepositoryRoot(), "stubs", "SoapHost")
                Dim intPort = FreePort()
                StartStandIn("SoapHost", intPort & " """ & Path.Combine(strHostDir, "posdata.xml") & """ """ & Path.Combine(strHostDir, "fideliodata.xml") & """", "Serving ")
                mstrSoapUrl = "http://127.0.0.1:" & intPort & "/VendorEPOSWS.asmx"
            End If
            Return mstrSoapUrl
        End SyncLock
    End Function

End Module
