' Defines the party-role and resident-type enums, converters to them from text and numbers, and
' the XML fault codes that the Validate methods pass to SoapException.
Imports System.Xml

Public Enum PartyRole
    Undefined
    Primary
    Other
End Enum

Public Enum ResidentType
    Undefined
    Guest
    Crew
    Passenger
End Enum

Friend Module Utils

#Region "Error Codes"

    ''' <summary>
    ''' These names carry no namespace, and clients see the quoted string; for
    ''' MealPercentCompleteOutOfRange that string is MealProgressOutOfRange.
    ''' </summary>
    Public TableNotSet As New XmlQualifiedName("TableNotSet")
    Public BlankTableNumber As New XmlQualifiedName("BlankTableNumber")
    Public BlankBillingID As New XmlQualifiedName("BlankBillingID")
    Public BlankMealStatus As New XmlQualifiedName("BlankMealStatus")
    Public MealPercentCompleteOutOfRange As New XmlQualifiedName("MealProgressOutOfRange")
    Public InvalidSearchCriteria As New XmlQualifiedName("InvalidSearchCriteria")
    Public InvalidWalkInDetails As New XmlQualifiedName("InvalidWalkInDetails")
    Public InvalidBlockTablesDetails As New XmlQualifiedName("InvalidBlockTablesDetails")
    Public InvalidOpenBillForDinerReservationDetails As New XmlQualifiedName("InvalidOpenBillForDinerReservationDetails")

#End Region

End Module

Public Module Utilities
    Public Function GetPartyRoleFromString(ByVal Role As String) As PartyRole
        Try
            ' Parse is case-sensitive: "Primary" gives Primary, while "primary" or Nothing raises
            ' ArgumentException or its subclass and yields Undefined.
            Return CType([Enum].Parse(GetType(PartyRole), Role), PartyRole)
        Catch ex As ArgumentException
            Return PartyRole.Undefined
        End Try
    End Function
    Public Function GetResidentTypeFromShort(ByVal from As Short) As ResidentType
        Try
            ' The value maps by number: 0 is Undefined, 1 is Guest, 2 is Crew and 3 is Passenger.
            Return CType(from, ResidentType)
        Catch ex As FormatException
            Return ResidentType.Undefined
        End Try
    End Function
End Module
