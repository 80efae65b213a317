' Holds one booking's confirmation, party size, timing, tables and diner notes for XML transport.
' The constructor fills only the five core fields and leaves the rest at their defaults.
Imports System.Xml.Serialization

Public Class Reservation


#Region "Property Variables"
    Public ConfirmationID As String
    Public Details As String
    Public Covers As Short
    Public TakenOn As Date
    Public PredictedArrival As Date
    Public Tables As New List(Of Draneza.EPOS.BaseClasses.Table)
    Public DinerPreferences As String
    Public Notes As String
    Public VIPLevel As String
    ''' <summary>
    ''' Unlike Tables, this is not created here, so it is Nothing until assigned.
    ''' </summary>
    Public SeatingBlock As SeatingBlock
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal strConfirmationID As String, ByVal strDetails As String, ByVal intCovers As Short, ByVal dteTakenOn As Date, ByVal dtePredictedArrival As Date)
        ConfirmationID = strConfirmationID
        Details = strDetails
        Covers = intCovers
        TakenOn = dteTakenOn
        PredictedArrival = dtePredictedArrival
    End Sub
#End Region
End Class
