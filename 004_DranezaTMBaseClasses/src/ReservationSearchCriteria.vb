' Gathers optional search terms for finding reservations. Validate requires at least one of them
' to be filled, and ToString serializes them to XML.
Imports System.IO
Imports System.Xml.Serialization
Public Class ReservationSearchCriteria

#Region "Property Variables"
    Public Search As String
    Public Telephone As String
    Public Mobile As String
    Public Surname As String
    Public Forenames As String
    Public ConfirmationID As String
    Public RoomNumber As String
#End Region

#Region "Constructors"
    Sub New()
    End Sub
#End Region

#Region "Methods"
    Public Sub Validate()
        ' String + treats Nothing as empty, so if every term is unset the result is "" and
        ' Validate throws. One term, such as Surname "Smith", is enough, and a single space also
        ' passes.
        If Me.Search + Me.Telephone + Me.Mobile + Me.Surname + Me.Forenames + Me.ConfirmationID + Me.RoomNumber = "" Then
            Throw New System.Web.Services.Protocols.SoapException("You must set at least one Search Parameter", Utils.InvalidSearchCriteria)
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
