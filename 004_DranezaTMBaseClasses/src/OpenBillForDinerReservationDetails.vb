' Describes opening a bill against a diner's reservation: confirmation, bill identity, status,
' tables and POS identity, sent as XML. Validate rejects a blank ConfirmationID or BillingID under
' one shared fault code, so only the message tells the two apart. ToString serializes all the
' public fields.
Imports System.IO
Imports System.Xml.Serialization
Public Class OpenBillForDinerReservationDetails

#Region "Public Member variables"
    Public ConfirmationID As String
    Public Details As String
    Public BillingID As String
    Public BillStatus As String
    ''' <summary>
    ''' Created with each instance, so Tables is not Nothing unless it is reassigned.
    ''' </summary>
    Public Tables As New Draneza.EPOS.BaseClasses.Tables
    Public POSIdentity As String
#End Region

#Region "Constructors/Destructors"
    Sub New()
    End Sub
    Sub New(ByVal strConfirmationID As String, ByVal strDetails As String, ByVal strBillingID As String, ByVal strBillStatus As String, ByVal strPOSIdentity As String)
        ConfirmationID = strConfirmationID
        Details = strDetails
        BillingID = strBillingID
        BillStatus = strBillStatus
        POSIdentity = strPOSIdentity
    End Sub
#End Region

#Region "Functions/Subs/Properties"
    Public Sub Validate()
        ' Checks run in order, so a record missing both fields reports only ConfirmationID.
        ' Details and BillStatus are not checked.
        If ConfirmationID = "" Then
            Throw New System.Web.Services.Protocols.SoapException("ConfirmationID can't be blank", Utils.InvalidOpenBillForDinerReservationDetails)
        End If

        If BillingID = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Billing ID can't be blank", Utils.InvalidOpenBillForDinerReservationDetails)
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
