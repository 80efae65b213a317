Imports System.IO
Imports System.Xml.Serialization
Imports BiDirectionalConnection
Imports Draneza.TMBaseClasses

Namespace Global.Draneza.POSMessaging

    ''' <summary>
    ''' A message between the Draneza POS messaging server and its clients. The message type
    ''' travels in the Message-Type header and the message body in the HTTP body, so a message
    ''' read from the wire carries both.
    ''' </summary>
    Public Class DranezaPOSMessage
        Inherits HttpMessage

        ''' <summary>
        ''' A member travels by its name, not its number: the MessageType setter writes the name and
        ''' the getter parses it back, so renaming a member changes what is sent and what is
        ''' understood.
        ''' </summary>
        Public Enum DranezaPOSMessageTypeEnum
            APOSMT_UNKNOWN = 0
            APOSMT_HEARTBEAT = 1
            APOSMT_SUCCESS = 2
            APOSMT_FAILURE = 3
            APOSMT_NOTIFY_MEAL_STATUS = 10
            APOSMT_NOTIFY_ADDITIONAL_BILL_OPENED = 11
            APOSMT_NOTIFY_TABLE_BUSSED = 12
            APOSMT_NOTIFY_TABLE_VACATED = 13
            APOSMT_NOTIFY_DRANEZA_NOTIFICATION = 14
        End Enum

        Private Const MESSAGE_TYPE_HEADER As String = "Message-Type"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal objErrorDelegate As HttpMessageError)
            MyBase.New(objErrorDelegate)
        End Sub

        ''' <summary>
        ''' A request of the given type and body.
        ''' </summary>
        Public Sub New(ByVal enmMessageType As DranezaPOSMessageTypeEnum, ByVal strMessageBody As String)
            ' Requests of every type built here share this verb and URI, so the Message-Type
            ' header set next is what tells them apart.
            MyBase.New()
            Verb = "POST"
            RequestUri = "/DranezaPOS"
            MessageType = enmMessageType
            MessageBody = strMessageBody
        End Sub

        Public Property MessageType() As DranezaPOSMessageTypeEnum
            Get
                ' TryCast gives Nothing for a header value that is not a String, and that falls to
                ' APOSMT_UNKNOWN below.
                Dim strType As String = TryCast(Headers(MESSAGE_TYPE_HEADER), String)
                ' IsDefined with a string matches member names exactly, case included, and never
                ' numbers: "APOSMT_SUCCESS" parses, but "2" or "aposmt_success" gives
                ' APOSMT_UNKNOWN, even though Enum.Parse alone would accept "2".
                If String.IsNullOrEmpty(strType) OrElse Not [Enum].IsDefined(GetType(DranezaPOSMessageTypeEnum), strType) Then
                    Return DranezaPOSMessageTypeEnum.APOSMT_UNKNOWN
                End If
                Return CType([Enum].Parse(GetType(DranezaPOSMessageTypeEnum), strType), DranezaPOSMessageTypeEnum)
            End Get
            Set(ByVal Value As DranezaPOSMessageTypeEnum)
                ' ToString gives the member name, so APOSMT_HEARTBEAT is written as
                ' "APOSMT_HEARTBEAT"; a value with no member, such as CType(5,
                ' DranezaPOSMessageTypeEnum), is written as "5" and so reads back as
                ' APOSMT_UNKNOWN.
                Headers(MESSAGE_TYPE_HEADER) = Value.ToString()
            End Set
        End Property

        Public Property MessageBody() As String
            Get
                Return Body
            End Get
            Set(ByVal Value As String)
                Body = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The heartbeat a client sends to tell the server it is alive.
    ''' </summary>
    Public Class DranezaPOSHeartBeat
        Inherits DranezaPOSMessage

        Public Sub New(ByVal strClosedUserGroup As String, ByVal strClientID As String, ByVal objErrorDelegate As HttpMessageError)
            ' The error-delegate constructor sets no verb or URI, so they are set here the same
            ' way the typed request constructor sets them.
            MyBase.New(objErrorDelegate)
            Verb = "POST"
            RequestUri = "/DranezaPOS"
            MessageType = DranezaPOSMessageTypeEnum.APOSMT_HEARTBEAT
            Headers("Closed-User-Group") = strClosedUserGroup
            Headers("Client-Id") = strClientID
            ' This must come after the two header lines, because FullyQualifiedClientName reads
            ' them: group "G1" and client "C7" give the body "G1/C7".
            MessageBody = FullyQualifiedClientName
        End Sub

        Public ReadOnly Property FullyQualifiedClientName() As String
            Get
                Return CStr(Headers("Closed-User-Group")) & "/" & CStr(Headers("Client-Id"))
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The answer to a request that was handled.
    ''' </summary>
    Public Class DranezaPOSSuccessMessage
        Inherits DranezaPOSMessage

        Public Sub New(ByVal strMessageBody As String)
            MyBase.New()
            ' This is an answer, not a request, so it sets status and reason instead of verb and
            ' URI; its body may be empty.
            Status = "200"
            Reason = "OK"
            MessageType = DranezaPOSMessageTypeEnum.APOSMT_SUCCESS
            MessageBody = strMessageBody
        End Sub

    End Class

    ''' <summary>
    ''' The answer to a request that could not be handled; the body says why.
    ''' </summary>
    Public Class DranezaPOSFailureMessage
        Inherits DranezaPOSMessage

        Public Sub New(ByVal strMessageBody As String)
            MyBase.New()
            ' It mirrors the success answer with status 500 and APOSMT_FAILURE, and the
            ' explanation goes in the body.
            Status = "500"
            Reason = "Failure"
            MessageType = DranezaPOSMessageTypeEnum.APOSMT_FAILURE
            MessageBody = strMessageBody
        End Sub

    End Class

    ''' <summary>
    ''' Reads the XML body of a notification into the object of its type.
    ''' </summary>
    Public Class NotificationMessaging

        ''' <summary>
        ''' Only the five NOTIFY types map to a class; heartbeat, success, failure and unknown throw
        ''' ArgumentException. The result is typed Object, so callers cast it to the class chosen
        ''' here; for example, APOSMT_NOTIFY_TABLE_VACATED gives a TableVacatedDetailsAux.
        ''' </summary>
        Public Shared Function FromXMLString(ByVal enmMessageType As DranezaPOSMessage.DranezaPOSMessageTypeEnum, ByVal strXML As String) As Object
            Dim objType As Type
            Select Case enmMessageType
                Case DranezaPOSMessage.DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_ADDITIONAL_BILL_OPENED
                    objType = GetType(BillDetailsAux)
                Case DranezaPOSMessage.DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_MEAL_STATUS
                    objType = GetType(MealStatusNotificationAux)
                Case DranezaPOSMessage.DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_BUSSED
                    objType = GetType(TableBussedDetailsAux)
                Case DranezaPOSMessage.DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_VACATED
                    objType = GetType(TableVacatedDetailsAux)
                Case DranezaPOSMessage.DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_DRANEZA_NOTIFICATION
                    objType = GetType(DranezaMessage)
                Case Else
                    Throw New ArgumentException("No notification object for message type " & enmMessageType.ToString())
            End Select
            ' The XML must be in the form that XmlSerializer writes for that class; text that does
            ' not match makes Deserialize throw InvalidOperationException.
            Return New XmlSerializer(objType).Deserialize(New StringReader(strXML))
        End Function

    End Class

End Namespace
