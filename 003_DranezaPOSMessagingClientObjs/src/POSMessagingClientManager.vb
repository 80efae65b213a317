' Keeps a TCP connection to a remote POS messaging server open on a background thread,
' reconnecting whenever it drops, and turns the notifications received over it into typed events.
' StartService stores the AppControl and starts InitiateMessaging. That loop resolves the host,
' connects, and gives the socket to a Connection together with callbacks into this class:
' ProcessNotification, CreateHeartBeat, CreateNewMessage, ConnectionError and StopRequested.
' ProcessNotification deserialises each message body by its type, raises the matching event and
' returns a success or failure reply. StartService must run first because every other member uses
' mobjAppControl, and the shared stop flag set by StopService or Dispose ends the loop.
#Region ".NET Imports"
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
#End Region

#Region "Draneza Framework Imports"
Imports Draneza.POSMessaging
Imports Draneza.POSMessaging.DranezaPOSMessage
Imports Draneza.TMBaseClasses
#End Region

#Region "PELLELIA Framework Imports"
Imports BiDirectionalConnection
Imports PELLELIALogger.LoggerModule
#End Region

Public Class POSMessagingClientManager
    Implements IDisposable

    ''' <summary>
    ''' Supplies the remote host, port, sleep interval, client identifiers and logging; it stays
    ''' Nothing until StartService runs.
    ''' </summary>
    Private mobjAppControl As AppControl
    Private mobjMessagingThread As Thread
    ''' <summary>
    ''' Cleared by StartService and set by StopService. It is polled by the reconnect loop and
    ''' BrokenSleep, and the Connection reads it through StopRequested.
    ''' </summary>
    Private mblnStopRequested As Boolean

    ''' <summary>
    ''' Each event is raised synchronously inside ProcessNotification. An exception thrown by a
    ''' handler is caught there and returned to the server as a failure reply.
    ''' </summary>
    Public Delegate Sub OnNotifyMealStatusMSEventHandler(ByVal MealStatusNotificationAux As MealStatusNotificationAux)
    Public Event OnNotifyMealStatusMS As OnNotifyMealStatusMSEventHandler

    Public Delegate Sub OnNotifyAdditionalBillOpenedMSEventHandler(ByVal BillDetailsAux As BillDetailsAux)
    Public Event OnNotifyAdditionalBillOpenedMS As OnNotifyAdditionalBillOpenedMSEventHandler

    Public Delegate Sub OnNotifyTableVacatedMSEventHandler(ByVal TableVacatedDetailsAux As TableVacatedDetailsAux)
    Public Event OnNotifyTableVacatedMS As OnNotifyTableVacatedMSEventHandler

    Public Delegate Sub OnNotifyTableBussedMSEventHandler(ByVal TableBussedDetailsAux As TableBussedDetailsAux)
    Public Event OnNotifyTableBussedMS As OnNotifyTableBussedMSEventHandler

    Public Delegate Sub OnNotifyDranezaEventHandler(ByVal DranezaMessage As DranezaMessage)
    Public Event OnNotifyDraneza As OnNotifyDranezaEventHandler

    Public Enum LogMode
        lmNoLog = -1
        lmLogErrors = 0
        lmLogData = 1
        lmDebug = 2
    End Enum

    ''' <summary>
    ''' Passed to LogMessage as a verbosity class: mtEssential for start, stop and connection
    ''' errors, mtModeSpecific for caught exceptions, and mtDebug for per-message and connect
    ''' traces.
    ''' </summary>
    Public Enum MessageType
        mtEssential = 0
        mtModeSpecific = 1
        mtDebug = 2
    End Enum

    ''' <summary>
    ''' Clearing the flag first lets the service start again after StopService. The AppControl is
    ''' stored before the thread starts because InitiateMessaging reads it at once.
    ''' </summary>
    Public Sub StartService(ByVal objAppControl As AppControl)

        Try

            mblnStopRequested = False

            Me.mobjAppControl = objAppControl

            mobjMessagingThread = New Thread(AddressOf InitiateMessaging)
            mobjMessagingThread.Start()

            mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "POS Messaging Client Started.", MessageType.mtEssential)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Only sets the flag and does not wait for the thread. The loop notices within about one
    ''' BrokenSleep tick and disposes the connection itself, so the "Stopped" log line is written
    ''' before that happens.
    ''' </summary>
    Public Sub StopService()

        mblnStopRequested = True

        If Not mobjAppControl Is Nothing Then
            mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "POS Messaging Client Stopped.", MessageType.mtEssential)
        End If


    End Sub

    ''' <summary>
    ''' Called by the Connection to build a heartbeat from the closed user group and client ID, with
    ''' HttpMessageError as its error callback. If the constructor throws, the result is never
    ''' assigned and the function returns Nothing after logging.
    ''' </summary>
    Public Function CreateHeartBeat() As HttpMessage

        Try

            Dim objDranezaPOSHeartBeat As New DranezaPOSHeartBeat(mobjAppControl.ClosedUserGroup, _
                                                                    mobjAppControl.ClientID, _
                                                                    New HttpMessageError(AddressOf HttpMessageError))

            CreateHeartBeat = objDranezaPOSHeartBeat

            mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "Heartbeat sent for: " + objDranezaPOSHeartBeat.FullyQualifiedClientName, MessageType.mtDebug)

        Catch ex As Exception

            mobjAppControl.LogMessage("Draneza POS Client Messaging Service", ex, EventLogEntryType.Warning, MessageType.mtModeSpecific)

        End Try

    End Function

    ''' <summary>
    ''' Passed to the Connection as its message factory; each call returns a new DranezaPOSMessage.
    ''' </summary>
    Public Function CreateNewMessage() As HttpMessage
        Return New DranezaPOSMessage
    End Function

    ''' <summary>
    ''' Lets the Connection see the same stop flag that ends the reconnect loop.
    ''' </summary>
    Public Function StopRequested() As Boolean
        Return mblnStopRequested
    End Function

    ''' <summary>
    ''' The Connection calls this for each inbound message. Its return value is the reply, and the
    ''' method never lets an exception escape.
    ''' </summary>
    Public Overridable Function ProcessNotification(ByVal objConnection As Connection, _
                                                    ByVal objHttpMessage As HttpMessage) As HttpMessage

        'This and the other functions could use passed delegates to perform the functionality for clients

        Dim objDranezaPOSSuccessMessage As DranezaPOSSuccessMessage
        Dim objDranezaPOSFailureMessage As DranezaPOSFailureMessage

        Try

            Dim strMessageBody As String = ""

            mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "Processing Request from Server.", MessageType.mtDebug)

            ' A message that is not a DranezaPOSMessage fails the cast. It is caught below and
            ' answered with a failure message.
            With CType(objHttpMessage, DranezaPOSMessage)

                strMessageBody = .MessageBody

                mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "Received a Notification: " + strMessageBody, MessageType.mtDebug)

                ' Each case deserialises the body with the same type code and casts the result to
                ' that event's argument type. For example, an APOSMT_NOTIFY_TABLE_BUSSED body
                ' becomes a TableBussedDetailsAux and raises OnNotifyTableBussedMS. A cast that
                ' does not match throws and produces a failure reply.
                Select Case .MessageType

                    Case DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_ADDITIONAL_BILL_OPENED

                        RaiseEvent OnNotifyAdditionalBillOpenedMS(CType(NotificationMessaging.FromXMLString(DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_ADDITIONAL_BILL_OPENED, strMessageBody), BillDetailsAux))

                    Case DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_MEAL_STATUS

                        RaiseEvent OnNotifyMealStatusMS(CType(NotificationMessaging.FromXMLString(DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_MEAL_STATUS, strMessageBody), MealStatusNotificationAux))

                    Case DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_BUSSED

                        RaiseEvent OnNotifyTableBussedMS(CType(NotificationMessaging.FromXMLString(DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_BUSSED, strMessageBody), TableBussedDetailsAux))

                    Case DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_VACATED

                        RaiseEvent OnNotifyTableVacatedMS(CType(NotificationMessaging.FromXMLString(DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_VACATED, strMessageBody), TableVacatedDetailsAux))

                    Case DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_DRANEZA_NOTIFICATION

                        RaiseEvent OnNotifyDraneza(CType(NotificationMessaging.FromXMLString(DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_DRANEZA_NOTIFICATION, strMessageBody), DranezaMessage))

                    ' An unknown type produces the reply text "Client: ProcessRequest: Message
                    ' type is not recognised".
                    Case Else

                        Throw New ApplicationException("Message type is not recognised")

                End Select

            End With

            ' Success is replied, with an empty body, only after the event handler has returned.
            objDranezaPOSSuccessMessage = New DranezaPOSSuccessMessage("")

            Return objDranezaPOSSuccessMessage

        Catch ex As Exception

            mobjAppControl.LogMessage("Draneza POS Client Messaging Service", ex, EventLogEntryType.Warning, MessageType.mtModeSpecific)

            objDranezaPOSFailureMessage = New DranezaPOSFailureMessage("Client: ProcessRequest: " + ex.Message)

            Return objDranezaPOSFailureMessage

        End Try

    End Function

    ''' <summary>
    ''' Runs on its own thread. Each pass either reconnects or just waits, and the only way out is
    ''' the Exit Do taken when the stop flag is seen.
    ''' </summary>
    Private Sub InitiateMessaging()

        Dim objConnection As Connection
        Dim objSocket As Socket = Nothing

        Do While True

            Try

                If mblnStopRequested Then

                    If Not objConnection Is Nothing Then
                        objConnection.Dispose()
                    End If

                    Exit Do

                Else

                    ' Or evaluates both sides, while each OrElse guards its null check. A socket
                    ' that is still connected but whose Connection reports csDead still triggers a
                    ' full reconnect.
                    If (objSocket Is Nothing OrElse Not objSocket.Connected) _
                        Or (objConnection Is Nothing OrElse objConnection.State = ConnectionState.csDead) Then

                        mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "Connecting to Server.", MessageType.mtDebug)

                        ' The dropped connection and its socket, or a socket that failed to connect,
                        ' are closed before they are replaced.
                        If Not objConnection Is Nothing Then objConnection.Dispose()
                        If Not objSocket Is Nothing Then objSocket.Close()

                        objSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

                        ' The socket is IPv4, so the first IPv4 address from DNS is used.
                        Dim ipaHostIpAddress As IPAddress = Array.Find(Dns.GetHostEntry(mobjAppControl.RemoteHost).AddressList, Function(ipa) ipa.AddressFamily = AddressFamily.InterNetwork)
                        Dim intPort As Integer = mobjAppControl.RemotePort
                        Dim ipepEndPoint As New IPEndPoint(ipaHostIpAddress, intPort)

                        objSocket.Connect(ipepEndPoint)

                        ' The Connection receives this class's callbacks and begins its own work
                        ' only when StartThread is called.
                        objConnection = New Connection(objSocket, _
                                                       New ProcessRequestDelegate(AddressOf Me.ProcessNotification), _
                                                       New CreateHeartBeatDelegate(AddressOf Me.CreateHeartBeat), _
                                                       New CreateNewMessage(AddressOf Me.CreateNewMessage), _
                                                       New ConnectionError(AddressOf Me.ConnectionError), _
                                                       New StopRequested(AddressOf Me.StopRequested))

                        objConnection.StartThread()

                        mobjAppControl.LogMessage("Draneza POS Client Messaging Service", "Connected to Server.", MessageType.mtDebug)

                    End If

                    ' The interval between connection health checks. A stop request cuts it short.
                    BrokenSleep(mobjAppControl.SleepInterval)

                End If

            Catch ex As Exception

                ' DNS, connect and Connection failures are logged at debug level, and the
                ' connection is disposed. The next pass closes the socket if it is no longer
                ' connected, then builds both again.
                mobjAppControl.LogMessage("Draneza Client Messaging Service", ex, EventLogEntryType.Warning, MessageType.mtDebug)

                If Not objConnection Is Nothing Then
                    objConnection.Dispose()
                End If

                BrokenSleep(mobjAppControl.SleepInterval)

            End Try

        Loop

    End Sub

    ''' <summary>
    ''' Sleeps in one-second steps and checks the stop flag before each one. For 5000 the counter
    ''' takes the values 0, 1000 through 5000, which is six sleeps of about six seconds in all. Any
    ''' value from 0 to 999 still sleeps one second.
    ''' </summary>
    Private Sub BrokenSleep(ByVal SleepForMilliSeconds As Long)

        Dim lngMilliseconds As Long = 0

        For lngMilliseconds = 0 To SleepForMilliSeconds Step 1000

            If Me.mblnStopRequested Then
                Exit For
            End If

            Thread.Sleep(1000)

        Next

    End Sub

    ''' <summary>
    ''' Callback for the Connection. It logs the host and error as essential and ignores
    ''' Recoverable, because reconnection is left to the loop detecting csDead.
    ''' </summary>
    Public Sub ConnectionError(ByVal RemoteHost As String, _
                               ByVal strError As String, _
                               ByVal Recoverable As Boolean)

        mobjAppControl.LogMessage("Draneza POS Client Messaging Service (Connection Error)", RemoteHost + ": " + strError, MessageType.mtEssential)

    End Sub

    ''' <summary>
    ''' Error callback given to each heartbeat message. It only logs.
    ''' </summary>
    Public Sub HttpMessageError(ByVal strError As String, _
                                ByVal Recoverable As Boolean)

        mobjAppControl.LogMessage("Draneza POS Client Messaging Service (HttpMessage Error)", strError, MessageType.mtEssential)

    End Sub

    Public ReadOnly Property AppControl() As AppControl
        Get
            Return Me.mobjAppControl
        End Get
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose stops the service; the finalizer path does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                Me.StopService()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
