' Describes a walk-in party being seated and billed: covers, resident covers, room, membership,
' tables and billing details, sent as XML by ToString. Validate checks the cover counts first and
' then BillingID. It reports every failure under the single InvalidWalkInDetails fault code, so
' callers tell the cases apart by the message.
Imports System.IO
Imports System.Xml.Serialization
Imports Draneza.EPOS.BaseClasses

Public Class WalkinDetails

#Region "Public Member variables"
    Public Details As String
    Public Covers As Short
    Public IncludingResidentCovers As Short
    Public RoomNumber As String
    ''' <summary>
    ''' MemberShip and Tables are created with the instance, so they are not Nothing unless they are
    ''' reassigned.
    ''' </summary>
    Public MemberShip As Draneza.EPOS.BaseClasses.Membership = New Draneza.EPOS.BaseClasses.Membership
    Public BillingID As String
    Public BillStatus As String
    Public Tables As New Draneza.EPOS.BaseClasses.Tables
    Public POSIdentity As String
#End Region

#Region "Constructors/Destructors"
    Sub New()
    End Sub
    Sub New(ByVal strDetails As String, ByVal intCovers As Short, ByVal intIncludingResidentCovers As Short, ByVal strRoomNumber As String, ByVal strBillingID As String, ByVal strBillStatus As String, ByVal strPOSIdentity As String)
        Details = strDetails
        Covers = intCovers
        IncludingResidentCovers = intIncludingResidentCovers
        RoomNumber = strRoomNumber
        BillingID = strBillingID
        BillStatus = strBillStatus
        POSIdentity = strPOSIdentity
    End Sub
#End Region

#Region "Functions/Subs/Properties"
    Public Sub Validate()
        ' The accepted range is 1 to 999, so zero covers throws.
        If Covers <= 0 Or Covers > 999 Then
            Throw New System.Web.Services.Protocols.SoapException("Invalid Covers - Must be between 0 and 999", Utils.InvalidWalkInDetails)
        End If

        If IncludingResidentCovers < 0 Or IncludingResidentCovers > 999 Then
            Throw New System.Web.Services.Protocols.SoapException("Invalid IncludingResidentCovers - Must be between 0 and 999", Utils.InvalidWalkInDetails)
        End If

        ' By this point both values lie within 0 to 999, so the Short subtraction cannot overflow.
        ' For example, Covers 4 with IncludingResidentCovers 5 gives -1 and throws.
        If Covers - IncludingResidentCovers < 0 Then
            Throw New System.Web.Services.Protocols.SoapException("IncludingResidentCovers can't be bigger than Covers", Utils.InvalidWalkInDetails)
        End If

        ' RoomNumber and BillStatus are not checked, and a Nothing BillingID matches "" and is
        ' rejected.
        If BillingID = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Billing ID can't be blank", Utils.InvalidWalkInDetails)
        End If
    End Sub

    Public Overrides Function ToString() As String
        Dim x As New XmlSerializer(Me.GetType())
        Dim stream As New StringWriter
        x.Serialize(stream, Me)
        stream.Close()
        ToString = stream.ToString
    End Function
#End Region

End Class
