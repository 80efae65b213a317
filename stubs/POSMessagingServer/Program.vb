' STAND-IN for the Draneza POS messaging server (not the real server).
' Listens on 127.0.0.1:PORT, serves each client through BiDirectionalConnection.Connection,
' answers its heartbeats, and sends it the notifications of FOLDER: every file, in name order,
' as one notification whose type is the file name up to its first dot ("NOTIFY_MEAL_STATUS.xml"
' or "APOSMT_NOTIFY_MEAL_STATUS.1.xml"); its content is the message body. Each reply is printed.
' Usage: POSMessagingServer.exe PORT [FOLDER]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports BiDirectionalConnection
Imports Draneza.POSMessaging
Imports Draneza.POSMessaging.DranezaPOSMessage

''' <summary>
''' Each accepted socket is served on its own background thread, so one client never holds up the
''' accept loop. Every client is sent the whole folder again, and each notification waits for its
''' reply before the next is sent. An IOException stops sending to that client, and any request
''' other than a heartbeat gets a failure reply.
''' </summary>
Module Program

    Private mstrFolder As String

    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("Usage: POSMessagingServer.exe PORT [FOLDER]")
            Environment.Exit(2)
        End If
        If args.Length > 1 Then mstrFolder = args(1)
        Dim objListener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        objListener.Start()
        Console.WriteLine("Listening on " & objListener.LocalEndpoint.ToString())
        Do
            Dim objSocket As Socket = objListener.AcceptSocket()
            Dim objThread As New Thread(Sub() Serve(objSocket))
            objThread.IsBackground = True
            objThread.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal objSocket As Socket)
        Dim strClient As String = objSocket.RemoteEndPoint.ToString()
        Console.WriteLine("Client connected: " & strClient)
        Dim objConnection As New Connection(objSocket, AddressOf ProcessRequest, Nothing,
                                            Function() New DranezaPOSMessage(),
                                            Sub(host, strError, recoverable) Console.WriteLine("Connection error (" & strClient & "): " & strError))
        objConnection.StartThread()
        If mstrFolder Is Nothing Then Return
        Dim strFiles As String() = Directory.GetFiles(mstrFolder)
        Array.Sort(strFiles, StringComparer.Ordinal)
        For Each strFile As String In strFiles
            Dim strType As String = Path.GetFileName(strFile).Split("."c)(0)
            If Not strType.StartsWith("APOSMT_") Then strType = "APOSMT_" & strType
            Dim objNotification As New DranezaPOSMessage(DranezaPOSMessageTypeEnum.APOSMT_UNKNOWN, File.ReadAllText(strFile))
            objNotification.Headers("Message-Type") = strType
            Dim objReply As HttpMessage
            Try
                objReply = objConnection.EndSendMessage(objConnection.BeginSendMessage(objNotification))
            Catch ex As IOException
                Console.WriteLine("Connection error (" & strClient & "): " & ex.Message)
                Return
            End Try
            Console.WriteLine("Sent " & Path.GetFileName(strFile) & " as " & strType & " to " & strClient & ", reply: " &
                              objReply.Status & " " & objReply.Reason & " " & CStr(objReply.Headers("Message-Type")) & " '" & objReply.Body & "'")
        Next
    End Sub

    Private Function ProcessRequest(ByVal objConnection As Connection, ByVal objRequest As HttpMessage) As HttpMessage
        Dim objMessage As DranezaPOSMessage = CType(objRequest, DranezaPOSMessage)
        If objMessage.MessageType = DranezaPOSMessageTypeEnum.APOSMT_HEARTBEAT Then
            Console.WriteLine("Heartbeat from " & objMessage.MessageBody)
            Return New DranezaPOSSuccessMessage("")
        End If
        Console.WriteLine("Unexpected request " & objMessage.MessageType.ToString())
        Return New DranezaPOSFailureMessage("Server: request type not handled")
    End Function

End Module
