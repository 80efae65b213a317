' Returns the result of opening a bill for a reservation: deposit, notes, seating block and
' per-diner service details keyed by string.
Imports System.Xml.Serialization
Imports System.Collections.Generic

Public Class OpenBillForDinerReservationResponse

    Public ConfirmationID As String
    Public DepositPaid As Decimal
    Public Notes As String
    Public SeatingBlock As SeatingBlock


#Region " Diner Service "

    ''' <summary>
    ''' XmlIgnore keeps the dictionary out of the XML; DinerServiceInfosCollection exposes its
    ''' values instead.
    ''' </summary>
    <XmlIgnore()> Public DinerServiceInfos As New Generic.Dictionary(Of String, DinerServiceInfo)

    Public ReadOnly Property DinerServiceInfosCollection() As List(Of DinerServiceInfo)
        Get
            ' A new list is built on every read, so adding to it does not change the dictionary.
            Dim collection As New List(Of DinerServiceInfo)
            If DinerServiceInfos IsNot Nothing Then
                For Each dinerInfo As DinerServiceInfo In DinerServiceInfos.Values
                    collection.Add(dinerInfo)
                Next
            End If
            Return collection
        End Get
    End Property
#End Region

    Public Sub New()
        Me.SeatingBlock = New SeatingBlock
    End Sub

End Class
