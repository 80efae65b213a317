Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Xml.Serialization
Imports BiDirectionalConnection
Imports Draneza.EPOS.BaseClasses
Imports Draneza.POSMessaging
Imports Draneza.POSMessaging.DranezaPOSMessage
Imports Draneza.POSMessagingClientObjs
Imports Draneza.TMBaseClasses
Imports Xunit

Public Class POSMessagingTests

    ''' <summary>
    ''' Upper bound in milliseconds for every wait in these tests: accepting a client, waiting for
    ''' heartbeats and waiting for a connection to die. A broken expectation then fails an assertion
    ''' after this long instead of hanging the run.
    ''' </summary>
    Private Const WAIT_MS As Integer = 30000

    ''' <summary>
    ''' A messaging server made in the test: accepts clients on loopback and answers heartbeats.
    ''' </summary>
    Friend Class TestServer
        ''' <summary>
        ''' Port 0 makes the operating system pick a free loopback port, so tests running side by
        ''' side never collide; the chosen number is read back through Port.
        ''' </summary>
        Public Listener As New TcpListener(IPAddress.Loopback, 0)
        ''' <summary>
        ''' Incremented with Interlocked because Answer runs on the connection's own thread while
        ''' the test polls this field from its thread.
        ''' </summary>
        Public HeartBeats As Integer

        Public Sub New()
            ' Starting in the constructor makes Port valid at once, so the client can be
            ' configured with it before Accept is called.
            Listener.Start()
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(Listener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        ''' <summary>
        ''' Blocks for one incoming socket, then wraps it in a Connection that hands each request to
        ''' Answer and builds incoming messages as DranezaPOSMessage.
        ''' </summary>
        Public Function Accept() As Connection
            Dim objAccept = Listener.AcceptSocketAsync()
            ' Wait returns False on timeout, so a client that never connects becomes a test
            ' failure rather than a hang.
            Assert.True(objAccept.Wait(WAIT_MS), "no client connected")
            Dim objConnection As New Connection(objAccept.Result, AddressOf Answer, Nothing, Function() New DranezaPOSMessage())
            ' StartThread begins reading from the socket; without it the client's heartbeats would
            ' never reach Answer and HeartBeats would stay at zero.
            objConnection.StartThread()
            Return objConnection
        End Function

        Private Function Answer(ByVal conn As Connection, ByVal request As HttpMessage) As HttpMessage
            ' Only heartbeats are counted, but every request, heartbeat or not, gets a success
            ' reply with an empty body.
            If CType(request, DranezaPOSMessage).MessageType = DranezaPOSMessageTypeEnum.APOSMT_HEARTBEAT Then Interlocked.Increment(HeartBeats)
            Return New DranezaPOSSuccessMessage("")
        End Function
    End Class

    Friend Shared Function WriteIni(ByVal folder As String, ByVal lines As String) As String
        Dim strPath = Path.Combine(folder, "global.ini")
        ' The [Other] section holds a decoy ClientID=wrong ahead of [POSMessaging], so a reader
        ' that ignored section boundaries would pick up the wrong value; lines is appended as
        ' given and must be separated with vbLf.
        File.WriteAllText(strPath, "[Other]" & vbLf & "ClientID=wrong" & vbLf & "[POSMessaging]" & vbLf & lines)
        Return strPath
    End Function

    Friend Shared Function NewFolder() As String
        ' A GUID in "N" format gives each call its own folder, so ini and log files from different
        ' tests never mix.
        Dim strFolder = Path.Combine(Path.GetTempPath(), "posmsg-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    Friend Shared Function ToXml(ByVal obj As Object) As String
        Dim writer As New StringWriter()
        ' Serializing with the runtime type rather than Object makes the root element match the
        ' concrete type the client deserializes.
        Call New XmlSerializer(obj.GetType()).Serialize(writer, obj)
        Return writer.ToString()
    End Function

    Private Shared Function Send(ByVal server As Connection, ByVal type As DranezaPOSMessageTypeEnum, ByVal body As String) As DranezaPOSMessage
        ' Sends one request over the server side of the link and blocks until the client's reply
        ' comes back.
        Return CType(server.EndSendMessage(server.BeginSendMessage(New DranezaPOSMessage(type, body))), DranezaPOSMessage)
    End Function

    <Fact>
    Public Sub NotificationsRaiseTheirEventsAndAreAnswered()
        Dim server As New TestServer()
        Dim folder = NewFolder()
        Dim client As New POSMessagingClientManager()
        Dim received As New List(Of Object)
        ' All five handlers append to one list, so received keeps the order of the notices array
        ' and the indexed assertions below rely on that.
        AddHandler client.OnNotifyMealStatusMS, Sub(aux) received.Add(aux)
        AddHandler client.OnNotifyAdditionalBillOpenedMS, Sub(aux) received.Add(aux)
        AddHandler client.OnNotifyTableBussedMS, Sub(aux) received.Add(aux)
        AddHandler client.OnNotifyTableVacatedMS, Sub(aux) received.Add(aux)
        AddHandler client.OnNotifyDraneza, Sub(message)
                                               ' A message type of "throw" makes the handler raise
                                               ' before Add, which lets the test check that a
                                               ' handler's exception is turned into a failure reply
                                               ' instead of ending the client.
                                               If message.MessageType = "throw" Then Throw New InvalidOperationException("handler broke")
                                               received.Add(message)
                                           End Sub
        ' The ini points the client at this server's port, and the client connects out to it, so
        ' server.Accept below returns that client's link.
        client.StartService(New AppControl(folder, WriteIni(folder, "RemoteHost=127.0.0.1" & vbLf & "RemotePort=" & server.Port & vbLf & "ClosedUserGroup=Site" & vbLf & "ClientID=Till1" & vbLf & "SleepInterval=0")))
        Dim connection = server.Accept()
        Dim locator As New DranezaLocator("SITE1", "RES1")
        Dim table As New Table With {.Number = "12"}

        ' Each entry pairs a message type with the object whose XML becomes the body; the received
        ' entries are later checked by index in this same order.
        Dim notices = {
            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_MEAL_STATUS, CObj(New MealStatusNotificationAux(locator, New MealStatusNotification("B1", "Main", 50)))),
            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_ADDITIONAL_BILL_OPENED, CObj(New BillDetailsAux(locator, New BillDetails("B1", "B2", "Open", table, Date.Today)))),
            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_BUSSED, CObj(New TableBussedDetailsAux(locator, New TableBussedDetails(table, "B1")))),
            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_VACATED, CObj(New TableVacatedDetailsAux(locator, New TableVacatedDetails(table, "B2")))),
            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_DRANEZA_NOTIFICATION, CObj(New DranezaMessage("Info", "Hello")))}
        For Each notice In notices
            Dim reply = Send(connection, notice.Item1, ToXml(notice.Item2))
            Assert.Equal(DranezaPOSMessageTypeEnum.APOSMT_SUCCESS, reply.MessageType)
            Assert.Equal("200", reply.Status)
        Next
        ' Exactly one event per notice, with none raised twice.
        Assert.Equal(5, received.Count)
        Assert.Equal("Main", CType(received(0), MealStatusNotificationAux).MealStatusNotification.MealStatus)
        Assert.Equal("SITE1", CType(received(0), MealStatusNotificationAux).DranezaLocator.SiteIdentifier)
        Assert.Equal("B2", CType(received(1), BillDetailsAux).BillDetails.NewBillingID)
        Assert.Equal("12", CType(received(2), TableBussedDetailsAux).TableBussedDetails.Table.Number)
        Assert.Equal("B2", CType(received(3), TableVacatedDetailsAux).TableVacatedDetails.BillingID)
        Assert.Equal("Hello", CType(received(4), DranezaMessage).MessageContents)

        ' The client does not handle a heartbeat sent to it, so it answers failure; the same
        ' "Client: ProcessRequest: " prefix also wraps a handler's exception message below.
        Dim unknown = Send(connection, DranezaPOSMessageTypeEnum.APOSMT_HEARTBEAT, "")
        Assert.Equal(DranezaPOSMessageTypeEnum.APOSMT_FAILURE, unknown.MessageType)
        Assert.Equal("Client: ProcessRequest: Message type is not recognised", unknown.MessageBody)
        Dim failing = Send(connection, DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_DRANEZA_NOTIFICATION, ToXml(New DranezaMessage("throw", "")))
        Assert.Equal("Client: ProcessRequest: handler broke", failing.MessageBody)
        Dim badXml = Send(connection, DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_MEAL_STATUS, "<not-xml")
        Assert.Equal(DranezaPOSMessageTypeEnum.APOSMT_FAILURE, badXml.MessageType)
        ' Still five: the throwing handler raised before Add, and the unrecognised and malformed
        ' requests raised no event.
        Assert.Equal(5, received.Count)

        ' The client's first heartbeat names it.
        Assert.True(SpinWait.SpinUntil(Function() server.HeartBeats >= 1, WAIT_MS))
        client.Dispose()
        connection.Dispose()
    End Sub

    <Fact>
    Public Sub DroppedLinkIsConnectedAgainAndStopEndsIt()
        Dim server As New TestServer()
        Dim folder = NewFolder()
        Dim client As New POSMessagingClientManager()
        ' No RemoteHost line is given, yet the client still reaches the loopback listener, so its
        ' default host must resolve there.
        client.StartService(New AppControl(folder, WriteIni(folder, "RemotePort=" & server.Port & vbLf & "SleepInterval=0" & vbLf & "LogMode=2")))
        Dim first = server.Accept()
        Assert.True(SpinWait.SpinUntil(Function() server.HeartBeats >= 1, WAIT_MS))
        ' Dropping the server side of the first link makes the client connect again, which is why
        ' a second Accept on the same listener succeeds.
        first.Dispose()
        Dim second = server.Accept()
        ' HeartBeats is shared by both links, so reaching 2 shows the new link carries traffic
        ' after the first one died.
        Assert.True(SpinWait.SpinUntil(Function() server.HeartBeats >= 2, WAIT_MS))

        client.StopService()
        ' StopService has to close the client's end, which the server side sees as its connection
        ' reaching csDead.
        Assert.True(SpinWait.SpinUntil(Function() second.State = ConnectionState.csDead, WAIT_MS))
        Dim log = File.ReadAllText(client.AppControl.LogFilePath)
        Assert.Contains("POS Messaging Client Started.", log)
        Assert.Contains("POS Messaging Client Stopped.", log)
        second.Dispose()
    End Sub

    <Fact>
    Public Sub AppControlReadsItsSectionAndLogsByMode()
        Dim folder = NewFolder()
        Dim control As New AppControl(folder, WriteIni(folder, "RemoteHost=pos.local" & vbLf & "RemotePort=9100" & vbLf & "ClosedUserGroup=Site" & vbLf & "ClientID=Till1" & vbLf & "SleepInterval=250" & vbLf & "LogMode=0"))
        ' All five keys come back from the [POSMessaging] section, with the numeric ones compared
        ' as strings.
        Assert.Equal({"pos.local", "9100", "Site", "Till1", "250"}, {control.RemoteHost, CStr(control.RemotePort), control.ClosedUserGroup, control.ClientID, CStr(control.SleepInterval)})
        control.LogMessage("Test", "essential line", POSMessagingClientManager.MessageType.mtEssential)
        control.LogMessage("Test", "specific line", POSMessagingClientManager.MessageType.mtModeSpecific)
        control.LogMessage("Test", New Exception("debug line"), EventLogEntryType.Warning, POSMessagingClientManager.MessageType.mtDebug)
        Dim log = File.ReadAllText(control.LogFilePath)
        Assert.Contains("essential line", log)
        ' LogMode=0 writes essential lines but drops mode-specific ones.
        Assert.DoesNotContain("specific line", log)

        Dim dataFolder = NewFolder()
        Dim dataControl As New AppControl(dataFolder, WriteIni(dataFolder, "LogMode=1"))
        dataControl.LogMessage("Test", New Exception("specific error"), EventLogEntryType.Warning, POSMessagingClientManager.MessageType.mtModeSpecific)
        dataControl.LogMessage("Test", "debug line", POSMessagingClientManager.MessageType.mtDebug)
        log = File.ReadAllText(dataControl.LogFilePath)
        ' With LogMode=1 a mode-specific exception is written with its entry type before the
        ' message, as "Warning: " plus the exception text, while debug lines are still dropped.
        Assert.Contains("Warning: specific error", log)
        Assert.DoesNotContain("debug line", log)

        Dim silentFolder = NewFolder()
        Dim silent As New AppControl(silentFolder, WriteIni(silentFolder, "LogMode=-1"))
        silent.LogMessage("Test", "essential line", POSMessagingClientManager.MessageType.mtEssential)
        ' LogMode=-1 writes nothing, not even essential lines, so the log file is never created.
        Assert.False(File.Exists(silent.LogFilePath))
    End Sub

End Class
